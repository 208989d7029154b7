-- Lua-Skript der Anlage PEX_Weiche
clearlog()
print("Anlage PEX_Weiche")

function EEPMain()
    return 1
end

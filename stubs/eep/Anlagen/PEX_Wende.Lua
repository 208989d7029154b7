-- Lua-Skript der Anlage PEX_Wende
clearlog()
print("Anlage PEX_Wende")

function EEPMain()
    return 1
end

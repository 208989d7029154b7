-- Lua-Skript der Anlage PEX_Kreuzung
clearlog()
print("Anlage PEX_Kreuzung")

function EEPMain()
    return 1
end

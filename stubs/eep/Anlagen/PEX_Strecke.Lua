-- Lua-Skript der Anlage PEX_Strecke
clearlog()
print("Anlage PEX_Strecke")

function EEPMain()
    return 1
end

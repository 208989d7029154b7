' Assembles, as in-memory string tables, the text of the Lua scripts this form exports: an
' installation block with instructions and a ready-made standalone script (C1.Edi_Zeile), an
' initialisation preamble (C1.Vor_Zeile), and the headers of two more scripts (C1.Pma_Zeile,
' C1.Pfu_Zeile). The preamble begins with fixed declarations, then grows from loops over slot
' entries 1 to 1000, the DiPla count and the GK3 list, each line written at the current index and
' followed by the matching index-increase call. P42_AllgemeineInitialisierungen,
' P73_KonfliktManagementEinrichten and P86_GK3DKWVerzeichnis run between these blocks, and
' P40_PlanExMainGenerieren and P41_PlanExFunktionenGenerieren run last, once both remaining tables
' have their headers. The generated Lua reads a start slot on load and later writes "1" into it,
' so a reload after saving skips the resets a fresh start performs.
Partial Public Class Form10
  Inherits System.Windows.Forms.Form

#Region " Code PEX100 & EPR100 "

  Private Sub P02_LuaSkriptErstellen()

    ' WeiAnz counts slots with status "P", WeiLfd keeps the first such slot number and NextWei the
    ' highest; NextWei starts at the Short default of 0, so the first matching slot always raises
    ' it.
    Dim WeiAnz, WeiLfd, NextWei As Short
    Dim i As Short
    ' Running 0-based counters for slots whose object letter is "D", "S" and "W"; each one is the
    ' next Lua table key for its type and, after the loop, becomes the matching Plx_*Anz count.
    Dim j00 As Short = 0
    Dim k00 As Short = 0
    Dim l00 As Short = 0

    WeiAnz = 0 : WeiLfd = 0
    ' Counters for the "K", "P", "G", "U" and "F" object letters, used the same way as j00, k00
    ' and l00 and likewise starting at the Short default of 0.
    Dim KzgAnz As Short
    Dim PasAnz As Short
    Dim GEvAnz As Short
    Dim UEvAnz As Short
    Dim FplAnz As Short
    ' Set only in the GK3 basic-setting loop, where comparing the two values picks WeichenPosition
    ' 0 or 1, which in turn chooses between two signal positions for each basic-setting code.
    Dim Weiche1, Weiche2 As Short                                       ' Felde temporär
    Dim WeichenPosition As Byte

    Dim Befehl As String

    ' Signal position written into the generated EEPSetSignal calls of the GK3 section; it is
    ' never reset between iterations, so it keeps whatever value was last assigned.
    Dim psa01 As Byte

    '-----------------------------------------------------------------------------------------------------------
    C1.Edi_Zeile = New String(50) {}                            ' erzeuge Arbeitstabelle EEP-Code
    ' Edi_Zeile spans indices 0 to 50: entries 0 to 38 form the instruction block to paste into an
    ' existing script, and 39 to 50 form a complete standalone script with its own EEPMain.
    C1.Edi_Dim = 50                                             ' maximal Dimension = 50
    ' EdiPlu_Ind and EdiPla_Ind are the fixed last indices of those two parts, so adding a line to
    ' either part means shifting these values and every hard-coded index after it.
    C1.EdiPlu_Ind = 38                                          ' Index für Code-Plugin = 38
    C1.EdiPla_Ind = 50                                          ' Index für DiPla-Code = 50
    C1.Edi_Zeile(0) = "--  ----------------------------------------------------------------------------------------------"
    ' A plain "C" is placed here and replaced by the © character further down. Worked position:
    ' the 31-character prefix, the 7 characters of Mid(C1.Pgm_Version, 9, 7) and " - " bring that
    ' "C" to column 42, which holds only when the version text has at least 15 characters.
    C1.Edi_Zeile(1) = "--  Lua-Skript aus PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) & " - C " &
                                " Lorvivan Mirarix, Musterstadt 2018"
    C1.Edi_Zeile(2) = "--  ----------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(3) = "--  EEP-Anlage:                                                                      "
    C1.Edi_Zeile(4) = "--  PRX-Anlage:                                                                      "
    C1.Edi_Zeile(5) = "--  Erstellung:                                                                      "
    C1.Edi_Zeile(6) = "--  ---------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(7) = "--  Die nachfolgende Code-Zeile stammt aus dem EEP-Forum (06.09.2014)."
    C1.Edi_Zeile(8) = "--  Autor ist Max Mustermann (MM2). Damit wird die Möglichkeit geschaffen, Lua-"
    C1.Edi_Zeile(9) = "--  Funktions-Aufrufen aus Fahrzeugkontakten Parameter mit zu geben. Diese"
    C1.Edi_Zeile(10) = "--  Methode wird in PlanEx_Easy 1 angewandt, weshalb diese Code-Zeile - sofern"
    C1.Edi_Zeile(11) = "--  noch nicht vorhanden - an den Anfang des Skriptes einzufügen ist."
    C1.Edi_Zeile(12) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(13) = " "
    ' Lua_FuGes is placed both here and as the first line of the standalone script at index 39, so
    ' whichever variant is used carries it.
    C1.Edi_Zeile(14) = Lua_FuGes
    C1.Edi_Zeile(15) = " "
    C1.Edi_Zeile(16) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(17) = "--  Die nachfolgenden 4 Code-Zeilen bitte vor der function 'EEPMain' einfügen"
    C1.Edi_Zeile(18) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(19) = " "
    ' Chr(34) wraps the banner text in double quotes so each emitted line is a valid Lua print
    ' call.
    C1.Edi_Zeile(20) = "print(" & Chr(34) & "----------------------------------------------------------------------------" & Chr(34) & ")"
    C1.Edi_Zeile(21) = "print(" & Chr(34) & "PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) &
                                " - " & Chr(169) & " Lorvivan Mirarix, Musterstadt 2018" & Chr(34) & ")"
    C1.Edi_Zeile(22) = "print(" & Chr(34) & "----------------------------------------------------------------------------" & Chr(34) & ")"
    ' The require names are the layout name plus fixed suffixes, so the three exported files must
    ' be saved as C1.EEPAnl_Name with "_PlanExVorspann", "_PlanExMain" and "_PlanExFunktionen" for
    ' Lua's require to find them.
    C1.Edi_Zeile(23) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExVorspann" & Chr(34) & ") "
    C1.Edi_Zeile(24) = " "
    C1.Edi_Zeile(25) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(26) = "--  Die nachfolgende Code-Zeile bitte in die function 'EEPMain' einfügen"
    C1.Edi_Zeile(27) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(28) = " "
    C1.Edi_Zeile(29) = "   PlanExMain()"
    C1.Edi_Zeile(30) = " "
    C1.Edi_Zeile(31) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(32) = "--  Die nachfolgende 2 Code-Zeile bitte hinter die function 'EEPMain' einfüge"
    C1.Edi_Zeile(33) = "--  --------------------------------------------------------------------------------------------"
    C1.Edi_Zeile(34) = " "
    C1.Edi_Zeile(35) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExMain" & Chr(34) & ") "
    C1.Edi_Zeile(36) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExFunktionen" & Chr(34) & ") "
    C1.Edi_Zeile(37) = " "
    C1.Edi_Zeile(38) = "--  --------------------------------------------------------------------------------------------"
    '---------------------------------    Ende EEP-Plugin  ---------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    Mid(C1.Edi_Zeile(1), 42, 1) = Chr(169)                      ' platzieren Copyright-Symbol in Zeile 1
    ' Fills the padded header lines: the layout name from column 19, the PEX name from column 18,
    ' the short date from column 21 and the long time from column 33; Mid copies at most the given
    ' length and never extends the line, so only characters that fit are placed.
    Mid(C1.Edi_Zeile(3), 19, Len(C1.EEPAnl_Name)) = C1.EEPAnl_Name
    Mid(C1.Edi_Zeile(4), 18, Len(C1.EEPAnl_PexName)) = C1.EEPAnl_PexName
    Mid(C1.Edi_Zeile(5), 21, 10) = Date.Now.ToShortDateString
    Mid(C1.Edi_Zeile(5), 33, 12) = Date.Now.ToLongTimeString
    '-------------------------------------- Start EEP-Vorpsann -------------------------------------------------
    C1.Edi_Zeile(39) = Lua_FuGes
    ' From index 39 the standalone script repeats the banner and the preamble require, then
    ' defines EEPMain around PlanExMain, whereas the instruction block asks the user to insert
    ' that call into an existing EEPMain.
    C1.Edi_Zeile(40) = "clearlog()"
    C1.Edi_Zeile(41) = "print(" & Chr(34) & "----------------------------------------------------------------------------" & Chr(34) & ")"
    C1.Edi_Zeile(42) = "print(" & Chr(34) & "PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) &
                                " - " & Chr(169) & " Lorvivan Mirarix, Musterstadt 2018" & Chr(34) & ")"
    C1.Edi_Zeile(43) = "print(" & Chr(34) & "----------------------------------------------------------------------------" & Chr(34) & ")"
    C1.Edi_Zeile(44) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExVorspann" & Chr(34) & ") "
    C1.Edi_Zeile(45) = "function EEPMain()"
    C1.Edi_Zeile(46) = "   PlanExMain()"
    C1.Edi_Zeile(47) = "   return 1"
    C1.Edi_Zeile(48) = "end"
    C1.Edi_Zeile(49) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExMain" & Chr(34) & ") "
    C1.Edi_Zeile(50) = "require(" & Chr(34) & C1.EEPAnl_Name & "_PlanExFunktionen" & Chr(34) & ") "
    '-------------------------------------- Start EEP-Code -------------------------------------------------
    C1.Vor_Zeile = New String(158) {}                                   ' erzeuge Arbeitstabelle Code-Vorspann
    ' Vor_Zeile starts with 159 entries, 0 to 158, all set directly; every later line is written
    ' at C1.Vor_Ind and followed by P03_VorIndErhöhen(1), so each write beyond index 158 relies on
    ' that call having run before it.
    C1.Vor_Dim = 158                                                    ' maximal Dimension = 158
    C1.Vor_Ind = 158                                                    ' Index für Code-Vorspann = 158
    C1.Vor_Zeile(0) = "--  ********************************************************************************************"
    C1.Vor_Zeile(1) = "--  PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) &
                      " - PlanEx Vorspann - " & Chr(169) & " Lorvivan Mirarix, Musterstadt 2018"
    C1.Vor_Zeile(2) = "--  ********************************************************************************************"
    C1.Vor_Zeile(3) = " "
    C1.Vor_Zeile(4) = "print(" & Chr(34) & "EEP-Anlage:                                                                  " & Chr(34) & ")"
    C1.Vor_Zeile(5) = "print(" & Chr(34) & "PEX-Anlage:                                                                  " & Chr(34) & ")"
    C1.Vor_Zeile(6) = "print(" & Chr(34) & "Erstellung:                                                                  " & Chr(34) & ")"
    ' The names and the timestamp go into the padding after each label: names from column 24, the
    ' date from column 23 and the time from column 35, again without changing the line length.
    Mid(C1.Vor_Zeile(4), 24, Len(C1.EEPAnl_Name) + 4) = C1.EEPAnl_Name                        ' EEP-Anlagenname in Zelle 4 ablegen
    Mid(C1.Vor_Zeile(5), 24, Len(C1.EEPAnl_PexName) + 4) = C1.EEPAnl_PexName                  ' PEX-Anlagenname in Zelle 5 ablegen
    Mid(C1.Vor_Zeile(6), 23, 10) = Date.Now.ToShortDateString
    Mid(C1.Vor_Zeile(6), 35, 13) = Date.Now.ToLongTimeString
    C1.Vor_Zeile(7) = "-- "
    ' The three table groups declared below are keyed by a 0-based running number per object type:
    ' *Slo holds the slot number, *Key the object key and *Ind the index, all filled by the second
    ' slot loop.
    C1.Vor_Zeile(8) = "------------------------- Tabellen-Schluessel: SlotNr. Verweis auf: Key (z.B. Weiche-ID) -------"
    C1.Vor_Zeile(9) = "-- "
    C1.Vor_Zeile(10) = "Plx_DipKey = {}" : C1.Vor_Zeile(11) = "Plx_SigKey = {}" : C1.Vor_Zeile(12) = "Plx_WeiKey = {}"
    C1.Vor_Zeile(13) = "Plx_KzgKey = {}" : C1.Vor_Zeile(14) = "Plx_PasKey = {}" : C1.Vor_Zeile(15) = "Plx_GEvKey = {}"
    C1.Vor_Zeile(16) = "Plx_UEvKey = {}" : C1.Vor_Zeile(17) = "Plx_FplKey = {}" : C1.Vor_Zeile(18) = " "
    C1.Vor_Zeile(19) = "-- "
    C1.Vor_Zeile(20) = "------------------------- Tabellen-Schluessel: SlotNr. Verweis auf: Ind (Index der Tabelle) ----"
    C1.Vor_Zeile(21) = "-- "
    C1.Vor_Zeile(22) = "Plx_DipInd = {}" : C1.Vor_Zeile(23) = "Plx_SigInd = {}" : C1.Vor_Zeile(24) = "Plx_WeiInd = {}"
    C1.Vor_Zeile(25) = "Plx_KzgInd = {}" : C1.Vor_Zeile(26) = "Plx_PasInd = {}" : C1.Vor_Zeile(27) = "Plx_GEvInd = {}"
    C1.Vor_Zeile(28) = "Plx_UEvInd = {}" : C1.Vor_Zeile(29) = "Plx_FplInd = {}" : C1.Vor_Zeile(30) = " "
    C1.Vor_Zeile(31) = "-- "
    C1.Vor_Zeile(32) = "------------------------- Tabellen-Schluessel: Lfd.Nr  Verweis auf: Slot -----------------------"
    C1.Vor_Zeile(33) = "-- "
    C1.Vor_Zeile(34) = "Plx_DipSlo = {}" : C1.Vor_Zeile(35) = "Plx_SigSlo = {}" : C1.Vor_Zeile(36) = "Plx_WeiSlo = {}"
    C1.Vor_Zeile(37) = "Plx_KzgSlo = {}" : C1.Vor_Zeile(38) = "Plx_PasSlo = {}" : C1.Vor_Zeile(39) = "Plx_GEvSlo = {}"
    C1.Vor_Zeile(40) = "Plx_UEvSlo = {}" : C1.Vor_Zeile(41) = "Plx_FplSlo = {}" : C1.Vor_Zeile(42) = " "
    C1.Vor_Zeile(43) = "-- "
    C1.Vor_Zeile(44) = "------------------------- Belegung der Tabellen ------------------------------------------------"
    C1.Vor_Zeile(45) = "-- "
    ' The counts start at 0 here and are assigned again with the real values after the slot loops;
    ' because the preamble runs top to bottom, the later assignment is the one that holds.
    C1.Vor_Zeile(46) = "Plx_DipAnz = 0" : C1.Vor_Zeile(47) = "Plx_SigAnz = 0" : C1.Vor_Zeile(48) = "Plx_WeiAnz = 0"
    C1.Vor_Zeile(49) = "Plx_KzgAnz = 0" : C1.Vor_Zeile(50) = "Plx_PasAnz = 0" : C1.Vor_Zeile(51) = "Plx_GEvAnz = 0"
    C1.Vor_Zeile(52) = "Plx_UEvAnz = 0" : C1.Vor_Zeile(53) = "Plx_FplAnz = 0" : C1.Vor_Zeile(54) = " "
    C1.Vor_Zeile(55) = " "
    C1.Vor_Zeile(56) = "-- "
    C1.Vor_Zeile(57) = "------------------------- Konflikt-Management --------------------------------------------------"
    C1.Vor_Zeile(58) = "-- "
    C1.Vor_Zeile(59) = "Plx_KoMaAll = {}" : C1.Vor_Zeile(60) = "Plx_KoMaDip = {}" : C1.Vor_Zeile(61) = "Plx_KoMaWeg = {}"
    C1.Vor_Zeile(62) = "Plx_KoMaObj = {}" : C1.Vor_Zeile(63) = "Plx_KoMaInd = {}" : C1.Vor_Zeile(64) = "Plx_KoMaKey = {}"
    C1.Vor_Zeile(65) = "Plx_KoMaSta = {}" : C1.Vor_Zeile(66) = "Plx_KoMaAkt = {}" : C1.Vor_Zeile(67) = "Plx_KoMaSlo = {}"
    C1.Vor_Zeile(68) = " "
    C1.Vor_Zeile(69) = "-- "
    C1.Vor_Zeile(70) = "------------------------- Allgemeine globale Deklarationen -------------" &
                                     "     -------------------"
    C1.Vor_Zeile(71) = "-- "
    C1.Vor_Zeile(72) = "Plx_Dind = 0" : C1.Vor_Zeile(73) = "Plx_Sind = 0" : C1.Vor_Zeile(74) = "Plx_Wind = 0"
    C1.Vor_Zeile(75) = "Plx_Kind = 0" : C1.Vor_Zeile(76) = "Plx_Pind = 0" : C1.Vor_Zeile(77) = "Plx_Gind = 0"
    C1.Vor_Zeile(78) = "Plx_Uind = 0" : C1.Vor_Zeile(79) = "Plx_Frei = 0" : C1.Vor_Zeile(80) = " "
    ' These copy the simulator clock variables EEPTimeH, EEPTimeM and EEPTimeS once, at the moment
    ' the preamble is executed.
    C1.Vor_Zeile(81) = "Plx_AktStd = EEPTimeH" : C1.Vor_Zeile(82) = "Plx_AktMin = EEPTimeM"
    C1.Vor_Zeile(83) = "Plx_AktSek = EEPTimeS" : C1.Vor_Zeile(84) = " "
    C1.Vor_Zeile(85) = "Plx_SigId = " & Chr(34) & "Leer" & Chr(34)
    C1.Vor_Zeile(86) = "Plx_WeiId = " & Chr(34) & "Leer" & Chr(34)
    C1.Vor_Zeile(87) = "Plx_KzgId = " & Chr(34) & "Leer" & Chr(34)
    C1.Vor_Zeile(88) = "Plx_GEvId = " & Chr(34) & "Leer" & Chr(34)
    C1.Vor_Zeile(89) = "Plx_UEvId = " & Chr(34) & "Leer" & Chr(34)
    '
    C1.Vor_Zeile(90) = " " : C1.Vor_Zeile(91) = "Plx_AktLfdSek = 0" : C1.Vor_Zeile(92) = "Plx_SlotNr = 0"
    C1.Vor_Zeile(93) = "Plx_DiPlaNr = {}" : C1.Vor_Zeile(94) = "Plx_KoMaStart = {}" : C1.Vor_Zeile(95) = "Plx_SloZi = {}"
    C1.Vor_Zeile(96) = "Plx_SloFoZ = 0" : C1.Vor_Zeile(97) = "Plx_SloPaZi = {}"
    ' SloZeiAnf and SloZeiEnd are written with ToString and without quotes, so Lua receives them
    ' as literal values rather than strings.
    C1.Vor_Zeile(98) = "Plx_SloZeiAnf = " & SloZeiAnf.ToString
    C1.Vor_Zeile(99) = "Plx_SloZeiEnd = " & SloZeiEnd.ToString
    C1.Vor_Zeile(100) = "Plx_AktZeiKey = " & Chr(34) & "XXX" & Chr(34) & "" : C1.Vor_Zeile(101) = "Plx_AktZeiInd = 0"
    C1.Vor_Zeile(102) = "Plx_AktZeiSlo = 0" : C1.Vor_Zeile(103) = "Plx_AktAnzZie = 1" : C1.Vor_Zeile(104) = "Plx_AktZieFrei = {}"
    C1.Vor_Zeile(105) = "Plx_AktWegFrei = {}" : C1.Vor_Zeile(106) = "Plx_ResWeg1 = {}" : C1.Vor_Zeile(107) = "Plx_ResWeg2 = {}"
    C1.Vor_Zeile(108) = "Plx_ResWeg3 = {}" : C1.Vor_Zeile(109) = "Plx_ResW1Ind = 0" : C1.Vor_Zeile(110) = "Plx_ResW2Ind = 0"
    C1.Vor_Zeile(111) = "Plx_ResW3Ind = 0" : C1.Vor_Zeile(112) = "Plx_ResGEvUEv = {}" : C1.Vor_Zeile(113) = "Plx_ResGUInd = 0"
    C1.Vor_Zeile(114) = "Plx_ResSonst = {}" : C1.Vor_Zeile(115) = "Plx_ResSoInd = 0" : C1.Vor_Zeile(116) = "Plx_ResFplSlot = 0"
    C1.Vor_Zeile(117) = "Plx_AktFplLfd = 0" : C1.Vor_Zeile(118) = "Plx_RC = false" : C1.Vor_Zeile(119) = "Plx_FplTemp = {}"
    C1.Vor_Zeile(120) = "Plx_FplMax = 0" : C1.Vor_Zeile(121) = "Plx_WeicheZe = {}" : C1.Vor_Zeile(122) = "Plx_WeicheWg = {}"
    C1.Vor_Zeile(123) = "Plx_WeicheId = {}" : C1.Vor_Zeile(124) = "Plx_WeicheFu = {}" : C1.Vor_Zeile(125) = "Plx_WeicheSt = {}"
    C1.Vor_Zeile(126) = "Plx_SignalGK3 = {}" : C1.Vor_Zeile(127) = "Plx_StartSigId = {}" : C1.Vor_Zeile(128) = "Plx_StartSigFu = {}"
    C1.Vor_Zeile(129) = "Plx_StartAlt1Fu = {}" : C1.Vor_Zeile(130) = "Plx_StartAlt2Fu = {}" : C1.Vor_Zeile(131) = "Plx_StartFoSigId = {}"
    C1.Vor_Zeile(132) = "Plx_StartFoSigFu = {}" : C1.Vor_Zeile(133) = "Plx_StartPaSigId = {}" : C1.Vor_Zeile(134) = "Plx_StartPaSigFu = {}"
    C1.Vor_Zeile(135) = "Plx_SigFuHalt = {}" : C1.Vor_Zeile(136) = "Plx_Index = 0" : C1.Vor_Zeile(137) = "Plx_Status = " & Chr(34) & "0" & Chr(34)
    C1.Vor_Zeile(138) = "Plx_Anmeldung = 0" : C1.Vor_Zeile(139) = "Plx_GloEvZaehl = 0" : C1.Vor_Zeile(140) = "Plx_UseEvZaehl = 0"
    C1.Vor_Zeile(141) = "Plx_SigFu = 0" : C1.Vor_Zeile(142) = "Plx_Zeile = " & Chr(34) & "000" & Chr(34) : C1.Vor_Zeile(143) = "Plx_TempNum = 0"
    ' Plx_AnzDip takes C1.DiPla_Index, the same bound used by the Plx_DiPlaNr loop and the
    ' Else-lock reset below, so all three agree on the DiPla count.
    C1.Vor_Zeile(144) = "Plx_TempAlf = " & Chr(34) & "000000" & Chr(34) : C1.Vor_Zeile(145) = "Plx_AnzDip = " & C1.DiPla_Index
    C1.Vor_Zeile(146) = "Plx_AnzSlo = 0" : C1.Vor_Zeile(147) = "Plx_AnzKoMa = 0" : C1.Vor_Zeile(148) = "Plx_UseStaZeile = {}"
    C1.Vor_Zeile(149) = "Plx_UseStaSlo = {}" : C1.Vor_Zeile(150) = "Plx_SlotAnf = 0" : C1.Vor_Zeile(151) = "Plx_SlotEnd = 0"
    C1.Vor_Zeile(152) = "Plx_SlotTyp = {}" : C1.Vor_Zeile(153) = "Plx_ElseSperr = {}"
    C1.Vor_Zeile(154) = "Plx_StartSlot = " & C1.EEPAnl_StartSlot.ToString
    ' Plx_EEPStatus receives the data stored in the start slot; because the preamble later writes
    ' "1" there, this status tells a reload after saving apart from a fresh start.
    C1.Vor_Zeile(155) = "Plx_RC, Plx_EEPStatus = EEPLoadData(Plx_StartSlot)"
    C1.Vor_Zeile(156) = "Plx_StS = 1"
    ' The start-stop signal ID is emitted as the trimmed text of C1.SigID_AutoStart without
    ' quotes, so Lua reads it as a number when the text is numeric.
    C1.Vor_Zeile(157) = "Plx_StartStopp = " & Trim(C1.SigID_AutoStart)
    ' The version text is concatenated in full, so the padding after it shifts with its length,
    ' while the date and time are then placed at the fixed columns 70 and 82.
    C1.Vor_Zeile(158) = "print(" & Chr(34) & "PlanEx-Init ausgefuehrt. (Vers. " & C1.Pgm_Version & ")                                              " & Chr(34) & ")"
    Mid(C1.Vor_Zeile(158), 70, 10) = Date.Now.ToShortDateString
    Mid(C1.Vor_Zeile(158), 82, 13) = Date.Now.ToLongTimeString
    ' Index 158 was filled directly, so this increase comes before the first dynamic line to keep
    ' it from overwriting that entry.
    P03_VorIndErhöhen(1)                                                        ' -Code-Vorspann erweitern-
    '-----------------------------------------------------------------------------------------------------------
    C1.Vor_Zeile(C1.Vor_Ind) = "if Plx_EEPStatus == " & Chr(34) & "1" & Chr(34) & " then"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "   print(" & Chr(34) & "Wiederaufsatz nach Speicherung der EEP-Anlage " & Chr(34) & ")"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "else"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "   print(" & Chr(34) & "Neustart der EEP-Anlage nach Export und Automatisierung " & Chr(34) & ")"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "end"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "------------------------- Ablaufplan-Konstanten ------------------------------------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    For i = 0 To C1.DiPla_Index - 1
      ' Worked example: with C1.DiPla_Index = 3 the loop emits Plx_DiPlaNr[1] = "001", [2] = "002"
      ' and [3] = "003"; the Lua keys are 1-based while i runs from 0, and an index of 0 emits no
      ' entries.
      Befehl = (i + 1).ToString("000")
      C1.Vor_Zeile(C1.Vor_Ind) = "Plx_DiPlaNr[" & (i + 1).ToString & "] = " & Chr(34) & Befehl & Chr(34)
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
    Next
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
    C1.Vor_Zeile(C1.Vor_Ind) = "------------ Wenn EEP-Status = 0, dann Slots anlegen und grundstellen ----------------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
    For i = 1 To 1000
      ' The first slot loop looks only at entries with status "P" and needs C1.Slo_Sta and
      ' C1.Slo_Obj to hold at least indices 1 to 1000.
      If C1.Slo_Sta(i) = "P" Then                                               ' nur P-Slots übertragen
        WeiAnz += 1
        ' Worked example: "P" slots at 5, 9 and 12 give WeiAnz = 3, WeiLfd = 5 and NextWei = 12,
        ' which are later written as Plx_AnzSlo, Plx_SlotAnf and Plx_SlotEnd.
        If WeiLfd = 0 Then WeiLfd = i
        If i > NextWei Then NextWei = i                                         ' Höchstwert festhalten!
        ' Slots with object letter "G" or "U" are typed "NU" and all other "P" slots "AL"; the
        ' generated reset stores a numeric 0 in "NU" slots and the string "0" in the rest.
        If C1.Slo_Obj(i) = "G" Or C1.Slo_Obj(i) = "U" Then                      ' Entry nur P-Slots
          C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SlotTyp[" & i.ToString & "]" &
                                                   " = " & Chr(34) & "NU" & Chr(34)
          P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern -
        Else
          C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SlotTyp[" & i.ToString & "]" &
                                                   " = " & Chr(34) & "AL" & Chr(34)
          P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern -
        End If
      End If
    Next
    C1.Vor_Zeile(C1.Vor_Ind) = " "                                                          ' Zeile freilassen
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' If there is no "P" slot, both bounds stay 0, so the generated loop below runs for index 0
    ' only.
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SlotAnf = " & WeiLfd.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SlotEnd = " & NextWei.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' The Lua loop visits every index from Plx_SlotAnf to Plx_SlotEnd, including indices between
    ' them that are not "P" slots; those have no Plx_SlotTyp entry, compare unequal to "NU" and
    ' receive the string "0".
    C1.Vor_Zeile(C1.Vor_Ind) = "for Plx_Index = Plx_SlotAnf, Plx_SlotEnd, 1 do"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' Slots are reset only when the start slot did not hold "1", so a reload after saving keeps
    ' the values stored in them.
    C1.Vor_Zeile(C1.Vor_Ind) = "   if Plx_EEPStatus ~= " & Chr(34) & "1" & Chr(34) & " then"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "      Plx_RC, A = EEPLoadData(Plx_Index)"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "      if Plx_SlotTyp[Plx_Index] == " & Chr(34) & "NU" & Chr(34) & " then"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "         EEPSaveData(Plx_Index, 0)"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "      else"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "         EEPSaveData(Plx_Index, " & Chr(34) & "0" & Chr(34) & ")"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "      end"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "   end"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "end"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' Plx_AnzSlo counts only the "P" slots, so it can be smaller than the span from Plx_SlotAnf to
    ' Plx_SlotEnd; for slots 5, 9 and 12 it is 3, while the span covers 8 indices.
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_AnzSlo = " & WeiAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "------------------------- Else-Sperren grundstellen ---------------------------------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' The Lua range is inclusive, so 0 to Plx_AnzDip sets DiPla_Index + 1 entries of Plx_ElseSperr
    ' to "N", for example keys 0 to 3 when the index is 3.
    C1.Vor_Zeile(C1.Vor_Ind) = "for Plx_Index = 0, Plx_AnzDip, 1 do"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "   Plx_ElseSperr[Plx_Index] = " & Chr(34) & "N" & Chr(34)
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "end"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "------------------------- Basis-Tabellen fuer Konflikt-Management ------------------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    For i = 1 To 1000                                                           ' Schleife bis Anzahl max. Slots gesamt
      ' The second pass over the same 1000 entries sorts the "P" slots by object letter; letters
      ' not listed in the Select Case are skipped, so the per-type counts can add up to less than
      ' WeiAnz.
      If C1.Slo_Sta(i) = "P" Then                                               ' wenn Slot in EEP-Modus geschaltet ist
        Select Case C1.Slo_Obj(i)                                               '    je nach Objekt
          Case "D"
            ' Each type gets three parallel Lua tables under the same 0-based key: the slot
            ' number, the quoted C1.Slo_Key and the unquoted C1.Slo_Ind. For example, the first
            ' "D" slot found, at slot 7, yields Plx_DipSlo[0] = 7.
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_DipSlo[" & j00.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_DipKey[" & j00.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_DipInd[" & j00.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            ' The counter moves only after all three lines are written, which keeps the Slo, Key
            ' and Ind tables aligned on the same key.
            j00 += 1
          Case "S"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SigSlo[" & k00.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SigKey[" & k00.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SigInd[" & k00.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            k00 += 1
          Case "W"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_WeiSlo[" & l00.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_WeiKey[" & l00.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_WeiInd[" & l00.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            l00 += 1
          Case "K"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KzgSlo[" & KzgAnz.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KzgKey[" & KzgAnz.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KzgInd[" & KzgAnz.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            KzgAnz += 1
          Case "P"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_PasSlo[" & PasAnz.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_PasKey[" & PasAnz.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_PasInd[" & PasAnz.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            PasAnz += 1
          Case "G"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_GEvSlo[" & GEvAnz.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_GEvKey[" & GEvAnz.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_GEvInd[" & GEvAnz.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            GEvAnz += 1
          Case "U"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_UEvSlo[" & UEvAnz.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_UEvKey[" & UEvAnz.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_UEvInd[" & UEvAnz.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            UEvAnz += 1
          Case "F"
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_FplSlo[" & FplAnz.ToString & "] = " & i.ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_FplKey[" & FplAnz.ToString & "] = " & Chr(34) & C1.Slo_Key(i) & Chr(34)
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            C1.Vor_Zeile(C1.Vor_Ind) = "Plx_FplInd[" & FplAnz.ToString & "] = " & C1.Slo_Ind(i).ToString
            P03_VorIndErhöhen(1)                                                  ' - Code-Vorspann erweitern - 
            FplAnz += 1
        End Select
      End If
    Next
    '-----------------------------------------------------------------------------------------------------------
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    ' The counts below are emitted after the per-type tables, so they overwrite the zero values
    ' declared at the top of the preamble.
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "------------------------- Belegung der Basis-Tabellen ------------------------------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_DipAnz = " & j00.ToString
    ' After the loop each counter equals the number of slots of its type, which is one more than
    ' the last key it used, so Lua code can loop from 0 to the count minus one.
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_SigAnz = " & k00.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_WeiAnz = " & l00.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KzgAnz = " & KzgAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_PasAnz = " & PasAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_GEvAnz = " & GEvAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_UEvAnz = " & UEvAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_FplAnz = " & FplAnz.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-------------------- Alle Vorspann-Fixdaten wurden übertragen -------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    '----------------------------- Allgemeine interne Initialisierungen --------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    P42_AllgemeineInitialisierungen()
    '
    P73_KonfliktManagementEinrichten()
    ' AnzKoMa is read right after P42_AllgemeineInitialisierungen and
    ' P73_KonfliktManagementEinrichten, so the value written is whatever those calls leave, and
    ' any lines they add sit before it; the wait cursor set here is not reset within this method.
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_AnzKoMa = " & AnzKoMa.ToString
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
    If Trim(C1.SigID_AutoStart) <> "0" And Trim(C1.SigID_AutoStart) & "X" <> "X" Then
      C1.Vor_Zeile(C1.Vor_Ind) = "EEPRegisterSignal(" & Trim(C1.SigID_AutoStart) & ")"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
    End If
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    If Trim(C1.SigID_AutoStart) = Nothing OrElse CShort(Trim(C1.SigID_AutoStart)) = 0 Then
    Else
      ' Reached only when the trimmed ID is non-empty and CShort gives a non-zero value. Empty
      ' text is caught first, because VB compares Nothing as an empty string. Text that is not a
      ' valid Short makes CShort throw. So "00" is registered above without activation here, while
      ' "12" gets both.
      C1.Vor_Zeile(C1.Vor_Ind) = "-- "
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      C1.Vor_Zeile(C1.Vor_Ind) = "--------------------------------------------- Start-Stopp-Funktion aktivieren -------------------------"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      C1.Vor_Zeile(C1.Vor_Ind) = "-- "
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      ' Plx_StS starts at 1 in the fixed preamble and is raised to 2 only in this block, which
      ' also puts the start-stop signal into position 2 when the preamble runs.
      C1.Vor_Zeile(C1.Vor_Ind) = "Plx_StS = 2"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      C1.Vor_Zeile(C1.Vor_Ind) = "EEPSetSignal(Plx_StartStopp, 2)"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      C1.Vor_Zeile(C1.Vor_Ind) = " "
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
    End If
    '
    C1.Vor_Zeile(C1.Vor_Ind) = "EEPSaveData(Plx_StartSlot, " & Chr(34) & "1" & Chr(34) & ") -- EEP-Start-Slot deaktivieren"
    ' The line just written stores "1" in the start slot when the preamble runs. The Plx_EEPStatus
    ' checks above read that value on the next load and take the resume path.
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '

    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 

    '--------------------------------- GK3-Infos -------------------------------------------------

    If C1.GK3_Ind = 0 Then GoTo ZO_01
    ' With no GK3 entries the method jumps straight to ZO_01, and the preamble gets no GK3 section
    ' at all.
    C1.Vor_Zeile(C1.Vor_Ind) = "--  ************************************************************************************************"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "--  Abwicklung der GK3-DKW's (mit freundlicher Genehmigung des Autors, Erika Musterfrau)"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "--  ************************************************************************************************"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = " "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------

    P86_GK3DKWVerzeichnis()

    ' C1.GK3_Ind is checked again after P86_GK3DKWVerzeichnis; if it is 0 now, the header just
    ' written stays but the basic-setting block is skipped.
    If C1.GK3_Ind = 0 Then GoTo ZO_01

    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 

    C1.Vor_Zeile(C1.Vor_Ind) = "------------------------------------------ GK3-DKW grundstellen  -----------------------"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    ' As with the slot reset, the GK3 setting is wrapped in the status check, so it is applied
    ' only on a fresh start and not on a resume.
    C1.Vor_Zeile(C1.Vor_Ind) = "if Plx_EEPStatus ~= " & Chr(34) & "1" & Chr(34) & " then"
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '
    For i = 0 To C1.GK3_Ind - 1
      ' Each GK3 signal first gets two calls, to position 1 and then to position 3, before any
      ' basic setting from the next loop is applied.
      psa01 = 1
      C1.Vor_Zeile(C1.Vor_Ind) = "    EEPSetSignal(" & C1.GK3_SigID(i).ToString & ", " & psa01 & ", 1)"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      psa01 = 3
      C1.Vor_Zeile(C1.Vor_Ind) = "    EEPSetSignal(" & C1.GK3_SigID(i).ToString & ", " & psa01 & ", 1)"
      P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
    Next
    '
    For i = 0 To C1.GK3_Ind - 1
      ' Entries with basic setting "N" keep the state left by the two calls above; for the others
      ' the emitted position depends on which of the two GK3_Weiche values, at first index 0 and
      ' 3, is smaller.
      If C1.GK3_Grundst(i) <> "N" Then
        Weiche1 = C1.GK3_Weiche(0, i)
        Weiche2 = C1.GK3_Weiche(3, i)
        ' The test is a strict less-than, so equal values count as position 1.
        If Weiche1 < Weiche2 Then
          WeichenPosition = 0
        Else
          WeichenPosition = 1
        End If
        ' Position 0 swaps code 1 with 3 and code 2 with 4, while position 1 keeps the code.
        ' Worked example: code "2" with GK3_Weiche(0, i) = 12 and GK3_Weiche(3, i) = 7 gives
        ' position 1 and EEPSetSignal(id, 2, 1); reversed values give 4. A code outside "1" to "4"
        ' leaves psa01 unchanged.
        Select Case C1.GK3_Grundst(i)
          Case "1"
            If WeichenPosition = 0 Then
              psa01 = 3
            Else
              psa01 = 1
            End If
          Case "2"
            If WeichenPosition = 0 Then
              psa01 = 4
            Else
              psa01 = 2
            End If
          Case "3"
            If WeichenPosition = 0 Then
              psa01 = 1
            Else
              psa01 = 3
            End If
          Case "4"
            If WeichenPosition = 0 Then
              psa01 = 2
            Else
              psa01 = 4
            End If
        End Select
        ' psa01 is a Byte and is concatenated as its decimal digits, so the emitted call carries a
        ' plain numeric position.
        C1.Vor_Zeile(C1.Vor_Ind) = "    EEPSetSignal(" & C1.GK3_SigID(i).ToString & ", " & psa01 & ", 1)"
        P03_VorIndErhöhen(1)                                                      ' - Code-Vorspann erweitern - 
      End If
    Next
    ' Closes the status check opened before the GK3 loops; it is written even when every entry is
    ' "N", so the if-block stays balanced.
    C1.Vor_Zeile(C1.Vor_Ind) = "end "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    C1.Vor_Zeile(C1.Vor_Ind) = "-- "
    P03_VorIndErhöhen(1)                                                        ' - Code-Vorspann erweitern - 
    '-----------------------------------------------------------------------------------------------------------
ZO_01:
    '
    '------------------------------------ Übertrag PlanEx-Main  --------------------------------------------

    C1.Pma_Zeile = New String(3) {}                                           ' erzeuge Arbeitstabelle Plänemakers-Main
    ' The main-script table starts with four header entries, 0 to 3, and Pma_Ind points at the
    ' last of them, following the same scheme as the preamble.
    C1.Pma_Dim = 3                                                            ' maximal Dimension PlanEx-Main = 3
    C1.Pma_Ind = 3                                                            ' Index für PlanEx-Main = 3
    C1.Pma_Zeile(0) = "--  ************************************************************************************************"
    C1.Pma_Zeile(1) = "--  PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) &
        " - PlanEx Main - " & Chr(169) & " Lorvivan Mirarix, Musterstadt 2018"
    C1.Pma_Zeile(2) = "--  ************************************************************************************************"
    C1.Pma_Zeile(3) = " "
    ' As in the preamble, index 3 is already filled, so the increase comes before
    ' P40_PlanExMainGenerieren adds its first line.
    P04_PmaIndErhöhen(1)                                                        ' - PlanEx-Main erweitern - 
    '

    C1.Pfu_Zeile = New String(3) {}                                           ' erzeuge Arbeitstabelle Plänemakers-Funktionen
    ' The functions table repeats the four-entry header scheme with its own size and index fields.
    C1.Pfu_Dim = 3                                                               ' maximal Dimension = 3
    C1.Pfu_Ind = 3                                                            ' Index für PlanEx-Funktionen = 3
    C1.Pfu_Zeile(0) = "--  **********************************************************************************************"
    C1.Pfu_Zeile(1) = "--  PlanEx_Easy " & Mid(C1.Pgm_Version, 9, 7) &
        " - PlanEx Funktionen - " & Chr(169) & " Lorvivan Mirarix, Musterstadt 2018"
    C1.Pfu_Zeile(2) = "--  **********************************************************************************************"
    C1.Pfu_Zeile(3) = " "
    ' Both tables have their headers and have been moved past index 3 before
    ' P40_PlanExMainGenerieren and P41_PlanExFunktionenGenerieren run, so the generated bodies
    ' follow the headers.
    P05_PfuIndErhöhen(1)                                                        ' - PlanEx-Funktionen erweitern - 
    '--------------------------------- Ende PlanEx-Funktionen --------------------------------------

    P40_PlanExMainGenerieren()
    '--------------------------------- Ende Tabelle-PlanEx-Main -------------------------------------

    P41_PlanExFunktionenGenerieren()
    '--------------------------------- Ende Tabelle-PlanEx-Funktionen -------------------------------
    '-----------------------------------------------------------------------------------------------------------

  End Sub

#End Region

End Class

' Loads a saved layout export file line by line into the program's shared arrays and settings, and
' then derives further data from what it read. Each line is split into a section key and a value,
' and a single Select dispatches on the key: header fields, per-track fields for the slot chosen
' by the last LfdGlNr line, track point grids, signal, train, duty-plan and sequence-plan tables,
' standard connections, Lua slots, PSW areas, contacts, routes, GK3 objects and crossing
' exclusions. Several sections must come in order, because a dimension or selector line sizes
' arrays or sets the index that later lines write to. After the file is read, the routine sorts
' the standard connections, removes excluded crossings and rounds the track grids. It also writes
' the unrounded grids to a text file and computes a bounding box for each track.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class C1

  ''' <summary>
  ''' Frm names the calling form. Only "Form02" triggers removal of generated contacts before
  ''' loading and updates the progress bar on Form91 while loading; any other value skips both.
  ''' </summary>
  Public Shared Sub P31_PexAnlageLaden(ByVal Frm As String)

    Dim l_PrxName As String
    Dim l_StreamReader As StreamReader
    Dim l_Zeile As String

    Dim l_Gleis2Zeile As Boolean
    Dim l_DateiPfadUndName As String

    Dim l_Gleisverlauf(,) As Single
    Dim l_GeoPos_X(,) As Single

    Dim l_Z2GeoBer As Boolean
    Dim l_FileInfo As FileInfo

    Dim l_Zeilenzaehler, l_ZeilenLaenge As Integer
    Dim l_LoadBalkenProzent() As Integer
    Dim i As Short
    Dim k As Short
    Dim l_GleisIndI, l_GleisIndJ As Short
    Dim l_Kz As Boolean
    Dim l_LoadProzent As Byte
    Dim l_Abschnitt As String

    Dim l_PUNr As Short
    Dim l_Ebene As Byte
    Dim l_GleisID As Integer

    Dim l_StaZiIndex As Short

    Dim l_PswNr As Short

    Dim l_SiFunCode As Short

    Dim l_ZeileUebergrp, l_vglDiPlaName As String

    Dim l_DiPlaNr As Short
    Dim l_AblaufPlNr As Short
    Dim l_StaVerbLoeschenSteuer As Byte

    Dim l_GzGrpNr As Short

    Dim l_Str As String

    Dim l_PSWName As String

    Dim l_SlotIndexStart As Short

    Dim l_SigCodePos As Byte
    Dim l_AnlagenCode As Byte
    Dim l_ZeichenZaehler As Byte

    Dim l_LuaSlotIndex As Short

    ' Generated contacts are removed before any table is reset. If that step sets KzFehler, the
    ' load stops here and the shared state is left untouched.
    If Frm = "Form02" Then

      KzFehler = False

      '07G$ 07J$-------------------------------------------------------------------
      ' Signalisierung bei der Prx-Anlage in Version 3 siehe Form38 und Form16
      '07M-------------------------------------------------------------------------
      ' Generierte Kontakte löschen - nach Vorlauf-Prx evtl. sinnlos - sehen wir dann (02.20.2005)
      P71_GenerierteKontakteEntfernen()
      ' KzFehler is reset just above, so only an error raised by P71_GenerierteKontakteEntfernen
      ' can make this exit happen.
      If KzFehler = True Then
        Exit Sub
      End If

    End If

    ' These running indices start at zero. The duty-plan and sequence-plan numbers are overwritten
    ' by every DienstPlan or AbPla line before they are used.
    l_GzGrpNr = 0
    l_AblaufPlNr = 0
    l_DiPlaNr = 0

    l_StaVerbLoeschenSteuer = 255
    l_LuaSlotIndex = 255

    l_Abschnitt = ""
    l_PrxName = ""

    ' The input path comes from EEPAnl_PexPfadUndName, which must be set before this call. Later,
    ' the same local variable is reused for the output file path.
    l_DateiPfadUndName = EEPAnl_PexPfadUndName

    l_Gleis2Zeile = False
    l_Z2GeoBer = False

    ' Slots 1 to 8 hold byte counts at 10 % to 80 % of the file, used as progress thresholds. Slot
    ' 0 is never filled.
    ReDim l_LoadBalkenProzent(8)
    l_Zeilenzaehler = 0
    l_ZeileUebergrp = Nothing
    l_PSWName = Nothing

    ' These are placeholders until a GleisDim line resizes them to (EEP_Dim, 100). Any
    ' GleisVerlauf line that comes before GleisDim can only address row 0.
    ReDim l_Gleisverlauf(0, 100)
    ReDim l_GeoPos_X(0, 100)

    l_FileInfo = New FileInfo(l_DateiPfadUndName)
    ' The file length in bytes is the total that the progress thresholds are scaled to.
    l_ZeilenLaenge = l_FileInfo.Length
    l_vglDiPlaName = Nothing

    ' For a 10000-byte file the thresholds are 1000, 2000, … 8000. CInt rounds fractional results,
    ' so a 1005-byte file gives 101 for slot 1.
    For i = 1 To 8
      l_LoadBalkenProzent(i) = CInt(i * (l_ZeilenLaenge / 10))
    Next

    ' Every GK3 table is shrunk back to a single empty slot, so GK3Objekt lines rebuild the whole
    ' table from index 0 on each load.
    ReDim GK3_SigID(0)
    ReDim GK3_SigGleisID(0)
    ReDim GK3_SigWinkel(0)
    '12Q
    ReDim GK3_Weiche(3, 0)
    ReDim GK3_GleisInd(3, 0)
    ReDim GK3_AnzVerw(0)
    ReDim GK3_AnzAkt(0)
    ReDim GK3_Anz1(0)
    ReDim GK3_Anz2(0)
    ReDim GK3_Anz3(0)
    ReDim GK3_Anz4(0)
    ReDim GK3_KzLetVorZiel(0)
    ReDim GK3_KzRelevant(0)
    ReDim GK3_Grundst(0)
    ReDim GK3_SlotNr(0)

    '12R - 12U-----------------------------------------------------------------
    GK3_Ind = 0
    ' Both the GK3 and contact tables grow from zero. Each Dim value is the current upper bound,
    ' and each Ind value is the next free slot.
    GK3_Dim = 0
    '                                                                    _GK3O3
    Kontakt_Ind = 0
    Kontakt_Dim = 0


    '0AG-----
    ' neu für P2H V3(2)
    Kreuz_Ind = 0
    ' Crossing and train indices start at 0. FuP_Ind is taken from each Zuege line anyway.
    FuP_Ind = 0

    ' StaVerb_Ind counts StandardVerb lines appended below. StaVerb_Dim stays one ahead so the
    ' arrays always keep an empty trailing slot.
    StaVerb_Dim = 0
    StaVerb_Ind = 0

    '07K-------------------------------------------------------------------------
    ' externes File P100x.txt lesen.  $P100x-kompri.txt

    l_StreamReader = File.OpenText(l_DateiPfadUndName)

    ' The loop reads until Peek reports end of stream, so an empty file leaves every table in its
    ' freshly reset state.
    While l_StreamReader.Peek() > -1
      l_Zeile = l_StreamReader.ReadLine()

      ' Characters read so far are counted without line breaks, so the count stays a little below
      ' the byte length of the file.
      l_Zeilenzaehler = l_Zeilenzaehler + Len(l_Zeile)
      ' Scanning from the top, the highest threshold already passed becomes the progress value.
      ' With 3500 characters read out of 10000 bytes, slot 3 (3000) is the first one exceeded,
      ' giving 3. If no threshold is passed, the previous value, initially 0, is kept.
      For i = 8 To 1 Step -1
        If l_Zeilenzaehler > l_LoadBalkenProzent(i) Then
          l_LoadProzent = i
          Exit For
        End If
      Next

      Select Case Frm

        ' The progress bar value therefore ranges from 0 to 8 and never reaches a full 10.
        Case "Form02" : Form91.ProgressBar1.Value = l_LoadProzent

      End Select

      ' After this call, l_Abschnitt holds the section key and l_PrxName the value text. The
      ' Select below depends on both. Keys not listed below are silently ignored.
      P97_ParmSeparieren(l_Zeile, l_Abschnitt, l_PrxName)

      Select Case l_Abschnitt

        Case "PrxName" : EEPAnl_PexName = l_PrxName
        Case "Version" : Anlage_Version = l_PrxName
        Case "EEPName" : EEPAnl_Name = l_PrxName
        Case "EEPLetztUpd" : EEPAnl_LetzteUpdate = l_PrxName
        Case "EEPNormHoehe" : EEPAnl_NormHoehe = CShort(l_PrxName)
        Case "EEPKzNoHoe" : EEPAnl_KzNormHoehe = CChar(l_PrxName)

        Case "AnlLOX" : EEPAnl_LOX = Convert.ToInt32(l_PrxName)
        Case "AnlLOY" : EEPAnl_LOY = Convert.ToInt32(l_PrxName)
        Case "AnlRUX" : EEPAnl_RUX = Convert.ToInt32(l_PrxName)
        Case "AnlRUY" : EEPAnl_RUY = Convert.ToInt32(l_PrxName)

        Case "AktLOX" : EEPAkt_LOX = Convert.ToInt32(l_PrxName)
        Case "AktLOY" : EEPAkt_LOY = Convert.ToInt32(l_PrxName)
        Case "AktRUX" : EEPAkt_RUX = Convert.ToInt32(l_PrxName)
        Case "AktRUY" : EEPAkt_RUY = Convert.ToInt32(l_PrxName)

        Case "StartSlot" : EEPAnl_StartSlot = CShort(l_PrxName)
        Case "GleisDim"

          ' EEP_Dim is set before P39_AnlageDimensionieren is called. The per-track arrays indexed
          ' by l_GleisID in the cases below are therefore only addressable once a GleisDim line
          ' has been read.
          EEP_Dim = Convert.ToInt32(l_PrxName)
          P39_AnlageDimensionieren()

          ' Each track gets 101 point slots (0 to 100), all preset to 999999. That value marks
          ' unused points for the export loop and the bounding-box loop at the end.
          ReDim l_Gleisverlauf(EEP_Dim, 100)
          ReDim l_GeoPos_X(EEP_Dim, 100)

          For i = 0 To CShort(EEP_Dim)
            For k = 0 To 100
              l_PUNr = k

              l_Gleisverlauf(i, l_PUNr) = 999999
              l_GeoPos_X(i, l_PUNr) = 999999
            Next
          Next

          ' schon einmal geladen, deshalb wird die Dimension für das GU --
          ' im anderen Programmbereich noch gebraucht.
          '
          ' Trick: Jetzt GU_X und GU_Y dimensionieren - wird nach Generierung aufgelöst.

          ReDim GU_X(EEP_Dim, 100)
          ' GU_X and GU_Y receive the same sentinel fill and are then kept in step with the local
          ' grids by every GleisVerlauf line.
          ReDim GU_Y(EEP_Dim, 100)

          For i = 0 To CShort(EEP_Dim)
            For k = 0 To 100
              l_PUNr = k

              GU_X(i, l_PUNr) = 999999
              GU_Y(i, l_PUNr) = 999999
            Next
          Next

        Case "NextGleisInd" : EEP_Ind = Convert.ToInt32(l_PrxName)
        ' LfdGlNr only selects a track slot. Every later per-track field is written to this slot
        ' until the next LfdGlNr line, so a track's fields must follow its own LfdGlNr line.
        Case "LfdGlNr" : l_GleisID = Convert.ToInt16(l_PrxName)
        Case "GleisID" : EEP_GleisId(l_GleisID) = Convert.ToInt32(l_PrxName)
        Case "GleisTyp" : EEP_GleisTyp(l_GleisID) = CChar(l_PrxName)
        Case "DKWLdfNr" : EEP_DKWLfdNr(l_GleisID) = CByte(l_PrxName)
        Case "DKWID" : EEP_DKWID(l_GleisID) = CShort(l_PrxName)
        Case "GK3DKWID" : EEP_GK3DKWID(l_GleisID) = CShort(l_PrxName)

        Case "KeyID" : EEP_KeyId(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "GK3KeyID" : EEP_GK3KeyId(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "KontaktZiel" : EEP_KontaktZiel(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "KontaktPos" : EEP_KontaktPos(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "KonSetType" : EEP_KontaktSetType(l_GleisID) = l_PrxName
        Case "KonPaOderAn" : EEP_KontaktParaOderAnti(l_GleisID) = l_PrxName
        Case "KonFirePara" : EEP_KontaktfireOnPara(l_GleisID) = l_PrxName
        Case "KonFireAnti" : EEP_KontaktfireOnAnti(l_GleisID) = l_PrxName

        ' Coordinates, directions and normals are stored as integers scaled by one million. A
        ' value of 12500000 becomes 12.5.
        Case "PosX" : EEP_Pos_X(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "PosY" : EEP_Pos_Y(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "DirX" : EEP_Dir_X(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "DirY" : EEP_Dir_Y(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "NorX" : EEP_Nor_X(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "NorY" : EEP_Nor_Y(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000

        Case "EndX" : EEP_End_X(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "EndY" : EEP_End_Y(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        ' Height is scaled by 100 and rounded to an integer. A value of 12345 gives 123.45, which
        ' CInt rounds to 123.
        Case "EEPZ" : EEP_Z(l_GleisID) = CInt(Convert.ToInt32(l_PrxName) / 100)
        Case "WinkelAnfang" : EEP_WinkelAnfang(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "WinkelEnde" : EEP_WinkelEnde(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "Kruemmung" : EEP_Kruemmung(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "Radius" : EEP_Radius(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "Laenge" : EEP_Laenge(l_GleisID) = Convert.ToSingle(l_PrxName) / 1000000
        Case "LageAnfang" : EEP_LageAnfang(l_GleisID) = l_PrxName
        Case "LageEnde" : EEP_LageEnde(l_GleisID) = l_PrxName

        Case "VerbAnfMitID" : EEP_VerbAnf_MitID(l_GleisID) = Convert.ToInt32(l_PrxName)
        Case "VerbAnfMitAS" : EEP_VerbAnf_MitAS(l_GleisID) = CChar(l_PrxName)
        Case "VerbEndeMitID" : EEP_VerbEnde_MitID(l_GleisID) = Convert.ToInt32(l_PrxName)

        Case "VerbEndAMitID" : EEP_VerbEndA_MitID(l_GleisID) = Convert.ToInt32(l_PrxName)
        Case "VerbEndKMitID" : EEP_VerbEndK_MitID(l_GleisID) = Convert.ToInt32(l_PrxName)

        Case "WeichenTyp" : EEP_WeichenTyp(l_GleisID) = l_PrxName
        Case "AnzWeichVerw" : EEP_AnzWeichVerw(l_GleisID) = Convert.ToInt16(l_PrxName)

        Case "Kreuzung1Nr" : EEP_Kreuzung1Nr(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "Kreuzung2Nr" : EEP_Kreuzung2Nr(l_GleisID) = Convert.ToInt16(l_PrxName)

        Case "SignalKeyId" : EEP_SignalKeyId(l_GleisID) = Convert.ToInt16(l_PrxName)
        Case "SignalRicht" : EEP_SignalRicht(l_GleisID) = l_PrxName
        Case "SignalUrRicht" : EEP_SignalUrRicht(l_GleisID) = l_PrxName
        Case "SignalRiAend" : EEP_SignalRiAend(l_GleisID) = CBool(l_PrxName)
        Case "SignalName" : EEP_SignalName(l_GleisID) = l_PrxName
        Case "SignalKontZiel" : EEP_SigWeiKontZiel(l_GleisID) = Convert.ToInt16(l_PrxName)

        Case "VorSigGInd" : EEP_VorSigGleisInd(l_GleisID) = Convert.ToInt32(l_PrxName)
        Case "VorSigLag" : EEP_VorSigLage(l_GleisID) = CChar(l_PrxName)
        Case "VorSigPos" : EEP_VorSigPos(l_GleisID) = Convert.ToSingle(l_PrxName)

        Case "HauptSigGInd" : EEP_HauptSigGleisInd(l_GleisID) = Convert.ToInt32(l_PrxName)
        Case "HauptSigLag" : EEP_HauptSigLage(l_GleisID) = CChar(l_PrxName)

        Case "SignalPos" : EEP_SignalPos(l_GleisID) = Convert.ToSingle(l_PrxName)
        Case "SignalWirkDis" : EEP_SignalWirkDis(l_GleisID) = Convert.ToSingle(l_PrxName)
        Case "SignalLage" : EEP_SignalLage(l_GleisID) = CChar(l_PrxName)
        Case "SignalStellung" : EEP_SignalStellung(l_GleisID) = CChar(l_PrxName)
        Case "SignalStopAt" : EEP_SignalPosKorr(l_GleisID) = CShort(l_PrxName)

        Case "SignalDelay" : EEP_SignalDelay(l_GleisID) = Convert.ToSingle(l_PrxName)
        Case "SignalActDelay" : EEP_SignalActDelay(l_GleisID) = Convert.ToSingle(l_PrxName)

        ' Only the exact text "J" sets the flag. Any other value, including lowercase or an empty
        ' string, clears it.
        Case "SignalRiUm"
          If l_PrxName = "J" Then
            EEP_SignalRiUm(l_GleisID) = True
          Else
            EEP_SignalRiUm(l_GleisID) = False
          End If

        Case "KzStartGleis"
          If l_PrxName = "J" Then
            EEP_KzStartGleis(l_GleisID) = True
          Else
            EEP_KzStartGleis(l_GleisID) = False
          End If

        Case "KzZielGleis"
          If l_PrxName = "J" Then
            EEP_KzZielSignalInd(l_GleisID) = True
          Else
            EEP_KzZielSignalInd(l_GleisID) = False
          End If

        Case "GleisStil" : EEP_GleisStil(l_GleisID) = l_PrxName
        Case "GbsName" : EEP_GbsName(l_GleisID) = l_PrxName

        Case "GleisVerlauf"

          ' The GleisVerlauf value is read in fixed columns. The first index comes from columns 9
          ' to 13 and the point number from columns 22 to 24. X comes from columns 28 to 38 and Y
          ' from columns 42 to 52.
          l_PUNr = Convert.ToInt16(Mid(l_PrxName, 9, 5))
          l_Ebene = CByte(Mid(l_PrxName, 22, 3))

          l_Gleisverlauf(l_PUNr, l_Ebene) = Convert.ToSingle(Mid(l_PrxName, 28, 11))
          l_GeoPos_X(l_PUNr, l_Ebene) = Convert.ToSingle(Mid(l_PrxName, 42, 11))

          ' Veränderung 3.3.02
          ' neue Anweisung, um das GleisverArr aufzubauen.
          GU_X(l_PUNr, l_Ebene) = l_Gleisverlauf(l_PUNr, l_Ebene)
          ' Keeping GU_X and GU_Y equal to the local grids lets other code read the raw points
          ' after this routine has finished.
          GU_Y(l_PUNr, l_Ebene) = l_GeoPos_X(l_PUNr, l_Ebene)

        Case "StaZiNextInd" : StaZi_Ind = CShort(Trim(l_PrxName))
        Case "StaZiDim"

          ' StaZiDim resizes all signal tables, which drops any earlier contents. StaZiSignalA and
          ' StaZiSignalB lines must therefore follow it.
          StaZi_Dim = CShort(Trim(l_PrxName))

          ReDim StaZi_Signal(StaZi_Dim)
          ReDim StaZi_GleisIndex(StaZi_Dim)

          ReDim StaZi_AnmGleisInd(StaZi_Dim)
          ReDim StaZi_VorSigGleisInd(StaZi_Dim)

          ReDim StaZi_Typ(StaZi_Dim)
          ReDim StaZi_PartSig(StaZi_Dim)

          ReDim StaZi_SymPosLOX(StaZi_Dim)
          ReDim StaZi_SymPosLOY(StaZi_Dim)

          ReDim StaZi_SymPosRUX(StaZi_Dim)
          ReDim StaZi_SymPosRUY(StaZi_Dim)

          ReDim StaZi_Verwendung(StaZi_Dim)
          ReDim StaZi_SigKzFunc(StaZi_Dim)

          ReDim StaZi_SigFunCode(StaZi_Dim, StaZi_DimFuCode)
          ReDim StaZi_SigFunName(StaZi_Dim, StaZi_DimFuCode)
          ReDim StaZi_SigMitElseZeile(StaZi_Dim)
          ReDim StaZi_SlotNr(StaZi_Dim)
          ReDim StaZi_Umkont(StaZi_Dim) '21.06.2017

        Case "StaZiSignalA"

          ' The signal index comes from columns 1 to 5 and selects the slot for every field in
          ' this fixed-column line.
          l_StaZiIndex = CShort(Mid(l_PrxName, 1, 5))
          StaZi_Signal(l_StaZiIndex) = Mid(l_PrxName, 12, 5)
          StaZi_GleisIndex(l_StaZiIndex) = CInt(Mid(l_PrxName, 26, 5))
          StaZi_Typ(l_StaZiIndex) = CChar(Mid(l_PrxName, 36, 1))

          ' Symbol corners are stored as integers scaled by 10000. A value of 25000 gives 2.5.
          StaZi_SymPosLOX(l_StaZiIndex) = Convert.ToSingle(Mid(l_PrxName, 44, 11)) / 10000
          StaZi_SymPosLOY(l_StaZiIndex) = Convert.ToSingle(Mid(l_PrxName, 62, 11)) / 10000
          StaZi_SymPosRUX(l_StaZiIndex) = Convert.ToSingle(Mid(l_PrxName, 80, 11)) / 10000
          StaZi_SymPosRUY(l_StaZiIndex) = Convert.ToSingle(Mid(l_PrxName, 98, 11)) / 10000

          StaZi_Verwendung(l_StaZiIndex) = CChar(Mid(l_PrxName, 121, 1))
          StaZi_PartSig(l_StaZiIndex) = Mid(l_PrxName, 150, 5)

          ' VB treats Nothing as an empty string in this comparison, so an all-blank field stores
          ' -1 instead of failing in CInt.
          If Trim(Mid(l_PrxName, 165, 5)) = Nothing Then
            StaZi_AnmGleisInd(l_StaZiIndex) = -1
          Else
            StaZi_AnmGleisInd(l_StaZiIndex) = CInt(Mid(l_PrxName, 165, 5))
          End If

          If Trim(Mid(l_PrxName, 183, 5)) = Nothing Then
            StaZi_VorSigGleisInd(l_StaZiIndex) = -1
          Else
            StaZi_VorSigGleisInd(l_StaZiIndex) = CInt(Mid(l_PrxName, 183, 5))
          End If

          If Mid(l_PrxName, 137, 1) = "J" Then StaZi_SigKzFunc(l_StaZiIndex) = True Else StaZi_SigKzFunc(l_StaZiIndex) = False

        Case "StaZiSignalB"

          l_StaZiIndex = CShort(Mid(l_PrxName, 1, 5))

          ' The function-code position comes from columns 17 and 18.
          l_SigCodePos = CShort(Mid(l_PrxName, 17, 2))

          ' If the position exceeds the current second bound, both function arrays are widened and
          ' the bound is raised. Only the last dimension changes, which ReDim Preserve allows.
          ' Position 7 against a bound of 5, for example, widens both arrays to 7.
          If l_SigCodePos > StaZi_DimFuCode Then
            ReDim Preserve StaZi_SigFunCode(StaZi_Dim, l_SigCodePos)
            ReDim Preserve StaZi_SigFunName(StaZi_Dim, l_SigCodePos)
            StaZi_DimFuCode = l_SigCodePos
          End If

          StaZi_SigFunCode(l_StaZiIndex, l_SigCodePos) = CByte(Mid(l_PrxName, 25, 2))
          ' The name runs from column 37 to the end of the trimmed line. For a trimmed length of
          ' 45, that is 9 characters.
          StaZi_SigFunName(l_StaZiIndex, l_SigCodePos) = Mid(l_PrxName, 37, Len(Trim(l_PrxName)) - 36)

        Case "Zuege"

          ' The train index comes from columns 8 to 10. Each subtype below (FupId, Gleis, LokNa,
          ' RollT) writes its fields to that train.
          FuP_Ind = CShort(Mid(l_PrxName, 8, 3))

          Select Case Mid(l_PrxName, 12, 5)
            Case "FupId"
              FuP_ID(FuP_Ind) = CChar(Mid(l_PrxName, 18, 1))
              FuP_ZugID(FuP_Ind) = Mid(l_PrxName, 26, 3)
              FuP_SpeedIst(FuP_Ind) = Mid(l_PrxName, 39, 3)
              FuP_SpeedSoll(FuP_Ind) = Mid(l_PrxName, 53, 3)
              FuP_GleisSystID(FuP_Ind) = Mid(l_PrxName, 69, 1)
              FuP_GleisID(FuP_Ind) = CInt(Mid(l_PrxName, 79, 6))
              FuP_ZugName(FuP_Ind) = Trim(Mid(l_PrxName, 91, 30))

            Case "Gleis"
              FuP_GleisLage(FuP_Ind) = CChar(Mid(l_PrxName, 22, 1))
              FuP_GleisAusr(FuP_Ind) = Mid(l_PrxName, 34, 1)
              FuP_ZugAusr(FuP_Ind) = Mid(l_PrxName, 44, 1)
              FuP_AutoPilot(FuP_Ind) = Mid(l_PrxName, 56, 1)

              If Mid(l_PrxName, 67, 1) = "J" Then FuP_ZugRelevant(FuP_Ind) = True Else FuP_ZugRelevant(FuP_Ind) = False

              FuP_SignalKeyId(FuP_Ind) = CShort(Mid(l_PrxName, 78, 5))
              FuP_SignalRicht(FuP_Ind) = Mid(l_PrxName, 93, 2)
              FuP_SignalLage(FuP_Ind) = CChar(Mid(l_PrxName, 104, 1))
              FuP_GleisTabInd(FuP_Ind) = CInt(Mid(l_PrxName, 118, 6))
              FuP_DAZeile(FuP_Ind) = CShort(Mid(l_PrxName, 138, 3))
              FuP_Route(FuP_Ind) = Trim(Mid(l_PrxName, 148, 30))

            Case "LokNa" : FuP_LokName(FuP_Ind) = Trim(Mid(l_PrxName, 20, 50))

            ' RollT has to be the last subrecord of a train. It is the only one that advances
            ' FuP_Ind and grows the arrays.
            Case "RollT"

              FuP_RollTyp(FuP_Ind) = Trim(Mid(l_PrxName, 20, 50))

              ' FuP_Ind is taken from the next Zuege line anyway, so this increment only serves
              ' the size check below.
              FuP_Ind = FuP_Ind + 1

              ' The arrays grow by one slot, so after train N the slot N+1 exists for the
              ' following train.
              If FuP_Ind > FuP_Dim Then

                FuP_Dim = CShort(FuP_Dim + CShort(1))

                ReDim Preserve FuP_ID(FuP_Dim)
                ReDim Preserve FuP_ZugID(FuP_Dim)
                ReDim Preserve FuP_SpeedIst(FuP_Dim)
                ReDim Preserve FuP_SpeedSoll(FuP_Dim)
                ReDim Preserve FuP_Route(FuP_Dim)
                ReDim Preserve FuP_ZugName(FuP_Dim)
                ReDim Preserve FuP_GleisSystID(FuP_Dim)
                ReDim Preserve FuP_GleisID(FuP_Dim)
                ReDim Preserve FuP_GleisLage(FuP_Dim)
                ReDim Preserve FuP_GleisAusr(FuP_Dim)
                ReDim Preserve FuP_ZugAusr(FuP_Dim)
                ReDim Preserve FuP_LokName(FuP_Dim)
                ReDim Preserve FuP_RollTyp(FuP_Dim)
                ReDim Preserve FuP_AutoPilot(FuP_Dim)
                ReDim Preserve FuP_ZugRelevant(FuP_Dim)
                ReDim Preserve FuP_SignalKeyId(FuP_Dim)
                ReDim Preserve FuP_SignalRicht(FuP_Dim)
                ReDim Preserve FuP_SignalLage(FuP_Dim)
                ReDim Preserve FuP_GleisTabInd(FuP_Dim)
                ReDim Preserve FuP_DAZeile(FuP_Dim)

              End If

          End Select

        ' Dienstplantab
        Case "DiPlaDim"
          ' The duty-plan dimension is passed to P33_DienstPlanLoeschen. DienstPlan lines that
          ' follow write into the tables it prepares.
          DiPla_Dim = CShort(Trim(l_PrxName))
          P33_DienstPlanLoeschen(DiPla_Dim)

        Case "DienstPlanNextIndex"
          DiPla_Index = CShort(Trim(l_PrxName))

        Case "DienstPlan"

          ' The plan number comes from columns 7 to 11, and the six characters at column 13 select
          ' the field.
          l_DiPlaNr = CShort(Mid(l_PrxName, 7, 5))

          Select Case Mid(l_PrxName, 13, 6)
            Case "StartS"
              DiPla_StartSignalInd(l_DiPlaNr) = CShort(Mid(l_PrxName, 25, 5))
            Case "AnzAlt"
              DiPla_AnzAltZielSig(l_DiPlaNr) = CByte(Mid(l_PrxName, 27, 1))
            Case "Richtg"
              DiPla_Weg_R(l_DiPlaNr) = CChar(Mid(l_PrxName, 20, 1))
            Case "RichtU"
              DiPla_RichtUmkehr(l_DiPlaNr) = CBool(Mid(l_PrxName, 25, 5))
            Case "Priori"

              ' Priority accepts three forms. "False" maps to 0, "True" maps to 2, and anything
              ' else is read as a single digit from column 24.
              If Mid(l_PrxName, 24, 5) = "False" Then
                DiPla_Prioritaet(l_DiPlaNr) = 0
              Else
                If Mid(l_PrxName, 24, 4) = "True" Then
                  DiPla_Prioritaet(l_DiPlaNr) = 2
                Else
                  DiPla_Prioritaet(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 1))
                End If
              End If

            Case "AnmSlo" : DiPla_AnmeldSlot(l_DiPlaNr) = CShort(Mid(l_PrxName, 22, 4))
            Case "Verzoe" : DiPla_Verzoegerung(l_DiPlaNr) = CShort(Mid(l_PrxName, 26, 4))

            Case "SigStH"

              l_Str = Trim(l_PrxName)
              ' The trimmed length shows whether the number has one or two digits. With 11
              ' characters one digit is read at column 23, for example "5". Otherwise two digits
              ' are read, for example "12".
              If Len(l_Str) = 11 Then
                DiPla_SigStHalt(l_DiPlaNr) = CByte(Mid(l_PrxName, 23, 1))
              Else
                DiPla_SigStHalt(l_DiPlaNr) = CByte(Mid(l_PrxName, 23, 2))
              End If

            Case "SigStF"

              l_Str = Trim(l_PrxName)
              If Len(l_Str) = 12 Then
                DiPla_SigStFahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 1))
              Else
                DiPla_SigStFahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 2))
              End If

            Case "SigA1F"

              l_Str = Trim(l_PrxName)
              If Len(l_Str) = 12 Then
                DiPla_SigA1Fahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 1))
              Else
                DiPla_SigA1Fahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 2))
              End If

            Case "SigA2F"
              l_Str = Trim(l_PrxName)
              If Len(l_Str) = 12 Then
                DiPla_SigA2Fahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 1))
              Else
                DiPla_SigA2Fahrt(l_DiPlaNr) = CByte(Mid(l_PrxName, 24, 2))
              End If

            Case "Sigkmh" : DiPla_Sigkmh(l_DiPlaNr) = CShort(Mid(l_PrxName, 20, 3))
            Case "AusArt" : DiPla_Auswahl_Art(l_DiPlaNr) = CChar(Mid(l_PrxName, 20, 1))

            Case "AusKey" : DiPla_Auswahl_Key(l_DiPlaNr) = Mid(l_PrxName, 20, Len(l_PrxName) - 19)

            ' The combined forms WegWL, WegWR and WegWM set all three entries of their table at
            ' once. The numbered forms ending in 0, 1 or 2 set one entry each.
            Case "WegWL"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlL(0, l_DiPlaNr) = True
                DiPla_WegWahlL(1, l_DiPlaNr) = True
                DiPla_WegWahlL(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlL(0, l_DiPlaNr) = False
                DiPla_WegWahlL(1, l_DiPlaNr) = False
                DiPla_WegWahlL(2, l_DiPlaNr) = False
              End If

            Case "WegWR"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlR(0, l_DiPlaNr) = True
                DiPla_WegWahlR(1, l_DiPlaNr) = True
                DiPla_WegWahlR(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlR(0, l_DiPlaNr) = False
                DiPla_WegWahlR(1, l_DiPlaNr) = False
                DiPla_WegWahlR(2, l_DiPlaNr) = False
              End If

            Case "WegWM"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlM(0, l_DiPlaNr) = True
                DiPla_WegWahlM(1, l_DiPlaNr) = True
                DiPla_WegWahlM(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlM(0, l_DiPlaNr) = False
                DiPla_WegWahlM(1, l_DiPlaNr) = False
                DiPla_WegWahlM(2, l_DiPlaNr) = False
              End If

            Case "WegWL0"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlL(0, l_DiPlaNr) = True
              Else
                DiPla_WegWahlL(0, l_DiPlaNr) = False
              End If

            Case "WegWL1"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlL(1, l_DiPlaNr) = True
              Else
                DiPla_WegWahlL(1, l_DiPlaNr) = False
              End If

            Case "WegWL2"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlL(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlL(2, l_DiPlaNr) = False
              End If

            Case "WegWR0"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlR(0, l_DiPlaNr) = True
              Else
                DiPla_WegWahlR(0, l_DiPlaNr) = False
              End If

            Case "WegWR1"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlR(1, l_DiPlaNr) = True
              Else
                DiPla_WegWahlR(1, l_DiPlaNr) = False
              End If

            Case "WegWR2"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlR(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlR(2, l_DiPlaNr) = False
              End If

            Case "WegWM0"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlM(0, l_DiPlaNr) = True
              Else
                DiPla_WegWahlM(0, l_DiPlaNr) = False
              End If

            Case "WegWM1"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlM(1, l_DiPlaNr) = True
              Else
                DiPla_WegWahlM(1, l_DiPlaNr) = False
              End If

            Case "WegWM2"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_WegWahlM(2, l_DiPlaNr) = True
              Else
                DiPla_WegWahlM(2, l_DiPlaNr) = False
              End If

            Case "KzAkti"
              If Mid(l_PrxName, 20, 1) = "J" Then
                DiPla_KzAktiv(l_DiPlaNr) = True
              Else
                DiPla_KzAktiv(l_DiPlaNr) = False
              End If

            Case "ZielGl"

              ' The digit in column 28 selects which target-signal slot of this plan the line
              ' fills.
              l_AnlagenCode = CByte(Mid(l_PrxName, 28, 1))

              'Prüfen auf ZielGleiAnzahl und Verbindungsart
              Select Case Mid(l_PrxName, 30, 8)

                ' A ZielGlei line sets the target signal and clears the four route strings, so the
                ' WegIndex lines that follow build fresh lists.
                Case "ZielGlei"
                  DiPla_ZielSignale(l_AnlagenCode, l_DiPlaNr) = CShort(Mid(l_PrxName, 40, 5))

                  DiPla_Weg_I(l_AnlagenCode, l_DiPlaNr) = Nothing
                  DiPla_Weg_K(l_AnlagenCode, l_DiPlaNr) = Nothing
                  DiPla_Weg_W(l_AnlagenCode, l_DiPlaNr) = Nothing
                  DiPla_Weg_O(l_AnlagenCode, l_DiPlaNr) = Nothing

                Case "WegIndex"
                  ' A sequence number of 00000 starts each list, and later numbers append with
                  ' commas. With two lines carrying index fields 00012 and 00034, DiPla_Weg_I ends
                  ' up as "00012,00034". The K, W and O strings grow in parallel.
                  If Mid(l_PrxName, 39, 5) = "00000" Then

                    DiPla_Weg_I(l_AnlagenCode, l_DiPlaNr) = Mid(l_PrxName, 51, 5)
                    DiPla_Weg_K(l_AnlagenCode, l_DiPlaNr) = Mid(l_PrxName, 66, 1)
                    DiPla_Weg_W(l_AnlagenCode, l_DiPlaNr) = Mid(l_PrxName, 82, 1)
                    DiPla_Weg_O(l_AnlagenCode, l_DiPlaNr) = Mid(l_PrxName, 98, 2)

                  Else
                    DiPla_Weg_I(l_AnlagenCode, l_DiPlaNr) = DiPla_Weg_I(l_AnlagenCode, l_DiPlaNr) + "," + Mid(l_PrxName, 51, 5)
                    DiPla_Weg_K(l_AnlagenCode, l_DiPlaNr) = DiPla_Weg_K(l_AnlagenCode, l_DiPlaNr) + "," + Mid(l_PrxName, 66, 1)
                    DiPla_Weg_W(l_AnlagenCode, l_DiPlaNr) = DiPla_Weg_W(l_AnlagenCode, l_DiPlaNr) + "," + Mid(l_PrxName, 82, 1)
                    DiPla_Weg_O(l_AnlagenCode, l_DiPlaNr) = DiPla_Weg_O(l_AnlagenCode, l_DiPlaNr) + "," + Mid(l_PrxName, 98, 2)
                  End If

              End Select

          End Select

        ' Ablaufplantab
        Case "AbPlaDim"
          ' AbPlaDim resizes every sequence-plan array and discards earlier entries, so AbPla
          ' lines must come after it.
          AbPla_Dim = CShort(Trim(l_PrxName))

          ReDim AbPla_Auswahl_Art(AbPla_Dim)
          ReDim AbPla_Auswahl_Key(AbPla_Dim)

          ReDim AbPla_StartSig(AbPla_Dim)
          ReDim AbPla_ZielSig(AbPla_Dim)

          ReDim AbPla_SigStHalt(AbPla_Dim)
          ReDim AbPla_SigStFahrt(AbPla_Dim)

          ReDim AbPla_SigA1Fahrt(AbPla_Dim)
          ReDim AbPla_SigA2Fahrt(AbPla_Dim)

          ReDim AbPla_Sigkmh(AbPla_Dim)

          ReDim AbPla_RichtUmkehr(AbPla_Dim)
          ReDim AbPla_Verzoegerung(AbPla_Dim)

          ReDim AbPla_Prioritaet(AbPla_Dim)

          ReDim AbPla_KzStdVerbind(AbPla_Dim)
          ReDim AbPla_TeiltartZiel(AbPla_Dim)

          ReDim AbPla_WeichenStr(AbPla_Dim)
          ReDim AbPla_DiPlaZeilen(AbPla_Dim)

        Case "AblaufPlanNextIndex" : AbPla_Ind = CShort(Trim(l_PrxName))

        Case "AbPla"

          ' The sequence-plan number comes from columns 7 to 9 and the field selector from columns
          ' 11 to 16.
          l_AblaufPlNr = CShort(Mid(l_PrxName, 7, 3))

          Select Case Mid(l_PrxName, 11, 6)

            ' One AuswAr line carries most of the plan in fixed columns. The flags count as true
            ' only for "J".
            Case "AuswAr"
              AbPla_Auswahl_Art(l_AblaufPlNr) = CChar(Mid(l_PrxName, 19, 1))

              AbPla_StartSig(l_AblaufPlNr) = Mid(l_PrxName, 30, 5)

              If Mid(l_PrxName, 45, 1) = "J" Then

                AbPla_RichtUmkehr(l_AblaufPlNr) = True
              Else
                AbPla_RichtUmkehr(l_AblaufPlNr) = False
              End If

              AbPla_Verzoegerung(l_AblaufPlNr) = CShort(Mid(l_PrxName, 52, 4))

              AbPla_Prioritaet(l_AblaufPlNr) = CByte(Mid(l_PrxName, 62, 1))

              If Mid(l_PrxName, 72, 1) = "J" Then

                AbPla_KzStdVerbind(l_AblaufPlNr) = True
              Else
                AbPla_KzStdVerbind(l_AblaufPlNr) = False
              End If

              AbPla_SigStHalt(l_AblaufPlNr) = CByte(Mid(l_PrxName, 82, 3))

              AbPla_SigStFahrt(l_AblaufPlNr) = CByte(Mid(l_PrxName, 97, 3))

              AbPla_SigA1Fahrt(l_AblaufPlNr) = CByte(Mid(l_PrxName, 112, 3))

              AbPla_SigA2Fahrt(l_AblaufPlNr) = CByte(Mid(l_PrxName, 127, 3))

              AbPla_Sigkmh(l_AblaufPlNr) = CShort(Mid(l_PrxName, 138, 3))

            Case "AuswKe" : AbPla_Auswahl_Key(l_AblaufPlNr) = Trim(Mid(l_PrxName, 19, 30))

            ' The remaining multi-value fields take everything from their start column to the end
            ' of the untrimmed value.
            Case "ZielSi" : AbPla_ZielSig(l_AblaufPlNr) = Mid(l_PrxName, 19, Len(l_PrxName) - 18)

            Case "WeiStr" : AbPla_WeichenStr(l_AblaufPlNr) = Mid(l_PrxName, 18, Len(l_PrxName) - 17)

            Case "DiplZl" : AbPla_DiPlaZeilen(l_AblaufPlNr) = Mid(l_PrxName, 18, Len(l_PrxName) - 17)

            Case "TeilSi" : AbPla_TeiltartZiel(l_AblaufPlNr) = Mid(l_PrxName, 19, Len(l_PrxName) - 18)

          End Select

        Case "StandardVerb"

          ' Standard connections are appended in file order at StaVerb_Ind. The signal pair comes
          ' from the first nine characters.
          StaVerb_Signale(StaVerb_Ind) = Mid(l_PrxName, 1, 9)
          If Mid(l_PrxName, 25, 1) = "J" Then StaVerb_KzVerwend(StaVerb_Ind) = True Else StaVerb_KzVerwend(StaVerb_Ind) = False
          StaVerb_AnzVerwend(StaVerb_Ind) = CShort(Mid(l_PrxName, 35, 3))
          StaVerb_DiPZeile(StaVerb_Ind) = CShort(Mid(l_PrxName, 48, 3))

          StaVerb_Ind = StaVerb_Ind + CShort(1)

          ' Growing by one keeps one empty slot beyond the last entry. The sort after the loop
          ' relies on that slot.
          If StaVerb_Ind > StaVerb_Dim Then

            StaVerb_Dim = CShort(StaVerb_Dim + CShort(1))

            ReDim Preserve StaVerb_Signale(StaVerb_Dim)
            ReDim Preserve StaVerb_KzVerwend(StaVerb_Dim)
            ReDim Preserve StaVerb_AnzVerwend(StaVerb_Dim)
            ReDim Preserve StaVerb_DiPZeile(StaVerb_Dim)

          End If

        ' Sloteinträge
        Case "LuaSlot"
          ' The Lua slot number in columns 1 to 4 indexes the Slo_ arrays directly, so those
          ' arrays must already be large enough.
          l_LuaSlotIndex = CShort(Mid(l_PrxName, 1, 4))   'slottnummer

          Slo_Sta(l_LuaSlotIndex) = CChar(Mid(l_PrxName, 13, 1)) 'slot_sta
          Slo_Obj(l_LuaSlotIndex) = CChar(Mid(l_PrxName, 22, 1)) 'slot_obj
          Slo_Ind(l_LuaSlotIndex) = CShort(Mid(l_PrxName, 28, 3))  'slot_ind
          Slo_Key(l_LuaSlotIndex) = Mid(l_PrxName, 36, Len(Trim(l_PrxName)))  'slot_key
          ' Slo_Index is only set while it still equals Nothing, so the first slot read stays
          ' stored unless the value was already set.
          If Slo_Index = Nothing Then
            Slo_Index = l_LuaSlotIndex
          End If

        Case "PSW"
          ' The PSW number comes from columns 1 to 3. Dimension and index are both set to number +
          ' 1, so the last PSW line read determines the final array size.
          l_PswNr = CShort(Mid(l_PrxName, 1, 3))
          EEPPSW_Dim = l_PswNr + 1
          EEPPSW_Ind = l_PswNr + 1
          ReDim Preserve PSW_Name(EEPPSW_Dim)
          ReDim Preserve PSW_Alias(EEPPSW_Dim)
          ReDim Preserve PSW_DomWinkel(EEPPSW_Dim)
          ReDim Preserve PSW_Ebene0Hoehe(EEPPSW_Dim)
          ReDim Preserve EEPPSW_LOX(EEPPSW_Dim)
          ReDim Preserve EEPPSW_LOY(EEPPSW_Dim)
          ReDim Preserve EEPPSW_RUX(EEPPSW_Dim)
          ReDim Preserve EEPPSW_RUY(EEPPSW_Dim)
          l_PSWName = Trim(Mid(l_PrxName, 103, 80))
          PSW_Alias(l_PswNr) = Nothing
          Dim l_KzDollarGefunden As Boolean
          l_KzDollarGefunden = False
          ' The name is split at "$". Characters before the first "$" are appended to PSW_Name and
          ' characters after it to PSW_Alias, and every "$" itself is dropped. "Nord$N" gives the
          ' name "Nord" and the alias "N".
          For l_ZeichenZaehler = 1 To Len(l_PSWName)
            If Mid(l_PSWName, l_ZeichenZaehler, 1) = "$" Then
              l_KzDollarGefunden = True
            Else
              If l_KzDollarGefunden = True Then
                PSW_Alias(l_PswNr) = PSW_Alias(l_PswNr) & Mid(l_PSWName, l_ZeichenZaehler, 1)
              Else
                PSW_Name(l_PswNr) = PSW_Name(l_PswNr) & Mid(l_PSWName, l_ZeichenZaehler, 1)
              End If
            End If
          Next l_ZeichenZaehler
          ' Angle, level-0 height and the four corner coordinates are read from fixed columns
          ' after the name split.
          PSW_DomWinkel(l_PswNr) = CShort(Mid(l_PrxName, 15, 3))
          PSW_Ebene0Hoehe(l_PswNr) = CShort(Mid(l_PrxName, 28, 4))
          EEPPSW_LOX(l_PswNr) = Convert.ToInt32(Mid(l_PrxName, 40, 8))
          EEPPSW_LOY(l_PswNr) = Convert.ToInt32(Mid(l_PrxName, 56, 8))
          EEPPSW_RUX(l_PswNr) = Convert.ToInt32(Mid(l_PrxName, 72, 8))
          EEPPSW_RUY(l_PswNr) = Convert.ToInt32(Mid(l_PrxName, 88, 8))

        Case "Kontakt"

          Kontakt_Art(Kontakt_Ind) = Mid(l_PrxName, 14, 3)
          Kontakt_GleisId(Kontakt_Ind) = Mid(l_PrxName, 26, 5)
          Kontakt_Pos(Kontakt_Ind) = Mid(l_PrxName, 43, 4)
          Kontakt_Ausrich(Kontakt_Ind) = CByte(Mid(l_PrxName, 57, 1))

          ' Filter and route share columns 205 to 262. The J flags in columns 68 and 78 decide
          ' which of the two fields receives the text.
          If Mid(l_PrxName, 68, 1) = "J" Then
            Kontakt_Filter(Kontakt_Ind) = Mid(l_PrxName, 205, 58)
            Kontakt_Filter(Kontakt_Ind) = Trim(Kontakt_Filter(Kontakt_Ind))
          End If

          If Mid(l_PrxName, 78, 1) = "J" Then
            Kontakt_Route(Kontakt_Ind) = Mid(l_PrxName, 205, 58)
            Kontakt_Route(Kontakt_Ind) = Trim(Kontakt_Route(Kontakt_Ind))
          End If

          Kontakt_LuaFunkt(Kontakt_Ind) = Mid(l_PrxName, 89, 12)
          Kontakt_LuaParam(Kontakt_Ind) = Mid(l_PrxName, 111, 5)
          Kontakt_SonstPara1(Kontakt_Ind) = Mid(l_PrxName, 128, 30)

          ' Every "?" in the 30-character parameter is replaced with a space before trimming.
          ' "?AB?" becomes "AB".
          For l_SiFunCode = 1 To 30
            If Mid(Kontakt_SonstPara1(Kontakt_Ind), l_SiFunCode, 1) = "?" Then
              Mid(Kontakt_SonstPara1(Kontakt_Ind), l_SiFunCode, 1) = " "
            End If
          Next

          Kontakt_SonstPara1(Kontakt_Ind) = Trim(Kontakt_SonstPara1(Kontakt_Ind))

          Kontakt_SonstPara2(Kontakt_Ind) = Mid(l_PrxName, 170, 5)

          Kontakt_Verzoeg(Kontakt_Ind) = Mid(l_PrxName, 184, 3)
          Kontakt_AnfEnde(Kontakt_Ind) = CChar(Mid(l_PrxName, 196, 1))

          ' The contact index advances after each contact line.
          Kontakt_Ind = Kontakt_Ind + CShort(1)
          ' These tables grow in steps of five slots instead of one. Kontakt_Dim can therefore
          ' exceed the number of contacts read by up to four.
          If Kontakt_Ind > Kontakt_Dim Then
            ' die 5 wegen Tabellenplätze im $GK3O3
            Kontakt_Dim = CShort(Kontakt_Dim + CShort(5))
            ReDim Preserve Kontakt_Art(Kontakt_Dim)
            ReDim Preserve Kontakt_GleisId(Kontakt_Dim)
            ReDim Preserve Kontakt_Pos(Kontakt_Dim)
            ReDim Preserve Kontakt_Ausrich(Kontakt_Dim)
            ReDim Preserve Kontakt_Route(Kontakt_Dim)
            ReDim Preserve Kontakt_Filter(Kontakt_Dim)
            ReDim Preserve Kontakt_LuaFunkt(Kontakt_Dim)
            ReDim Preserve Kontakt_LuaParam(Kontakt_Dim)
            ReDim Preserve Kontakt_SonstPara1(Kontakt_Dim)
            ReDim Preserve Kontakt_SonstPara2(Kontakt_Dim)
            ReDim Preserve Kontakt_Verzoeg(Kontakt_Dim)
            ReDim Preserve Kontakt_AnfEnde(Kontakt_Dim)
          End If

        Case "Route"

          ' The route number comes from columns 7 to 9. The table is stretched to that number when
          ' needed, so gaps between numbers stay empty.
          Anl_Rou_Ind = CShort(Mid(l_PrxName, 7, 3))

          If Anl_Rou_Ind > Anl_Rou_Dim Then
            Anl_Rou_Dim = Anl_Rou_Ind
            ReDim Preserve Anl_Routen(Anl_Rou_Dim)
          End If

          Anl_Routen(Anl_Rou_Ind) = Trim(Mid(l_PrxName, 16, 30))

        '02.20.2005
        ' Langfristige Veränderung!!!!!!!!
        Case "GK3Objekt"

          ' Each numeric field is parsed and then converted back to text. This strips leading
          ' zeros, so "00042" is stored as "42".
          l_SlotIndexStart = CShort(Mid(l_PrxName, 11, 5))
          GK3_SigID(GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CShort(Mid(l_PrxName, 22, 5))
          GK3_Weiche(0, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CShort(Mid(l_PrxName, 33, 5))
          GK3_Weiche(1, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CShort(Mid(l_PrxName, 44, 5))
          GK3_Weiche(2, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CShort(Mid(l_PrxName, 55, 5))
          GK3_Weiche(3, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CInt(Mid(l_PrxName, 66, 6))
          GK3_GleisInd(0, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CInt(Mid(l_PrxName, 78, 6))
          GK3_GleisInd(1, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CInt(Mid(l_PrxName, 90, 6))
          GK3_GleisInd(2, GK3_Ind) = l_SlotIndexStart.ToString

          l_SlotIndexStart = CInt(Mid(l_PrxName, 102, 6))
          GK3_GleisInd(3, GK3_Ind) = l_SlotIndexStart.ToString

          ' The angle field is scaled by 100 and rounded on assignment to the Short variable. A
          ' value of 9050 gives 90.5, which is stored as 90.
          l_SlotIndexStart = CInt(Mid(l_PrxName, 116, 6)) / 100
          GK3_SigWinkel(GK3_Ind) = l_SlotIndexStart

          ' Counters, flags, base state "N" and slot number of a new GK3 object start from fixed
          ' defaults. They are not read from the file.
          GK3_AnzVerw(GK3_Ind) = 0
          GK3_AnzAkt(GK3_Ind) = 0
          '                                                                    _GK3O3
          GK3_Anz1(GK3_Ind) = 0
          GK3_Anz2(GK3_Ind) = 0
          GK3_Anz3(GK3_Ind) = 0
          GK3_Anz4(GK3_Ind) = 0

          GK3_KzLetVorZiel(GK3_Ind) = False
          GK3_KzRelevant(GK3_Ind) = False
          GK3_Grundst(GK3_Ind) = "N"
          GK3_SlotNr(GK3_Ind) = 0

          '09G------------------------------------------------------------------------
          GK3_Ind = GK3_Ind + CShort(1)
          ' The GK3 tables grow by one slot, keeping one free slot after the last object. The
          ' Weiche and GleisInd tables grow in their last dimension.
          If GK3_Ind > GK3_Dim Then
            GK3_Dim = CShort(GK3_Dim + CShort(1))
            ReDim Preserve GK3_SigID(GK3_Dim)
            ReDim Preserve GK3_SigGleisID(GK3_Dim)
            ReDim Preserve GK3_SigWinkel(GK3_Dim)
            '04.10.2011 12Q-----------------------------------------------------------
            ' neu: 12Q
            ReDim Preserve GK3_Weiche(3, GK3_Dim)
            '                                                                    _GK3O3
            ReDim Preserve GK3_GleisInd(3, GK3_Dim)
            '------------------------------------------------------------------------
            ReDim Preserve GK3_AnzVerw(GK3_Dim)
            ReDim Preserve GK3_AnzAkt(GK3_Dim)
            ReDim Preserve GK3_Anz1(GK3_Dim)
            ReDim Preserve GK3_Anz2(GK3_Dim)
            ReDim Preserve GK3_Anz3(GK3_Dim)
            ReDim Preserve GK3_Anz4(GK3_Dim)
            ReDim Preserve GK3_KzLetVorZiel(GK3_Dim)
            ReDim Preserve GK3_KzRelevant(GK3_Dim)
            ReDim Preserve GK3_Grundst(GK3_Dim)
            ReDim Preserve GK3_SlotNr(GK3_Dim)
            '09M------------------------------------------------------------------------
          End If

        ' Krzausschlüsse
        Case "KrzAusschl"

          ' Each exclusion names two tracks in columns 12 to 17 and 26 to 31 and a crossing ID in
          ' columns 41 to 45. They are only stored here and applied after the loop.
          Krz_Ausschl_G1(Krz_Ausschl_Ind) = CInt(Mid(l_PrxName, 12, 6))
          Krz_Ausschl_G2(Krz_Ausschl_Ind) = CInt(Mid(l_PrxName, 26, 6))
          Krz_Ausschl_KID(Krz_Ausschl_Ind) = CShort(Mid(l_PrxName, 41, 5))
          ' This appends at Krz_Ausschl_Ind, which is not reset in this routine, and grows the
          ' arrays by one slot at a time.
          Krz_Ausschl_Ind = Krz_Ausschl_Ind + CShort(1)

          If Krz_Ausschl_Ind > Krz_Ausschl_Dim Then
            Krz_Ausschl_Dim = CShort(Krz_Ausschl_Dim + CShort(1))

            ReDim Preserve Krz_Ausschl_G1(Krz_Ausschl_Dim)
            ReDim Preserve Krz_Ausschl_G2(Krz_Ausschl_Dim)
            ReDim Preserve Krz_Ausschl_KID(Krz_Ausschl_Dim)
          End If

      End Select   '  Select Case l_Abschnitt

    End While

    ' The reader is closed only after the last line. All post-processing below works on the filled
    ' shared arrays.
    l_StreamReader.Close()

    '07L-----------------------------------------------------------------
    Dim l_SortFolge(StaVerb_Dim) As Short
    ' The sort order starts as the identity mapping 0, 1, 2 and so on over all StaVerb_Dim + 1
    ' slots.
    For i = 0 To StaVerb_Dim
      l_SortFolge(i) = i
    Next
    Array.Sort(StaVerb_Signale, l_SortFolge)
    ' The three companion arrays are copied after the sort but are not sorted themselves, so the
    ' copies still hold the original file order.
    Dim l_KzVerwendAlt() As Boolean = StaVerb_KzVerwend.Clone()
    Dim l_AnzVerwendAlt() As Short = StaVerb_AnzVerwend.Clone()
    Dim l_DiPZeileAlt() As Short = StaVerb_DiPZeile.Clone()

    ' Array.Sort above reorders StaVerb_Signale and records in l_SortFolge the original slot of
    ' each entry. The slot at StaVerb_Ind is the one added by the last growth and is still
    ' Nothing. Nothing sorts before every string, so it lands at index 0 and the signals fill 1 to
    ' StaVerb_Ind. The other three arrays take their values from the recorded original slots, so
    ' they stay paired with their signals.
    For i = StaVerb_Ind To 1 Step -1
      ' For example, if the signal now at slot 1 came from slot 3, slot 1 takes the flag, count
      ' and line number from old slot 3.
      StaVerb_KzVerwend(i) = l_KzVerwendAlt(l_SortFolge(i))
      StaVerb_AnzVerwend(i) = l_AnzVerwendAlt(l_SortFolge(i))
      StaVerb_DiPZeile(i) = l_DiPZeileAlt(l_SortFolge(i))
    Next
    ' Slot 0 now holds the empty entry, so its companion values are reset to neutral defaults.
    StaVerb_KzVerwend(0) = False
    StaVerb_AnzVerwend(0) = 0
    StaVerb_DiPZeile(0) = 0

    ' Each exclusion looks up the table slots of both tracks and then removes the excluded
    ' crossing ID from each of them.
    For i = 0 To Krz_Ausschl_Ind - 1
      P09_TabellenplatzSuchen(Krz_Ausschl_G1(i), l_GleisIndI, l_Kz)
      P09_TabellenplatzSuchen(Krz_Ausschl_G2(i), l_GleisIndJ, l_Kz)

      ' Either of the two crossing slots may hold the excluded ID, so both are compared.
      If EEP_Kreuzung1Nr(l_GleisIndI) = Krz_Ausschl_KID(i) Then
        EEP_Kreuzung1Nr(l_GleisIndI) = 0
      End If

      If EEP_Kreuzung2Nr(l_GleisIndI) = Krz_Ausschl_KID(i) Then
        EEP_Kreuzung2Nr(l_GleisIndI) = 0
      End If

      ' The track's crossings are compacted so a remaining crossing always sits in the first slot.
      ' With Kreuzung1Nr = 7 and Kreuzung2Nr = 9, excluding 7 leaves Kreuzung1Nr = 9 and
      ' Kreuzung2Nr = 0.
      If EEP_Kreuzung1Nr(l_GleisIndI) = 0 Then
        If EEP_Kreuzung2Nr(l_GleisIndI) <> 0 Then
          EEP_Kreuzung1Nr(l_GleisIndI) = EEP_Kreuzung2Nr(l_GleisIndI)
          EEP_Kreuzung2Nr(l_GleisIndI) = 0
        End If
      End If

      If EEP_Kreuzung1Nr(l_GleisIndJ) = Krz_Ausschl_KID(i) Then
        EEP_Kreuzung1Nr(l_GleisIndJ) = 0
      End If

      If EEP_Kreuzung2Nr(l_GleisIndJ) = Krz_Ausschl_KID(i) Then
        EEP_Kreuzung2Nr(l_GleisIndJ) = 0
      End If

      If EEP_Kreuzung1Nr(l_GleisIndJ) = 0 Then
        If EEP_Kreuzung2Nr(l_GleisIndJ) <> 0 Then
          EEP_Kreuzung1Nr(l_GleisIndJ) = EEP_Kreuzung2Nr(l_GleisIndJ)
          EEP_Kreuzung2Nr(l_GleisIndJ) = 0
        End If
      End If

    Next

    ' neues Kreuzungskonzept aktivieren am 10.04.2004
    If KzKrzErm = "I" Then

      ' When KzKrzErm is "I", P42_IndividuelleKreuzungenEinlesen runs after the exclusions have
      ' been applied to the crossing numbers.
      P42_IndividuelleKreuzungenEinlesen()

    End If

    ' GR_X and GR_Y are sized from EEP_Ind, the next free track index, rather than from EEP_Dim.
    ' Only tracks 0 to EEP_Ind - 1 are copied.
    ReDim GR_X(EEP_Ind, 100)
    ReDim GR_Y(EEP_Ind, 100)

    For l_GleisID = 0 To EEP_Ind - 1
      For l_PUNr = 0 To 100
        ' CInt rounds to the nearest integer, with halves going to the even neighbour. 12.5
        ' becomes 12 and 13.5 becomes 14. Sentinel points stay 999999.
        GR_X(l_GleisID, l_PUNr) = CInt(l_Gleisverlauf(l_GleisID, l_PUNr))
        GR_Y(l_GleisID, l_PUNr) = CInt(l_GeoPos_X(l_GleisID, l_PUNr))
      Next
    Next

    ' P49_GleisverlaeufeGerundetAusgeben is called only after GR_X and GR_Y are completely filled.
    P49_GleisverlaeufeGerundetAusgeben()

    ' The unrounded points are written to GleisVerlOrg.txt in the TempFile folder under
    ' Pfad_PlanEx. FileMode.Create replaces any earlier copy.
    l_DateiPfadUndName = Pfad_PlanEx & "TempFile\GleisVerlOrg.txt"

    Dim l_Stream As New FileStream(l_DateiPfadUndName, FileMode.Create)


    ' The writer is declared As Object. With Option Strict Off, its WriteLine and Close calls are
    ' resolved at run time.
    Dim l_Wri As Object = New StreamWriter(l_Stream)

    For l_GleisID = 0 To EEP_Ind - 1
      For l_PUNr = 0 To 100

        ' A track's output stops at its first point where both coordinates still hold the
        ' sentinel. Any points after that gap are not written.
        If l_Gleisverlauf(l_GleisID, l_PUNr) = 999999 And l_GeoPos_X(l_GleisID, l_PUNr) = 999999 Then Exit For

        ' The template sets the field positions, and Mid$ overwrites each placeholder in place. A
        ' resulting line is "Gls=000003,Step=007,X=000012.5000,Y=-00004.2500".
        l_Str = "Gls=nnnnnn,Step=nnn,X=nnnnnn.nnnn,Y=nnnnnn.nnnn"

        Mid$(l_Str, 5, 6) = l_GleisID.ToString("000000")
        Mid$(l_Str, 17, 3) = l_PUNr.ToString("000")

        ' Negative values use one integer digit fewer so the minus sign fits. -4.25 is written as
        ' "-00004.2500" and 4.25 as "000004.2500", both 11 characters wide.
        If l_Gleisverlauf(l_GleisID, l_PUNr) < 0 Then
          Mid$(l_Str, 23, 11) = l_Gleisverlauf(l_GleisID, l_PUNr).ToString("00000.0000")
        Else
          Mid$(l_Str, 23, 11) = l_Gleisverlauf(l_GleisID, l_PUNr).ToString("000000.0000")
        End If

        If l_GeoPos_X(l_GleisID, l_PUNr) < 0 Then
          Mid$(l_Str, 37, 11) = l_GeoPos_X(l_GleisID, l_PUNr).ToString("00000.0000")
        Else
          Mid$(l_Str, 37, 11) = l_GeoPos_X(l_GleisID, l_PUNr).ToString("000000.0000")
        End If

        l_Wri.WriteLine(l_Str)

      Next
    Next
    l_Wri.Close()

    '0AL--------------------------------------------------------------------------
    ' nur das Eck der Anlagen werden angepaßt.
    For l_GleisID = 0 To CShort(EEP_Dim)

      ' Each track's box starts at its start position. It is then widened by every point whose X
      ' is not the sentinel, with the X grid giving the X range and the second grid the Y range.
      EEP_Max_X(l_GleisID) = EEP_Pos_X(l_GleisID)
      EEP_Max_Y(l_GleisID) = EEP_Pos_Y(l_GleisID)
      EEP_Min_X(l_GleisID) = EEP_Pos_X(l_GleisID)
      EEP_Min_Y(l_GleisID) = EEP_Pos_Y(l_GleisID)

      ' For example, with Pos_X = 10 and point X values of 8 and 15, the track ends with Min_X = 8
      ' and Max_X = 15.
      For l_PUNr = 0 To 100
        If l_Gleisverlauf(l_GleisID, l_PUNr) <> 999999 Then
          If l_Gleisverlauf(l_GleisID, l_PUNr) > EEP_Max_X(l_GleisID) Then EEP_Max_X(l_GleisID) = l_Gleisverlauf(l_GleisID, l_PUNr)
          If l_Gleisverlauf(l_GleisID, l_PUNr) < EEP_Min_X(l_GleisID) Then EEP_Min_X(l_GleisID) = l_Gleisverlauf(l_GleisID, l_PUNr)

          If l_GeoPos_X(l_GleisID, l_PUNr) > EEP_Max_Y(l_GleisID) Then EEP_Max_Y(l_GleisID) = l_GeoPos_X(l_GleisID, l_PUNr)
          If l_GeoPos_X(l_GleisID, l_PUNr) < EEP_Min_Y(l_GleisID) Then EEP_Min_Y(l_GleisID) = l_GeoPos_X(l_GleisID, l_PUNr)
        End If
      Next
    Next

    ' KzVeraendert is set to False only after every load and derivation step has finished. An
    ' early exit at the start leaves it unchanged.
    KzVeraendert = False

  End Sub

End Class

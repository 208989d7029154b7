' Reads the trains of a layout file into parallel tables, checks them against signal states, and
' builds a sorted list of standard connections between signals. P50 streams the .anl3 XML and
' collects one train's attributes in the FuPa_ fields, then hands them to P51. P51 appends them to
' the FuP_ arrays and resolves the track table index through P09 and, for "K" tracks, through the
' StaZi partner-signal table via P54. P52 then walks the stored trains, bypassing those that P56
' entered in Dep_ZugId, and uses P53 to decide whether each train's track carries signal data to
' copy. P55 compares each StaZi signal's position with its function flag, and P70 asks P20 for a
' switch route between pairs of StaZi signals. All tables are form-level arrays grown one slot at
' a time, so each count and its upper bound must be kept in step.
Option Strict Off
Option Explicit On

Partial Public Class Form21
    Inherits System.Windows.Forms.Form


    ' 
    ' *********************************************************************************************************
    ' *                                  Unterprogramme Prozedur                                              *
    ' *********************************************************************************************************
    ' 
    ' 
    Private Sub P50_ZuegeErmitteln()
        Dim ANL3Datei As String
        Dim Kz_Zugverband As Boolean
        Dim Kz_Fuhrpark As Boolean
        Dim Kz_Attribut As Boolean

        Dim xr As Xml.XmlTextReader
        Dim NType As Byte
        Dim AName As String

        ' The path is the folder value, the layout name and .anl3 joined without a separator, so
        ' the folder value must already end with one.
        ANL3Datei = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".anl3"
        xr = New Xml.XmlTextReader(ANL3Datei)
        ' With no resolver, external DTDs or entities referenced by the file are not fetched.
        xr.XmlResolver = Nothing
        ' Kz_Zugverband marks that a Zugverband tag was seen and its first Rollmaterial has not
        ' been read yet.
        Kz_Zugverband = False

        Do While xr.Read()
            NType = xr.NodeType

            ' xr.Name matches start and end tags alike; an end tag has no attributes, so there
            ' only the actions outside the attribute loops take effect.
            Select Case xr.Name
                Case "Fuhrpark"
                    Do While xr.MoveToNextAttribute()
                        AName = xr.Name
                        Select Case AName
                            Case "FuhrparkID"
                                ' FuPa_ID keeps the ID of the most recent Fuhrpark, and only
                                ' trains read while it is "1" are handed to P51.
                                FuPa_ID = xr.Value

                        End Select
                    Loop

                Case "Zugverband"
                    Kz_Zugverband = True

                    ' Every Zugverband tag, the closing one included, hands the train collected so
                    ' far to P51 when it has a ZugID. Clearing FuPa_ZugID afterwards stops the
                    ' same train from being stored twice. The other FuPa_ fields are not cleared,
                    ' so a train lacking an attribute carries the previous train's value.
                    If FuPa_ID = "1" And FuPa_ZugID <> Nothing Then
                        P51_ZugTabelleFuellen()
                        FuPa_ZugID = Nothing
                    End If

                    Do While xr.MoveToNextAttribute()
                        AName = xr.Name
                        Select Case AName
                            Case "ZugID"
                                FuPa_ZugID = xr.Value
                            Case "Geschwindigkeit"
                                FuPa_SpeedIst = xr.Value
                            Case "sollgeschwindigkeit"
                                FuPa_SpeedSoll = xr.Value
                            Case "Route"
                                FuPa_Route = xr.Value
                            Case "name"
                                FuPa_ZugName = xr.Value
                            Case "autopilot"
                                FuPa_AutoPilot = xr.Value


                        End Select
                    Loop

                ' Each Gleisort overwrites the track values, so the last one before the flush is
                ' what P51 stores.
                Case "Gleisort"
                    Do While xr.MoveToNextAttribute()
                        AName = xr.Name
                        Select Case AName
                            Case "gleissystemID"
                                FuPa_GleisSystID = xr.Value
                            Case "gleisID"
                                FuPa_GleisID = xr.Value
                            Case "ausrichtung"
                                FuPa_GleisLage = xr.Value
                        End Select
                    Loop


                Case "Rollmaterial"
                    ' Any Rollmaterial tag resets the flag, so only the first vehicle after a
                    ' Zugverband tag supplies ZugAusr, LokName and RollTyp.
                    If Kz_Zugverband = True Then
                        Do While xr.MoveToNextAttribute()
                            AName = xr.Name
                            Select Case AName
                                Case "ausrichtung"
                                    FuPa_ZugAusr = xr.Value
                                Case "name"
                                    FuPa_LokName = xr.Value
                                Case "typ"
                                    FuPa_RollTyp = xr.Value
                            End Select
                        Loop
                    End If
                    Kz_Zugverband = False

            End Select
        Loop

        xr.Close()

    End Sub
    ''' <summary>
    ''' Appends the current FuPa_ train to slot FuP_Ind of the FuP_ arrays and advances the count;
    ''' trains on a track system other than "1" are dropped before anything is written.
    ''' </summary>
    Private Sub P51_ZugTabelleFuellen()
        Dim Kz_Gefunden As Boolean
        Dim tabIndex As Integer
        Dim JJ As Short
        Dim GleisID As String = Nothing
        Dim SigId As String
        Dim gi As Short

        ' 
        ' *********************************************************************************************************
        ' *  Ermittels des Tabellen-Index für die zuzuordnende Gleis-ID                                     *
        ' *  Ergebnis: Index steht im Slot FuP_GleisTabInd                                              *
        ' *********************************************************************************************************
        ' 
        ' 
        If FuPa_GleisSystID <> "1" Then
            Return
        End If


        FuP_ID(FuP_Ind) = FuPa_ID
        FuP_ZugID(FuP_Ind) = FuPa_ZugID
        FuP_SpeedIst(FuP_Ind) = FuPa_SpeedIst
        FuP_SpeedSoll(FuP_Ind) = FuPa_SpeedSoll
        FuP_Route(FuP_Ind) = FuPa_Route
        FuP_ZugName(FuP_Ind) = FuPa_ZugName
        FuP_GleisSystID(FuP_Ind) = FuPa_GleisSystID
        ' Convert.ToInt32 turns a Nothing track ID into 0 and throws a FormatException on
        ' non-numeric text.
        FuP_GleisID(FuP_Ind) = Convert.ToInt32(FuPa_GleisID)
        FuP_GleisLage(FuP_Ind) = FuPa_GleisLage
        FuP_ZugAusr(FuP_Ind) = FuPa_ZugAusr
        FuP_LokName(FuP_Ind) = FuPa_LokName
        FuP_RollTyp(FuP_Ind) = FuPa_RollTyp
        FuP_AutoPilot(FuP_Ind) = FuPa_AutoPilot
        FuP_ZugRelevant(FuP_Ind) = False

        FuP_GleisAusr(FuP_Ind) = FuPa_GleisLage
        FuP_SignalKeyId(FuP_Ind) = 0
        FuP_SignalRicht(FuP_Ind) = Nothing
        FuP_SignalLage(FuP_Ind) = " "
        FuP_GleisTabInd(FuP_Ind) = 0
        FuP_DAZeile(FuP_Ind) = 0
        ' P09 returns the track table index in tabIndex, which FuP_GleisTabInd keeps for the
        ' signal lookups in P52.
        P09_TabellenplatzSuchen(FuP_GleisID(FuP_Ind), tabIndex, Kz_Gefunden)

        FuP_GleisTabInd(FuP_Ind) = tabIndex
        ' On a "K" track the stored track ID is replaced. P54 finds the StaZi entry on this track,
        ' and the StaZi entry of its partner signal gives a new table index whose track ID is
        ' stored. Example: entry 3 has GleisIndex 7 and PartSig S0012, entry 5 is signal S0012
        ' with GleisIndex 20, so the train gets C1.EEP_GleisId(20) while FuP_GleisTabInd stays 7.
        If EEP_GleisTyp(tabIndex) = "K" Then

            P54_StaZiTabelleZuordnen(tabIndex, gi, GleisID)
            ' gi equals StaZi_Ind when P54 found no entry, so the partner search runs only on a
            ' hit.
            If gi < StaZi_Ind Then
                SigId = StaZi_PartSig(gi)


                ' Ermittels der Gleis-ID
                For JJ = 0 To StaZi_Ind - 1
                    If SigId = StaZi_Signal(JJ) Then
                        tabIndex = StaZi_GleisIndex(JJ)
                        Exit For
                    End If
                Next JJ
            End If

            FuP_GleisID(FuP_Ind) = C1.EEP_GleisId(tabIndex)
        End If


        FuP_Ind = FuP_Ind + 1

        ' The arrays always keep one free slot past the last train; growing by one whenever
        ' FuP_Ind passes FuP_Dim preserves that, so any new FuP_ array has to be added to this
        ' list.
        If FuP_Ind > FuP_Dim Then
            FuP_Dim = FuP_Dim + 1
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


    End Sub
    ''' <summary>
    ''' Fills the signal fields of each stored train and sets FuP_ZugRelevant for trains that pass
    ''' the checks; it needs P50 to have filled the FuP_ tables first.
    ''' </summary>
    Private Sub P52_ZuegeZuordnen()
        ' 
        ' *********************************************************************************************************
        ' *  Ermittels der zugeordneten Signale und der Stellungs-Information                           *
        ' *  Signal Id: wenn eine Stellung vorliegt, dann nur dann, ansonsten '0'                             *
        ' *  K-A-Fahrt oder K-B-Fahrt; Andernfalls ''                                                                            *
        ' *  Geschrieben wird das in der Tabelle FuP_SignalKeyId(Ind), FuP_SignalRicht(Ind), FuP_SignalLage(Ind)    *
        ' *********************************************************************************************************
        ' 
        ' 
        Dim StellungKz As Byte
        Dim FehlSig As String = Nothing
        Dim PartnerSigId As String = Nothing

        KzFehler = False
        For Station As Short = 0 To FuP_Ind - 1
            ' Sonderfall (Zug steht auf einem Gleis, dass zur Whler-Zuordnung oder Wender-Quitterung gefunden wurde     
            For Gleis As Short = 0 To Dep_Ind - 1
                ' A train that P56 recorded gets cleared signal fields and is marked relevant
                ' without any position or driving checks.
                If Dep_ZugId(Gleis) = FuP_ZugID(Station) Then
                    FuP_SignalKeyId(Station) = 0
                    FuP_SignalRicht(Station) = Nothing
                    FuP_SignalLage(Station) = vbNullChar
                    GoTo RelevantMP52
                End If
            Next Gleis

            ' Stellungen
            P53_ZugstellungPruefen(Station, FuP_GleisTabInd(Station), StellungKz, FehlSig)

            ' Codes of 8 and above leave the train not relevant and skip the driving checks.
            If StellungKz < 8 Then
                FuP_SignalKeyId(Station) = C1.EEP_SignalKeyId(FuP_GleisTabInd(Station))
                FuP_SignalRicht(Station) = EEP_SignalRicht(FuP_GleisTabInd(Station))
                FuP_SignalLage(Station) = EEP_SignalLage(FuP_GleisTabInd(Station))

            Else
                GoTo WeiterMP52

            End If

            ' Testlauf Prüfungen auf Fahrt, autopilot   
            If FuP_SpeedIst(Station) <> "0" Then
                C1.TxtEinfueg(0) = FuP_ZugID(Station)
                C1.TxtEinfueg(1) = FuP_ZugName(Station)
                P86_FehlerVerwalten(8, CStr(FuP_GleisID(Station)), " ", " ", "E-E21-P5202", False)
            End If

            If FuP_AutoPilot(Station) <> "1" Then
                C1.TxtEinfueg(0) = FuP_ZugID(Station)
                C1.TxtEinfueg(1) = FuP_ZugName(Station)
                P86_FehlerVerwalten(8, CStr(FuP_GleisID(Station)), " ", " ", "E-E21-P5203", False)
            End If

RelevantMP52:
            FuP_ZugRelevant(Station) = True
WeiterMP52:
        Next Station
    End Sub
    ''' <summary>
    ''' Checks the track table entry y of train x and returns a code in RC; FehlSig always comes
    ''' back as Nothing.
    ''' </summary>
    Private Sub P53_ZugstellungPruefen(ByVal x As Short, ByVal y As Integer, ByRef RC As Byte, ByRef FehlSig As String)
        ' 
        ' *********************************************************************************************************
        ' *    Prüfungen Stellungen Ja/Nein                                                                                       *
        ' *    Prüfungen Zug relevant/irrelevant                                                                                *
        ' *    Prüfungen Dazu-Gehörende Signale/Kommandos  ZugNummerhlt      *
        ' *    RC >= 8 --> Fehler-Code                                                                                                     *
        ' *********************************************************************************************************
        ' 
        ' 
        Dim SigId As String = Nothing
        Dim PartnerSigId As String = Nothing
        Dim gi As Short

        RC = 0
        FehlSig = Nothing


        ' **********    Prüfungen Dazu-Gehörende Signale/Kommandos       **********
        If C1.EEP_KeyId(y) <> 0 Then
            RC = 11
            C1.TxtEinfueg(0) = FuP_ZugID(x)
            C1.TxtEinfueg(1) = FuP_ZugName(x)
            P86_FehlerVerwalten(4, CStr(FuP_GleisID(x)), " ", CStr(C1.EEP_KeyId(y)), "W-E21-P5301", True)
        End If

        If C1.EEP_SignalKeyId(y) = 0 Then
            ' This test runs after the key check, so a track failing both ends with RC 12 and two
            ' warnings.
            RC = 12
            C1.TxtEinfueg(0) = FuP_ZugID(x)
            C1.TxtEinfueg(1) = FuP_ZugName(x)
            P86_FehlerVerwalten(4, CStr(FuP_GleisID(x)), " ", " ", "W-E21-P5302", True)
        End If

        P54_StaZiTabelleZuordnen(y, gi, PartnerSigId)

    End Sub
    ''' <summary>
    ''' Linear search on GleisIndex. StaZiInd is the loop variable passed by reference, so a miss
    ''' leaves it at StaZi_Ind and leaves PartnerSigId unchanged; callers test gi &lt; StaZi_Ind. An
    ''' empty table returns 0, which also equals StaZi_Ind.
    ''' </summary>
    Private Sub P54_StaZiTabelleZuordnen(ByVal y As Integer, ByRef StaZiInd As Short, ByRef PartnerSigId As String)
        ' 
        ' *********************************************************************************************************
        ' *  Ermittels der Tabellen-Indexe und der Informationen für die StaZi-Tabelle alt und neu           *
        ' *  Ergebnis: Index alt steht im Slot StaZiInd                                                                                         *
        ' *  Ergebnis: Index Partner Regelsignal                                                     *
        ' *********************************************************************************************************
        ' 
        ' 
        For StaZiInd = 0 To StaZi_Ind - 1
            If StaZi_GleisIndex(StaZiInd) = y Then
                PartnerSigId = StaZi_PartSig(StaZiInd)
                Exit For
            End If
        Next StaZiInd
    End Sub
    Private Sub P55_SignalStellungenPruefen()
        ' 
        ' *********************************************************************************************************
        ' *  Prüfungen der Signal-Stellung                                                                                       *
        ' *  Nur Signal, die Gleisbild-Funktion haben                                                           *
        ' *********************************************************************************************************
        ' 
        ' 
        Dim FehNr As Byte
        Dim StaZi2 As Short

        ' Test mode reports mismatches as warnings, otherwise as errors.
        If KzTest Then
            FehNr = 4   ' W-Fehler
        Else
            FehNr = 8   ' E-Fehler
        End If

        ' P74 runs before the loop, so the checks see the positions after its correction.
        P74_KorrekturDurchSignalKontrolle()

        For StaZi2 = 0 To StaZi_Ind - 1
            ' A signal with the function flag must stand at "1" and every other signal must not.
            ' Either mismatch reports E-E21-P5501 with the signal name and its track index.
            If StaZi_SigKzFunc(StaZi2) = True Then
                If C1.EEP_SignalStellung(StaZi_GleisIndex(StaZi2)) <> "1" Then
                    C1.TxtEinfueg(0) = StaZi_Signal(StaZi2)
                    P86_FehlerVerwalten(FehNr, CStr(StaZi_GleisIndex(StaZi2)), StaZi_Signal(StaZi2), " ", "E-E21-P5501", False)
                End If
            Else
                If C1.EEP_SignalStellung(StaZi_GleisIndex(StaZi2)) = "1" Then
                    C1.TxtEinfueg(0) = StaZi_Signal(StaZi2)
                    P86_FehlerVerwalten(FehNr, CStr(StaZi_GleisIndex(StaZi2)), StaZi_Signal(StaZi2), " ", "E-E21-P5501", False)
                End If
            End If
        Next StaZi2

    End Sub
    ''' <summary>
    ''' Appends a train ID to the list that P52 uses to bypass its checks; duplicates are not
    ''' filtered, and the array keeps one free slot as in P51.
    ''' </summary>
    Private Sub P56_DepotTuegeErfassen(ByVal TId As String)
        ' 
        ' *********************************************************************************************************
        ' * Die Funktion steuert die Einträge in der Tabelle "Züge im Bahnhof"                                 *
        ' *********************************************************************************************************
        ' 
        ' 
        Dep_ZugId(Dep_Ind) = TId

        Dep_Ind = Dep_Ind + 1

        If Dep_Ind > Dep_Dim Then
            Dep_Dim = Dep_Dim + 1
            ReDim Preserve Dep_ZugId(Dep_Dim)
        End If
    End Sub
    Private Sub P70_StandardVerbindungenErmitteln()
        ' 
        ' *********************************************************************************************************
        ' *                                    StandardVerbindungen zum Start-Signal                                                        *
        ' *  Ermitteln Signale, die am Start-Signal Fahrstraße starten können und als Ziel-Signal              *
        ' *  möglich sind.                                                                                                                                *
        ' *********************************************************************************************************
        ' 
        ' 
        Dim RC As Byte
        Dim FehlSig As String = Nothing
        Dim KzBedingung As Boolean
        Dim SIx As Short
        Dim ZSigIx As Short
        Dim VoreinstInd As Short


        Label3.Text = C1.Sys_Mess(9) '"Standard-Verb. - bitte warten"       T-B21-M0901
        Label4.Text = Nothing
        ProgressBar1.Value = 0
        ProgressBar1.Refresh()

        ' With no StaZi entries the maximum stays unchanged and the loop below never runs.
        If StaZi_Ind > 0 Then
            ProgressBar1.Maximum = StaZi_Ind - 1
        End If

        Me.Refresh()

        ' Tabellen vorinitialisieren
        ReDim StaVerb_Signale(0)
        ReDim StaVerb_KzVerwend(0)
        ReDim StaVerb_AnzVerwend(0)
        ReDim StaVerb_DiPZeile(0)

        StaVerb_Ind = 0
        StaVerb_Dim = 0

        ' Ermitteln alle Verbindungen

        For SIx = 0 To StaZi_Ind - 1
            KzBedingung = StaZi_SigKzFunc(SIx)
            ZSigIx = 0
            ProgressBar1.Value = SIx
            ProgressBar1.Refresh()

            ' Test auf Zielsignal-Funktion
WSSVTPF_Loop_ZSigIx:
            ' The labelled block is a post-tested inner loop over ZSigIx from 0 to StaZi_Ind - 1.
            ' It is only reached when StaZi_Ind is above 0, so its first pass is in range. Pairs
            ' form only between different signal names with the same function flag.
            If StaZi_Signal(SIx) = StaZi_Signal(ZSigIx) Then GoTo WSSVTPF_Next_ZSigIX
            If StaZi_SigKzFunc(ZSigIx) <> KzBedingung Then GoTo WSSVTPF_Next_ZSigIX

            ' Ermitteln der Weichen-Stellung in P20
            StartSignalInd = SIx

            P20_WeichenStrasseErmitteln("F21", ZSigIx, True, RC, FehlSig)
            ' A raised C1.KzFehler or RC 9 from P20 drops the pair.
            If C1.KzFehler = True Or RC = 9 Then
                GoTo WSSVTPF_Next_ZSigIX
            End If

            ' Test auf Koppelpunkt
            For VoreinstInd = 0 To WeiSt_Ind(0) - 1
                If WeiSt_KoPunkt(0, VoreinstInd) = "A" Then GoTo WSSVTPF_Next_ZSigIX
            Next VoreinstInd

            ' Each entry is nine characters: characters 2 to 5 of the start and target signal
            ' names around a comma. For example, S0012 and S0034 give "0012,0034". A shorter name
            ' copies only the characters it has and leaves template n's in place.
            StaVerb_Signale(StaVerb_Ind) = "nnnn,nnnn"      ' Ausgang; Zielstellung
            Mid$(StaVerb_Signale(StaVerb_Ind), 1, 4) = Mid$(StaZi_Signal(SIx), 2, 4)
            Mid$(StaVerb_Signale(StaVerb_Ind), 6, 4) = Mid$(StaZi_Signal(ZSigIx), 2, 4)

            StaVerb_KzVerwend(StaVerb_Ind) = False
            StaVerb_AnzVerwend(StaVerb_Ind) = 0
            StaVerb_DiPZeile(StaVerb_Ind) = 0

            ' Same growth rule as in P51: one free slot past the last entry.
            StaVerb_Ind = StaVerb_Ind + 1
            If StaVerb_Ind > StaVerb_Dim Then
                StaVerb_Dim = StaVerb_Dim + 1
                ReDim Preserve StaVerb_Signale(StaVerb_Dim)
                ReDim Preserve StaVerb_KzVerwend(StaVerb_Dim)
                ReDim Preserve StaVerb_AnzVerwend(StaVerb_Dim)
                ReDim Preserve StaVerb_DiPZeile(StaVerb_Dim)
            End If
WSSVTPF_Next_ZSigIX:
            ZSigIx = ZSigIx + 1
            If ZSigIx < StaZi_Ind Then GoTo WSSVTPF_Loop_ZSigIx
        Next SIx


        ' Only the Signale array is sorted, so the parallel KzVerwend, AnzVerwend and DiPZeile
        ' arrays stay in insertion order, all still False or 0. The spare Nothing slot sorts
        ' before every string and ends at index 0.
        System.Array.Sort(Of String)(StaVerb_Signale)

        ' Fortschrittbalken
        ProgressBar1.Refresh()
    End Sub



End Class

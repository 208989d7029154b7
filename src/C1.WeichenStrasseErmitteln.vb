' Finds a route from the start signal (StartSignalInd) to the target signal SigZiel by walking the
' layout track by track from the start signal's track. Each track is handed to
' P22_WeichenstrasseStepEinfuegen with a step kind and branch flags, and
' P21_NaechstesGleisEinstellen then supplies the successors for the next round at LabSchritt1. At
' simple switches, three-way switches, crossings ("X"/"S") and "E" elements a branch is chosen
' from WegeWahl. When P22 returns 4 or no successor exists, control backs up through P25 to a
' stored switch entry in the WeiSt_* arrays and tries a branch not yet marked there. The layout,
' the route entries and the per-target index WeiSt_Ind(SigZiel_Ind) are shared module state, and
' KzFehler and RC report failure. RC 0 means the target was inserted and both signals'
' StaZi_Verwendung letters were updated; failures either return an error code in FehlNr or show a
' dialog through P98/P99.
Partial Public Class C1

    '*****************************************************************
    ' Weichenstraße erstellen vom Start-Signal zum gewünschten Ziel-Signal
    '*****************************************************************
    Public Shared Sub P20_WeichenStrasseErmitteln(Funkt As String, _
                                                  SigZiel As Short, _
                                                  ByRef KzNeuWeg As Boolean, _
                                                  ByRef RC As Byte, _
                                                  ByRef FehlNr As String)

        ' K1 starts as "S...." and has positions 2 to 5 replaced by the 4-digit signal key of the
        ' current track, so it can be compared directly with StaZi_Signal entries; if no signal
        ' was met it still reads "S...." when used as an error insert.
        Dim K1 As String = "S....", Zi As String = "", KzAnschl As String = "", HVW As String = Nothing
        Dim SchrittInd As Integer, Gleis1Ind As Integer, GleisInd As Integer, GK3Gleis As Integer
        Dim SchrittZielInd As Integer, SchrittZiel As Integer, SchrittAnz As Integer
        Dim FolgeGleisInd As Integer, FolgeGleisAInd As Integer, FolgeGleisKInd As Integer
        Dim LfdNrDKW As Byte, NrDKW As Byte, EckNr As Byte
        Dim WinkelNew As Short, WinkelSigZiel As Short, WinkelDiff As Short, GleisKey As Short, GK3Nr As Short
        Dim WinkelWeg As Single, WinkelSig As Single, WinkelAngepasst As Single, GleisAbstand As Single, GK3Winkel As Single
        Dim Wahl As Char, KzWCode1 As Char = Nothing, WSimLaufX As Char, WegeWahlM As Char
        Dim Sicher As Boolean, GestRueckw As Boolean, KzSigSwitch As Boolean
        Dim KzTW As Boolean, TWKantex As Boolean, TWWinkelx As Boolean, KzKurz As Boolean
        Dim KzWegA As Boolean, KzWegGeradeA As Boolean, KzWegBogenA As Boolean
        ' Copy of the three route indices at entry; only the entry for SigZiel_Ind is written
        ' back, at LabSW2End.
        Dim WeiSt_Ind_Sich(2) As Short

        ' Both shared values are reset to zero at the start of every search.
        WegSig_Ind = 0
        WegLaenge = 0

        ' The three checks run in order L, R, M, so when several flags are set for this target the
        ' later one wins, e.g. L and M both set gives "M"; with none set WegeWahl keeps the value
        ' it already had.
        If KzWWL(SigZiel_Ind) = True Then WegeWahl = "L"
        If KzWWR(SigZiel_Ind) = True Then WegeWahl = "R"
        If KzWWM(SigZiel_Ind) = True Then WegeWahl = "M"

        ' Wegindizes sichern

        WeiSt_Ind_Sich(0) = WeiSt_Ind(0)
        WeiSt_Ind_Sich(1) = WeiSt_Ind(1)
        WeiSt_Ind_Sich(2) = WeiSt_Ind(2)

        ' RC starts at 9, so exits taken before any called routine can change it report failure;
        ' only the target insertion path sets 0.
        RC = 9

        ' GleisInd ist der Index des Gleises, vor dem das Ziel-Signal steht

        GleisInd = StaZi_GleisIndex(SigZiel)

        ' The first character of EEP_SignalRicht holds the east/west letter ("O" or "W", see the
        ' dialog answers below) and the second the north/south letter; these are compared with
        ' RichOW and RichNS later.
        RichOW = Mid(EEP_SignalRicht(StaZi_GleisIndex(StartSignalInd)), 1, 1)
        RichOWZiel = Mid(EEP_SignalRicht(GleisInd), 1, 1)
        RichNSZiel = Mid(EEP_SignalRicht(GleisInd), 2, 1)

        ' Die Richtung des Startsignals wurde geändert: Richtung Ost/West abfragen

        If EEP_SignalRiAend(StaZi_GleisIndex(StartSignalInd)) = True Then
            ' For WHS and F21 no dialog is shown: the code goes back in FehlNr with RC still 9.
            If Funkt = "WHS" Or Funkt = "F21" Then FehlNr = "F-E00-P2000" : Exit Sub
            ' Other callers get a dialog offering "Ost" and "West"; the chosen option fixes
            ' RichOW, and if neither is returned the search ends at LabSWZuende.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E00-P2000"
            Fehl_Detail = True
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ost"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "West"
            ' The insert uses the same format as K1, e.g. key 42 gives "S0042".
            Fehl_Inserts(0) = "S" & EEP_SignalKeyId(StaZi_GleisIndex(StartSignalInd)).ToString("0000")
            P99_FehlerBehandlung()

            If Fehl_RetOpt1 = True Then
                RichOW = "O"
            ElseIf Fehl_RetOpt2 = True Then
                RichOW = "W"
            Else
                GoTo LabSWZuende
            End If
        End If

        ' Die Nord/Süd-Richtung ergibt sich aus dem Vergleich der Y-Koordinaten von Start- und Ziel-Signal

        SigLage = EEP_SignalLage(StaZi_GleisIndex(StartSignalInd))

        ' A start signal with a larger Y than the target yields "S"; equal Y values yield "N".
        If EEP_Pos_Y(StaZi_GleisIndex(StartSignalInd)) > EEP_Pos_Y(StaZi_GleisIndex(SigZiel)) Then
            RichNS = "S"
        Else
            RichNS = "N"
        End If

        ' Bei der Funktion 'WHS' den Zielindex übernehmen
        If Funkt = "WHS" Then SigZiel_Ind = WHS_SigZiel_Ind

        ' Den Wegindex um 1 zurücksetzen

        Select Case SigZiel_Ind
            ' SigZiel_Ind 0 clears all three indices; 1 lowers index 0 by one and clears 1 and 2;
            ' any other value lowers index 1 and clears index 2.
            Case 0
                WeiSt_Ind(0) = 0
                WeiSt_Ind(1) = 0
                WeiSt_Ind(2) = 0
            Case 1
                WeiSt_Ind(0) = WeiSt_Ind(0) - 1
                WeiSt_Ind(1) = 0
                WeiSt_Ind(2) = 0
            Case Else
                WeiSt_Ind(1) = WeiSt_Ind(1) - 1
                WeiSt_Ind(2) = 0
        End Select

        ' KzFehler is checked after every call into P10 and P22; once set, the search returns at
        ' once, before the restore at LabSW2End.
        KzFehler = False
        ' SchrittInd names the current track for the rest of the method and starts on the start
        ' signal's track.
        SchrittInd = StaZi_GleisIndex(StartSignalInd)

        ' Kurven-Winkel innerhalb der Weichenstraße erhalten Vorbesetzung

        WinkelWeg = EEP_Kruemmung(SchrittInd)

        ' Bei einem Signal mit Lage=1 wird der Winkel umgekehrt

        If SigLage = "1" Then WinkelWeg = WinkelWeg * -1

        ' Startgleis in die Weichenstraße einfügen

        P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "N", False, False, False, False, False, False, False, "N", "XX", RC, FehlNr)

        ' A return code of 4 already sends the start track into backtracking; 9 or KzFehler ends
        ' the search.
        If RC = 4 Then GoTo LabWeicheInd

        If RC = 9 Or KzFehler = True Then Exit Sub

        ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden
        P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)

        ' Gleis1Ind keeps the track just left, which P10 needs to fill Zi for the next track.
        Gleis1Ind = SchrittInd
        ' The walk continues on FolgeGleisInd, the successor reported by P21.
        SchrittInd = FolgeGleisInd

        If SigLage = "0" Then
            KzAnschl = "GE"
        Else
            KzAnschl = "GA"
        End If

LabSchritt1:

        ' LabSchritt1 is the loop head; a SchrittZielInd of 0 skips the block below and reaches
        ' LabWeicheInd, which starts backtracking.
        If KzFehler = True Then Exit Sub

        ' Wenn weitere Gleise erkannt wurden, dann die Kurve des nachfolgenden Gleises hinzufügen

        If SchrittZielInd = 0 Then

        Else

            ' P10 fills Zi for the pair Gleis1Ind/SchrittInd; Zi then sets the sign of the
            ' curvature and decides how switches are handled.
            P10_AnschlussortFolgeGleisFestlegen(Funkt, Gleis1Ind, SchrittInd, Zi)

            If KzFehler = True Then Exit Sub

            WinkelSig = EEP_Kruemmung(SchrittInd)

            ' For Zi "AB" or "GE" the curvature counts negated, e.g. a track with 15 entered at
            ' "GE" lowers WinkelWeg by 15.
            If Zi = "AB" Or Zi = "GE" Then WinkelSig = WinkelSig * -1

            ' WinkelWeg is the signed curvature summed since the start; it feeds the end checks at
            ' LabZielErreicht and is passed to P25 when backing up.
            WinkelWeg = WinkelWeg + WinkelSig

            ' Gleise ohne Signal gesondert abarbeiten

            If EEP_SignalKeyId(SchrittInd) = 0 Then GoTo LabZweigGerade

            ' Tracks with signal key 0 are handled at LabZweigGerade; otherwise K1 becomes "S"
            ' plus the 4-digit key.
            Mid$(K1, 2, 4) = (EEP_SignalKeyId(SchrittInd)).ToString("0000")

            ' Feststellen, ob das Signal gegen die Fahrtrichtung steht

            P48_SignalGegenRichtungFeststellen(Zi, EEP_SignalLage(SchrittInd), GestRueckw)

            ' Das Ziel-Signal ist erreicht

            If K1 = StaZi_Signal(SigZiel) Then
                ' The target counts as reached only when P48 does not report it against the
                ' direction; a target met the other way round sends the search back, and so does
                ' any other signal that P48 does not report as facing backwards.
                If GestRueckw = False Then
                    GoTo LabZielErreicht
                Else
                    GoTo LabWeicheInd
                End If
            End If

            ' Der Weg geht noch am Ziel-Signal vorbei
            '-----------------------------------------

            If GestRueckw = False Then GoTo LabWeicheInd

            ' Meeting the start signal again sets KzSigSwitch, which makes an exhausted backtrack
            ' report E-E00-P2003 instead of E-E00-P2002.
            If K1 = StaZi_Signal(StartSignalInd) Then
                KzSigSwitch = True
                GoTo LabWeicheInd
            End If

            ' Winkel des Startsignals anpassen
            '----------------------------------

            WinkelAngepasst = EEP_WinkelAnfang(StaZi_GleisIndex(StartSignalInd))

            If RichNS = "N" Then
                ' For "N", negative angles or angles above 180 get +180, e.g. -30 becomes 150; for
                ' "S", angles from 0 to below 180 get +180, e.g. 90 becomes 270.
                If WinkelAngepasst < 0 Or WinkelAngepasst > 180 Then WinkelAngepasst = WinkelAngepasst + 180
            Else
                If WinkelAngepasst >= 0 And WinkelAngepasst < 180 Then WinkelAngepasst = WinkelAngepasst + 180
            End If

            ' Wraps values above 360, e.g. 200 becomes 380 and then 20; exactly 360 stays.
            If WinkelAngepasst > 360 Then WinkelAngepasst = WinkelAngepasst - 360

            ' Die Hauptrichtung ergibt sich aus dem Winkel zwischen 0 und 360 Grad
            Select Case WinkelAngepasst
                ' Bands: above 315, from above 135 to 225, and 45 or below (negatives included)
                ' give "WO"; above 225 to 315 and above 45 to 135 give "NS", e.g. 100 gives "NS"
                ' and 20 gives "WO".
                Case Is > 315
                    HVW = "WO"
                Case Is > 225
                    HVW = "NS"
                Case Is > 135
                    HVW = "WO"
                Case Is > 45
                    HVW = "NS"
                Case Is > -45
                    HVW = "WO"
                Case Else
                    HVW = "WO"
            End Select

            ' WinkelNew = aktueller Winkel der Weichenstraße
            WinkelNew = WinkelWeg

            ' Assigning the Single to a Short rounds it (to even on .5), e.g. -12.6 becomes -13,
            ' then 13 after the sign flip.
            If WinkelNew < 0 Then WinkelNew = WinkelNew * -1

            Select Case HVW

                Case "WO"
                    ' Both branches compute the same band, angle+90 and 180-angle, e.g. angle 20
                    ' gives 110 and 160; they differ only in the letter compared, east/west
                    ' against RichOW or north/south against RichNS.
                    WinkelSigZiel = WinkelAngepasst + 90
                    WinkelDiff = WinkelAngepasst * -1 + 180

                    If RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                        KzWCode1 = "G"
                    Else
                        KzWCode1 = "U"
                    End If

                Case "NS"
                    WinkelSigZiel = WinkelAngepasst + 90
                    WinkelDiff = WinkelAngepasst * -1 + 180

                    If RichNS = Mid(EEP_SignalRicht(SchrittInd), 2, 1) Then
                        KzWCode1 = "G"
                    Else
                        KzWCode1 = "U"
                    End If
            End Select

            ' Berechnung mit dem Grad-Winkel

            Select Case KzWCode1

                Case "G"
                    ' "G" turns into "U" when WinkelNew lies outside the open band, "U" into "G"
                    ' when it lies inside the closed band; with 110/160, 130 gives "G" and 100
                    ' gives "U". For angles above 45 the band is empty, e.g. 100 gives 190/80, so
                    ' every "G" becomes "U" and no "U" becomes "G".
                    If WinkelNew <= WinkelSigZiel Or WinkelNew >= WinkelDiff Then KzWCode1 = "U"

                Case "U"
                    If WinkelNew >= WinkelSigZiel And WinkelNew <= WinkelDiff Then KzWCode1 = "G"

            End Select

            ' Only "U" continues past this signal as a "P" step; "G" backs up to the last switch.
            If KzWCode1 = "U" Then

            Else
                GoTo LabWeicheInd
            End If

            ' The passing signal keeps the current crossing edge flags; GestRueckw is passed on to
            ' P21 on this path and for plain tracks.
            P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "P", False, False, False, KzTW, TWKantex, TWWinkelx, KzKurz, "N", Zi, RC, FehlNr)
            If RC = 4 Then GoTo LabWeicheInd
            If RC = 9 Or KzFehler = True Then Exit Sub

            ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden
            P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, GestRueckw, RC)
            Gleis1Ind = SchrittInd
            SchrittInd = FolgeGleisInd
            GoTo LabSchritt1

' Arrival checks combine the straight-line distance from P87 with the summed curvature to decide
' whether the target can be reached in this orientation.
LabZielErreicht:

            ' Abstand und Winkel zwischen Start- und Ziel-Signal prüfen

            P87_GleisAbstandErmitteln(GleisInd, StaZi_GleisIndex(StartSignalInd), GleisAbstand)

            ' WinkelSig is reused here as the absolute value of WinkelWeg.
            WinkelSig = WinkelWeg
            If WinkelSig < 0 Then WinkelSig = WinkelSig * -1

            ' With a different east/west letter at the target: distance below 4 and no net
            ' curvature fails, 100 or more with no curvature asks (P2006), otherwise the absolute
            ' angle must lie from 90 to 270, e.g. -180 passes.
            If Not RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If GleisAbstand < 4 And WinkelWeg = 0 Then GoTo LabFehlend
            End If

            If Not RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If GleisAbstand >= 100 And WinkelWeg = 0 Then GoTo LabAbstandGross
            End If

            If Not RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If WinkelSig < 90 Or WinkelSig > 270 Then GoTo LabFehlend
                GoTo LabZielEinfuegen
            End If

            ' With the same letter: no net curvature and distance below 100 accepts, 100 or more
            ' asks (P2007), otherwise the absolute angle must be below 90 or above 270, e.g.
            ' distance 50 and WinkelWeg 0 is accepted.
            If RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If GleisAbstand < 100 And WinkelWeg = 0 Then GoTo LabZielEinfuegen
            End If

            If RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If GleisAbstand >= 100 And WinkelWeg = 0 Then GoTo LabAbstandGrossGleich
            End If

            If RichOW = Mid(EEP_SignalRicht(SchrittInd), 1, 1) Then
                If WinkelSig < 90 Or WinkelSig > 270 Then GoTo LabZielEinfuegen
                GoTo LabFehlend
            End If

' "Ja" rejects the target as unreachable and "Nein" accepts it; WHS and F21 return P2006 and RC 9
' without restoring the route index.
LabAbstandGross:

            If Funkt = "WHS" Or Funkt = "F21" Then
                FehlNr = "F-E00-P2006"
                RC = 9
                Exit Sub
            End If

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E00-P2006"
            Fehl_Detail = True
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Fehl_Inserts(0) = StaZi_Signal(SigZiel)
            P99_FehlerBehandlung()

            If Fehl_RetOpt1 = True Then GoTo LabFehlend
            GoTo LabZielEinfuegen

' Same dialog for code P2007; when "Ja" is not returned control falls through into the insertion.
LabAbstandGrossGleich:

            If Funkt = "WHS" Or Funkt = "F21" Then
                FehlNr = "F-E00-P2007"
                RC = 9
                Exit Sub
            End If

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E00-P2007"
            Fehl_Detail = True
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Fehl_Inserts(0) = StaZi_Signal(SigZiel)
            P99_FehlerBehandlung()

            If Fehl_RetOpt1 = True Then GoTo LabFehlend

LabZielEinfuegen:

            ' Ziel-Signal als letzten Schritt einfügen

            P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "A", False, False, False, False, False, False, False, "N", Zi, RC, FehlNr)
            ' The index for this target is lowered before RC is examined, so it is lowered also
            ' when P22 returned 4 or 9.
            WeiSt_Ind(SigZiel_Ind) = WeiSt_Ind(SigZiel_Ind) - 1
            If RC = 4 Then GoTo LabWeicheInd
            If RC = 9 Or KzFehler = True Then Exit Sub

            ' Verwendung von Start- und Ziel-Signal vermerken

            If StaZi_Verwendung(StartSignalInd) = "N" Or StaZi_Verwendung(StartSignalInd) = "S" Then
                StaZi_Verwendung(StartSignalInd) = "S"
            Else
                StaZi_Verwendung(StartSignalInd) = "B"
            End If

            If StaZi_Verwendung(SigZiel) = "N" Or StaZi_Verwendung(SigZiel) = "Z" Then
                StaZi_Verwendung(SigZiel) = "Z"
            Else
                StaZi_Verwendung(SigZiel) = "B"
            End If

            ' This is the one place where RC becomes 0.
            RC = 0
            Exit Sub

        End If

' Backtracking entry; KzNeuWeg False tells the switch handlers to pick an untried branch from the
' stored flags rather than from WegeWahl.
LabWeicheInd:

        ' Zurück zur letzten Weiche der Weichenstraße

        KzNeuWeg = False
        ' Sicher True means P25 found nothing left to back up to, so the search fails at
        ' LabWeicheRW.
        P25_RueckwaertsAufsatz(Sicher, Zi, WinkelWeg)

        If Sicher = True Then GoTo LabWeicheRW

        ' The stored crossing edge flags of the switch entry come back, so edges already tried are
        ' skipped on this visit.
        KzTW = WeiSt_KzWeiSt1(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
        TWKantex = WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
        TWWinkelx = WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
        KzKurz = WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
        Gleis1Ind = SchrittInd
        ' SchrittInd becomes the stored switch track, and Gleis1Ind the track where the failed
        ' branch stopped.
        SchrittInd = WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
        GoTo LabWeicheInd1

' Track types G, Y, K and T become plain "N" steps; any other type falls through to the dispatch
' below.
LabZweigGerade:

        ' Gerade, Kurve und ähnliche Gleise ohne Verzweigung einfügen

        If EEP_GleisTyp(SchrittInd) = "G" Or EEP_GleisTyp(SchrittInd) = "Y" Or EEP_GleisTyp(SchrittInd) = "K" Or EEP_GleisTyp(SchrittInd) = "T" Then
            P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "N", False, False, False, KzTW, TWKantex, TWWinkelx, KzKurz, "N", Zi, RC, FehlNr)
            If RC = 4 Then GoTo LabWeicheInd
            If RC = 9 Or KzFehler = True Then Exit Sub
            ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden
            P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, GestRueckw, RC)
            Gleis1Ind = SchrittInd
            SchrittInd = FolgeGleisInd
            GoTo LabSchritt1
        End If

LabWeicheInd1:

        ' A type other than W, D, X, S or E continues straight into the simple-switch code below.
        If EEP_GleisTyp(SchrittInd) = "W" Then GoTo LabWeicheW
        If EEP_GleisTyp(SchrittInd) = "D" Then GoTo LabWeicheD
        If EEP_GleisTyp(SchrittInd) = "X" Or EEP_GleisTyp(SchrittInd) = "S" Then GoTo LabWeicheX
        If EEP_GleisTyp(SchrittInd) = "E" Then GoTo LabWeicheE

        ' --------------------------------------------------------
        ' Einfache Weiche abarbeiten
        ' --------------------------------------------------------

LabWeicheW:

        GleisKey = EEP_KeyId(SchrittInd)

        ' When backtracking, FolgeGleisInd is set to the switch itself and the branch comes from
        ' the stored flags; on a fresh visit P10 decides how the switch is entered.
        If KzNeuWeg = False Then
            FolgeGleisInd = SchrittInd
        Else
            P10_AnschlussortFolgeGleisFestlegen(Funkt, Gleis1Ind, SchrittInd, Zi)

            If KzFehler = True Then Exit Sub

            ' 'GA' = Anschluss erfolgt vom Abzweig

            If Zi = "GA" Then
                ' Only an entry at "GA" chooses a branch; any other Zi inserts the switch as a "P"
                ' step in the position P91 derives from the previous track and follows the single
                ' successor.
                Wahl = "A"
            Else

                ' Passive Schaltung der Weiche

                Wahl = "P"
                P91_WeichenPassivSchaltungErmitteln(Gleis1Ind, SchrittInd, WSimLaufX)

                P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "P", False, False, False, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, Zi, RC, FehlNr)
                If RC = 4 Then GoTo LabWeicheInd
                If RC = 9 Or KzFehler = True Then Exit Sub
                P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
                Gleis1Ind = SchrittInd
                SchrittInd = FolgeGleisInd
                GoTo LabSchritt1
            End If

            KzWegBogenA = False

            ' An "LXX" switch gives branch "A" for "L" and "F" for "R"; any other type gives "F"
            ' for "L" and "A" for "R".
            Select Case WegeWahl
                Case "L"
                    If EEP_WeichenTyp(SchrittInd) = "LXX" Then
                        KzWegA = True
                        KzWegGeradeA = False
                        WSimLaufX = "A"
                    Else
                        KzWegGeradeA = True
                        KzWegA = False
                        WSimLaufX = "F"
                    End If

                Case "M"
                    ' With WegeWahlM set to "M", the inner Select takes its "M" arm, the straight
                    ' branch "F".
                    WegeWahlM = "M"

                    Select Case WegeWahlM
                        Case "L"
                            If EEP_WeichenTyp(SchrittInd) = "LXX" Then
                                KzWegA = True
                                KzWegGeradeA = False
                                WSimLaufX = "A"
                            Else
                                KzWegGeradeA = True
                                KzWegA = False
                                WSimLaufX = "F"
                            End If

                        Case "M"
                            KzWegA = False
                            KzWegGeradeA = True
                            WSimLaufX = "F"

                        Case "R"
                            If EEP_WeichenTyp(SchrittInd) = "LXX" Then
                                KzWegA = False
                                KzWegGeradeA = True
                                WSimLaufX = "F"
                            Else
                                KzWegGeradeA = False
                                KzWegA = True
                                WSimLaufX = "A"
                            End If
                    End Select

                Case "R"
                    If EEP_WeichenTyp(SchrittInd) = "LXX" Then
                        KzWegA = False
                        KzWegGeradeA = True
                        WSimLaufX = "F"
                    Else
                        KzWegGeradeA = False
                        KzWegA = True
                        WSimLaufX = "A"
                    End If
            End Select

            GoTo LabSW1
        End If

        ' Bei einer bestehenden Weichenstraße den noch nicht belegten Zweig wählen

        WSimLaufX = "X"

        ' On a revisit branch A is tried first, then F, whatever WegeWahl is; the flag of the
        ' branch not chosen is copied from the stored entry, and with both tried WSimLaufX stays
        ' "X".
        If Not WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
            KzWegA = True
            KzWegGeradeA = WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
            WSimLaufX = "A"
            KzNeuWeg = True
            GoTo LabSW1
        End If

        If Not WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
            KzWegGeradeA = True
            KzWegA = WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
            WSimLaufX = "F"
            KzNeuWeg = True
        End If
        GoTo LabSW1

        ' --------------------------------------------------------
        ' Dreiwegweiche abarbeiten
        ' --------------------------------------------------------

LabWeicheD:

        If KzNeuWeg = False Then
            FolgeGleisInd = SchrittInd
        Else
            P10_AnschlussortFolgeGleisFestlegen(Funkt, Gleis1Ind, SchrittInd, Zi)

            If KzFehler = True Then Exit Sub

            ' Entry other than "GA" inserts the three-way switch as a "P" step and follows its
            ' single successor, as for a simple switch.
            If Zi = "GA" Then
                Wahl = "A"
            Else
                Wahl = "P"
                P91_WeichenPassivSchaltungErmitteln(Gleis1Ind, SchrittInd, WSimLaufX)

                P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "P", False, False, False, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, Zi, RC, FehlNr)
                If RC = 4 Then GoTo LabWeicheInd
                If RC = 9 Or KzFehler = True Then Exit Sub
                P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
                Gleis1Ind = SchrittInd
                SchrittInd = FolgeGleisInd
                GoTo LabSchritt1
            End If

            ' Type codes map to branches: for "L", "RLL"/"LLL" give curve "K", "RRL"/"RRR" give
            ' "F", "LLR"/"LRR" give "A"; a type not listed keeps the flags from before.
            Select Case WegeWahl
                Case "L"

                    Select Case EEP_WeichenTyp(SchrittInd)

                        Case "RLL", "LLL"
                            KzWegA = False
                            KzWegGeradeA = False
                            KzWegBogenA = True
                            WSimLaufX = "K"

                        Case "RRL", "RRR"
                            KzWegA = False
                            KzWegGeradeA = True
                            KzWegBogenA = False
                            WSimLaufX = "F"

                        Case "LLR", "LRR"
                            KzWegA = True
                            KzWegGeradeA = False
                            KzWegBogenA = False
                            WSimLaufX = "A"

                    End Select

                Case "M"
                    WegeWahlM = "M"

                    Select Case WegeWahlM
                        Case "L"

                            Select Case EEP_WeichenTyp(SchrittInd)

                                Case "RLL", "LLL"
                                    KzWegA = False
                                    KzWegGeradeA = False
                                    KzWegBogenA = True
                                    WSimLaufX = "K"

                                Case "RRL", "RRR"
                                    KzWegA = False
                                    KzWegGeradeA = True
                                    KzWegBogenA = False
                                    WSimLaufX = "F"

                                Case "LLR", "LRR"
                                    KzWegA = True
                                    KzWegGeradeA = False
                                    KzWegBogenA = False
                                    WSimLaufX = "A"

                            End Select

                        Case "M"
                            KzWegA = False
                            KzWegGeradeA = True
                            KzWegBogenA = False
                            WSimLaufX = "F"

                        Case "R"

                            Select Case EEP_WeichenTyp(SchrittInd)

                                Case "RLL", "RRL"
                                    KzWegA = True
                                    KzWegGeradeA = False
                                    KzWegBogenA = False
                                    WSimLaufX = "A"

                                Case "RRR", "LRR"
                                    KzWegA = False
                                    KzWegGeradeA = False
                                    KzWegBogenA = True
                                    WSimLaufX = "K"

                                Case "LLL", "LLR"
                                    KzWegA = False
                                    KzWegGeradeA = True
                                    KzWegBogenA = False
                                    WSimLaufX = "F"

                            End Select

                    End Select

                ' For "R", "RLL"/"RRL" give "A", "RRR"/"LRR" give "K", "LLL"/"LLR" give "F".
                Case "R"

                    Select Case EEP_WeichenTyp(SchrittInd)

                        Case "RLL", "RRL"
                            KzWegA = True
                            KzWegGeradeA = False
                            KzWegBogenA = False
                            WSimLaufX = "A"

                        Case "RRR", "LRR"
                            KzWegA = False
                            KzWegGeradeA = False
                            KzWegBogenA = True
                            WSimLaufX = "K"

                        Case "LLL", "LLR"
                            KzWegA = False
                            KzWegGeradeA = True
                            KzWegBogenA = False
                            WSimLaufX = "F"

                    End Select
            End Select

            GoTo LabSW1

        End If

        ' Bei einer bestehenden Weichenstraße den noch nicht belegten Zweig wählen

        WSimLaufX = "X"

        ' On a revisit, "L" and "M" try F, A, K in that order and "R" tries F, K, A; the other two
        ' flags come from the stored entry, and with all three tried WSimLaufX stays "X".
        Select Case WegeWahl

            Case "L", "M"
                If Not WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = True
                    KzWegA = WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegBogenA = WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    WSimLaufX = "F"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

                If Not WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegA = True
                    KzWegBogenA = WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    WSimLaufX = "A"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

                If Not WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegA = WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegBogenA = True
                    WSimLaufX = "K"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

            Case "R"
                If Not WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = True
                    KzWegA = WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegBogenA = WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    WSimLaufX = "F"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

                If Not WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegA = WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegBogenA = True
                    WSimLaufX = "K"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

                If Not WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True Then
                    KzWegGeradeA = WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    KzWegA = True
                    KzWegBogenA = WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
                    WSimLaufX = "A"
                    KzNeuWeg = True
                    GoTo LabSW1
                End If

        End Select
        GoTo LabSW1

        ' --------------------------------------------------------
        ' Kreuzungsweiche (DKW / GK3-DKW) abarbeiten
        ' --------------------------------------------------------

LabWeicheX:

        ' For type "S" the GK3 table is searched; the crossing number is the corner index plus
        ' one, e.g. corner 2 gives 3, and the GK3 angle is kept for P20B.
        If EEP_GleisTyp(SchrittInd) = "X" Then
            LfdNrDKW = EEP_DKWLfdNr(SchrittInd)
        Else

            ' Das Gleis in den GK3-DKWs suchen

            For GK3Nr = 0 To GK3_Ind
                For EckNr = 0 To 3
                    GK3Gleis = GK3_GleisInd(EckNr, GK3Nr)
                    If GK3Gleis = SchrittInd Then
                        LfdNrDKW = EckNr + 1
                        GK3Winkel = GK3_SigWinkel(GK3Nr)
                        GoTo LabDKWWahl
                    End If
                Next
            Next

            ' Nicht gefunden: wie eine einfache Weiche behandeln

            EEP_GleisTyp(SchrittInd) = "W"
            ' The line above writes "W" into the shared EEP_GleisTyp, so this track is dispatched
            ' as a simple switch in later searches too.
            GoTo LabWeicheW
        End If

LabDKWWahl:

        If KzNeuWeg = False Then
            FolgeGleisInd = SchrittInd
        Else
            P10_AnschlussortFolgeGleisFestlegen(Funkt, Gleis1Ind, SchrittInd, Zi)

            If KzFehler = True Then Exit Sub

            ' A crossing entered other than at "GA" becomes a plain "N" step and follows
            ' FolgeGleisInd.
            If Zi = "GA" Then
                Wahl = "A"
            Else
                Wahl = "N"
                P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "N", False, False, False, KzTW, TWKantex, TWWinkelx, KzKurz, "N", Zi, RC, FehlNr)
                If RC = 4 Then GoTo LabWeicheInd
                If RC = 9 Or KzFehler = True Then Exit Sub
                P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
                Gleis1Ind = SchrittInd
                SchrittInd = FolgeGleisInd
                GoTo LabSchritt1
            End If

            If EEP_GleisTyp(SchrittInd) = "X" Then
                ' P20A or P20B set the crossing edge flags and WSimLaufX for this entry.
                P20A_WegeAlternativenStandardDKW(SchrittInd, GleisInd, WegeWahlM, LfdNrDKW, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX)
            Else 'GK3-DKWs
                P20B_WegeAlternativenGK3DKW(SchrittInd, GleisInd, WegeWahlM, LfdNrDKW, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, GK3Winkel)
            End If
            GoTo LabSW2A
        End If

        ' Eine noch nicht belegte Kante im DKW einstellen

        WSimLaufX = "X"

        ' On a revisit edges 1 to 4 are tried in order, and each pick is marked both locally and
        ' in the stored entry so the next backtrack skips it, e.g. with 1 and 2 marked edge 3 is
        ' taken; with all marked WSimLaufX stays "X".
        If KzTW = False Then
            If WeiSt_KzWeiSt1(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt1(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                KzTW = True
                WSimLaufX = "1"
                KzNeuWeg = True
                GoTo LabSW2A
            End If
        End If

        If TWKantex = False Then
            If WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                TWKantex = True
                WSimLaufX = "2"
                KzNeuWeg = True
                GoTo LabSW2A
            End If
        End If

        If TWWinkelx = False Then
            If WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                TWWinkelx = True
                WSimLaufX = "3"
                KzNeuWeg = True
                GoTo LabSW2A
            End If
        End If

        If KzKurz = False Then
            If WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                KzKurz = True
                WSimLaufX = "4"
                KzNeuWeg = True
                GoTo LabSW2A
            End If
        End If

        GoTo LabSW2A

' "X" means no free branch: SchrittZielInd 0 makes LabSchritt1 go straight on to LabWeicheInd.
LabSW1:

        ' Weiche mit dem gewählten Zweig einfügen

        If WSimLaufX = "X" Then
            SchrittZielInd = 0
            GoTo LabSchritt1
        End If

        ' On a revisit only the chosen branch flag is newly set and the others come from the
        ' stored entry, so the step carries every branch tried so far.
        P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "A", KzWegGeradeA, KzWegA, KzWegBogenA, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, Zi, RC, FehlNr)
        If RC = 4 Then GoTo LabWeicheInd
        If RC = 9 Or KzFehler = True Then Exit Sub

        ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden

        P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
        Gleis1Ind = SchrittInd
        ' The branch letter picks the successor: "F" FolgeGleisInd, "A" FolgeGleisAInd, "K"
        ' FolgeGleisKInd.
        Select Case WSimLaufX
            Case "F"
                SchrittInd = FolgeGleisInd
            Case "A"
                SchrittInd = FolgeGleisAInd
            Case "K"
                SchrittInd = FolgeGleisKInd
        End Select
        GoTo LabSchritt1

        ' --------------------------------------------------------
        ' Gleis-Endpunkt / Schleife abarbeiten
        ' --------------------------------------------------------

LabWeicheE:

        ' The number from EEP_DKWLfdNr selects a row of the edge tables below.
        NrDKW = EEP_DKWLfdNr(SchrittInd)

        If KzNeuWeg = False Then
            FolgeGleisInd = SchrittInd
        Else
            P10_AnschlussortFolgeGleisFestlegen(Funkt, Gleis1Ind, SchrittInd, Zi)

            If KzFehler = True Then Exit Sub

            ' Entry other than "GA" inserts the element as a plain "N" step with all edge flags
            ' False.
            If Zi = "GA" Then
                Wahl = "A"
            Else
                Wahl = "N"
                P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "N", False, False, False, False, False, False, False, "N", Zi, RC, FehlNr)
                If RC = 4 Then GoTo LabWeicheInd
                If RC = 9 Or KzFehler = True Then Exit Sub
                P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
                Gleis1Ind = SchrittInd
                SchrittInd = FolgeGleisInd
                GoTo LabSchritt1
            End If

            ' The tables set the edge flags and WSimLaufX from WegeWahl and NrDKW, e.g. "L" with 2
            ' gives edge "3"; an NrDKW outside 1 to 4 keeps earlier values.
            KzTW = True

            Select Case WegeWahl

                ' ---------------------------------------
                Case "L"
                    Select Case NrDKW
                        Case 1
                            TWKantex = True
                            TWWinkelx = False
                            KzKurz = True
                            WSimLaufX = "4"
                        Case 2
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = False
                            WSimLaufX = "3"
                        Case 3
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = True
                            WSimLaufX = "2"
                        Case 4
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = True
                            WSimLaufX = "4"
                    End Select

                ' --------------------------------------
                Case "M"
                    WegeWahlM = "M"

                    Select Case WegeWahlM
                        Case "L"
                            Select Case NrDKW
                                Case 1
                                    TWKantex = True
                                    TWWinkelx = False
                                    KzKurz = True
                                    WSimLaufX = "4"
                                Case 2
                                    TWKantex = False
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "3"
                                Case 3
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "2"
                                Case 4
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "4"
                            End Select

                        Case "M"
                            Select Case NrDKW
                                Case 1
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = False
                                    WSimLaufX = "3"
                                Case 2
                                    TWKantex = True
                                    TWWinkelx = False
                                    KzKurz = True
                                    WSimLaufX = "4"
                                Case 3
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "2"
                                Case 4
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "4"
                            End Select

                        Case "R"
                            Select Case NrDKW
                                Case 1
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = False
                                    WSimLaufX = "3"
                                Case 2
                                    TWKantex = True
                                    TWWinkelx = False
                                    KzKurz = True
                                    WSimLaufX = "4"
                                Case 3
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "2"
                                Case 4
                                    TWKantex = True
                                    TWWinkelx = True
                                    KzKurz = True
                                    WSimLaufX = "4"
                            End Select
                    End Select

                ' ----------------------------------------
                Case "R"
                    Select Case NrDKW
                        Case 1
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = False
                            WSimLaufX = "3"
                        Case 2
                            TWKantex = True
                            TWWinkelx = False
                            KzKurz = True
                            WSimLaufX = "4"
                        Case 3
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = True
                            WSimLaufX = "2"
                        Case 4
                            TWKantex = True
                            TWWinkelx = True
                            KzKurz = True
                            WSimLaufX = "4"
                    End Select
            End Select

            GoTo LabSW3

        End If

        ' Eine noch nicht belegte Kante einstellen

        WSimLaufX = "X"

        ' A revisit tries edges 2, 3 and 4 in order; edge 1 is not offered, and with all marked
        ' control falls into LabSW2A with "X".
        If TWKantex = False Then
            If WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                TWKantex = True
                WSimLaufX = "2"
                KzNeuWeg = True
                GoTo LabSW3
            End If
        End If

        If TWWinkelx = False Then
            If WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                TWWinkelx = True
                WSimLaufX = "3"
                KzNeuWeg = True
                GoTo LabSW3
            End If
        End If

        If KzKurz = False Then
            If WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = False Then
                WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = True
                KzKurz = True
                WSimLaufX = "4"
                KzNeuWeg = True
                GoTo LabSW3
            End If
        End If

' Crossing steps are inserted with kind "A" and the chosen edge in WSimLaufX; "X" gives up here as
' at LabSW1.
LabSW2A:

        If WSimLaufX = "X" Then
            SchrittZielInd = 0
            GoTo LabSchritt1
        End If

        ' This uses SchrittInd, which names the crossing step whether the handler is reached
        ' by backtracking or freshly from any successor of the previous track.
        P22_WeichenstrasseStepEinfuegen(Funkt, SchrittInd, "A", KzWegGeradeA, KzWegA, KzWegBogenA, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, Zi, RC, FehlNr)
        If RC = 4 Then GoTo LabWeicheInd
        If RC = 9 Or KzFehler = True Then Exit Sub

        ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden

        P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, _
                                     False, RC)
        Gleis1Ind = SchrittInd

        ' Edges "1" and "3" continue on FolgeGleisAInd, "2" and "4" on FolgeGleisInd; any other
        ' value leaves SchrittInd unchanged.
        Select Case WSimLaufX
            Case "1", "3"
                SchrittInd = FolgeGleisAInd
            Case "2", "4"
                SchrittInd = FolgeGleisInd
        End Select
        GoTo LabSchritt1

' The "E" path inserts FolgeGleisInd as the step, not SchrittInd.
LabSW3:

        If WSimLaufX = "X" Then
            SchrittZielInd = 0
            GoTo LabSchritt1
        End If

        P22_WeichenstrasseStepEinfuegen(Funkt, FolgeGleisInd, "A", KzWegGeradeA, KzWegA, KzWegBogenA, KzTW, TWKantex, TWWinkelx, KzKurz, WSimLaufX, Zi, RC, FehlNr)
        If RC = 4 Then GoTo LabWeicheInd
        If RC = 9 Or KzFehler = True Then Exit Sub

        ' nachfolgende Gleise ermitteln und in der Weichenstraße abbilden

        P21_NaechstesGleisEinstellen(SchrittInd, SigLage, RichNS, SchrittZielInd, SchrittZiel, SchrittAnz, FolgeGleisInd, FolgeGleisAInd, FolgeGleisKInd, Zi, False, RC)
        Gleis1Ind = SchrittInd

        ' Edges "2" and "4" follow FolgeGleisInd and "3" follows FolgeGleisAInd.
        Select Case WSimLaufX
            Case "2"
                SchrittInd = FolgeGleisInd
            Case "3"
                SchrittInd = FolgeGleisAInd
            Case "4"
                SchrittInd = FolgeGleisInd
        End Select
        GoTo LabSchritt1

' Backtracking ran out; the error code depends on whether the start signal was met again.
LabWeicheRW:

        ' Keine weitere Weiche zum Zurückgehen vorhanden

        If KzSigSwitch = True Then
            KzSigSwitch = False
        Else

            ' Die nicht vorhandene WS (K1) ist die Ursache

            Select Case Funkt
                ' WHS returns the code in FehlNr and F21 returns RC 9, both without restoring the
                ' index; GBS only sets RC 9; others see K1 as the dialog insert.
                Case "WHS"
                    FehlNr = "E-E00-P2002"
                    RC = 9
                    Exit Sub
                Case "GBS"
                    RC = 9
                Case "F21"
                    RC = 9
                    Exit Sub
                Case Else
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-E00-P2002"
                    Fehl_Inserts(0) = K1
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    RC = 9
            End Select
            GoTo LabSW2End

        End If

        ' Same caller split for E-E00-P2003, without an insert.
        Select Case Funkt
            Case "WHS"
                FehlNr = "E-E00-P2003"
                RC = 9
                Exit Sub
            Case "GBS"
                RC = 9
            Case "F21"
                RC = 9
                Exit Sub
            Case Else
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-E00-P2003"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                RC = 9
        End Select
        GoTo LabSW2End

' Target reached but rejected by the angle and distance checks, or by "Ja" in the distance dialog.
LabFehlend:

        ' Das Ziel-Signal ist nicht in dieser Lage erreichbar

        Select Case Funkt
            Case "WHS"
                FehlNr = "E-E00-P2004"
                RC = 9
                Exit Sub
            Case "GBS"
                RC = 9
            Case "F21"
                RC = 9
                Exit Sub
            Case Else
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-E00-P2004"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                RC = 9
        End Select
        GoTo LabSW2End

' Reached only when the direction dialog returned neither option; WHS exits with RC still 9, and
' GBS sets nothing and falls through to the restore.
LabSWZuende:

        ' Die Richtung wurde nicht gewählt

        Select Case Funkt
            Case "WHS"
                FehlNr = "E-E00-P2005"
                Exit Sub
            Case "GBS"
            Case "F21"
                RC = 9
                Exit Sub
            Case Else
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-E00-P2005"
                P99_FehlerBehandlung()
                RC = 9
        End Select

LabSW2End:

        ' Restores this target's route index to its value at entry, undoing the changes this call
        ' made to it.
        WeiSt_Ind(SigZiel_Ind) = WeiSt_Ind_Sich(SigZiel_Ind)

    End Sub

End Class

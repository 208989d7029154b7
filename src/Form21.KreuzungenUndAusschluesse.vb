' Turns the loaded track records into sampled point lists, classifies switches, and loads and
' applies exclusion lists for track styles and signal types, all through fields shared across the
' partial Form21 class. P18 first takes each track's real end point from its connected neighbour.
' It then walks every track in unit steps into GV_X/GV_Y, rounds these into GR_X/GR_Y while
' widening the plot bounds, and clamps rounded points that run past the end. Next it copies the
' points to GU_X/GU_Y, writes a text dump and hands over to C1.P18_KreuzungenErmitteln. P22 must
' fill StilAus and SigAus before P23 and P24 can find a match, since both search only up to the
' counts P22 advances.
Imports System.Math
Imports System.IO
Partial Public Class Form21
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs EEP_Ind filled records in the C1 and EEP_ arrays; if P07 reports an error it leaves
    ''' early, so rounding, the dump and the crossing step are then skipped.
    ''' </summary>
    Private Sub P18_KreuzungenErmitteln()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Für die EEP- Gleisdaten die Kreuzungspunkte mit den Gleisen
        '++ ermitteln und in GR(X),(Y) speichern
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim Adr1X, Adr1Y As Single
        ' Clamp direction markers: ">" means the end coordinate is greater than the start
        ' coordinate, "<" covers both smaller and equal.
        Dim EineRichX, EineRichY As Char
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Rasterfelder des Planbereiches der EEP- Anlage loeschen
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ReDim GV_X(EEP_Dim, 100), GV_Y(EEP_Dim, 100)
        ReDim GR_X(EEP_Dim, 100), GR_Y(EEP_Dim, 100)
        ' GV_Ind is a field that later loops reuse as their step counter, so its value after a
        ' loop is read afterwards.
        GV_Ind = 0

        ReDim GU_X(EEP_Dim, 100), GU_Y(EEP_Dim, 100)
        GU_Ind = 0

        ' Clears the shared error flag so a failure from an earlier run does not count here.
        KzFehler = False

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ für jeden Gleissatz die tatsächlichen Endpunkte ermitteln ++
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        For i As Integer = 0 To EEP_Ind - 1
            Dim GleisId As Integer = C1.EEP_GleisId(i)
            ' Only tracks whose end has a nonzero connection id take their end point from the
            ' neighbour; all others keep the EEP_End_X/Y values they already hold.
            Dim VerbEnde_ID As Integer = EEP_VerbEnde_MitID(i)
            If VerbEnde_ID <> 0 Then
                Dim Tabplatz_Verb As Integer
                P09_TabellenplatzSuchen(VerbEnde_ID, Tabplatz_Verb, KzFehler)
                ' A failed lookup is reported with the last argument False, and this loop then
                ' goes on with Tabplatz_Verb as it stands.
                If KzFehler = True Then
                    P86_FehlerVerwalten(12, " ", " ", " ", "A-E21-P1812", False)
                End If
                Dim Verb_Anf As Integer = EEP_VerbAnf_MitID(Tabplatz_Verb)
                Dim Verb_End As Integer = EEP_VerbEnde_MitID(Tabplatz_Verb)
                Dim Verb_EndA As Integer = EEP_VerbEndA_MitID(Tabplatz_Verb)
                Dim Verb_EndK As Integer = EEP_VerbEndK_MitID(Tabplatz_Verb)
                ' Select Case takes the first match. If this track is the neighbour's start
                ' connection, the neighbour's start position is used. If it is one of the
                ' neighbour's end connections, the neighbour's end point is copied, and that value
                ' depends on whether the neighbour's slot was already handled earlier in this
                ' loop. With no match, nothing changes.
                Select Case GleisId
                    Case Is = Verb_Anf
                        EEP_End_X(i) = C1.EEP_Pos_X(Tabplatz_Verb)
                        EEP_End_Y(i) = C1.EEP_Pos_Y(Tabplatz_Verb)
                    Case Verb_End, Verb_EndA, Verb_EndK
                        EEP_End_X(i) = EEP_End_X(Tabplatz_Verb)
                        EEP_End_Y(i) = EEP_End_Y(Tabplatz_Verb)
                End Select
            End If
        Next
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ für alle Gleise wird das Rasterfeld der tatsächlichen Endpunkte,
        '++ die nicht gerundet, sondern gerundet werden koennen, auf X'999999'
        '++ gesetzt
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        For Ind1 As Integer = 0 To EEP_Ind - 1
            For Ind As Byte = 0 To 100
                GV_X(Ind1, Ind) = 999999
                GV_Y(Ind1, Ind) = 999999
                GR_X(Ind1, Ind) = 999999
                GR_Y(Ind1, Ind) = 999999
            Next
        Next

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ nach vorgegebener Schrittweite wird für jeden Gleissatz eine Tabelle mit den   ++
        '++ Rasterpunkten in X und Y gefüllt                                               ++
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        For Ind1 As Integer = 0 To EEP_Ind - 1
            ' AnfangX, AnfangY, AnfangWinkel, AnfangsLage und Krümmung ermitteln
            Dim AnfangX As Single = C1.EEP_Pos_X(Ind1)
            Dim AnfangY As Single = C1.EEP_Pos_Y(Ind1)
            Dim AnfangWinkel As Single = EEP_WinkelAnfang(Ind1)
            Dim AnfangLage As String = EEP_LageAnfang(Ind1)
            ' Total curvature divided by length gives the curvature per unit, which P07 receives
            ' together with a step length of 1.
            Dim Kruemmung As Single = C1.EEP_Kruemmung(Ind1) / C1.EEP_Laenge(Ind1)
            Dim Laenge As Integer = C1.EEP_Laenge(Ind1)

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '   Rasterfeld des Planbereiches mit den Startadressen belegen
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GV_X(Ind1, 0) = AnfangX
            GV_Y(Ind1, 0) = AnfangY
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '++ nächste Adresse bei max. 'Gleislaenge' Elementen im Rasterfeld speichern        ++
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            For GV_Ind = 1 To Min(Laenge, 100)
                ' Straight tracks lying exactly on an axis angle are stepped by plus or minus 1
                ' directly, without calling P07.
                If Kruemmung = 0 Then
                    Select Case AnfangWinkel
                        Case Is = 0
                            AnfangX = AnfangX + 1
                            GV_X(Ind1, GV_Ind) = AnfangX
                            GV_Y(Ind1, GV_Ind) = AnfangY
                            WinkelNeu = AnfangWinkel
                            GleisLage = AnfangLage
                        Case Is = 90
                            AnfangY = AnfangY + 1
                            GV_X(Ind1, GV_Ind) = AnfangX
                            GV_Y(Ind1, GV_Ind) = AnfangY
                            WinkelNeu = AnfangWinkel
                            GleisLage = AnfangLage
                        Case Is = 180
                            AnfangX = AnfangX - 1
                            GV_X(Ind1, GV_Ind) = AnfangX
                            GV_Y(Ind1, GV_Ind) = AnfangY
                            WinkelNeu = AnfangWinkel
                            GleisLage = AnfangLage
                        ' -90 and 270 both stand for the same downward Y direction.
                        Case Is = -90, 270
                            AnfangY = AnfangY - 1
                            GV_X(Ind1, GV_Ind) = AnfangX
                            GV_Y(Ind1, GV_Ind) = AnfangY
                            WinkelNeu = AnfangWinkel
                            GleisLage = AnfangLage
                        ' A straight track at any other angle is stepped through P07, just like a
                        ' curve.
                        Case Else
                            P07_GleisEndeAdressenErmitteln(AnfangX, AnfangY, AnfangWinkel, AnfangLage,
                                                           1, Kruemmung, EEP_Radius(Ind1), Adr1X, Adr1Y,
                                                           WinkelNeu, GleisLage, KzFehler)
                            ' On error, the coordinates of the failing step go into TxtEinfueg for
                            ' the message and the method exits, leaving GV only partly filled.
                            If KzFehler = True Then
                                C1.TxtEinfueg(0) = AnfangX.ToString
                                C1.TxtEinfueg(1) = AnfangY.ToString
                                P86_FehlerVerwalten(12, " ", " ", " ", "A-E21-P1807", True)
                                Exit Sub
                            End If
                            GV_X(Ind1, GV_Ind) = Adr1X
                            GV_Y(Ind1, GV_Ind) = Adr1Y
                    End Select
                Else
                    P07_GleisEndeAdressenErmitteln(AnfangX, AnfangY, AnfangWinkel, AnfangLage,
                                                   1, Kruemmung, EEP_Radius(Ind1), Adr1X, Adr1Y,
                                                   WinkelNeu, GleisLage, KzFehler)
                    If KzFehler = True Then
                        C1.TxtEinfueg(0) = AnfangX.ToString
                        C1.TxtEinfueg(1) = AnfangY.ToString
                        P86_FehlerVerwalten(12, " ", " ", " ", "A-E21-P1807", True)
                        Exit Sub
                    End If
                    GV_X(Ind1, GV_Ind) = Adr1X
                    GV_Y(Ind1, GV_Ind) = Adr1Y
                End If

                ' The computed point, angle and position become the start of the next step, so
                ' small deviations add up along the track; this is why the last slot is replaced
                ' by the true end below.
                AnfangX = GV_X(Ind1, GV_Ind)
                AnfangY = GV_Y(Ind1, GV_Ind)
                AnfangWinkel = WinkelNeu
                AnfangLage = GleisLage
            Next
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '++ Endpunkt abspeichern                                                  ++
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GV_X(Ind1, GV_Ind - 1) = EEP_End_X(Ind1)
            GV_Y(Ind1, GV_Ind - 1) = EEP_End_Y(Ind1)
        Next
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ alle Rasterpunkte(GV) für die Ausgabe runden(GR) +++++++++++++
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        EEPAkt_LOX = C1.EEP_Pos_X(0)
        EEPAkt_LOY = C1.EEP_Pos_Y(0)
        EEPAkt_RUX = C1.EEP_Pos_X(0)
        EEPAkt_RUY = C1.EEP_Pos_Y(0)
        For Ind1 As Integer = 0 To EEP_Ind - 1
            For GV_Ind = 0 To 100
                ' Round with 0 digits sends halves to the even neighbour, so 2.5 becomes 2 and 3.5
                ' becomes 4; sentinel slots stay 999999.
                GR_X(Ind1, GV_Ind) = Round(GV_X(Ind1, GV_Ind), 0)
                GR_Y(Ind1, GV_Ind) = Round(GV_Y(Ind1, GV_Ind), 0)
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++ Koordinaten für Plotgröße ermitteln                 ++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If GR_X(Ind1, GV_Ind) <> 999999 Then
                    If GR_X(Ind1, GV_Ind) < EEPAkt_LOX Then EEPAkt_LOX = GR_X(Ind1, GV_Ind)
                    If GR_X(Ind1, GV_Ind) > EEPAkt_RUX Then EEPAkt_RUX = GR_X(Ind1, GV_Ind)
                End If
                If GR_Y(Ind1, GV_Ind) <> 999999 Then
                    If GR_Y(Ind1, GV_Ind) > EEPAkt_LOY Then EEPAkt_LOY = GR_Y(Ind1, GV_Ind)
                    If GR_Y(Ind1, GV_Ind) < EEPAkt_RUY Then EEPAkt_RUY = GR_Y(Ind1, GV_Ind)
                End If
            Next
        Next
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Endpunkt der Gleise mit Krümmung < 0 bzw. > 10                         ++
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        For Ind1 As Integer = 0 To EEP_Ind - 1
            ' Negative curvature is handled in this branch; zero and positive curvature go to the
            ' Else branch below.
            If C1.EEP_Kruemmung(Ind1) < 0 Then
                If C1.EEP_Kruemmung(Ind1) > -10 Then
                    'Endadresse wird gesucht
                    If C1.EEP_Pos_X(Ind1) < EEP_End_X(Ind1) Then
                        EineRichX = ">"
                    Else
                        EineRichX = "<"
                    End If
                    If C1.EEP_Pos_Y(Ind1) < EEP_End_Y(Ind1) Then
                        EineRichY = ">"
                    Else
                        EineRichY = "<"
                    End If
                    For GV_Ind = 0 To 100
                        ' Clamping stops at the first sentinel, which marks the end of this
                        ' track's points.
                        If GR_X(Ind1, GV_Ind) = 999999 Then Exit For

                        If EineRichX = ">" Then
                            ' Example: start X 10, end X 14.6 gives ">", so a rounded point of 15
                            ' is set to 14.6 while 14 stays.
                            If GR_X(Ind1, GV_Ind) > EEP_End_X(Ind1) Then GR_X(Ind1, GV_Ind) = EEP_End_X(Ind1)
                        Else
                            If GR_X(Ind1, GV_Ind) < EEP_End_X(Ind1) Then GR_X(Ind1, GV_Ind) = EEP_End_X(Ind1)
                        End If

                        If EineRichY = ">" Then
                            If GR_Y(Ind1, GV_Ind) > EEP_End_Y(Ind1) Then GR_Y(Ind1, GV_Ind) = EEP_End_Y(Ind1)
                        Else
                            If GR_Y(Ind1, GV_Ind) < EEP_End_Y(Ind1) Then GR_Y(Ind1, GV_Ind) = EEP_End_Y(Ind1)
                        End If
                    Next
                End If
            Else
                ' Same clamping as the negative branch, here for curvature from 0 up to below 10.
                If C1.EEP_Kruemmung(Ind1) < 10 Then
                    'Endadresse wird gesucht
                    If C1.EEP_Pos_X(Ind1) < EEP_End_X(Ind1) Then
                        EineRichX = ">"
                    Else
                        EineRichX = "<"
                    End If
                    If C1.EEP_Pos_Y(Ind1) < EEP_End_Y(Ind1) Then
                        EineRichY = ">"
                    Else
                        EineRichY = "<"
                    End If
                    For GV_Ind = 0 To 100
                        If GR_X(Ind1, GV_Ind) = 999999 Then Exit For
                        If EineRichX = ">" Then
                            If GR_X(Ind1, GV_Ind) > EEP_End_X(Ind1) Then GR_X(Ind1, GV_Ind) = EEP_End_X(Ind1)
                        Else
                            If GR_X(Ind1, GV_Ind) < EEP_End_X(Ind1) Then GR_X(Ind1, GV_Ind) = EEP_End_X(Ind1)
                        End If

                        If EineRichY = ">" Then
                            If GR_Y(Ind1, GV_Ind) > EEP_End_Y(Ind1) Then GR_Y(Ind1, GV_Ind) = EEP_End_Y(Ind1)
                        Else
                            If GR_Y(Ind1, GV_Ind) < EEP_End_Y(Ind1) Then GR_Y(Ind1, GV_Ind) = EEP_End_Y(Ind1)
                        End If
                    Next
                End If
            End If
        Next
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Test-Ausgabe der berechneten Richtungspunkte                   
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        P49_GleisverlaeufeGerundetAusgeben()
        Dim TestDatei As String
        ' The dump goes to TempFile under Pfad_PlanEx and replaces any earlier file of the same
        ' name.
        TestDatei = Pfad_PlanEx & "TempFile\" & "GleisVerlOrg.txt"
        Dim TestFile As New IO.FileStream(TestDatei, FileMode.Create)
        Dim TestStream As Object = New IO.StreamWriter(TestFile)
        For Ind1 As Integer = 0 To EEP_Ind - 1
            For GV_Ind = 0 To 100
                ' The copy into GU comes before the stop test, so the first sentinel slot is
                ' copied as well; slots after it keep the zeros from ReDim.
                GU_X(Ind1, GV_Ind) = GV_X(Ind1, GV_Ind)
                GU_Y(Ind1, GV_Ind) = GV_Y(Ind1, GV_Ind)
                ' The dump for a track stops only when both rounded coordinates are sentinels.
                If GR_X(Ind1, GV_Ind) = 999999 And GR_Y(Ind1, GV_Ind) = 999999 Then Exit For
                ' Fixed-width template: Mid$ overwrites the track index at position 5 (6 chars),
                ' the step at 17 (3 chars), X at 23 (11 chars) and Y at 37 (11 chars).
                Dim TextX As String = "Gls=nnnnnn,Step=nnn,X=nnnnnn.nnnn,Y=nnnnnn.nnnn"
                Mid$(TextX, 5, 6) = Ind1.ToString("000000")
                Mid$(TextX, 17, 3) = (GV_Ind).ToString("000")
                Dim Rund As Single = GV_X(Ind1, GV_Ind)
                ' Negative values get one fewer leading zero so the sign still fits in 11 chars:
                ' -12.5 gives "-00012.5000" and 12.5 gives "000012.5000".
                If Rund < 0 Then
                    Mid$(TextX, 23, 11) = GV_X(Ind1, GV_Ind).ToString("00000.0000")
                Else
                    Mid$(TextX, 23, 11) = GV_X(Ind1, GV_Ind).ToString("000000.0000")
                End If
                Rund = GV_Y(Ind1, GV_Ind)
                If Rund < 0 Then
                    Mid$(TextX, 37, 11) = GV_Y(Ind1, GV_Ind).ToString("00000.0000")
                Else
                    Mid$(TextX, 37, 11) = GV_Y(Ind1, GV_Ind).ToString("000000.0000")
                End If
                ' TestStream is declared As Object, so WriteLine and Close are resolved at run
                ' time.
                TestStream.WriteLine(TextX)
            Next
        Next
        ' Closing the StreamWriter also closes the FileStream beneath it.
        TestStream.Close()
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Kreuzungs- und Verbindungspunkte ermitteln                      ++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        C1.P18_KreuzungenErmitteln("N"c)


    End Sub

    ''' <summary>
    ''' Derives a signal's side and direction from the track direction and three single-character
    ''' flags; any combination without a match leaves both ByRef outputs unchanged.
    ''' </summary>
    Private Sub P20_SignalRichtungErmitteln(ByVal GleisLage As String,
                                            ByRef SigLage As Char,
                                            ByRef SigRichtung As String)
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Zugehörigkeit des Signals zu diesem Gleissatz (Übereinstimmung der PosX,
        '++ PosY bzw. EndX, EndY wurde bereits festgestellt) ermitteln. Die Lage des
        '++ Signals wird entsprechend der Gleislage festgestellt.
        Dim EinfahrtOderAusfahrt As String = "   "
        ' Builds a three-character key from the three flags; Mid$ writes only the first character
        ' of each value into its position.
        Mid$(EinfahrtOderAusfahrt, 1, 1) = EEP_ParaOderAnti
        Mid$(EinfahrtOderAusfahrt, 2, 1) = EEP_fireOnPara
        Mid$(EinfahrtOderAusfahrt, 3, 1) = EEP_fireOnAnti
        ' '===========================================================
        ' ' ++ Signalrichtung und Lage zum Gleis abhängig von der   ++
        ' ' ++ Lage des Gleises bestimmen. Die Lagedefinitionen sind++
        ' ' ++ über bytWinkelEin unabhängig vom Einbauwinkel       ++
        ' ' ++ wählbar. Eigenheiten:                               ++
        ' ' ++ Gleislage 'WS' EEP12                                ++
        ' ' ++ 0°, bytWinkelEin = 180 liegt heißt VOR links und   ++
        ' ' ++ RÜCK rechts .                                       ++
        ' ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Select Case GleisLage
            Case Is = "ON"
                '   Gleislage 0°
                Select Case EinfahrtOderAusfahrt
                    Case Is = "110"
                        '     Signal-0 Vor rechts    Rück links
                        SigLage = "0"
                        SigRichtung = "ON"
                    Case Is = "010"
                        '      Signal-0 Vor links    Rück rechts
                        SigLage = "1"
                        SigRichtung = "WS"
                End Select
            Case Is = "OS"
                '   Gleislage 90°
                Select Case EinfahrtOderAusfahrt
                    Case Is = "110"
                        '       Signal-0 Vor rechts   Rück links
                        SigLage = "0"
                        SigRichtung = "OS"
                    Case Is = "010"
                        '      Signal-0 Vor links    Rück rechts
                        SigLage = "1"
                        SigRichtung = "WN"
                End Select
            Case Is = "WN"
                '   Gleislage 180°
                Select Case EinfahrtOderAusfahrt
                    Case Is = "110"
                        '       Signal-0 Vor rechts   Rück links
                        SigLage = "0"
                        SigRichtung = "WN"
                    Case Is = "010"
                        '       Signal-0 Vor links    Rück rechts
                        SigLage = "1"
                        SigRichtung = "OS"
                End Select
            Case Is = "WS"
                '   Gleislage 270°
                Select Case EinfahrtOderAusfahrt
                    Case Is = "110"
                        '     Signal-0 Vor rechts   Rück links
                        SigLage = "0"
                        SigRichtung = "WS"
                    Case Is = "010"
                        '       Signal-0 Vor links    Rück rechts
                        SigLage = "1"
                        SigRichtung = "ON"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Sets the three-character EEP_WeichenTyp for every record of type W, X, E, D or S, comparing
    ''' the curvatures of the connected tracks as seen from the switch.
    ''' </summary>
    Private Sub P21_WeichenTypErmitteln()
        '+++++++++++++++++++++++++++++++++++++++++++++++++
        '++ für L/R-Weichen den WeichenTyp festlegen   ++
        '+++++++++++++++++++++++++++++++++++++++++++++++++
        Dim Index As Short
        Dim IndL, IndA, IndK As Short
        Dim KrueA, KrueL, KrueR As Single
        Dim WeidGlsL, WeidGlsA, WeidGlsK As Char
        Dim IstWeiche As Boolean
        For Index = 0 To EEP_Ind - 1
            IstWeiche = EEP_GleisTyp(Index) = "W" Or EEP_GleisTyp(Index) = "X" Or
                   EEP_GleisTyp(Index) = "E" Or EEP_GleisTyp(Index) = "D" Or
                   EEP_GleisTyp(Index) = "S"
            If IstWeiche = True Then
                'Tabellenplatz der 3 Gleissätze mit EpAnf_M_ID, EpEnde_M_ID;EpEndA_ID,EpEndK_ID ermitteln
                P17_TabellenplatzSuchen(EEP_VerbEnde_MitID(Index), IndL)
                If KzFehler = True Then GoTo StoppZeigen
                P17_TabellenplatzSuchen(EEP_VerbEndA_MitID(Index), IndA)
                If KzFehler = True Then GoTo StoppZeigen
                If EEP_GleisTyp(Index) = "D" Then
                    P17_TabellenplatzSuchen(EEP_VerbEndK_MitID(Index), IndK)
                    If KzFehler = True Then GoTo StoppZeigen
                Else
                    ' 32767 marks that there is no K branch, which is the case for every type
                    ' except D.
                    IndK = 32767
                End If
                KrueA = C1.EEP_Kruemmung(IndL)
                KrueL = C1.EEP_Kruemmung(IndA)
                If IndK <> 32767 Then
                    KrueR = C1.EEP_Kruemmung(IndK)
                Else
                    KrueR = 0
                End If
                ' If the switch is not the neighbour's start connection, the neighbour is joined
                ' at its end, so its curvature sign is flipped below to read it from the switch's
                ' side.
                If C1.EEP_GleisId(Index) = EEP_VerbAnf_MitID(IndL) Then
                    WeidGlsL = "A"
                Else
                    WeidGlsL = "E"
                End If
                If C1.EEP_GleisId(Index) = EEP_VerbAnf_MitID(IndA) Then
                    WeidGlsA = "A"
                Else
                    WeidGlsA = "E"
                End If
                If IndK <> 32767 Then
                    If C1.EEP_GleisId(Index) = EEP_VerbAnf_MitID(IndK) Then
                        WeidGlsK = "A"
                    Else
                        WeidGlsK = "E"
                    End If
                Else
                    WeidGlsK = "A"
                End If
                ' Example: a neighbour joined at its end with curvature 0.02 counts as -0.02.
                If WeidGlsL = "E" Then KrueA = KrueA * (-1)
                If WeidGlsA = "E" Then KrueL = KrueL * (-1)
                If WeidGlsK = "E" Then KrueR = KrueR * (-1)
                '++++++++++++++++++++++++++++++++++++++++++
                ' '++ für Links-/Rechts/Doppel Weichen ermitteln, ob das
                ' '++ distanziert(L/R) oder nicht (X) ist.
                EEP_WeichenTyp(Index) = "XXX"
                ' Example: KrueA 0 and KrueL 0.02 give "L" in position 1; equal values give "R".
                If KrueL > KrueA Then
                    Mid$(EEP_WeichenTyp(Index), 1, 1) = "L"
                Else
                    Mid$(EEP_WeichenTyp(Index), 1, 1) = "R"
                End If
                ' Only D switches compare the K branch with the other two for positions 2 and 3.
                If IndK <> 32767 Then
                    If KrueR > KrueA Then
                        Mid$(EEP_WeichenTyp(Index), 2, 1) = "L"
                    Else
                        Mid$(EEP_WeichenTyp(Index), 2, 1) = "R"
                    End If
                    If KrueR > KrueL Then
                        Mid$(EEP_WeichenTyp(Index), 3, 1) = "L"
                    Else
                        Mid$(EEP_WeichenTyp(Index), 3, 1) = "R"
                    End If
                End If
            End If
        Next
        ' Keeps the normal path from running into the error handler below.
        Exit Sub
StoppZeigen:
        ' Index still points at the switch whose lookup failed, so its position and id go into the
        ' message fields.
        C1.TxtEinfueg(0) = C1.EEP_Pos_X(Index).ToString("#####0")
        C1.TxtEinfueg(1) = C1.EEP_Pos_Y(Index).ToString("#####0")
        C1.TxtEinfueg(2) = C1.EEP_GleisId(Index).ToString
        ' weil durch Bild fehl angezeigt werden kann
        P86_FehlerVerwalten(12, EEP_GleisId, " ", C1.EEP_KeyId(Index), "A-E21-P2101", True)
    End Sub

    ''' <summary>
    ''' Loads the track-style and signal-type exclusion lists from text files under Pfad_PlanEx; a
    ''' missing file leaves its list as it is.
    ''' </summary>
    Private Sub P22_AusschlussTabellenAufbauen()
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ Tabellen! LESEN Gleistyp und Signaltyp, die nicht verarbeitet werden kön. ++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++  gleistyp ausschluss
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim A As String = Nothing
        Dim details As IO.StreamReader
        Dim StilAuschl As String = Nothing
        ' StilAus_Ind is not reset here, so entries are appended after any already present.
        StilAuschl = Pfad_PlanEx & "StilAuschl.txt"
        If IO.File.Exists(StilAuschl) = True Then
            details = IO.File.OpenText(StilAuschl)
            While details.Peek > -1
                A = details.ReadLine
                ' Keeps the first five characters of the line, trimmed: "AB   xyz" is stored as
                ' "AB".
                StilAus(Me.StilAus_Ind) = Trim(Mid(A, 1, 5))
                Me.StilAus_Ind = Me.StilAus_Ind + 1
                ' The array grows by one slot whenever the next index would pass its upper bound,
                ' so the slot at StilAus_Ind always exists.
                If Me.StilAus_Ind > Me.StilAus_Dim Then
                    Me.StilAus_Dim = Me.StilAus_Dim + 1
                    ReDim Preserve StilAus(Me.StilAus_Dim)
                End If
            End While
            details.Close()
        End If
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++  Signaltyp ausschluss
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim AA As String = Nothing
        Dim detailWS As IO.StreamReader
        Dim SignalTypAuschl As String = Nothing
        SignalTypAuschl = Pfad_PlanEx & "SignalTypAuschl.txt"
        If IO.File.Exists(SignalTypAuschl) = True Then
            detailWS = IO.File.OpenText(SignalTypAuschl)
            While detailWS.Peek > -1
                AA = detailWS.ReadLine
                ' Stores the start of the line, cut to the length of its trimmed form.
                SigAus(Me.SigAus_Ind) = Mid(AA, 1, Len(Trim(AA)))
                Me.SigAus_Ind = Me.SigAus_Ind + 1
                If Me.SigAus_Ind > Me.SigAus_Dim Then
                    Me.SigAus_Dim = Me.SigAus_Dim + 1
                    ReDim Preserve SigAus(Me.SigAus_Dim)
                End If
            End While
            detailWS.Close()
        End If

    End Sub

    ''' <summary>
    ''' Linear search of the loaded styles with an exact string comparison; with an empty list the
    ''' flag stays False.
    ''' </summary>
    Private Sub P23_GleisstilAusschlussPruefen(ByVal GleisStil As String, _
                                     ByRef KzAusschluss As Boolean)
        KzAusschluss = False
        For Ind As Short = 0 To StilAus_Ind - 1
            If GleisStil = StilAus(Ind) Then
                KzAusschluss = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Trims only the incoming name; the stored entries are compared exactly as P22 kept them.
    ''' </summary>
    Private Sub P24_SignalAusschlussPruefen(ByVal SigName As String, _
                                        ByRef KzAusschluss As Boolean)
        KzAusschluss = False
        For Ind As Short = 0 To SigAus_Ind - 1
            If Trim(SigName) = SigAus(Ind) Then
                KzAusschluss = True
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reports, with code 8, every track of a type other than G or K that carries a nonzero signal
    ''' key; KzF is only ever cleared here.
    ''' </summary>
    Private Sub P25_GleisVertraeglichkeitMitSignal(ByRef KzF As Boolean)
        '++ Festgestellt, ob die Gleistypen vertraeglich mit den Signalen sind.
        '++ Liegen Signale unter Gleisen der Typen: T, W, X, E, L, R, D, S kommt
        '++ es zu Problemen und das Signal wird nich übertragen

        '++ die GleisTypen sind so definiert:
        '++ K-Kurve, G-gerade, T- Ts, W- Kreuzung, L- Weiche links, R- Weiche rechts, E-Entkoppler
        '++ D- Doppelkreuzweiche, X- Kreuzung, S- Schiebebuehne
        KzF = False
        Dim Ind As Integer = 0
        ' The body runs once before the test, so entry 0 is examined even when EEP_Ind is 0.
        Do
            If EEP_GleisTyp(Ind) <> "G" And EEP_GleisTyp(Ind) <> "K" Then
                If C1.EEP_SignalKeyId(Ind) <> 0 Then
                    P86_FehlerVerwalten(8, C1.EEP_GleisId(Ind), C1.EEP_SignalKeyId(Ind), C1.EEP_KeyId(Ind), "E-E21-P2501", False)
                End If
            End If
            Ind = Ind + 1
        Loop While Ind < EEP_Ind

    End Sub

End Class

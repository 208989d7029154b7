' Builds the switch and crossing tables from the shared EEP track arrays, counts how the
' display-plan routes use each switch and GK3 track, and can dump the rounded track courses to a
' text file. P51 fills the parallel Weiche_* arrays with one row per W, X, D, E or S track and
' grows them through P52. P53 then walks every route that P36 builds for each display-plan target
' signal, finds switches by ID with P54 and adds to their counters. P55 collects each distinct
' crossing number from G and T tracks and assigns up to two tracks to it. All state lives in
' shared fields of C1, so P51 must run before P53 can find any switch.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Public Class C1

    'EEP-Array

    'Weichentabelle:

    'Kreuzungstabelle:

    'Displayplantabelle:

    'der Displayplan-Gleiskoordinaten

    'temp.Weg-Array

    'Hilfsarrays fuer Weichen- und GK3-Belegungstabellen

    Public Shared Sub P49_GleisverlaeufeGerundetAusgeben()
        ' The file is recreated on each call because FileMode.Create truncates it. Pfad_PlanEx
        ' must end with a path separator, since the subfolder is appended directly.
        Dim Dateiname As String = Pfad_PlanEx & "TempFile\GleisVerlRnd.txt"
        Dim fs As New FileStream(Dateiname, FileMode.Create)
        ' The writer is declared As Object, so WriteLine and Close are late-bound calls, which
        ' Option Strict Off permits.
        Dim sw As Object = New StreamWriter(fs)
        Dim Zeile As String

        ' Each track keeps at most 101 course points (steps 0 to 100). A point with both X and Y
        ' at 999999 ends that track's list.
        For xq = 0 To EEP_Ind - 1
            For GV_Ind = 0 To 100
                If GR_X(xq, GV_Ind) = 999999 And GR_Y(xq, GV_Ind) = 999999 Then
                    Exit For
                End If
                ' Fixed-width template: Mid overwrites the n placeholders in place at 1-based
                ' positions 5 (track, 6 chars), 17 (step, 3), 23 (X, 6) and 32 (Y, 6).
                Zeile = "Gls=nnnnnn,Step=nnn,X=nnnnnn,Y=nnnnnn"
                Mid(Zeile, 5, 6) = xq.ToString("000000")
                Mid(Zeile, 17, 3) = GV_Ind.ToString("000")
                ' Negative values use a five-digit format so that the minus sign keeps the field
                ' at six characters: -12 gives -00012, while 12 gives 000012.
                If GR_X(xq, GV_Ind) < 0 Then
                    Mid(Zeile, 23, 6) = GR_X(xq, GV_Ind).ToString("00000")
                Else
                    Mid(Zeile, 23, 6) = GR_X(xq, GV_Ind).ToString("000000")
                End If
                If GR_Y(xq, GV_Ind) < 0 Then
                    Mid(Zeile, 32, 6) = GR_Y(xq, GV_Ind).ToString("00000")
                Else
                    Mid(Zeile, 32, 6) = GR_Y(xq, GV_Ind).ToString("000000")
                End If
                sw.WriteLine(Zeile)
            Next
        Next
        ' Closing the writer flushes the buffered lines and also closes the underlying FileStream.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Builds one switch-table row per track. For each row it resolves the successor track at the F
    ''' end, at the A end unless the track has no key ID, and at the K end for D tracks. It then
    ''' turns each successor's length and connection side into a contact address and a position.
    ''' </summary>
    Public Shared Sub P51_WeichenTabelleAufbauen()
        Dim KzF As Boolean
        Dim FolgeInd As Integer
        Dim KzFreierAnschluss As Boolean
        ' Holds the ID of the most recent row that had a key ID. A track whose key ID is 0
        ' inherits it, so several rows can share one ID, and P54 then returns the earliest of
        ' them.
        Dim LetzteId As Short
        Dim Anschlussort As String = Nothing
        Dim i As Integer

        KzFreierAnschluss = False
        LetzteId = 0
        Weiche_Ind = 0
        For i = 0 To EEP_Ind - 1
            If EEP_GleisTyp(i) = "W" Or EEP_GleisTyp(i) = "X" Or EEP_GleisTyp(i) = "D" Or EEP_GleisTyp(i) = "E" Or EEP_GleisTyp(i) = "S" Then
                KzFreierAnschluss = False
                ' Key ID 0 marks a free connection. The row borrows LetzteId, which is 0 if no
                ' keyed track came before, and no A successor is looked up below. The test uses
                ' EEP_KeyId for every type, S included.
                If EEP_KeyId(i) = 0 Then
                    KzFreierAnschluss = True
                    Weiche_IDNr(Weiche_Ind) = LetzteId
                Else
                    ' S tracks are identified by their GK3 key ID, all other types by EEP_KeyId.
                    If EEP_GleisTyp(i) = "S" Then
                        Weiche_IDNr(Weiche_Ind) = EEP_GK3KeyId(i)
                        LetzteId = EEP_GK3KeyId(i)
                    Else
                        Weiche_IDNr(Weiche_Ind) = EEP_KeyId(i)
                        LetzteId = EEP_KeyId(i)
                    End If
                End If
                ' Every switch counter and flag is reset here, so a rerun of P51 starts P53's
                ' switch counts from zero.
                Weiche_GleisInd(Weiche_Ind) = i
                Weiche_GleisId(Weiche_Ind) = EEP_GleisId(i)
                Weiche_Typ(Weiche_Ind) = EEP_WeichenTyp(i)
                Weiche_DKWLdfNr(Weiche_Ind) = 0
                Weiche_AnzVerw(Weiche_Ind) = 0
                Weiche_AnzAkt(Weiche_Ind) = 0
                Weiche_AnzPas(Weiche_Ind) = 0
                Weiche_AnzF(Weiche_Ind) = 0
                Weiche_AnzA(Weiche_Ind) = 0
                Weiche_AnzK(Weiche_Ind) = 0
                Weiche_Anz1(Weiche_Ind) = 0
                Weiche_Anz2(Weiche_Ind) = 0
                Weiche_Anz3(Weiche_Ind) = 0
                Weiche_Anz4(Weiche_Ind) = 0
                Weiche_KzLetVorZiel(Weiche_Ind) = False
                Weiche_AdrKontF(Weiche_Ind) = 0
                Weiche_LagKontF(Weiche_Ind) = 0
                Weiche_AdrKontA(Weiche_Ind) = 0
                Weiche_LagKontA(Weiche_Ind) = 0
                Weiche_AdrKontK(Weiche_Ind) = 0
                Weiche_LagKontK(Weiche_Ind) = 0
                Weiche_KzRelevant(Weiche_Ind) = False
                Weiche_Grundst(Weiche_Ind) = "N"c
                Weiche_SlotNr(Weiche_Ind) = 0

                ' P09 maps the F-end connection ID to an EEP table index in FolgeInd, and its
                ' not-found flag KzF is not consulted. If KzFehler is set after P17, the whole
                ' build stops, and Weiche_Ind counts only the rows completed before this one.
                P09_TabellenplatzSuchen(EEP_VerbEnde_MitID(i), FolgeInd, KzF)
                P17_AnschlussortFolgeGleisFestlegen(CShort(i), CShort(FolgeInd), Anschlussort)
                If KzFehler Then
                    Exit Sub
                End If
                ' A successor attached at "GA" gets an address measured from that end, capped at
                ' 29 and at position 0: length 50 gives 29, length 10 gives 9. Otherwise the
                ' address is measured back from the far end at position 1: length 50 gives 21, and
                ' any length up to 30 gives 1.
                If Anschlussort = "GA" Then
                    If EEP_Laenge(FolgeInd) > 30 Then
                        Weiche_AdrKontF(Weiche_Ind) = 29
                    Else
                        Weiche_AdrKontF(Weiche_Ind) = EEP_Laenge(FolgeInd) - 1
                    End If
                    Weiche_LagKontF(Weiche_Ind) = 0
                Else
                    If EEP_Laenge(FolgeInd) > 30 Then
                        Weiche_AdrKontF(Weiche_Ind) = EEP_Laenge(FolgeInd) - 29
                    Else
                        Weiche_AdrKontF(Weiche_Ind) = 1
                    End If
                    Weiche_LagKontF(Weiche_Ind) = 1
                End If

                ' The A end follows the same GA rule with its own successor.
                If Not KzFreierAnschluss Then
                    P09_TabellenplatzSuchen(EEP_VerbEndA_MitID(i), FolgeInd, KzF)
                    P17_AnschlussortFolgeGleisFestlegen(CShort(i), CShort(FolgeInd), Anschlussort)
                    If KzFehler Then
                        Exit Sub
                    End If
                    If Anschlussort = "GA" Then
                        If EEP_Laenge(FolgeInd) > 30 Then
                            Weiche_AdrKontA(Weiche_Ind) = 29
                        Else
                            Weiche_AdrKontA(Weiche_Ind) = EEP_Laenge(FolgeInd) - 1
                        End If
                        Weiche_LagKontA(Weiche_Ind) = 0
                    Else
                        If EEP_Laenge(FolgeInd) > 30 Then
                            Weiche_AdrKontA(Weiche_Ind) = EEP_Laenge(FolgeInd) - 29
                        Else
                            Weiche_AdrKontA(Weiche_Ind) = 1
                        End If
                        Weiche_LagKontA(Weiche_Ind) = 1
                    End If
                Else
                    ' For a free connection, FolgeInd still holds the F-end successor. The A
                    ' contact therefore takes that track's length minus 1 at position 0, with no
                    ' cap of 29.
                    Weiche_AdrKontA(Weiche_Ind) = EEP_Laenge(FolgeInd) - 1
                    Weiche_LagKontA(Weiche_Ind) = 0
                End If

                ' Only D tracks have a third (K) end, resolved the same way. For other types the K
                ' contact stays 0 as reset above.
                If EEP_GleisTyp(i) = "D" Then
                    P09_TabellenplatzSuchen(EEP_VerbEndK_MitID(i), FolgeInd, KzF)
                    P17_AnschlussortFolgeGleisFestlegen(CShort(i), CShort(FolgeInd), Anschlussort)
                    If KzFehler Then
                        Exit Sub
                    End If
                    If Anschlussort = "GA" Then
                        If EEP_Laenge(FolgeInd) > 30 Then
                            Weiche_AdrKontK(Weiche_Ind) = 29
                        Else
                            Weiche_AdrKontK(Weiche_Ind) = EEP_Laenge(FolgeInd) - 1
                        End If
                        Weiche_LagKontK(Weiche_Ind) = 0
                    Else
                        If EEP_Laenge(FolgeInd) > 30 Then
                            Weiche_AdrKontK(Weiche_Ind) = EEP_Laenge(FolgeInd) - 29
                        Else
                            Weiche_AdrKontK(Weiche_Ind) = 1
                        End If
                        Weiche_LagKontK(Weiche_Ind) = 1
                    End If
                End If
                ' Advances the row index and grows the arrays when needed, so the next row always
                ' has a slot.
                P52_WeichenTabellenIndexErhoehen()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves to the next switch row. Once the index passes Weiche_Dim, every Weiche_* array is
    ''' enlarged by 10 with Preserve: with Weiche_Dim 20, the step from 20 to 21 raises it to 30.
    ''' Any new Weiche_* array must be added to this list, or writes at higher indexes go out of
    ''' bounds.
    ''' </summary>
    Public Shared Sub P52_WeichenTabellenIndexErhoehen()
        Weiche_Ind += 1
        If Weiche_Ind > Weiche_Dim Then
            Weiche_Dim += 10
            ReDim Preserve Weiche_IDNr(Weiche_Dim)
            ReDim Preserve Weiche_GleisInd(Weiche_Dim)
            ReDim Preserve Weiche_GleisId(Weiche_Dim)
            ReDim Preserve Weiche_Typ(Weiche_Dim)
            ReDim Preserve Weiche_DKWLdfNr(Weiche_Dim)
            ReDim Preserve Weiche_AnzVerw(Weiche_Dim)
            ReDim Preserve Weiche_AnzAkt(Weiche_Dim)
            ReDim Preserve Weiche_AnzPas(Weiche_Dim)
            ReDim Preserve Weiche_AnzF(Weiche_Dim)
            ReDim Preserve Weiche_AnzA(Weiche_Dim)
            ReDim Preserve Weiche_AnzK(Weiche_Dim)
            ReDim Preserve Weiche_Anz1(Weiche_Dim)
            ReDim Preserve Weiche_Anz2(Weiche_Dim)
            ReDim Preserve Weiche_Anz3(Weiche_Dim)
            ReDim Preserve Weiche_Anz4(Weiche_Dim)
            ReDim Preserve Weiche_KzLetVorZiel(Weiche_Dim)
            ReDim Preserve Weiche_AdrKontF(Weiche_Dim)
            ReDim Preserve Weiche_LagKontF(Weiche_Dim)
            ReDim Preserve Weiche_AdrKontA(Weiche_Dim)
            ReDim Preserve Weiche_LagKontA(Weiche_Dim)
            ReDim Preserve Weiche_AdrKontK(Weiche_Dim)
            ReDim Preserve Weiche_LagKontK(Weiche_Dim)
            ReDim Preserve Weiche_KzRelevant(Weiche_Dim)
            ReDim Preserve Weiche_Grundst(Weiche_Dim)
            ReDim Preserve Weiche_SlotNr(Weiche_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Counts how the routes of the display plan use each switch and GK3 track. For every plan
    ''' entry and each of its up to three target signals, P36 fills the Temp_Weg_* arrays with the
    ''' route's steps, which are then walked in order.
    ''' </summary>
    Public Shared Sub P53_WeichenVerwendungFeststellen()
        Dim GK3Ind As Short
        Dim SigId As Short
        Dim KzF As Boolean
        Dim WeichenInd As Short
        Dim LetztesGK3 As Short
        Dim GleisInd As Short
        Dim GleisIndStr As String
        Dim LetzteWeiche As Short
        Dim i As Integer
        Dim j As Byte
        Dim k As Integer

        For i = 0 To DiPla_Index - 1
            For j = 0 To 2
                ' 32767 marks an unused target-signal slot, and the slots after it are not read.
                If DiPla_ZielSignale(j, i) = 32767 Then
                    Exit For
                End If
                P36_TempWegeTabelleAufbauen(j, CShort(i))
                ' 32767 means no switch or GK3 track has been flagged yet in this route. Both
                ' markers are reset for each route.
                LetzteWeiche = 32767
                LetztesGK3 = 32767
                For k = 0 To Temp_Weg_Ind - 1
                    ' Steps marked N are skipped. For the rest, Temp_Weg_K values A and P feed
                    ' AnzAkt and AnzPas, and Temp_Weg_W picks the branch counter.
                    If Not Temp_Weg_K(k) = "N" Then
                        GleisInd = CShort(Temp_Weg_I(k))
                        GleisIndStr = GleisInd.ToString()
                        ' S tracks get their signal ID and GK3 row from P88, which takes the track
                        ' index as a string. Other types use their key ID directly.
                        If EEP_GleisTyp(GleisInd) = "S" Then
                            P88_GK3SigIdErmitteln(GleisIndStr, SigId, GK3Ind)
                        Else
                            SigId = EEP_KeyId(GleisInd)
                        End If
                        ' S tracks are not counted in the switch table here, although P51 gives
                        ' them rows. They are counted in the GK3 arrays below.
                        If EEP_GleisTyp(GleisInd) = "W" Or EEP_GleisTyp(GleisInd) = "X" Or EEP_GleisTyp(GleisInd) = "D" Or EEP_GleisTyp(GleisInd) = "E" Then
                            ' On a miss, P54 returns index 0 and sets KzF, and the step is not counted.
                            P54_WeicheIDNrSuchen(SigId, WeichenInd, KzF)
                            If KzF Then Continue For
                            Weiche_AnzVerw(WeichenInd) += 1
                            If Temp_Weg_K(k) = "A" Then Weiche_AnzAkt(WeichenInd) += 1
                            If Temp_Weg_K(k) = "P" Then Weiche_AnzPas(WeichenInd) += 1
                            ' Branch letters F, A and K and the digits 1 to 4 each have their own
                            ' counter. Any other value adds only to AnzVerw.
                            Select Case Temp_Weg_W(k)
                                Case "F"
                                    Weiche_AnzF(WeichenInd) += 1
                                Case "A"
                                    Weiche_AnzA(WeichenInd) += 1
                                Case "K"
                                    Weiche_AnzK(WeichenInd) += 1
                                Case "1"
                                    Weiche_Anz1(WeichenInd) += 1
                                Case "2"
                                    Weiche_Anz2(WeichenInd) += 1
                                Case "3"
                                    Weiche_Anz3(WeichenInd) += 1
                                Case "4"
                                    Weiche_Anz4(WeichenInd) += 1
                            End Select
                            ' Each A step flags its switch and clears the flag on the previous A
                            ' switch of the same route, so the last A switch keeps it. With A
                            ' switches 3, 8 and 5 in that order, only 5 stays flagged. A later
                            ' route can clear a flag set by an earlier route.
                            If Temp_Weg_K(k) = "A" Then
                                Weiche_KzLetVorZiel(WeichenInd) = True
                                If Not LetzteWeiche = 32767 Then Weiche_KzLetVorZiel(LetzteWeiche) = False
                                LetzteWeiche = WeichenInd
                            End If
                        End If
                        ' GK3 tracks are counted the same way, but they record only the digits 1
                        ' to 4 and have no passive count.
                        If EEP_GleisTyp(GleisInd) = "S" Then
                            GK3_AnzVerw(GK3Ind) += 1
                            If Temp_Weg_K(k) = "A" Then GK3_AnzAkt(GK3Ind) += 1
                            Select Case Temp_Weg_W(k)
                                Case "1"
                                    GK3_Anz1(GK3Ind) += 1
                                Case "2"
                                    GK3_Anz2(GK3Ind) += 1
                                Case "3"
                                    GK3_Anz3(GK3Ind) += 1
                                Case "4"
                                    GK3_Anz4(GK3Ind) += 1
                            End Select
                            If Temp_Weg_K(k) = "A" Then
                                GK3_KzLetVorZiel(GK3Ind) = True
                                If Not LetztesGK3 = 32767 Then GK3_KzLetVorZiel(LetztesGK3) = False
                                LetztesGK3 = GK3Ind
                            End If
                        End If
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Linear search of the switch table for ID i. Because x is both the loop variable and passed
    ''' ByRef, Exit Sub hands back the index of the first match. If the loop finishes, KzF is set
    ''' and x is reset from Weiche_Ind to 0.
    ''' </summary>
    Public Shared Sub P54_WeicheIDNrSuchen(ByVal i As Short, ByRef x As Short, ByRef KzF As Boolean)
        KzF = False
        For x = 0 To Weiche_Ind - 1
            If i = Weiche_IDNr(x) Then
                Exit Sub
            End If
        Next
        KzF = True
        x = 0
    End Sub

    ''' <summary>
    ''' Builds the crossing table. A first pass adds one row per distinct nonzero crossing number
    ''' found on G and T tracks. A second pass assigns the tracks that carry each number to the
    ''' row's two slots.
    ''' </summary>
    Public Shared Sub P55_KreuzungsTabelleAufbauen()
        Dim KrInd As Short
        Dim KzF As Boolean
        Dim PosLOX As Single = Kreuz_SymPosLOX(0)
        Dim i As Integer
        Dim k As Integer

        Kreuz_Ind = 0
        For i = 0 To EEP_Ind - 1
            ' A track can belong to two crossings, so both numbers are checked. A row is added
            ' only when P58 sets KzF, which keeps each number to a single row.
            If EEP_GleisTyp(i) = "G" Or EEP_GleisTyp(i) = "T" Then
                If Not EEP_Kreuzung1Nr(i) = 0 Then
                    P58_KreuzungsNrSuchen(EEP_Kreuzung1Nr(i), KrInd, KzF)
                    If KzF Then
                        Kreuz_IDNr(Kreuz_Ind) = EEP_Kreuzung1Nr(i)
                        Kreuz_GleisInd1(Kreuz_Ind) = 0
                        Kreuz_GleisId1(Kreuz_Ind) = 0
                        Kreuz_AnzVerwGleis1(Kreuz_Ind) = 0
                        Kreuz_GleisInd2(Kreuz_Ind) = 0
                        Kreuz_GleisId2(Kreuz_Ind) = 0
                        Kreuz_AnzVerwGleis2(Kreuz_Ind) = 0
                        Kreuz_KzRelevant(Kreuz_Ind) = False
                        Kreuz_SlotNr(Kreuz_Ind) = 0
                        Kreuz_SymPosLOX(Kreuz_Ind) = 0
                        Kreuz_SymPosLOY(Kreuz_Ind) = 0
                        Kreuz_SymPosRUX(Kreuz_Ind) = 0
                        Kreuz_SymPosRUY(Kreuz_Ind) = 0
                        P56_KreuzungsTabellenIndexErhoehen()
                    End If
                End If
                If Not EEP_Kreuzung2Nr(i) = 0 Then
                    P58_KreuzungsNrSuchen(EEP_Kreuzung2Nr(i), KrInd, KzF)
                    If KzF Then
                        Kreuz_IDNr(Kreuz_Ind) = EEP_Kreuzung2Nr(i)
                        Kreuz_GleisInd1(Kreuz_Ind) = 0
                        Kreuz_GleisId1(Kreuz_Ind) = 0
                        Kreuz_AnzVerwGleis1(Kreuz_Ind) = 0
                        Kreuz_GleisInd2(Kreuz_Ind) = 0
                        Kreuz_GleisId2(Kreuz_Ind) = 0
                        Kreuz_AnzVerwGleis2(Kreuz_Ind) = 0
                        Kreuz_KzRelevant(Kreuz_Ind) = False
                        Kreuz_SlotNr(Kreuz_Ind) = 0
                        Kreuz_SymPosLOX(Kreuz_Ind) = 0
                        Kreuz_SymPosLOY(Kreuz_Ind) = 0
                        Kreuz_SymPosRUX(Kreuz_Ind) = 0
                        Kreuz_SymPosRUY(Kreuz_Ind) = 0
                        P56_KreuzungsTabellenIndexErhoehen()
                    End If
                End If
            End If
        Next

        ' The second pass looks at every track, not only G and T. A slot with GleisId 0 counts as
        ' empty: the first matching track fills slot 1, the second fills slot 2 and ends the scan,
        ' and any further tracks are ignored. Example: track 4 with Kreuzung1Nr 7 fills slot 1,
        ' then track 9 with Kreuzung2Nr 7 fills slot 2 in the next loop.
        For k = 0 To Kreuz_Ind - 1
            For i = 0 To EEP_Ind - 1
                If Kreuz_IDNr(k) = EEP_Kreuzung1Nr(i) Then
                    If Kreuz_GleisId1(k) = 0 Then
                        Kreuz_GleisInd1(k) = i
                        Kreuz_GleisId1(k) = EEP_GleisId(i)
                    Else
                        If Kreuz_GleisId2(k) = 0 Then
                            Kreuz_GleisInd2(k) = i
                            Kreuz_GleisId2(k) = EEP_GleisId(i)
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Matches on the second crossing number fill whichever slots are still empty after the
            ' first scan. When both slots are already taken, the loop simply runs to the end.
            For i = 0 To EEP_Ind - 1
                If Kreuz_IDNr(k) = EEP_Kreuzung2Nr(i) Then
                    If Kreuz_GleisId1(k) = 0 Then
                        Kreuz_GleisInd1(k) = i
                        Kreuz_GleisId1(k) = EEP_GleisId(i)
                    Else
                        If Kreuz_GleisId2(k) = 0 Then
                            Kreuz_GleisInd2(k) = i
                            Kreuz_GleisId2(k) = EEP_GleisId(i)
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
    End Sub

End Class

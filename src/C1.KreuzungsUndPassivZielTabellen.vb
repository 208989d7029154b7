' Builds and evaluates usage tables for track crossings, switches, GK3 entries and passive targets
' from the route plans, and splits comma-separated strings into four temporary parameter lists.
' The Kreuz_ and PaZiel_ tables are sets of parallel arrays sharing one row index: a row is
' written at the current Ind slot, then an index-raising helper advances Ind and grows every array
' of the set by ten when needed. The usage procedures walk every DiPla row and each of its up to
' three targets, rebuild the temporary route table through P36 and count how often each crossing
' track or passive target occurs. The relevance procedures read those counts, so counting has to
' run first. P66 searches only the rows that P64 built, so P64 has to run before it.
Option Strict Off
Option Explicit On


Partial Public Class C1

    '********************************************************************************************************************
    Public Shared Sub P56_KreuzungsTabellenIndexErhoehen()

        ' Kreuz_Ind is both the number of used rows and the next free slot, so a row written at
        ' the old index is kept once it is raised; for example with Kreuz_Dim 9, Ind goes from 9
        ' to 10, which exceeds 9, so Dim becomes 19 and each array gets 20 elements.
        Kreuz_Ind += 1S

        If Kreuz_Ind > Kreuz_Dim Then

            Kreuz_Dim += 10S

            ' All thirteen arrays are indexed by the same row, so they are resized together; one
            ' left out would throw IndexOutOfRangeException for the new rows.
            ReDim Preserve Kreuz_IDNr(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisInd1(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisId1(Kreuz_Dim)
            ReDim Preserve Kreuz_AnzVerwGleis1(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisInd2(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisId2(Kreuz_Dim)
            ReDim Preserve Kreuz_AnzVerwGleis2(Kreuz_Dim)
            ReDim Preserve Kreuz_KzRelevant(Kreuz_Dim)
            ReDim Preserve Kreuz_SlotNr(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosLOX(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosLOY(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosRUX(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosRUY(Kreuz_Dim)

        End If

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P57_KreuzungsVerwendungFeststellen()

        ' ***   Diese Prozedur ermittelt, welches Gleis einer Kreuzung wie oft verwendet wird   ***

        Dim KreuzNr, x As Short
        Dim GleisInd As Short
        Dim Ind As Integer
        Dim WegInd As Integer
        Dim KzF As Boolean

        ' For each DiPla row, up to three targets are read; the value 32767 in DiPla_ZielSignale
        ' ends the used target slots, so the loop stops at the first such entry.
        For Ind = 0 To DiPla_Index - 1S

            For ZielInd As Byte = 0 To 2

                If DiPla_ZielSignale(ZielInd, Ind) = 32767 Then Exit For

                ' P36 fills Temp_Weg_I and Temp_Weg_Ind for this one target, and the inner loop
                ' reads that table before the next target rebuilds it.
                P36_TempWegeTabelleAufbauen(ZielInd, Ind)

                For WegInd = 0 To Temp_Weg_Ind - 1S

                    GleisInd = CShort(Temp_Weg_I(WegInd))

                    ' Only track elements of type G or T are counted; a track can belong to two
                    ' crossings, so Kreuzung1Nr and Kreuzung2Nr are checked separately, with 0
                    ' meaning no crossing.
                    If EEP_GleisTyp(GleisInd) = "G"c Or EEP_GleisTyp(GleisInd) = "T"c Then

                        If EEP_Kreuzung1Nr(GleisInd) <> 0 Then

                            KreuzNr = EEP_Kreuzung1Nr(GleisInd)

                            ' P58 returns the crossing's row in x; the track id is compared with
                            ' both tracks of that crossing, so each use raises the counter of
                            ' whichever crossing track it is.
                            P58_KreuzungsNrSuchen(KreuzNr, x, KzF)

                            If EEP_GleisId(GleisInd) = Kreuz_GleisId1(x) Then
                                Kreuz_AnzVerwGleis1(x) += 1S
                            End If

                            If EEP_GleisId(GleisInd) = Kreuz_GleisId2(x) Then
                                Kreuz_AnzVerwGleis2(x) += 1S
                            End If

                        End If

                        If EEP_Kreuzung2Nr(GleisInd) <> 0 Then

                            KreuzNr = EEP_Kreuzung2Nr(GleisInd)

                            ' Same counting for the track's second crossing.
                            P58_KreuzungsNrSuchen(KreuzNr, x, KzF)

                            If EEP_GleisId(GleisInd) = Kreuz_GleisId1(x) Then
                                Kreuz_AnzVerwGleis1(x) += 1S
                            End If

                            If EEP_GleisId(GleisInd) = Kreuz_GleisId2(x) Then
                                Kreuz_AnzVerwGleis2(x) += 1S
                            End If

                        End If

                    End If

                Next WegInd

            Next ZielInd

        Next Ind

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P58_KreuzungsNrSuchen(ByVal i As Short, ByRef x As Short, ByRef KzF As Boolean)

        ' Linear search over the first Kreuz_Ind rows; on a match it exits with x on the matching
        ' row and KzF False.
        KzF = False

        For x = 0 To Kreuz_Ind - 1S
            If i = Kreuz_IDNr(x) Then Exit Sub
        Next x

        ' On a miss x is reset to 0, which is also a valid row, so only KzF tells a miss apart
        ' from a match at row 0.
        KzF = True
        x = 0S

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P59_WeichenRelevanzUndGrundtstellung()

        'Diese Prozedur stellt die Relevanz von Weichen fest. Nur relevante Weichen stellt
        'Stellwerk+ im Automatikbetrieb. Weiters werden die Grundstellungen für alle 
        'Weichen ermittelt.

        Dim x As Short
        Dim Signal As String


        x = 0S
        ' The body runs before the loop test, so row 0 is always evaluated; the first matching
        ' branch of the chain decides each switch.
        Do

            ' Unused switches get neither a basic position nor relevance. Otherwise, if exactly
            ' one of the F, A and K counts is nonzero, that position becomes the basic one; for
            ' example AnzF 3 with AnzA and AnzK 0 gives F, while AnzF 2 with AnzA 1 falls through
            ' to the checks on counts 1 to 4.
            If Weiche_AnzVerw(x) = 0S Then
            ElseIf Weiche_AnzF(x) <> 0S AndAlso (Weiche_AnzA(x) = 0S And Weiche_AnzK(x) = 0S) Then
                Weiche_Grundst(x) = "F"c
            ElseIf Weiche_AnzA(x) <> 0S AndAlso (Weiche_AnzF(x) = 0S And Weiche_AnzK(x) = 0S) Then
                Weiche_Grundst(x) = "A"c
            ElseIf Weiche_AnzK(x) <> 0S AndAlso (Weiche_AnzF(x) = 0S And Weiche_AnzA(x) = 0S) Then
                Weiche_Grundst(x) = "K"c
            ElseIf Weiche_Anz1(x) <> 0S AndAlso (Weiche_Anz2(x) = 0S And Weiche_Anz3(x) = 0S And Weiche_Anz4(x) = 0S) Then
                Weiche_Grundst(x) = "1"c
            ElseIf Weiche_Anz2(x) <> 0S AndAlso (Weiche_Anz1(x) = 0S And Weiche_Anz3(x) = 0S And Weiche_Anz4(x) = 0S) Then
                Weiche_Grundst(x) = "2"c
            ElseIf Weiche_Anz3(x) <> 0S AndAlso (Weiche_Anz1(x) = 0S And Weiche_Anz2(x) = 0S And Weiche_Anz4(x) = 0S) Then
                Weiche_Grundst(x) = "3"c
            ElseIf Weiche_Anz4(x) <> 0S AndAlso (Weiche_Anz1(x) = 0S And Weiche_Anz2(x) = 0S And Weiche_Anz3(x) = 0S) Then
                Weiche_Grundst(x) = "4"c
            ElseIf Weiche_AnzVerw(x) = 1S AndAlso Not Weiche_KzLetVorZiel(x) Then

                If Weiche_AnzF(x) <> 0S Then
                    Weiche_Grundst(x) = "F"c
                ElseIf Weiche_AnzA(x) <> 0S Then
                    Weiche_Grundst(x) = "A"c
                ElseIf Weiche_AnzK(x) <> 0S Then
                    Weiche_Grundst(x) = "K"c
                ElseIf Weiche_Anz1(x) <> 0S Then
                    Weiche_Grundst(x) = "1"c
                ElseIf Weiche_Anz2(x) <> 0S Then
                    Weiche_Grundst(x) = "2"c
                ElseIf Weiche_Anz3(x) <> 0S Then
                    Weiche_Grundst(x) = "3"c
                ElseIf Weiche_Anz4(x) <> 0S Then
                    Weiche_Grundst(x) = "4"c
                End If

            Else
                ' Every other used switch is marked relevant and its Grundst is left untouched
                ' here; KzRelevant is only ever set to True, never reset.
                Weiche_KzRelevant(x) = True
            End If

            x += 1S
        Loop While x < Weiche_Ind

        ' ***   Genauso für GK3 ausführen   ***
        x = 0S
        Do

            Signal = GK3_SigID(x)

            ' GK3 entries follow the same rules as switches, but with positions 1 to 4 only.
            If GK3_AnzVerw(x) = 0S Then
            ElseIf GK3_Anz1(x) <> 0S AndAlso (GK3_Anz2(x) = 0S And GK3_Anz3(x) = 0S And GK3_Anz4(x) = 0S) Then
                GK3_Grundst(x) = "1"c
            ElseIf GK3_Anz2(x) <> 0S AndAlso (GK3_Anz1(x) = 0S And GK3_Anz3(x) = 0S And GK3_Anz4(x) = 0S) Then
                GK3_Grundst(x) = "2"c
            ElseIf GK3_Anz3(x) <> 0S AndAlso (GK3_Anz1(x) = 0S And GK3_Anz2(x) = 0S And GK3_Anz4(x) = 0S) Then
                GK3_Grundst(x) = "3"c
            ElseIf GK3_Anz4(x) <> 0S AndAlso (GK3_Anz1(x) = 0S And GK3_Anz2(x) = 0S And GK3_Anz3(x) = 0S) Then
                GK3_Grundst(x) = "4"c
            ElseIf GK3_AnzVerw(x) = 1S AndAlso Not GK3_KzLetVorZiel(x) Then

                If GK3_Anz1(x) <> 0S Then
                    GK3_Grundst(x) = "1"c
                ElseIf GK3_Anz2(x) <> 0S Then
                    GK3_Grundst(x) = "2"c
                ElseIf GK3_Anz3(x) <> 0S Then
                    GK3_Grundst(x) = "3"c
                ElseIf GK3_Anz4(x) <> 0S Then
                    GK3_Grundst(x) = "4"c
                End If

            Else
                GK3_KzRelevant(x) = True
            End If

            x += 1S
        Loop While x < GK3_Ind

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P60_KreuzungsRelevanz()

        ' ***   Diese Prozedur ermittelt die Relevanz von Kreuzungen   ***

        Dim x As Short

        x = 0S
        Do

            ' A crossing is relevant only when routes use both of its tracks; for example counts 2
            ' and 0 leave it irrelevant, while 1 and 1 set KzRelevant. Earlier True values are
            ' never cleared.
            If Kreuz_AnzVerwGleis1(x) = 0S And Kreuz_AnzVerwGleis2(x) = 0S Then
                ' ***   Unrelevant   ***
            ElseIf Kreuz_AnzVerwGleis1(x) <> 0S And Kreuz_AnzVerwGleis2(x) = 0S Then
                ' ***   Unrelevant   ***
            ElseIf Kreuz_AnzVerwGleis2(x) <> 0S And Kreuz_AnzVerwGleis1(x) = 0S Then
                ' ***   Unrelevant   ***
            Else
                ' ***   Relevant   ***
                Kreuz_KzRelevant(x) = True
            End If

            x += 1S
        Loop While x < Kreuz_Ind

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P61_ElseEigenschaftFeststellen()

        ' ***   Diese Prozedur stellt die Else-Eigenschaft einiger Startsignale fest   ***

        Dim Ind As Short

        ' For rows of kind E, the start signal's StaZi_SigMitElseZeile gets the DiPla row number;
        ' if several such rows share a start signal, the last one wins.
        For Ind = 0S To DiPla_Index - 1S
            If DiPla_Auswahl_Art(Ind) = "E"c Then
                StaZi_SigMitElseZeile(DiPla_StartSignalInd(Ind)) = Ind
            End If
        Next Ind

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P62_TemporaereParameterlisteErstellen(ByVal KzNeu As Boolean, ByVal s As String, ByVal ZielTab As Byte)

        Dim Ind1, Len_s As Short

        ' ZielTab picks one of four Temp_Parm lists; any other value leaves all lists unchanged.
        Select Case ZielTab

            Case 1

                ' KzNeu starts a fresh list with two slots; without it, the pieces are appended
                ' from the current Temp_Parm1_Ind on.
                If KzNeu Then
                    ReDim Temp_Parm1(1)
                    Temp_Parm1_Ind = 0S
                    Temp_Parm1_Dim = 1S
                End If

                Len_s = CShort(Len(s))

                For Ind1 = 1S To Len_s

                    ' Trace for s "a,b": a goes into entry 0; the comma moves Ind to 1 and clears
                    ' entry 1; b goes into entry 1; after the loop Ind is 2. The array grows by
                    ' one per comma when needed.
                    If Mid(s, Ind1, 1S) = ","c Then

                        Temp_Parm1_Ind += 1S

                        If Temp_Parm1_Ind > Temp_Parm1_Dim Then
                            Temp_Parm1_Dim += 1S
                            ReDim Preserve Temp_Parm1(Temp_Parm1_Dim)
                        End If

                        ' The comma is never stored and the next character starts the new
                        ' entry. A trailing comma then leaves an empty string as the last entry.
                        Temp_Parm1(Temp_Parm1_Ind) = ""

                    Else

                        Temp_Parm1(Temp_Parm1_Ind) &= Mid(s, Ind1, 1S)

                    End If

                Next Ind1

                ' After a non-empty string, Ind moves past the last entry, so it equals the entry
                ' count and the next free slot for a call with KzNeu False; the array grows so
                ' that the slot exists. An empty string adds nothing.
                If Len(s) <> 0S Then

                    Temp_Parm1_Ind += 1S

                    If Temp_Parm1_Ind > Temp_Parm1_Dim Then
                        Temp_Parm1_Dim = Temp_Parm1_Ind
                        ReDim Preserve Temp_Parm1(Temp_Parm1_Dim)
                    End If

                End If

            ' Same splitting into Temp_Parm2.
            Case 2

                If KzNeu Then
                    ReDim Temp_Parm2(1)
                    Temp_Parm2_Ind = 0S
                    Temp_Parm2_Dim = 1S
                End If

                Len_s = CShort(Len(s))

                For Ind1 = 1S To Len_s

                    If Mid(s, Ind1, 1S) = ","c Then

                        Temp_Parm2_Ind += 1S

                        If Temp_Parm2_Ind > Temp_Parm2_Dim Then
                            Temp_Parm2_Dim += 1S
                            ReDim Preserve Temp_Parm2(Temp_Parm2_Dim)
                        End If

                        Temp_Parm2(Temp_Parm2_Ind) = ""

                    Else

                        Temp_Parm2(Temp_Parm2_Ind) &= Mid(s, Ind1, 1S)

                    End If

                Next Ind1

                If Len(s) <> 0S Then

                    Temp_Parm2_Ind += 1S

                    If Temp_Parm2_Ind > Temp_Parm2_Dim Then
                        Temp_Parm2_Dim = Temp_Parm2_Ind
                        ReDim Preserve Temp_Parm2(Temp_Parm2_Dim)
                    End If

                End If

            ' Same splitting into Temp_Parm3, apart from the trimmed loop length.
            Case 3

                If KzNeu Then
                    ReDim Temp_Parm3(1)
                    Temp_Parm3_Ind = 0S
                    Temp_Parm3_Dim = 1S
                End If

                ' Unlike the other three cases, the loop length here leaves out trailing
                ' spaces, while Mid reads the string from its first character.
                Len_s = CShort(Len(RTrim(s)))

                For Ind1 = 1S To Len_s

                    If Mid(s, Ind1, 1S) = ","c Then

                        Temp_Parm3_Ind += 1S

                        If Temp_Parm3_Ind > Temp_Parm3_Dim Then
                            Temp_Parm3_Dim += 1S
                            ReDim Preserve Temp_Parm3(Temp_Parm3_Dim)
                        End If

                        Temp_Parm3(Temp_Parm3_Ind) = ""

                    Else

                        Temp_Parm3(Temp_Parm3_Ind) &= Mid(s, Ind1, 1S)

                    End If

                Next Ind1

                ' This check uses the untrimmed length, so a string of spaces only still raises
                ' Ind, adding an entry that the loop never wrote.
                If Len(s) <> 0S Then

                    Temp_Parm3_Ind += 1S

                    If Temp_Parm3_Ind > Temp_Parm3_Dim Then
                        Temp_Parm3_Dim = Temp_Parm3_Ind
                        ReDim Preserve Temp_Parm3(Temp_Parm3_Dim)
                    End If

                End If

            ' Same splitting into Temp_Parm4.
            Case 4

                If KzNeu Then
                    ReDim Temp_Parm4(1)
                    Temp_Parm4_Ind = 0S
                    Temp_Parm4_Dim = 1S
                End If

                Len_s = CShort(Len(s))

                For Ind1 = 1S To Len_s

                    If Mid(s, Ind1, 1S) = ","c Then

                        Temp_Parm4_Ind += 1S

                        If Temp_Parm4_Ind > Temp_Parm4_Dim Then
                            Temp_Parm4_Dim += 1S
                            ReDim Preserve Temp_Parm4(Temp_Parm4_Dim)
                        End If

                        Temp_Parm4(Temp_Parm4_Ind) = ""

                    Else

                        Temp_Parm4(Temp_Parm4_Ind) &= Mid(s, Ind1, 1S)

                    End If

                Next Ind1

                If Len(s) <> 0S Then

                    Temp_Parm4_Ind += 1S

                    If Temp_Parm4_Ind > Temp_Parm4_Dim Then
                        Temp_Parm4_Dim = Temp_Parm4_Ind
                        ReDim Preserve Temp_Parm4(Temp_Parm4_Dim)
                    End If

                End If

        End Select

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P64_PaZielTabelleAufbauen()

        ' ***   Diese Prozedur erstellt für alle Signale der EEP_Tabelle eine Liste mit Paarungszielen,   ***
        ' ***   wobei es sich nur um Signale handeln kann, die unmittelbar hinter einer Weiche stehen.   ***

        Dim k As Integer
        Dim SigId As String = Nothing
        Dim SigInd As Short

        ' Resetting the count rebuilds the table from row 0; the search procedures read only rows
        ' below PaZiel_Ind, so older rows past that are ignored.
        PaZiel_Ind = 0S

        For k = 0 To EEP_Ind - 1

            ' Only tracks of type G with a nonzero signal key qualify; P16 maps the track index to
            ' a signal index, and signals whose StaZi_Verwendung is N are left out.
            If EEP_GleisTyp(k) = "G"c And EEP_SignalKeyId(k) <> 0S Then

                P16_BrueckeGleisNrZuSignalNr(k, SigId, SigInd)

                If StaZi_Verwendung(SigInd) <> "N"c Then

                    ' The row is written at the current index before P65 advances it, so the
                    ' PaZiel arrays need at least one element when the build starts.
                    PaZiel_IDNr(PaZiel_Ind) = EEP_SignalKeyId(k)
                    PaZiel_GleisInd(PaZiel_Ind) = k
                    PaZiel_GleisNr(PaZiel_Ind) = EEP_GleisId(k)
                    PaZiel_AnzVerw(PaZiel_Ind) = 0S
                    PaZiel_KzRelevant(PaZiel_Ind) = False

                    P65_PaZielTabellenIndexErhoehen()

                End If

            End If

        Next k

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P65_PaZielTabellenIndexErhoehen()

        ' Same step-of-ten growth as the crossing table, applied to all six PaZiel arrays,
        ' including PaZiel_SlotNr, which P64 does not fill.
        PaZiel_Ind += 1S

        If PaZiel_Ind > PaZiel_Dim Then

            PaZiel_Dim += 10S

            ReDim Preserve PaZiel_IDNr(PaZiel_Dim)
            ReDim Preserve PaZiel_GleisInd(PaZiel_Dim)
            ReDim Preserve PaZiel_GleisNr(PaZiel_Dim)
            ReDim Preserve PaZiel_AnzVerw(PaZiel_Dim)
            ReDim Preserve PaZiel_KzRelevant(PaZiel_Dim)
            ReDim Preserve PaZiel_SlotNr(PaZiel_Dim)

        End If

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P66_PaZielVerwendungFeststellen()

        ' ***   Diese Prozedur ermittelt, welches passive Ziel wie oft verwendet wird   ***

        Dim PaZi_Nr, x, y As Short
        Dim GleisInd As Short
        Dim SigID As Short
        Dim Ind As Integer
        Dim WegInd As Integer
        Dim KzF As Boolean

        For Ind = 0 To DiPla_Index - 1S

            ' Characters 2 to 5 of the start signal's StaZi_Signal entry are converted to the
            ' number looked up in PaZiel_IDNr; for example 0123 there gives 123, and non-numeric
            ' characters make CShort throw InvalidCastException.
            PaZi_Nr = CShort(Mid(StaZi_Signal(DiPla_StartSignalInd(Ind)), 2S, 4S))

            P67_PaZielIDNrSuchen(PaZi_Nr, x, KzF)

            ' The start signal counts once per DiPla row, not once per target, and this use alone
            ' never sets relevance.
            If Not KzF Then PaZiel_AnzVerw(x) += 1S

            For ZielInd As Byte = 0 To 2

                If DiPla_ZielSignale(ZielInd, Ind) = 32767 Then Exit For

                P36_TempWegeTabelleAufbauen(ZielInd, Ind)

                For WegInd = 0 To Temp_Weg_Ind - 1S

                    ' Only route entries marked P are looked at, and of those only G tracks with a
                    ' nonzero signal key.
                    If Temp_Weg_K(WegInd) = "P"c Then

                        GleisInd = CShort(Temp_Weg_I(WegInd))
                        SigID = EEP_SignalKeyId(GleisInd)

                        If EEP_GleisTyp(GleisInd) = "G"c And SigID <> 0S Then

                            ' Each occurrence on each target's route raises the count once, so a
                            ' passive target on two targets of one row counts twice.
                            P67_PaZielIDNrSuchen(SigID, y, KzF)

                            If Not KzF Then PaZiel_AnzVerw(y) += 1S

                            ' After the increment the count is at least 1, so every passive target
                            ' found on a route becomes relevant.
                            If Not KzF AndAlso PaZiel_AnzVerw(y) > 0S Then
                                PaZiel_KzRelevant(y) = True
                            End If

                        End If
                    End If

                Next WegInd

            Next ZielInd

        Next Ind

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P67_PaZielIDNrSuchen(ByVal i As Short, ByRef x As Short, ByRef KzF As Boolean)

        KzF = False

        ' Same linear search as P58, over the first PaZiel_Ind rows of PaZiel_IDNr, with x set to
        ' 0 and KzF True on a miss.
        For x = 0 To PaZiel_Ind - 1S
            If i = PaZiel_IDNr(x) Then Exit Sub
        Next x

        KzF = True
        x = 0S

    End Sub

    '********************************************************************************************************************
    Public Shared Sub P68_PassivZielNrSuchen(ByVal i As Short, ByRef x As Short, ByRef KzF As Boolean)

        KzF = False

        ' Same search as P67, over the same table and with the same results.
        For x = 0 To PaZiel_Ind - 1S
            If i = PaZiel_IDNr(x) Then Exit Sub
        Next x

        KzF = True
        x = 0S

    End Sub

End Class

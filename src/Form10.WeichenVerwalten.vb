' Derives, for each DiPla row, which switches and relevant key signals each of up to three routes
' to its target signals uses, and writes them as comma-separated lists into the DiPla_KonWei*
' arrays. P10_WeichenVerwalten walks each route through P36_TempWegeTabelleAufbauen and collects
' the relevant elements per route in the KonWei* buffers. Entries that the routes of a row share
' while leading to the same target go to the KonWeiGem* buffers and the DiPla_KonGem* lists, and
' the rest are written per route. P14_GleicheWeichenVerwendungAllerDAZeilen reads those common
' lists back, so it needs P10 to have run first. It gathers into KonWeiGes* each switch that every
' row uses with the same Verz value and strips those switches from each row's common list. P11,
' P12 and P13 grow the three buffer sets in steps of five.
Option Strict Off
Option Explicit On
Partial Public Class Form10
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Per-route buffers for one DiPla row: the first index is the route (0 to 2), the second the
    ''' entry. KonWeichen holds the key id, KonWeiStat the Temp_Weg_K value, KonWeiVerz Temp_Weg_W
    ''' and KonWeiAOrt Temp_Weg_O of the same entry. Only the second dimension is grown, by P11,
    ''' since ReDim Preserve can only change the last dimension.
    ''' </summary>
    Dim KonWeichen(2, 0) As Short
    Dim KonWeiStat(2, 0) As Char
    Dim KonWeiVerz(2, 0) As Char
    Dim KonWeiAOrt(2, 0) As String
    ''' <summary>
    ''' Upper bound of the second dimension, shared by all four KonWei arrays and all three routes;
    ''' it only grows.
    ''' </summary>
    Dim KonWei_Dim As Short
    ''' <summary>
    ''' Number of filled entries per route in the current row; cleared for every row.
    ''' </summary>
    Dim KonWei_Ind(2) As Short
    ''' <summary>
    ''' Entries common to the routes of the current row, grown by P12; KonWeiGem_Ind counts them and
    ''' is reset per row.
    ''' </summary>
    Dim KonWeiGem(0) As Short
    Dim KonWeiGemStat(0) As Char
    Dim KonWeiGemVerz(0) As Char
    Dim KonWeiGemAOrt(0) As String
    Dim KonWeiGem_Dim As Short
    Dim KonWeiGem_Ind As Short
    ''' <summary>
    ''' Switches used identically in every row, collected by P14 and grown by P13; P14 skips keys
    ''' already present here.
    ''' </summary>
    Dim KonWeiGes(0) As Short
    Dim KonWeiGesStat(0) As Char
    Dim KonWeiGesVerz(0) As Char
    Dim KonWeiGes_Dim As Short
    Dim KonWeiGes_Ind As Short

    Private Sub P10_WeichenVerwalten()

        Dim SigID As Short
        Dim KeySigID As Short
        Dim KeyID As Short
        Dim I, J As Short
        Dim U As Short
        Dim K As Short
        Dim ID As Integer
        Dim OK As Boolean
        Dim WeicheIDNr As Short
        Dim IDS As String
        Dim Zeile As Short
        Dim S As Byte
        Dim A2 As Short
        Dim A3 As Short
        Dim V As Boolean
        Dim D As Boolean

        ' ReDim without Preserve gives every row empty slots, which the "= Nothing" checks below
        ' use to tell the first value of a list from later comma-joined ones.
        ReDim DiPla_KonWeichen(2, C1.DiPla_Index)
        ReDim DiPla_KonWeiStat(2, C1.DiPla_Index)
        ReDim DiPla_KonWeiVerz(2, C1.DiPla_Index)
        ReDim DiPla_KonWeiAOrt(2, C1.DiPla_Index)
        ReDim DiPla_KonGemWeichen(C1.DiPla_Index)
        ReDim DiPla_KonGemWeiStat(C1.DiPla_Index)
        ReDim DiPla_KonGemWeiVerz(C1.DiPla_Index)
        ReDim DiPla_KonGemWeiAOrt(C1.DiPla_Index)

        Zeile = 0

        ' Processes rows from 0 until Zeile reaches DiPla_Index; the body runs at least once.
        Do

            ' Only the counters are reset, not the buffer contents; later loops read only indexes
            ' below the counters, so stale entries from earlier rows are not picked up.
            KonWeiGem_Ind = 0
            Array.Clear(KonWei_Ind, 0, KonWei_Ind.Length)

            For A2 = 0 To 2

                ' 32767 marks an unused target slot; leaving here keeps A2 at the number of routes
                ' actually present, which S picks up after the loop.
                If DiPla_ZielSignale(A2, Zeile) = 32767 Then Exit For

                ' Fills Temp_Weg_I, _K, _W, _O and Temp_Weg_Ind with the elements of the route
                ' from this row to target A2.
                P36_TempWegeTabelleAufbauen(A2, Zeile)

                KonWei_Ind(A2) = 0

                For J = 0 To Temp_Weg_Ind - 1

                    ' An empty entry ends the route before Temp_Weg_Ind is reached.
                    If Temp_Weg_I(J) = Nothing Then Exit For

                    ID = Convert.ToInt32(Temp_Weg_I(J))

                    If (EEP_GleisTyp(ID) = "W" Or EEP_GleisTyp(ID) = "D" Or EEP_GleisTyp(ID) = "X" Or EEP_GleisTyp(ID) = "E" Or EEP_GleisTyp(ID) = "S") Then

                        If EEP_GleisTyp(ID) = "S" Then

                            ' For a signal, P88_GK3SigIdErmitteln resolves the element id to its
                            ' key signal id in KeySigID.
                            SigID = Temp_Weg_I(J)
                            IDS = SigID.ToString
                            P88_GK3SigIdErmitteln(IDS, KeySigID, SigID)
                            KeyID = KeySigID

                        Else

                            KeyID = EEP_KeyId(ID)

                        End If

                        ' An E element without its own key takes the key of the element two ids
                        ' before it.
                        If (KeyID = 0 And EEP_GleisTyp(ID) = "E") Then
                            KeyID = EEP_KeyId(ID - 2)
                        End If

                        ' Neuer Algorithmus G3-Weichenverschluss

                        If EEP_GleisTyp(ID) = "S" Then

                            IDS = KeyID.ToString

                            ' Linear search of the GK3 entries; on a match SigID is left at that
                            ' entry's index.
                            For SigID = 0 To GK3_Ind - 1

                                If GK3_SigID(SigID) = IDS Then Exit For

                            Next

                            If GK3_KzRelevant(SigID) Then

                                ' A relevant key signal is recorded only when its Temp_Weg_K state
                                ' is "A"; switches below are recorded with any state.
                                If Temp_Weg_K(J) = "A" Then

                                    KonWeichen(A2, KonWei_Ind(A2)) = KeyID
                                    KonWeiStat(A2, KonWei_Ind(A2)) = Temp_Weg_K(J)
                                    KonWeiVerz(A2, KonWei_Ind(A2)) = Temp_Weg_W(J)
                                    KonWeiAOrt(A2, KonWei_Ind(A2)) = Temp_Weg_O(J)
                                    P11_KonWeiIndErhoehen(A2)
                                End If

                            End If

                        Else


                            ' P54 maps the key to the switch index WeicheIDNr, whose
                            ' Weiche_KzRelevant flag decides whether it is recorded.
                            P54_WeicheIDNrSuchen(KeyID, WeicheIDNr, OK)

                            If Weiche_KzRelevant(WeicheIDNr) Then

                                KonWeichen(A2, KonWei_Ind(A2)) = KeyID
                                KonWeiStat(A2, KonWei_Ind(A2)) = Temp_Weg_K(J)
                                KonWeiVerz(A2, KonWei_Ind(A2)) = Temp_Weg_W(J)
                                KonWeiAOrt(A2, KonWei_Ind(A2)) = Temp_Weg_O(J)
                                P11_KonWeiIndErhoehen(A2)

                            End If

                        End If

                    End If

                Next J

            Next A2

            ' S is the number of routes in this row: the index of the first unused target, or 3
            ' when all are set. Example: targets (5, 8, 32767) exit at A2 = 2, so S = 2; an unused
            ' first slot gives S = 0 and nothing becomes common.
            S = A2

            ' With a single route every collected entry counts as common.
            If S = 1 Then

                For K = 0 To KonWei_Ind(0) - 1

                    KonWeiGem(KonWeiGem_Ind) = KonWeichen(0, K)
                    KonWeiGemStat(KonWeiGem_Ind) = KonWeiStat(0, K)
                    KonWeiGemVerz(KonWeiGem_Ind) = KonWeiVerz(0, K)
                    KonWeiGemAOrt(KonWeiGem_Ind) = KonWeiAOrt(0, K)

                    P12_KonWeiGemIndErhoehen()

                Next K

            Else

                ' With two or three routes an entry of route A2 is matched against later routes; V
                ' records the same key in route 1, D in route 2.
                For A2 = 0 To S - 1

                    For K = 0 To KonWei_Ind(A2) - 1

                        V = False
                        D = False

                        For A3 = A2 + 1 To S - 1

                            For U = 0 To KonWei_Ind(A3) - 1

                                If KonWeichen(A3, U) = KonWeichen(A2, K) Then
                                    If A3 = 1 Then
                                        V = True
                                    Else
                                        D = True
                                    End If
                                End If

                            Next U

                        Next A3

                        ' Only route 0 can set V, so only route 0 entries qualify, and all targets
                        ' must also be equal. Example: S = 3, targets (5, 5, 5) and key 12 in all
                        ' three routes gives V and D true, so 12 becomes common; with targets (5,
                        ' 5, 7) it stays per route.
                        Select Case S

                            Case 2

                                If V Then
                                    If DiPla_ZielSignale(0, Zeile) = DiPla_ZielSignale(1, Zeile) Then
                                        KonWeiGem(KonWeiGem_Ind) = KonWeichen(A2, K)
                                        KonWeiGemStat(KonWeiGem_Ind) = KonWeiStat(A2, K)
                                        KonWeiGemVerz(KonWeiGem_Ind) = KonWeiVerz(A2, K)
                                        KonWeiGemAOrt(KonWeiGem_Ind) = KonWeiAOrt(A2, K)
                                        P12_KonWeiGemIndErhoehen()
                                    End If
                                End If

                            Case 3

                                If V And D Then
                                    If DiPla_ZielSignale(0, Zeile) = DiPla_ZielSignale(1, Zeile) And DiPla_ZielSignale(0, Zeile) = DiPla_ZielSignale(2, Zeile) Then
                                        KonWeiGem(KonWeiGem_Ind) = KonWeichen(A2, K)
                                        KonWeiGemStat(KonWeiGem_Ind) = KonWeiStat(A2, K)
                                        KonWeiGemVerz(KonWeiGem_Ind) = KonWeiVerz(A2, K)
                                        KonWeiGemAOrt(KonWeiGem_Ind) = KonWeiAOrt(A2, K)
                                        P12_KonWeiGemIndErhoehen()
                                    End If
                                End If

                        End Select

                    Next K

                Next A2

            End If

            ' Blanks every per-route copy of a common key so it is written only to the common
            ' list; the blanked key reads as Nothing and is skipped when writing.
            For I = 0 To KonWeiGem_Ind - 1

                For A2 = 0 To 2

                    For K = 0 To KonWei_Ind(A2) - 1

                        If KonWeichen(A2, K) = KonWeiGem(I) Then

                            KonWeichen(A2, K) = Nothing
                            KonWeiStat(A2, K) = Nothing
                            KonWeiVerz(A2, K) = Nothing
                            KonWeiAOrt(A2, K) = Nothing

                        End If

                    Next K

                Next A2

            Next I

            ' Joins the remaining entries of each route into comma lists; the first value is
            ' stored as is and later ones appended after ",". Example: keys 12 and 15 give
            ' "12,15", with Stat, Verz and AOrt in the same positions.
            For A2 = 0 To 2

                For K = 0 To KonWei_Ind(A2) - 1

                    If KonWeichen(A2, K) <> Nothing Then

                        If DiPla_KonWeichen(A2, Zeile) = Nothing Then
                            DiPla_KonWeichen(A2, Zeile) = KonWeichen(A2, K)
                            DiPla_KonWeiStat(A2, Zeile) = KonWeiStat(A2, K)
                            DiPla_KonWeiVerz(A2, Zeile) = KonWeiVerz(A2, K)
                            DiPla_KonWeiAOrt(A2, Zeile) = KonWeiAOrt(A2, K)
                        Else
                            DiPla_KonWeichen(A2, Zeile) = CStr(DiPla_KonWeichen(A2, Zeile)) & "," & CStr(KonWeichen(A2, K))
                            DiPla_KonWeiStat(A2, Zeile) = CStr(DiPla_KonWeiStat(A2, Zeile)) & "," & CStr(KonWeiStat(A2, K))
                            DiPla_KonWeiVerz(A2, Zeile) = CStr(DiPla_KonWeiVerz(A2, Zeile)) & "," & CStr(KonWeiVerz(A2, K))
                            DiPla_KonWeiAOrt(A2, Zeile) = CStr(DiPla_KonWeiAOrt(A2, Zeile)) & "," & CStr(KonWeiAOrt(A2, K))
                        End If

                    End If

                Next K

            Next A2

            ' Writes the common entries the same way into the row's DiPla_KonGem* lists, which P14
            ' reads back.
            For K = 0 To KonWeiGem_Ind - 1


                If KonWeiGem(K) <> Nothing Then

                    If DiPla_KonGemWeichen(Zeile) = Nothing Then
                        DiPla_KonGemWeichen(Zeile) = KonWeiGem(K)
                        DiPla_KonGemWeiStat(Zeile) = KonWeiGemStat(K)
                        DiPla_KonGemWeiVerz(Zeile) = KonWeiGemVerz(K)
                        DiPla_KonGemWeiAOrt(Zeile) = KonWeiGemAOrt(K)
                    Else
                        DiPla_KonGemWeichen(Zeile) = CStr(DiPla_KonGemWeichen(Zeile)) & "," & CStr(KonWeiGem(K))
                        DiPla_KonGemWeiStat(Zeile) = CStr(DiPla_KonGemWeiStat(Zeile)) & "," & CStr(KonWeiGemStat(K))
                        DiPla_KonGemWeiVerz(Zeile) = CStr(DiPla_KonGemWeiVerz(Zeile)) & "," & CStr(KonWeiGemVerz(K))
                        DiPla_KonGemWeiAOrt(Zeile) = CStr(DiPla_KonGemWeiAOrt(Zeile)) & "," & CStr(KonWeiGemAOrt(K))
                    End If

                End If

            Next

            Zeile = Zeile + 1

        Loop Until Zeile >= DiPla_Index

    End Sub


    ''' <summary>
    ''' Advances route z's counter after an entry was written at the old count and grows all four
    ''' arrays by five once the counter passes the shared bound, so the next write fits. Example:
    ''' from bound 0, the first entry goes to index 0, the counter becomes 1 &gt; 0 and the bound
    ''' becomes 5.
    ''' </summary>
    Private Sub P11_KonWeiIndErhoehen(ByVal z As Object)
        KonWei_Ind(z) = KonWei_Ind(z) + 1

        If KonWei_Ind(z) > KonWei_Dim Then
            KonWei_Dim = KonWei_Dim + 5
            ReDim Preserve KonWeichen(2, KonWei_Dim)
            ReDim Preserve KonWeiStat(2, KonWei_Dim)
            ReDim Preserve KonWeiVerz(2, KonWei_Dim)
            ReDim Preserve KonWeiAOrt(2, KonWei_Dim)
        End If

    End Sub


    ''' <summary>
    ''' Same scheme for the common buffers: the counter is the next free index and stays at or below
    ''' KonWeiGem_Dim.
    ''' </summary>
    Private Sub P12_KonWeiGemIndErhoehen()

        KonWeiGem_Ind = KonWeiGem_Ind + 1

        If KonWeiGem_Ind > KonWeiGem_Dim Then
            KonWeiGem_Dim = KonWeiGem_Dim + 5
            ReDim Preserve KonWeiGem(KonWeiGem_Dim)
            ReDim Preserve KonWeiGemStat(KonWeiGem_Dim)
            ReDim Preserve KonWeiGemVerz(KonWeiGem_Dim)
            ReDim Preserve KonWeiGemAOrt(KonWeiGem_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Same scheme for the KonWeiGes buffers, which have no AOrt array, so only three arrays grow.
    ''' </summary>
    Private Sub P13_KonWeiGesIndErhoehen()

        KonWeiGes_Ind = KonWeiGes_Ind + 1

        If KonWeiGes_Ind > KonWeiGes_Dim Then
            KonWeiGes_Dim = KonWeiGes_Dim + 5
            ReDim Preserve KonWeiGes(KonWeiGes_Dim)
            ReDim Preserve KonWeiGesStat(KonWeiGes_Dim)
            ReDim Preserve KonWeiGesVerz(KonWeiGes_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Collects into KonWeiGes the common switches whose key and Verz value recur in every row's
    ''' common list, then removes them from each row's DiPla_KonGem* lists.
    ''' </summary>
    Private Sub P14_GleicheWeichenVerwendungAllerDAZeilen()

        Dim I As Short
        Dim U As Short
        Dim X As Short
        Dim G As Short
        Dim W As Short
        Dim D As Char
        Dim E As Char
        Dim S As Char
        Dim A As Boolean = False
        Dim Zeile As Short

        ' Source rows run from 0 to DiPla_Index - 2; the body runs at least once.
        Zeile = 0

        Do

            ' P62 with slot numbers 1 to 3 loads this row's key, Stat and Verz lists into
            ' Temp_Parm1 to Temp_Parm3, with counts such as Temp_Parm1_Ind.
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(Zeile), 1)
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiStat(Zeile), 2)
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiVerz(Zeile), 3)

            If Not Temp_Parm1_Ind = 0 Then

                I = 0

                Do

                    ' Slots 2 and 3 are reloaded for every entry because the row scan below
                    ' overwrites them with other rows' data; slot 1 keeps this row's keys
                    ' throughout.
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiStat(Zeile), 2)
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiVerz(Zeile), 3)
                    A = False
                    W = Temp_Parm1(I)
                    D = Temp_Parm2(I)
                    E = Temp_Parm3(I)

                    U = 0

                    ' Scans every row, this one included; a row with an empty common list, or
                    ' without key W and the same Verz value E, jumps straight to Weiter, so the
                    ' key is added only if every row matched.
                    Do

                        ' Row U's keys go into slot 2 and its Verz values into slot 3.
                        P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(U), 2)
                        P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiVerz(U), 3)

                        If Temp_Parm2_Ind = 0 Then GoTo Weiter

                        X = 0

                        Do

                            G = Temp_Parm2(X)
                            S = Temp_Parm3(X)

                            If W = G And E = S Then
                                A = True
                                Exit Do
                            End If

                            X = X + 1

                            If X > Temp_Parm2_Ind - 1 Then GoTo Weiter

                        Loop

                        U = U + 1

                    Loop While U <= DiPla_Index - 1

                    ' A key already in KonWeiGes is not added twice.
                    For X = 0 To (KonWeiGes_Ind - 1)

                        If KonWeiGes(X) = W Then GoTo Weiter

                    Next

                    If A Then

                        KonWeiGes(KonWeiGes_Ind) = W
                        KonWeiGesStat(KonWeiGes_Ind) = D
                        KonWeiGesVerz(KonWeiGes_Ind) = E
                        P13_KonWeiGesIndErhoehen()

                    End If


' Shared exit for a failed row scan, a duplicate and a finished entry.
Weiter:
                    I = I + 1

                Loop While I <= Temp_Parm1_Ind - 1

            End If

            Zeile = Zeile + 1

        Loop While Zeile <= DiPla_Index - 2

        ' The removal pass runs only when at least one switch qualified.
        If Not KonWeiGes_Ind = Nothing Then

            For W = 0 To KonWeiGes_Ind - 1

                G = KonWeiGes(W)

                ' Reloads all four lists of row U, marks each occurrence of G with "X" and
                ' rebuilds the lists from the unmarked entries in their original order. Example:
                ' keys "12,15" with G = 12 become "15", with Stat, Verz and AOrt rebuilt from the
                ' same positions.
                For U = 0 To DiPla_Index - 1

                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(U), 1)
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiStat(U), 2)
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiVerz(U), 3)
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiAOrt(U), 4)
                    If Not Temp_Parm1_Ind = Nothing Then
                        For I = 0 To Temp_Parm1_Ind - 1

                            X = Temp_Parm1(I)
                            If X = G Then

                                Temp_Parm1(I) = "X"

                            End If

                        Next

                        ' Clearing the key list first lets the "= Nothing" test treat the first
                        ' kept entry as the start of the new list.
                        DiPla_KonGemWeichen(U) = Nothing

                        For I = 0 To Temp_Parm1_Ind - 1

                            If Not Temp_Parm1(I) = "X" Then

                                If DiPla_KonGemWeichen(U) = Nothing Then
                                    DiPla_KonGemWeichen(U) = Temp_Parm1(I)
                                    DiPla_KonGemWeiStat(U) = Temp_Parm2(I)
                                    DiPla_KonGemWeiVerz(U) = Temp_Parm3(I)
                                    DiPla_KonGemWeiAOrt(U) = Temp_Parm4(I)
                                Else
                                    DiPla_KonGemWeichen(U) = CStr(DiPla_KonGemWeichen(U)) & "," & CStr(Temp_Parm1(I))
                                    DiPla_KonGemWeiStat(U) = CStr(DiPla_KonGemWeiStat(U)) & "," & CStr(Temp_Parm2(I))
                                    DiPla_KonGemWeiVerz(U) = CStr(DiPla_KonGemWeiVerz(U)) & "," & CStr(Temp_Parm3(I))
                                    DiPla_KonGemWeiAOrt(U) = CStr(DiPla_KonGemWeiAOrt(U)) & "," & CStr(Temp_Parm4(I))
                                End If

                            End If

                        Next
                    End If

                Next

            Next

        End If

    End Sub

End Class

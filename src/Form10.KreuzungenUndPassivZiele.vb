' Builds comma-separated text tables, for each start-signal row of the route plan, of the
' crossings and passive targets lying on the routes to its up to three target signals. P15 and P20
' walk each route through the temporary route table that P36 builds. They collect qualifying
' numbers with their location text per route, move those shared by all routes into a common list,
' and write the rest per route. P19 works on the common crossing lists that P15 fills, so P15 must
' run first. The growth helpers enlarge the form-level work arrays in steps of five; these arrays
' never shrink, and their counters, not their lengths, mark how many entries are valid.
Option Explicit On
Partial Public Class Form10
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Crossing numbers found on each route of the current row: the first index is the route (0 to
    ''' 2), the second is the position within that route.
    ''' </summary>
    Private KonKreuz(2, 0) As Short
    ''' <summary>
    ''' Location text for each entry of KonKreuz, kept at the same two indexes.
    ''' </summary>
    Private KonKreuzAOrt(2, 0) As String
    ''' <summary>
    ''' Highest allocated second index of KonKreuz and KonKreuzAOrt, raised by P16.
    ''' </summary>
    Private KonKreuz_Dim As Short
    ''' <summary>
    ''' Number of valid entries per route in KonKreuz; cleared at the start of each row, so entries
    ''' left from earlier rows beyond these counts are ignored.
    ''' </summary>
    Private KonKreuz_Ind(2) As Short
    ''' <summary>
    ''' Crossings that the matching step found on all routes of the current row, with their
    ''' locations in KonKreuzGemAOrt at the same index.
    ''' </summary>
    Private KonKreuzGem(0) As Short
    Private KonKreuzGemAOrt(0) As String
    ''' <summary>
    ''' Highest allocated index of KonKreuzGem and KonKreuzGemAOrt; KonKreuzGem_Ind is the count of
    ''' valid entries.
    ''' </summary>
    Private KonKreuzGem_Dim As Short
    Private KonKreuzGem_Ind As Short
    ''' <summary>
    ''' Crossings that P19 found in the common list of every row; KonKreuzAnz is grown alongside it
    ''' by P18.
    ''' </summary>
    Private KonKreuzGes(0) As Short
    Private KonKreuzAnz(0) As Short
    Private KonKreuzGes_Dim As Short
    Private KonKreuzGes_Ind As Short


    ''' <summary>
    ''' Passive-target counterpart of the KonKreuz fields, filled by P20 and grown by P21, P22 and
    ''' P23 in the same way.
    ''' </summary>
    Private KonPaZiel(2, 0) As Short
    Private KonPaZielAOrt(2, 0) As String
    Private KonPaZiel_Dim As Short
    Private KonPaZiel_Ind(2) As Short
    Private KonPaZielGem(0) As Short
    Private KonPaZielGemAOrt(0) As String
    Private KonPaZielGem_Dim As Short
    Private KonPaZielGem_Ind As Short
    Private KonPaZielGes(0) As Short
    Private KonPaZielAnz(0) As Short
    Private KonPaZielGes_Dim As Short
    Private KonPaZielGes_Ind As Short

    ''' <summary>
    ''' Runs once per start-signal row, even when DiPla_Index is 0, because the body comes before
    ''' the Loop While test. For each row it fills DiPla_KonKreuz/DiPla_KonKrAOrt with crossings
    ''' specific to one route and DiPla_KonGemKreuz/DiPla_KonGemKrAOrt with crossings common to all
    ''' its routes.
    ''' </summary>
    Private Sub P15_KreuzungenVerwalten()

        Dim z As Short
        Dim z1 As Short
        Dim z2 As Short
        Dim z3 As Short
        Dim k1 As Short
        Dim i As Short
        Dim iT As Integer
        Dim KreuzNr1 As Short
        Dim KreuzNr2 As Short
        Dim Relevant As Boolean
        Dim MatchKreuz(2) As Boolean
        Dim Anzahl_Ziele As Byte
        Dim Z5 As Short

        'Kreuzungen und Ortsangaben ermitteln

        ReDim DiPla_KonKreuz(2, DiPla_Index)
        ' The output tables are re-created here, so every cell starts as Nothing; the append steps
        ' below rely on that to tell the first entry from later ones.
        ReDim DiPla_KonKrAOrt(2, DiPla_Index)
        ReDim DiPla_KonGemKreuz(DiPla_Index)
        ReDim DiPla_KonGemKrAOrt(DiPla_Index)

        i = 0
        Do

            KonKreuzGem_Ind = 0
            Array.Clear(KonKreuz_Ind, 0, KonKreuz_Ind.Length)

            'Zielsignale suchen

            For z = 0 To 2
                P36_TempWegeTabelleAufbauen(z, i)
                ' When this target slot holds 32767, the For exits with z equal to the number of
                ' routes found, which Anzahl_Ziele then takes. If no slot holds it, z ends at 3.
                If DiPla_ZielSignale(z, i) = 32767 Then Exit For 'Kein Zielsignal für Startsignal vorhanden
                KonKreuz_Ind(z) = 0

                For z1 = 0 To Temp_Weg_Ind - 1

                    ' The first unset entry in the temporary route table ends the walk along this
                    ' route.
                    If Temp_Weg_I(z1) = Nothing Then Exit For

                    iT = Convert.ToInt32(Temp_Weg_I(z1))

                    ' Only elements of these two track types are checked, and each can carry up to
                    ' two crossing numbers. Both are added to this route's list with the same
                    ' location text.
                    If EEP_GleisTyp(iT) = "G" Or EEP_GleisTyp(iT) = "T" Then

                        KreuzNr1 = EEP_Kreuzung1Nr(iT)

                        If KreuzNr1 <> 0 Then
                            P58_KreuzungsNrSuchen(KreuzNr1, k1, Relevant)
                            ' The relevance flag at the index k1 that P58 returns decides whether
                            ' the crossing is kept. The Relevant output is not consulted here.
                            If Kreuz_KzRelevant(k1) = True Then
                                KonKreuz(z, KonKreuz_Ind(z)) = KreuzNr1
                                KonKreuzAOrt(z, KonKreuz_Ind(z)) = Temp_Weg_O(z1)
                                P16_KonKreuzIndErhoehen(z)

                            End If
                        End If

                        KreuzNr2 = EEP_Kreuzung2Nr(iT)

                        If KreuzNr2 <> 0 Then
                            P58_KreuzungsNrSuchen(KreuzNr2, k1, Relevant)
                            If Kreuz_KzRelevant(k1) = True Then
                                KonKreuz(z, KonKreuz_Ind(z)) = KreuzNr2
                                KonKreuzAOrt(z, KonKreuz_Ind(z)) = Temp_Weg_O(z1)
                                P16_KonKreuzIndErhoehen(z)
                            End If
                        End If
                    End If
                Next

            Next

            ' Anzahl_Ziele is 0 when the first target slot is empty. Then the Else branch runs
            ' with an empty loop range, and the row gets no entries.
            Anzahl_Ziele = CByte(z)

            'Ist nur ein Zielsignal vorhanden, muss keine Match-Suche stattfinden.

            If Anzahl_Ziele = 1 Then

                ' With a single route, every crossing on it counts as common, so route 0 is copied
                ' whole into the common list.
                For z2 = 0 To KonKreuz_Ind(0) - 1
                    KonKreuzGem(KonKreuzGem_Ind) = KonKreuz(0, z2)
                    KonKreuzGemAOrt(KonKreuzGem_Ind) = KonKreuzAOrt(0, z2)
                    P17_KonKreuzGemIndErhoehen()
                Next

            Else

                'Matchsuche durchführen

                For z = 0 To Anzahl_Ziele - 1 'Hauptschleife Matchsuche

                    For z2 = 0 To KonKreuz_Ind(z) - 1
                        MatchKreuz(0) = False
                        MatchKreuz(1) = False

                        ' Hits on route 1 set MatchKreuz(0) and hits on route 2 set MatchKreuz(1).
                        ' Both flags are reset for each entry.
                        For z3 = CShort(z + 1) To Anzahl_Ziele - 1

                            For z5 = 0 To KonKreuz_Ind(z3) - 1

                                If KonKreuz(z3, z5) = KonKreuz(z, z2) Then

                                    If z3 = 1 Then
                                        MatchKreuz(0) = True
                                    Else
                                        MatchKreuz(1) = True
                                    End If

                                End If

                            Next

                        Next

                        Select Case Anzahl_Ziele

                            Case 2

                                If MatchKreuz(0) = True Then

                                    KonKreuzGem(KonKreuzGem_Ind) = KonKreuz(z, z2)
                                    KonKreuzGemAOrt(KonKreuzGem_Ind) = KonKreuzAOrt(z, z2)
                                    P17_KonKreuzGemIndErhoehen()
                                End If

                            Case 3

                                ' With three routes, the crossing must appear on both other
                                ' routes. A crossing listed twice on route 0 is added to the
                                ' common list twice.
                                If MatchKreuz(0) = True And MatchKreuz(1) = True Then

                                    KonKreuzGem(KonKreuzGem_Ind) = KonKreuz(z, z2)
                                    KonKreuzGemAOrt(KonKreuzGem_Ind) = KonKreuzAOrt(z, z2)
                                    P17_KonKreuzGemIndErhoehen()
                                End If

                        End Select

                    Next

                Next

            End If

            ' Every occurrence of a common crossing is zeroed in all three route lists, so the
            ' per-route output below skips it. In the example above, route 0 then reports only 5,
            ' route 1 only 9, and the common list reports 7.
            For z1 = 0 To KonKreuzGem_Ind - 1

                For z = 0 To 2

                    For z2 = 0 To KonKreuz_Ind(z) - 1
                        If KonKreuz(z, z2) = KonKreuzGem(z1) Then
                            KonKreuz(z, z2) = 0
                            KonKreuzAOrt(z, z2) = Nothing
                        End If
                    Next
                Next
            Next

            'Tabelle ausgeben

            For z = 0 To 2

                For z2 = 0 To KonKreuz_Ind(z) - 1

                    ' Zeroed slots are skipped. Numbers and locations are appended in the same
                    ' order, so the two comma lists stay aligned by position.
                    If KonKreuz(z, z2) <> 0 Then
                        If DiPla_KonKreuz(z, i) = Nothing Then
                            DiPla_KonKreuz(z, i) = CStr(KonKreuz(z, z2))
                            DiPla_KonKrAOrt(z, i) = KonKreuzAOrt(z, z2)
                        Else
                            DiPla_KonKreuz(z, i) = DiPla_KonKreuz(z, i) & "," & CStr(KonKreuz(z, z2))
                            DiPla_KonKrAOrt(z, i) = DiPla_KonKrAOrt(z, i) & "," & KonKreuzAOrt(z, z2)
                        End If
                    End If
                Next

            Next

            'DiPla_KonGemKreuz aufbauen

            For z = 0 To KonKreuzGem_Ind - 1

                If KonKreuzGem(z) <> 0 Then

                    If DiPla_KonGemKreuz(i) = Nothing Then
                        DiPla_KonGemKreuz(i) = CStr(KonKreuzGem(z))
                        DiPla_KonGemKrAOrt(i) = KonKreuzGemAOrt(z)
                    Else
                        DiPla_KonGemKreuz(i) = DiPla_KonGemKreuz(i) & "," & CStr(KonKreuzGem(z))
                        DiPla_KonGemKrAOrt(i) = DiPla_KonGemKrAOrt(i) & "," & KonKreuzGemAOrt(z)
                    End If

                End If

            Next

            i = CShort(i + 1)
        Loop While i < DiPla_Index

    End Sub

    ''' <summary>
    ''' Advances the count of one route row and enlarges both arrays whenever the count passes the
    ''' allocated bound. Example: the first add makes the count 1, which exceeds 0, so the bound
    ''' becomes 5. The sixth add makes the count 6, and the bound becomes 10. After each call the
    ''' slot at the count exists, ready for the next write.
    ''' </summary>
    Private Sub P16_KonKreuzIndErhoehen(ByVal z As Object)

        KonKreuz_Ind(z) = CShort(KonKreuz_Ind(z) + 1)
        If KonKreuz_Ind(z) > KonKreuz_Dim Then
            KonKreuz_Dim = CShort(KonKreuz_Dim + 5)
            ' ReDim Preserve only changes the last dimension here, so the three route rows keep
            ' their contents.
            ReDim Preserve KonKreuz(2, KonKreuz_Dim)
            ReDim Preserve KonKreuzAOrt(2, KonKreuz_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Same step-of-five growth as P16, for the common list and its location array.
    ''' </summary>
    Private Sub P17_KonKreuzGemIndErhoehen()

        KonKreuzGem_Ind = CShort(KonKreuzGem_Ind + 1)
        If KonKreuzGem_Ind > KonKreuzGem_Dim Then
            KonKreuzGem_Dim = CShort(KonKreuzGem_Dim + 5)
            ReDim Preserve KonKreuzGem(KonKreuzGem_Dim)
            ReDim Preserve KonKreuzGemAOrt(KonKreuzGem_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Same step-of-five growth for the group table, keeping KonKreuzAnz the same size as
    ''' KonKreuzGes.
    ''' </summary>
    Private Sub P18_KonKreuzGesIndErhoehen()

        KonKreuzGes_Ind = CShort(KonKreuzGes_Ind + 1)
        If KonKreuzGes_Ind > KonKreuzGes_Dim Then
            KonKreuzGes_Dim = CShort(KonKreuzGes_Dim + 5)
            ReDim Preserve KonKreuzGes(KonKreuzGes_Dim)
            ReDim Preserve KonKreuzAnz(KonKreuzGes_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Reads the comma lists that P15 wrote into DiPla_KonGemKreuz. It finds crossings present in
    ''' the common list of every row, records each once in KonKreuzGes, and then removes those
    ''' crossings from every row's list and its location list.
    ''' </summary>
    Private Sub P19_GleicheKreuzungsVerwendungAllerDAZeilen()

        Dim z As Short
        Dim zz As Short
        Dim Kreuz_Liste As Short
        Dim Kreuz_Liste2 As Short
        Dim Match_Kreuz As Boolean
        Dim Match_All As Boolean
        Dim y As Short
        Dim x As Short

        Match_All = False

        'Kreuzungen in Gruppen zusammenfassen

        x = 0
        Do

            ' P62 splits a row's list into Temp_Parm1 (slot 1) or Temp_Parm2 (slot 2), with the
            ' entry count in the matching _Ind field.
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(x), 1)

            If Temp_Parm1_Ind <> 0 Then

                z = 0
                Do

                    Match_Kreuz = False
                    Kreuz_Liste = CShort(Temp_Parm1(z))

                    zz = 0
                    ' Checks the candidate crossing against every row's list in turn, starting at
                    ' row 0. An empty list ends the check without adding the crossing.
                    Do

                        P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(zz), 2)
                        If Temp_Parm2_Ind = 0 Then Exit Do

                        y = 0
                        Do

                            Kreuz_Liste2 = CShort(Temp_Parm2(y))
                            If Kreuz_Liste = Kreuz_Liste2 Then
                                Match_Kreuz = True
                                Exit Do
                            End If

                            y = CShort(y + 1)
                        Loop While y <= Temp_Parm2_Ind - 1

                        ' If the inner search ran out without a hit, Kreuz_Liste2 still holds the
                        ' row's last entry and differs from the candidate. A row without the
                        ' crossing therefore stops the check.
                        If Kreuz_Liste <> Kreuz_Liste2 Then Exit Do

                        zz = CShort(zz + 1)
                        ' The crossing is added only once the search has got past the last row,
                        ' which means it was found in every row.
                        If zz <= DiPla_Index - 1 Then Continue Do

                        If Match_Kreuz = True Then

                            'Kreuzung in Gruppentabelle einfügen

                            For y = 0 To KonKreuzGes_Ind - 1
                                ' Exit Do leaves the row loop, so a crossing already in the group
                                ' table is not added again.
                                If KonKreuzGes(y) = Kreuz_Liste Then Exit Do
                            Next

                            KonKreuzGes(KonKreuzGes_Ind) = Kreuz_Liste
                            P18_KonKreuzGesIndErhoehen()

                        End If

                        Exit Do
                    Loop

                    z = CShort(z + 1)
                Loop While z <= Temp_Parm1_Ind - 1

            End If

            x = CShort(x + 1)
        Loop While x <= DiPla_Index - 2

        'Alle gleichen Kreuzungen in allen Blöcken ersetzen durch 'X'

        If KonKreuzGes_Ind <> 0 Then

            For z = 0 To KonKreuzGes_Ind - 1

                Kreuz_Liste = KonKreuzGes(z)

                For zz = 0 To DiPla_Index - 1

                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(zz), 1)
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKrAOrt(zz), 2)
                    If Temp_Parm1_Ind = 0 Then Continue For

                    For y = 0 To Temp_Parm1_Ind - 1

                        Kreuz_Liste2 = CShort(Temp_Parm1(y))
                        If Kreuz_Liste2 = Kreuz_Liste Then Temp_Parm1(y) = "X"

                    Next

                    ' The row's list is cleared before the rebuild, so a row whose every crossing
                    ' was grouped ends up as Nothing.
                    DiPla_KonGemKreuz(zz) = Nothing

                    For y = 0 To Temp_Parm1_Ind - 1

                        If Temp_Parm1(y) <> "X" Then

                            If DiPla_KonGemKreuz(zz) = Nothing Then
                                DiPla_KonGemKreuz(zz) = Temp_Parm1(y)
                                DiPla_KonGemKrAOrt(zz) = Temp_Parm2(y)
                            Else
                                DiPla_KonGemKreuz(zz) = DiPla_KonGemKreuz(zz) & "," & CStr(Temp_Parm1(y))
                                DiPla_KonGemKrAOrt(zz) = DiPla_KonGemKrAOrt(zz) & "," & CStr(Temp_Parm2(y))
                            End If

                        End If

                    Next

                Next

            Next

        End If

    End Sub

    ''' <summary>
    ''' Mirrors P15 for passive targets: signals on the route are collected per route, matched
    ''' across routes, and written to DiPla_KonPaZiel/DiPla_KonPaZielAOrt and
    ''' DiPla_KonGemPaZiel/DiPla_KonGemPaZielAOrt.
    ''' </summary>
    Private Sub P20_PassivZieleVerwalten()

        Dim z As Short
        Dim z1 As Short
        Dim z2 As Short
        Dim z3 As Short
        Dim i As Short
        Dim iT As Integer
        Dim PaZielNr2 As Short
        Dim Relevant As Boolean
        Dim MatchKreuz(2) As Boolean
        Dim Anzahl_Ziele As Byte
        Dim Z5 As Short

        Dim StartS As Short
        Dim ZielS1 As Short
        Dim ZielS2 As Short
        Dim ZielS3 As Short
        Dim SigNr3 As Short
        Dim Result As Boolean


        'Kreuzungen und Ortsangaben ermitteln

        ReDim DiPla_KonPaZiel(2, DiPla_Index)
        ReDim DiPla_KonPaZielAOrt(2, DiPla_Index)
        ReDim DiPla_KonGemPaZiel(DiPla_Index)
        ReDim DiPla_KonGemPaZielAOrt(DiPla_Index)

        i = 0
        Do

            KonPaZielGem_Ind = 0
            Array.Clear(KonPaZiel_Ind, 0, KonPaZiel_Ind.Length)

            'Zielsignale suchen

            For z = 0 To 2

                P36_TempWegeTabelleAufbauen(z, i)
                If DiPla_ZielSignale(z, i) = 32767 Then Exit For 'Kein Zielsignal für Startsignal vorhanden
                KonPaZiel_Ind(z) = 0

                For z1 = 0 To Temp_Weg_Ind - 1

                    If Temp_Weg_I(z1) = Nothing Then Exit For

                    iT = Convert.ToInt32(Temp_Weg_I(z1))

                    ' Only elements of track type "G" are checked. The candidate is the element's
                    ' signal key, and elements whose key is 0 are skipped.
                    If EEP_GleisTyp(iT) = "G" Then

                        StartS = EEP_SignalKeyId(iT)
                        ' The signal number is read from characters 2 to 5 of the stored signal
                        ' entry. Example: if those characters read "0042", the value is 42. A
                        ' signal equal to the one from the start-signal entry is excluded.
                        ZielS1 = CShort(Mid$(StaZi_Signal(DiPla_StartSignalInd(i)), 2, 4))
                        ZielS2 = CShort(Mid$(StaZi_Signal(DiPla_ZielSignale(0, i)), 2, 4))
                        If StartS <> 0 And StartS <> ZielS1 Then

                            ' A missing second or third target is passed on as 0 instead of a
                            ' signal number.
                            If DiPla_ZielSignale(1, i) <> 32767 Then
                                ZielS3 = CShort(Mid$(StaZi_Signal(DiPla_ZielSignale(1, i)), 2, 4))
                            Else
                                ZielS3 = 0     'Kein zweites Zielsignal bekannt
                            End If
                            If DiPla_ZielSignale(2, i) <> 32767 Then
                                SigNr3 = CShort(Mid$(StaZi_Signal(DiPla_ZielSignale(2, i)), 2, 4))
                            Else
                                SigNr3 = 0     'Kein drittes Zielsignal bekannt
                            End If

                            ' P85 decides in Result whether this signal, checked against the start
                            ' and target numbers, may be counted as a passive target.
                            P85_ZusatzPruefungPassZiele(StartS, ZielS1, ZielS2, ZielS3, SigNr3, Result)

                            If Result = True Then

                                P68_PassivZielNrSuchen(StartS, PaZielNr2, Relevant)
                                ' The relevance flag at the index that P68 returns decides whether
                                ' the signal is kept, in the same way as for crossings in P15.
                                If PaZiel_KzRelevant(PaZielNr2) = True Then

                                    KonPaZiel(z, KonPaZiel_Ind(z)) = StartS
                                    KonPaZielAOrt(z, KonPaZiel_Ind(z)) = Temp_Weg_O(z1)
                                    P21_KonPaZielIndErhoehen(z)

                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' As in P15, z holds the number of routes found, or 3 when all slots are filled.
            Anzahl_Ziele = CByte(z)

            'Ist nur ein Zielsignal vorhanden, muss keine Match-Suche stattfinden.

            If Anzahl_Ziele = 1 Then

                For z2 = 0 To KonPaZiel_Ind(0) - 1

                    KonPaZielGem(KonPaZielGem_Ind) = KonPaZiel(0, z2)
                    KonPaZielGemAOrt(KonPaZielGem_Ind) = KonPaZielAOrt(0, z2)
                    P22_KonPaZielGemIndErhoehen()

                Next

            Else

                ' The same rule as in P15 applies: only route-0 entries can become common, and
                ' with three routes they must appear on both other routes.
                For z = 0 To Anzahl_Ziele - 1 'Hauptschleife Matchsuche

                    For z2 = 0 To KonPaZiel_Ind(z) - 1

                        MatchKreuz(0) = False
                        MatchKreuz(1) = False

                        For z3 = CShort(z + 1) To Anzahl_Ziele - 1

                            For z5 = 0 To KonPaZiel_Ind(z3) - 1
                                If KonPaZiel(z3, z5) = KonPaZiel(z, z2) Then

                                    If z3 = 1 Then
                                        MatchKreuz(0) = True
                                    Else
                                        MatchKreuz(1) = True
                                    End If

                                End If

                            Next

                        Next

                        Select Case Anzahl_Ziele

                            Case 2

                                If MatchKreuz(0) = True Then

                                    KonPaZielGem(KonPaZielGem_Ind) = KonPaZiel(z, z2)
                                    KonPaZielGemAOrt(KonPaZielGem_Ind) = KonPaZielAOrt(z, z2)
                                    P22_KonPaZielGemIndErhoehen()
                                End If

                            Case 3

                                If MatchKreuz(0) = True And MatchKreuz(1) = True Then

                                    KonPaZielGem(KonPaZielGem_Ind) = KonPaZiel(z, z2)
                                    KonPaZielGemAOrt(KonPaZielGem_Ind) = KonPaZielAOrt(z, z2)
                                    P22_KonPaZielGemIndErhoehen()
                                End If

                        End Select

                    Next

                Next

            End If

            ' Common passive targets are zeroed in every route list so that they appear only in
            ' the common output.
            For z1 = 0 To KonPaZielGem_Ind - 1

                For z = 0 To 2

                    For z2 = 0 To KonPaZiel_Ind(z) - 1

                        If KonPaZiel(z, z2) = KonPaZielGem(z1) Then
                            KonPaZiel(z, z2) = 0
                            KonPaZielAOrt(z, z2) = Nothing
                        End If

                    Next
                Next
            Next

            'Tabelle ausgeben

            For z = 0 To 2

                For z2 = 0 To KonPaZiel_Ind(z) - 1

                    If KonPaZiel(z, z2) <> 0 Then
                        If DiPla_KonPaZiel(z, i) = Nothing Then
                            DiPla_KonPaZiel(z, i) = CStr(KonPaZiel(z, z2))
                            DiPla_KonPaZielAOrt(z, i) = KonPaZielAOrt(z, z2)
                        Else
                            DiPla_KonPaZiel(z, i) = DiPla_KonPaZiel(z, i) & "," & CStr(KonPaZiel(z, z2))
                            DiPla_KonPaZielAOrt(z, i) = DiPla_KonPaZielAOrt(z, i) & "," & KonPaZielAOrt(z, z2)
                        End If
                    End If
                Next

            Next

            'DiPla_KonGemPaZiel aufbauen

            For z = 0 To KonPaZielGem_Ind - 1

                If KonPaZielGem(z) <> 0 Then

                    If DiPla_KonGemPaZiel(i) = Nothing Then
                        DiPla_KonGemPaZiel(i) = CStr(KonPaZielGem(z))
                        DiPla_KonGemPaZielAOrt(i) = KonPaZielGemAOrt(z)
                    Else
                        DiPla_KonGemPaZiel(i) = DiPla_KonGemPaZiel(i) & "," & CStr(KonPaZielGem(z))
                        DiPla_KonGemPaZielAOrt(i) = DiPla_KonGemPaZielAOrt(i) & "," & KonPaZielGemAOrt(z)
                    End If

                End If

            Next

            i = CShort(i + 1)
        Loop While i < DiPla_Index

    End Sub

    ''' <summary>
    ''' Step-of-five growth for one route row of KonPaZiel and its location array. The other rows
    ''' keep their data because only the last dimension changes.
    ''' </summary>
    Private Sub P21_KonPaZielIndErhoehen(ByVal z As Object)

        KonPaZiel_Ind(z) = CShort(KonPaZiel_Ind(z) + 1)
        If KonPaZiel_Ind(z) > KonPaZiel_Dim Then
            KonPaZiel_Dim = CShort(KonPaZiel_Dim + 5)
            ReDim Preserve KonPaZiel(2, KonPaZiel_Dim)
            ReDim Preserve KonPaZielAOrt(2, KonPaZiel_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Step-of-five growth for the common passive-target list and its locations.
    ''' </summary>
    Private Sub P22_KonPaZielGemIndErhoehen()

        KonPaZielGem_Ind = CShort(KonPaZielGem_Ind + 1)
        If KonPaZielGem_Ind > KonPaZielGem_Dim Then
            KonPaZielGem_Dim = CShort(KonPaZielGem_Dim + 5)
            ReDim Preserve KonPaZielGem(KonPaZielGem_Dim)
            ReDim Preserve KonPaZielGemAOrt(KonPaZielGem_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Step-of-five growth for the passive-target group table, keeping KonPaZielAnz the same size
    ''' as KonPaZielGes.
    ''' </summary>
    Private Sub P23_KonPaZielGesIndErhoehen()

        KonPaZielGes_Ind = CShort(KonPaZielGes_Ind + 1)
        If KonPaZielGes_Ind > KonPaZielGes_Dim Then
            KonPaZielGes_Dim = CShort(KonPaZielGes_Dim + 5)
            ReDim Preserve KonPaZielGes(KonPaZielGes_Dim)
            ReDim Preserve KonPaZielAnz(KonPaZielGes_Dim)
        End If

    End Sub

End Class

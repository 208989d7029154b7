' Builds and unwinds step lists for signal routes. P20A and P20B each look up a row of four flags
' plus a KzWeiWeg digit, chosen by the shared WegeWahl, DKWLdfNr and, in P20B, an angle. P21 reads
' the connection IDs of a track entry and turns them into table positions through P09. P22 pushes
' one step: P22A first checks for a repeated signal key, then P23 advances the slot index, and
' WegLaenge grows by the step's length. P25 pops steps back to the last entry that still has a
' False flag, subtracting each popped step's length and curvature (signed by P25A) from the
' running totals.
Option Strict Off
Option Explicit On
Partial Public Class C1

    '****************************************************************************************
    Public Shared Sub P20A_WegeAlternativenStandardDKW(ByVal AktuGleis As Integer, ByVal ZielGleis As Integer, ByVal ZielOrt As Char, ByVal DKWLdfNr As Byte,
                                                       ByRef KzWeiSt1 As Boolean, ByRef KzWeiSt2 As Boolean, ByRef KzWeiSt3 As Boolean, ByRef KzWeiSt4 As Boolean,
                                                       ByRef KzWeiWeg As Char)
        '                                    Weichenstrassen-KZ

        Select Case WegeWahl
            ' P20A reads WegeWahl from shared state, not from its parameters, and DKWLdfNr picks
            ' the row. In every row of P20A and P20B exactly one of the four flags is False. If
            ' WegeWahl is not L, M or R, or DKWLdfNr is outside 1 to 4, nothing is assigned, so
            ' the ByRef outputs keep whatever the caller passed in.
            Case "L"c    'von unten nach oben
                Select Case DKWLdfNr
                    Case 1
                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                    Case 2
                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                    Case 3
                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                    Case 4
                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                End Select
                Exit Select

            Case "M"c
                ' ZielOrt is ByVal, so this assignment changes only the local copy and the inner
                ' Select takes the "M" rows. Those rows equal the "L" table above: WegeWahl "M"
                ' with DKWLdfNr 3 gives True, True, False, True and "4", the same as under "L".
                ZielOrt = "M" 'von Mitte zum nächsten Gleis
NeuesGleis:
                Select Case ZielOrt
                    Case "L"c
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                            Case 3
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                            Case 4
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                        End Select
                        Exit Select

                    Case "M"c
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                            Case 3
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                            Case 4
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                        End Select
                        Exit Select

                    ' These rows match the outer "R" table row for row.
                    Case "R"c
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "2"
                            Case 3
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                            Case 4
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "1"
                        End Select
                        Exit Select
                End Select
                Exit Select

            ' The "R" table mirrors "L" with a different False flag per row: DKWLdfNr 1 gives flag
            ' 1 False and route "2", whereas "L" gives flag 2 False and route "1".
            Case "R"c  'von oben nach unten
                Select Case DKWLdfNr
                    Case 1
                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                    Case 2
                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "2"
                    Case 3
                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                    Case 4
                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "1"
                End Select
                Exit Select
        End Select
    End Sub

    '****************************************************************************************
    Public Shared Sub P20B_WegeAlternativenGK3DKW(ByVal AktuGleis As Integer, ByVal ZielGleis As Integer, ByVal ZielOrt As Char, ByVal DKWLdfNr As Byte,
                                                  ByRef KzWeiSt1 As Boolean, ByRef KzWeiSt2 As Boolean, ByRef KzWeiSt3 As Boolean, ByRef KzWeiSt4 As Boolean,
                                                  ByRef KzWeiWeg As Char, ByVal Winkel As Single)
        '                               Weichenstrassen-KZ
        Select Case Winkel
            ' Winkel at or below 90, or above 270, takes this branch (for example 45, 300 or -10).
            ' 180 and exactly 270 fall to Case Else. A NaN angle also lands in Case Else, because
            ' every comparison with NaN is False. Both branches use the same "L" and "R" tables
            ' and differ only in their "M" rows.
            Case Is < 0, Is > 270, Is <= 90
                Select Case WegeWahl
                    ' This variant's "L" table differs from P20A: DKWLdfNr 1 gives True, True,
                    ' False, True and "4" here, against True, False, True, True and "1" in P20A.
                    Case "L"c    'von unten nach oben
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                            Case 3
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                            Case 4
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                        End Select
                        Exit Select

                    Case "M"c

                        ' As in P20A, the local ZielOrt is forced to "M". In this angle branch the
                        ' "M" rows repeat the "L" table of the same branch.
                        ZielOrt = "M" 'von Mitte zum nächsten Gleis
NeuesGleis:
                        Select Case ZielOrt
                            Case "L"c
                                Select Case DKWLdfNr
                                    Case 1
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                                    Case 3
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                    Case 4
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                                End Select
                                Exit Select

                            Case "M"c     'von Mitte zum nächsten Gleis
                                Select Case DKWLdfNr
                                    Case 1  'lfd. Nr. Doppelkreuzungsweiche in BLS
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                                    Case 3
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                    Case 4
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                                End Select
                                Exit Select

                            Case "R"c
                                Select Case DKWLdfNr
                                    Case 1
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "2"
                                    Case 3
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                                    Case 4
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                End Select
                                Exit Select
                        End Select
                        Exit Select

                    ' These rows equal the inner "R" rows above, so WegeWahl "R" yields the same
                    ' flags as the "R" rows under ZielOrt.
                    Case "R"c  'von oben nach unten
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "2"
                            Case 3
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                            Case 4
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                KzWeiWeg = "2"
                        End Select
                        Exit Select
                End Select
                Exit Select

            ' Reached for 90 < Winkel <= 270.
            Case Else
                Select Case WegeWahl
                    Case "L"c    'von unten nach oben
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                            Case 3
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                            Case 4
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                        End Select
                        Exit Select

                    Case "M"c

                        ' ZielOrt is again set to "M" locally, but here the "M" rows form a table
                        ' of their own: DKWLdfNr 2 gives True, True, False, True and "2", whereas
                        ' the first angle branch gives True, False, True, True and "3".
                        ZielOrt = "M" 'von Mitte zum nächsten Gleis
                        Select Case ZielOrt
                            Case "L"c
                                Select Case DKWLdfNr
                                    Case 1
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "4"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "3"
                                    Case 3
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                    Case 4
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "4"
                                End Select
                                Exit Select

                            Case "M"c     'von Mitte zum nächsten Gleis
                                Select Case DKWLdfNr
                                    Case 1
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = False : KzWeiSt4 = True : KzWeiWeg = "2"
                                    Case 3
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                                    Case 4
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "1"
                                End Select
                                Exit Select

                            Case "R"c
                                Select Case DKWLdfNr
                                    Case 1
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                                    Case 2
                                        KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "2"
                                    Case 3
                                        KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                                    Case 4
                                        KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                End Select
                                Exit Select
                        End Select
                        Exit Select

                    Case "R"c  'von oben nach unten
                        Select Case DKWLdfNr
                            Case 1
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "3"
                            Case 2
                                KzWeiSt1 = True : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = False : KzWeiWeg = "2"
                            Case 3
                                KzWeiSt1 = False : KzWeiSt2 = True : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "2"
                            Case 4
                                KzWeiSt1 = True : KzWeiSt2 = False : KzWeiSt3 = True : KzWeiSt4 = True : KzWeiWeg = "1"
                                KzWeiWeg = "2"
                        End Select
                        Exit Select
                End Select
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Fills IDF, IDA and IDK with the connection IDs of entry xs, then converts each nonzero ID to
    ''' a table position in XF, XA and XK. RC is written only on failure (set to 1); on success it
    ''' keeps the caller's value. If AnschlOrt matches none of the listed strings and the
    ''' start-signal test fails, the three IDs keep the values passed in.
    ''' </summary>
    Public Shared Sub P21_NaechstesGleisEinstellen(ByVal xs As Integer, ByVal SigLage As Char, ByVal RichNS As Char,
                                                   ByRef IDF As Integer, ByRef IDA As Integer, ByRef IDK As Integer,
                                                   ByRef XF As Integer, ByRef XA As Integer, ByRef XK As Integer,
                                                   ByVal AnschlOrt As String, ByVal KzGleisGegRicht As Boolean, ByRef RC As Byte)

        Dim KzFehl As Boolean
        Dim GleisTypS As Char
        Dim WeiStrNr As Byte    'Weichenstraße Nr.

        '1) Suchen nächstes Gleis
        GleisTypS = EEP_GleisTyp(xs)
        WeiStrNr = EEP_DKWLfdNr(xs)
        ' Mid takes characters 2 to 5 (1-based) of the StaZi_Signal entry for StartSignalInd, and
        ' CShort turns them into a number. Non-numeric text there raises an InvalidCastException.
        ' When the number equals the signal key of xs, SigLage decides which side's connections to
        ' read; otherwise AnschlOrt does.
        If CShort(Mid(StaZi_Signal(StartSignalInd), 2, 4)) = EEP_SignalKeyId(xs) Then  'Signal an Gleisanfang: Hole alle Anschlüsse
            Select Case SigLage
                ' SigLage "0" takes the end-side IDs (Ende, EndA, EndK). Any other value takes
                ' only the start-side ID, and IDA and IDK are zeroed so that their lookups are
                ' skipped below.
                Case "0"    'Richtung Gleisende
                    IDF = EEP_VerbEnde_MitID(xs)
                    IDA = EEP_VerbEndA_MitID(xs)
                    IDK = EEP_VerbEndK_MitID(xs)
                Case Else
                    IDF = EEP_VerbAnf_MitID(xs)
                    IDA = 0
                    IDK = 0
            End Select
        Else
            Select Case AnschlOrt
                ' "GA" reads the end side, as SigLage "0" does. "GE", "AB" and "KO" read only the
                ' start side.
                Case "GA"     'Gleis gegenläufig
                    IDF = EEP_VerbEnde_MitID(xs)
                    IDA = EEP_VerbEndA_MitID(xs)
                    IDK = EEP_VerbEndK_MitID(xs)
                Case "GE", "AB", "KO"
                    IDF = EEP_VerbAnf_MitID(xs)
                    IDA = 0
                    IDK = 0
            End Select
        End If


        '                              Prüfe, von wo SIGGA/SIGGE/Endbahnhof angefahren wurde:
        If KzFehl Then RC = 1 : Exit Sub
        '2)  PEX100.C1        Tabellenplatz mit Tabellenbegriff IDF suchen:
        P09_TabellenplatzSuchen(IDF, XF, KzFehl)
        ' P09 returns the position in XF and reports failure through KzFehl. On failure RC becomes
        ' 1, and XA and XK are left untouched.
        If KzFehl Then RC = 1 : Exit Sub
        ' An ID of 0 means there is no connection, so the position is set to 0 with no lookup. In
        ' a single-line If, every statement after Else, including the nested If, belongs to the
        ' Else part.
        If IDA = 0 Then XA = 0 Else P09_TabellenplatzSuchen(IDA, XA, KzFehl) : If KzFehl Then RC = 1 : Exit Sub
        If IDK = 0 Then XK = 0 Else P09_TabellenplatzSuchen(IDK, XK, KzFehl) : If KzFehl Then RC = 1 : Exit Sub


    End Sub
    '****************************************************************************************
    Public Shared Sub P22_WeichenstrasseStepEinfuegen(Funkt As String, ByVal I As Integer, ByVal KoPunkt As Char,
                                                      ByVal KzWeiStF As Boolean, ByVal KzWeiStA As Boolean, ByVal KzWeiStK As Boolean,
                                                      ByVal KzWeiSt1 As Boolean, ByVal KzWeiSt2 As Boolean, ByVal KzWeiSt3 As Boolean, ByVal KzWeiSt4 As Boolean,
                                                      ByVal KzWeiWeg As Char, ByVal KzAnOrt As String, ByRef RC As Byte, ByRef FehlNr As String)

        '1. Suchen Endlosschleife


        RC = 0
        P22A_EndlosSchleifeFeststellen(I, RC)
        If RC = 4 Then Exit Sub

        '2. FillFahrstraße bzw einstellen Weichenstraße 
        If WeiSt_Ind(SigZiel_Ind) > 32000 Then  'Selektion: Step kann in Datenstruktur nicht abegelegt werden: WeichenStraßenTabelle ist voll!
            ' When the slot count is above 32000, Funkt "WHS" or "F21" gets the error back through
            ' FehlNr and RC 9. Every other Funkt reports it through the shared Fehl_ fields and
            ' P99, sets KzFehler and resets the slot count of the current SigZiel_Ind to 0. On
            ' that path RC stays 0.
            If Funkt = "WHS" Or Funkt = "F21" Then
                FehlNr = "A-E00-P2201"
                RC = 9
            Else
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"
                Fehl_Code = "A-E00-P2201"
                Fehl_Detail = True   ' vorher =1
                P99_FehlerBehandlung()
                KzFehler = True
                WeiSt_Ind(SigZiel_Ind) = 0
            End If
        Else
            ' From here on, the writes and P23's increment use WHS_SigZiel_Ind as the first array
            ' index.
            If Funkt = "WHS" Then SigZiel_Ind = WHS_SigZiel_Ind
            '3. Fill Weichenstraßetabelle
            WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = I
            WeiSt_KoPunkt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KoPunkt
            WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiStF
            WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiStA
            WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiStK
            WeiSt_KzWeiSt1(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiSt1
            WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiSt2
            WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiSt3
            WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiSt4
            WeiSt_KzWeiWeg(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzWeiWeg
            WeiSt_KzAnOrt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = KzAnOrt
            ' P23 moves to the next free slot and grows the arrays when needed. WegLaenge then
            ' gains the length of I, which P25 subtracts again when it pops this entry.
            P23_NaechsteWeiStInd()
            '4) Add Gleislänge to GesamtWeglänge
            WegLaenge += EEP_Laenge(I)
        End If
    End Sub

    '****************************************************************************************
    ' -Suchen in Tabelle: Nur eine PEX-Kennung MIT ENDLOSSCHLEIFE möglich
    '****************************************************************************************
    Public Shared Sub P22A_EndlosSchleifeFeststellen(ByVal GleisId As Integer, ByRef RC As Byte)
        ' RC is reset to 0, so only a repeated key leaves 4 here.
        RC = 0
        Dim SignalKey As Short = EEP_SignalKeyId(GleisId)
        ' A key of 0 is never recorded, so entries without a signal can never report a loop.
        If SignalKey = 0 Then Exit Sub              'Kein Signal zu entdecken: Schleife  kann NICHT AUFTRETEN!!!
        ' Linear search over the keys recorded so far, positions 0 to WegSig_Ind - 1.
        For I As Short = 0 To WegSig_Ind - 1
            If SignalKey = WegSig(I) Then
                RC = 4
                Exit Sub
            End If
        Next
        ' The new key is appended at WegSig_Ind, which the growth step below keeps within the
        ' array bound.
        WegSig(WegSig_Ind) = SignalKey
        WegSig_Ind += 1
        ' Grows by one element. Example: with WegSig_Dim 5 and WegSig_Ind 5, the key goes to
        ' WegSig(5); WegSig_Ind becomes 6, which is above 5, so WegSig_Dim becomes 6 and the array
        ' spans 0 to 6, ready for the next write at 6.
        If WegSig_Ind > WegSig_Dim Then
            WegSig_Dim += 1
            ReDim Preserve WegSig(WegSig_Dim)
        End If
    End Sub

    '****************************************************************************************
    Public Shared Sub P23_NaechsteWeiStInd()
        'Increment Description :Weichenstraßenindex um 1 erhöhen
        'Called by             :CAS68
        'Calls                 :---
        WeiSt_Ind(SigZiel_Ind) += 1
        ' The arrays grow in steps of 10 once the index passes Weist_Dim: with Weist_Dim 20,
        ' reaching index 21 resizes them to 0 to 30. Weist_Dim is one bound shared by all three
        ' rows of the first dimension.
        If WeiSt_Ind(SigZiel_Ind) > Weist_Dim Then
            Weist_Dim += 10
            ' ReDim Preserve can change only the last dimension, so the first stays 0 to 2 and
            ' SigZiel_Ind must lie in that range. Every WeiSt_ array written in P22 is resized
            ' here, and any new parallel array needs its own line as well.
            ReDim Preserve WeiSt_Gleis(2, Weist_Dim)
            ReDim Preserve WeiSt_KoPunkt(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiStF(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiStA(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiStK(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiSt1(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiSt2(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiSt3(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiSt4(2, Weist_Dim)
            ReDim Preserve WeiSt_KzWeiWeg(2, Weist_Dim)
            ReDim Preserve WeiSt_KzAnOrt(2, Weist_Dim)
        End If
    End Sub

    '****************************************************************************************
    Public Shared Sub P25_RueckwaertsAufsatz(ByRef KzEnde As Boolean, ByRef AnschlOrt As String, ByRef GleisKruemmGes As Single)
        '****************************************************************************************
        'Called by   : CAS50, CAS57
        Dim I As Integer
        ' P25 pops entries of the current SigZiel_Ind, undoing each one's curvature and length. It
        ' stops at the first entry with KoPunkt "A" whose stored flags include a False. That entry
        ' is popped as well, so WeiSt_Ind points at its slot and the next P22 overwrites it.
        Dim EingaengGleistyp As Char
        Dim AnschlOrtA As String = Nothing  'anschlussRelevanterOrt
        Dim RelevanteKruemmung As Single
        KzEnde = False
        Do
            '    (N E X T [I])
            If WeiSt_Ind(SigZiel_Ind) = 0 Then
                ' A count of 0 means no entries are left. The caller sees KzEnde True, and
                ' AnschlOrt is not changed.
                KzEnde = True
                Exit Sub
            End If
            ' The index is decremented first, because P22 writes at the current index and then
            ' lets P23 increment it; the last stored entry therefore sits at index - 1.
            WeiSt_Ind(SigZiel_Ind) -= 1        'Letzten Eingang rückwärts verlassen
            I = WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
            EingaengGleistyp = EEP_GleisTyp(WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)))
            AnschlOrtA = WeiSt_KzAnOrt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))
            ' The curvature is signed by the entry's stored KzAnOrt through P25A before it is
            ' taken off GleisKruemmGes.
            P25A_RelevanteKruemmung(
                EEP_Kruemmung(WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind))),
                                   AnschlOrtA, RelevanteKruemmung)
            GleisKruemmGes -= RelevanteKruemmung
            WegLaenge -= EEP_Laenge(WeiSt_Gleis(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)))
            ' "W" tests flags F and A, "D" tests F, A and K, and "X", "E" and "S" test flags 1 to
            ' 4. Any other type, or a KoPunkt other than "A", never stops the loop. Example: a "W"
            ' entry with KoPunkt "A", F True and A False ends the loop.
            Select Case EingaengGleistyp
                Case "W"
                    If WeiSt_KoPunkt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = "A" Then
                        If Not WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                        Or Not WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) Then Exit Do
                    End If
                    Exit Select

                Case "D"
                    If WeiSt_KoPunkt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = "A" Then
                        If Not WeiSt_KzWeiStF(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                        Or Not WeiSt_KzWeiStA(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                        Or Not WeiSt_KzWeiStK(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) Then Exit Do
                    End If
                    Exit Select

                Case "X", "E", "S"
                    If WeiSt_KoPunkt(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) = "A" Then
                        If Not WeiSt_KzWeiSt1(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                        Or Not WeiSt_KzWeiSt2(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                       Or Not WeiSt_KzWeiSt3(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) _
                      Or Not WeiSt_KzWeiSt4(SigZiel_Ind, WeiSt_Ind(SigZiel_Ind)) Then Exit Do
                    End If
                    Exit Select

            End Select
        Loop
        ' Reached only through Exit Do, which is after an entry that still had a False flag was
        ' popped.
        AnschlOrt = "GA"
    End Sub

    '****************************************************************************************
    Public Shared Sub P25A_RelevanteKruemmung(ByVal K As Single, ByVal AnschlOrt As String, ByRef RelKruemm As Single)  'AnschlOrtA
        ' K is negated for "AB" or "GE" and passed through unchanged for any other AnschlOrt: K
        ' 0.25 with "GE" gives -0.25, and with "GA" it gives 0.25.
        If AnschlOrt = "AB" Or AnschlOrt = "GE" Then K = K * -1 'rev. 190505
        RelKruemm = K
    End Sub


End Class

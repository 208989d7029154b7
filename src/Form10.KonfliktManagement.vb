Option Strict Off
Option Explicit On

Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    'Eine Prioritätsänderung ist erfolgt
    Dim KzPrio As Boolean

    ' Konfliktmanagement ------------------------------------------------------------------------------

    Dim AnzKoMa As Short

    ''' <summary>
    ''' Conflict table as parallel arrays. Every column must be written at KoMa_Ind before
    ''' P97_KoMaIndErhoehen is called. All is "A" for global and "N" for plan rows. Obj is one of S,
    ''' Z, R, W, K, P. Weg is 0 when the row is not tied to one alternative target.
    ''' </summary>
    Dim KoMaAll(0) As Char
    Dim KoMaDip(0) As Short
    Dim KoMaWeg(0) As Byte
    Dim KoMaObj(0) As Char
    Dim KoMaInd(0) As Short
    Dim KoMaKey(0) As String
    Dim KoMaSta(0) As Char
    Dim KoMaAkt(0) As Short
    Dim KoMaSlo(0) As Short
    Dim KoMa_Ind As Short

    Private Sub P73_KonfliktManagementEinrichten()

        ' Datum:                 18.10.2013
        ' Version                01.00.00

        Dim GleisIndex As Integer
        Dim I, Z2 As Short
        Dim X, Y, G, KoSlo As Short
        Dim K1 As Byte
        Dim WeichenStellung As Short
        Dim GleisTyp As Char
        Dim DiPla As Short
        Dim DiPla_IstPrio As Short
        Dim Vor_ZielVK As Byte
        Dim pvorind As Short
        Dim Vor_Ist As Short
        Dim KoInd As Short
        Dim KoAkt_NeuZiel As Short
        Dim KoMis, KoMak As String

        KoMis = Nothing

        KoMak = Nothing

        ' Resets the table each run. Both the writer loop and the later passes rely on KoMa_Ind
        ' being the row count.
        KoMa_Ind = 0

        ' Konfliktmanagement wird einheitlich für S,R,Z,P,K,W vorgenommen

        ' Zuerst die Fahrstraßenelemente selbst (S,R,Z,P)

        ' - Start
        For DiPla = 0 To C1.DiPla_Index - 1

            ' Slot of the start signal; every row stores the slot of the object it locks.
            KoSlo = C1.StaZi_SlotNr(C1.DiPla_StartSignalInd(DiPla))

            ' All
            KoMaAll(KoMa_Ind) = "N"c

            ' Dip
            KoMaDip(KoMa_Ind) = CShort(DiPla)

            ' Weg
            KoMaWeg(KoMa_Ind) = 0

            ' Obj
            KoMaObj(KoMa_Ind) = "S"c

            ' Ind
            KoMaInd(KoMa_Ind) = C1.DiPla_StartSignalInd(DiPla)

            ' Key
            KoMaKey(KoMa_Ind) = Mid(C1.StaZi_Signal(C1.DiPla_StartSignalInd(DiPla)), 2, 4)

            ' Sta
            KoMaSta(KoMa_Ind) = CChar(C1.DiPla_AnzAltZielSig(DiPla).ToString)

            ' Akt
            ' Marker einfügen, wenn Ind = SigNrMitElse
            If C1.StaZi_SigMitElseZeile(C1.DiPla_StartSignalInd(DiPla)) <> DiPla Then
                ' Akt holds the else row only when it belongs to another plan. Otherwise it stays
                ' 0.
                KoMaAkt(KoMa_Ind) = C1.StaZi_SigMitElseZeile(C1.DiPla_StartSignalInd(DiPla))
            Else
                KoMaAkt(KoMa_Ind) = 0
            End If

            ' Slo
            KoMaSlo(KoMa_Ind) = KoSlo

            P97_KoMaIndErhoehen()

        Next DiPla

        ' - Ziel
        For DiPla = 0 To C1.DiPla_Index - 1
            ' Runs AnzAltZielSig + 1 times, once per alternative target.
            For Z2 = 0 To C1.DiPla_AnzAltZielSig(DiPla)

                ' No 32767 check here, unlike the R pass. Slots 0 to AnzAltZielSig must therefore
                ' hold real signal indices.
                KoSlo = C1.StaZi_SlotNr(C1.DiPla_ZielSignale(Z2, DiPla))

                ' All
                KoMaAll(KoMa_Ind) = "N"c

                ' Dip
                KoMaDip(KoMa_Ind) = CShort(DiPla)

                ' Weg
                If C1.DiPla_AnzAltZielSig(DiPla) = 0 Then
                    KoMaWeg(KoMa_Ind) = 0
                Else
                    ' Weg numbers the alternatives from 1. For example, AnzAltZielSig 2 gives rows
                    ' with Weg 1, 2 and 3; a single target keeps Weg 0.
                    KoMaWeg(KoMa_Ind) = CByte(Z2 + 1)
                End If

                ' Obj
                KoMaObj(KoMa_Ind) = "Z"c

                ' Ind
                KoMaInd(KoMa_Ind) = C1.DiPla_ZielSignale(Z2, DiPla)

                ' Key
                KoMaKey(KoMa_Ind) = Mid(C1.StaZi_Signal(C1.DiPla_ZielSignale(Z2, DiPla)), 2, 4)

                ' Sta
                KoMaSta(KoMa_Ind) = "0"c

                ' Akt
                KoMaAkt(KoMa_Ind) = 0

                ' Slo
                KoMaSlo(KoMa_Ind) = KoSlo

                P97_KoMaIndErhoehen()

            Next Z2
        Next DiPla

        ' Jetzt die Elemente, die das Problem sind: Signale, Weichen, Kreuzungen, Gegenpunkte.

        ' - Signale / Slot-Signalindex Ablesen
        For DiPla = 0 To C1.DiPla_Index - 1

            ' At most three target slots per plan, matching the Weg limit of 3 in the writer.
            For K1 = 0 To 2

                If C1.DiPla_ZielSignale(K1, DiPla) <> 32767 Then
                    G = C1.StaZi_GleisIndex(C1.DiPla_ZielSignale(K1, DiPla))
                    GleisTyp = C1.EEP_GleisTyp(G)
                    ' Only targets on a "K" track type get an "R" row for their partner signal.
                    If GleisTyp = "K" Then
                        KoMis = C1.StaZi_PartSig(C1.DiPla_ZielSignale(K1, DiPla))
                        For Y = 0 To C1.StaZi_Ind - 1
                            If KoMis = C1.StaZi_Signal(Y) Then
                                KoInd = Y
                                Exit For
                            End If
                        Next Y

                        KoSlo = C1.StaZi_SlotNr(KoInd)

                        ' All
                        KoMaAll(KoMa_Ind) = "N"c

                        ' Dip
                        KoMaDip(KoMa_Ind) = CShort(DiPla)

                        ' Weg
                        KoMaWeg(KoMa_Ind) = CByte(K1 + 1)

                        ' Obj
                        KoMaObj(KoMa_Ind) = "R"c

                        ' Ind
                        KoMaInd(KoMa_Ind) = KoInd

                        ' Key
                        KoMaKey(KoMa_Ind) = Mid(KoMis, 2, 4)

                        ' Sta
                        KoMaSta(KoMa_Ind) = "Y"c

                        ' Akt
                        KoMaAkt(KoMa_Ind) = 0

                        ' Slo
                        KoMaSlo(KoMa_Ind) = KoSlo

                        P97_KoMaIndErhoehen()

                    End If

                End If

            Next K1

        Next DiPla


        ' Es folgen allgemeine Fahrstraßenelemente (global blockierte Teilfahrwege von Weichen und Kreuzungen,
        ' fahrwegbedingte Sperrungen von Gegenpunkten und Zielabschnitten, global anliegende Totpunktbedingungen.
        ' Diese stehen bereicht im Konfiktmanagement-Array, müssen nur noch nach KonWei, KonFah, KonKreuz, PaZiel,
        ' DiPlTotPunkt umkopiert werden

        ' Allgemein sperren WeiStat:
        If KonWeiGes_Ind <> 0 Then
            For I = 0 To KonWeiGes_Ind - 1
                ' Slot, Aktualität und Staus ermitteln:
                P82_WeichenSlotSuchen(CStr(KonWeiGes(I)), WeichenStellung, KoSlo)
                ' P75 turns the delay character into the Akt value stored below.
                P75_WeichenFunktUmkodieren(KonWeiGesVerz(I), KoAkt_NeuZiel)

                ' Weiche ist nicht mehr neutral geschaltet, also muss in jedem Fall Sperrung vorliegen:
                If KonWeiGesStat(I) <> "N" Then
                    ' Global row: All "A" with Dip 0 makes the writer repeat it for every plan.
                    KoMaAll(KoMa_Ind) = "A"c
                    KoMaDip(KoMa_Ind) = CShort(0)
                    KoMaWeg(KoMa_Ind) = CByte(0)
                    KoMaObj(KoMa_Ind) = "W"c
                    KoMaInd(KoMa_Ind) = WeichenStellung
                    KoMaKey(KoMa_Ind) = KonWeiGes(I).ToString
                    KoMaSta(KoMa_Ind) = KonWeiGesStat(I)
                    KoMaAkt(KoMa_Ind) = KoAkt_NeuZiel
                    KoMaSlo(KoMa_Ind) = KoSlo
                    P97_KoMaIndErhoehen()
                End If
            Next I

        End If

        ' Weiche DiPlB_WeiStat:

        For DiPla = 0 To C1.DiPla_Index - 1

            ' AnzAltZielSig+1 Felder jeder Zeile startend mit 0 lesen, sichern:
            C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonGemWeichen(DiPla), 1)
            ' Parm1, Parm2 and Parm3 are indexed together by G, so the switch, status and delay
            ' lists must have the same length.
            C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonGemWeiStat(DiPla), 2)
            C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonGemWeiVerz(DiPla), 3)

            If C1.Temp_Parm1_Ind <> 0 Then
                For G = 0 To C1.Temp_Parm1_Ind - 1
                    ' Slot, Aktualität und Staus ermitteln:
                    P82_WeichenSlotSuchen(C1.Temp_Parm1(G), WeichenStellung, KoSlo)
                    P75_WeichenFunktUmkodieren(CChar(C1.Temp_Parm3(G)), KoAkt_NeuZiel)

                    ' Weiche ist nicht mehr neutral geschaltet, also muss in jedem Fall Sperrung vorliegen:
                    If C1.Temp_Parm2(G) <> "N" Then
                        ' Plan-specific row with Weg 0, so it is written in the plan's first pass
                        ' only.
                        KoMaAll(KoMa_Ind) = "N"c
                        KoMaDip(KoMa_Ind) = CShort(DiPla)
                        KoMaWeg(KoMa_Ind) = CByte(0)
                        KoMaObj(KoMa_Ind) = "W"c
                        KoMaInd(KoMa_Ind) = WeichenStellung
                        KoMaKey(KoMa_Ind) = C1.Temp_Parm1(G).ToString
                        KoMaSta(KoMa_Ind) = CChar(C1.Temp_Parm2(G))
                        KoMaAkt(KoMa_Ind) = KoAkt_NeuZiel
                        KoMaSlo(KoMa_Ind) = KoSlo
                        P97_KoMaIndErhoehen()
                    End If

                Next G
            End If

        Next DiPla


        ' Weiche DiPlS_WeiStat:
        For DiPla = 0 To C1.DiPla_Index - 1
            ' One pass per alternative target. Weg X + 1 ties the row to that alternative.
            For X = 0 To C1.DiPla_AnzAltZielSig(DiPla)

                ' AnzAltZielSig+1 Felder jeder Zeile startend mit 0 lesen, sichern:
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonWeichen(X, DiPla), 1)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonWeiStat(X, DiPla), 2)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonWeiVerz(X, DiPla), 3)

                If C1.Temp_Parm1_Ind <> 0 Then
                    For G = 0 To C1.Temp_Parm1_Ind - 1
                        ' Slot, Aktualität und Staus ermitteln:
                        P82_WeichenSlotSuchen(C1.Temp_Parm1(G), WeichenStellung, KoSlo)
                        P75_WeichenFunktUmkodieren(CChar(C1.Temp_Parm3(G)), KoAkt_NeuZiel)

                        ' Weiche ist nicht mehr neutral geschaltet, also muss in jedem Fall Sperrung vorliegen:
                        If C1.Temp_Parm2(G) <> "N" Then
                            KoMaAll(KoMa_Ind) = "N"c
                            KoMaDip(KoMa_Ind) = CShort(DiPla)
                            KoMaWeg(KoMa_Ind) = CByte(X + 1)
                            KoMaObj(KoMa_Ind) = "W"c
                            KoMaInd(KoMa_Ind) = WeichenStellung
                            KoMaKey(KoMa_Ind) = C1.Temp_Parm1(G).ToString
                            KoMaSta(KoMa_Ind) = CChar(C1.Temp_Parm2(G))
                            KoMaAkt(KoMa_Ind) = KoAkt_NeuZiel
                            KoMaSlo(KoMa_Ind) = KoSlo
                            P97_KoMaIndErhoehen()
                        End If
                    Next G
                End If

            Next X
        Next DiPla

        ' Kreuzung, allgemein:
        If KonKreuzGes_Ind <> 0 Then

            For I = 0 To KonKreuzGes_Ind - 1
                ' Slot, Aktualität und Staus ermitteln:
                P83_KreuzungsSlotSuchen(CStr(KonKreuzGes(I)), WeichenStellung, KoSlo)

                ' Crossing rows always carry status "N" and Akt 0; only slot and index vary.
                KoMaAll(KoMa_Ind) = "A"c
                KoMaDip(KoMa_Ind) = CShort(0)
                KoMaWeg(KoMa_Ind) = CByte(0)
                KoMaObj(KoMa_Ind) = "K"c
                KoMaInd(KoMa_Ind) = WeichenStellung
                KoMaKey(KoMa_Ind) = KonKreuzGes(I).ToString
                KoMaSta(KoMa_Ind) = "N"c
                KoMaAkt(KoMa_Ind) = 0
                KoMaSlo(KoMa_Ind) = KoSlo
                P97_KoMaIndErhoehen()

            Next I

        End If

        ' Kreuzung, DiPla:
        For DiPla = 0 To C1.DiPla_Index - 1
            C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonGemKreuz(DiPla), 1)
            If C1.Temp_Parm1_Ind <> 0 Then
                For I = 0 To C1.Temp_Parm1_Ind - 1
                    ' Slot, Aktualität und Staus ermitteln:
                    P83_KreuzungsSlotSuchen(C1.Temp_Parm1(I), WeichenStellung, KoSlo)

                    KoMaAll(KoMa_Ind) = "N"c
                    KoMaDip(KoMa_Ind) = CShort(DiPla)
                    KoMaWeg(KoMa_Ind) = CByte(0)
                    KoMaObj(KoMa_Ind) = "K"c
                    KoMaInd(KoMa_Ind) = WeichenStellung
                    KoMaKey(KoMa_Ind) = C1.Temp_Parm1(I).ToString
                    KoMaSta(KoMa_Ind) = "N"c
                    KoMaAkt(KoMa_Ind) = 0
                    KoMaSlo(KoMa_Ind) = KoSlo
                    P97_KoMaIndErhoehen()
                Next I
            End If
        Next DiPla

        ' Kreuzung, DiPlS:

        For DiPla = 0 To C1.DiPla_Index - 1
            For X = 0 To C1.DiPla_AnzAltZielSig(DiPla)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonKreuz(X, DiPla), 1)
                If C1.Temp_Parm1_Ind <> 0 Then
                    For I = 0 To C1.Temp_Parm1_Ind - 1
                        ' Slot, Aktualität und Staus ermitteln:
                        P83_KreuzungsSlotSuchen(C1.Temp_Parm1(I), WeichenStellung, KoSlo)

                        KoMaAll(KoMa_Ind) = "N"c
                        KoMaDip(KoMa_Ind) = CShort(DiPla)
                        KoMaWeg(KoMa_Ind) = CByte(X + 1)
                        KoMaObj(KoMa_Ind) = "K"c
                        KoMaInd(KoMa_Ind) = WeichenStellung
                        KoMaKey(KoMa_Ind) = C1.Temp_Parm1(I).ToString
                        KoMaSta(KoMa_Ind) = "N"c
                        KoMaAkt(KoMa_Ind) = 0
                        KoMaSlo(KoMa_Ind) = KoSlo
                        P97_KoMaIndErhoehen()
                    Next I
                End If
            Next X
        Next DiPla

        ' Pa-Ziel, allgemein:

        If KonPaZielGes_Ind <> 0 Then

            For I = 0 To KonPaZielGes_Ind - 1

                ' Builds the signal key from the 4-digit number, for example 12 gives "S0012".
                KoMak = "S" & KonPaZielGes(I).ToString("0000")
                C1.P19_StaZiGleisIndexSuchen(KoMak, KoAkt_NeuZiel, GleisIndex)
                ' Die Sperrung des Paarungszieles ist bereits aufgelöst, wenn der Abschnitt in Fahrtrichtung "N" befahrbar ist:
                If C1.StaZi_Verwendung(KoAkt_NeuZiel) <> "N" Then

                    ' Slot, Aktualität und Staus ermitteln:
                    P84_PaZielSlotSuchen(CStr(KonPaZielGes(I)), WeichenStellung, KoSlo)

                    KoMaAll(KoMa_Ind) = "A"c
                    KoMaDip(KoMa_Ind) = CShort(0)
                    KoMaWeg(KoMa_Ind) = CByte(0)
                    KoMaObj(KoMa_Ind) = "P"c
                    KoMaInd(KoMa_Ind) = WeichenStellung
                    KoMaKey(KoMa_Ind) = KonPaZielGes(I).ToString
                    KoMaSta(KoMa_Ind) = "P"c
                    KoMaAkt(KoMa_Ind) = 0
                    KoMaSlo(KoMa_Ind) = KoSlo
                    P97_KoMaIndErhoehen()
                End If
            Next I

        End If

        ' Pa-Ziel, DiPla:

        For DiPla = 0 To C1.DiPla_Index - 1
            C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonGemPaZiel(DiPla), 1)
            If C1.Temp_Parm1_Ind <> 0 Then

                For I = 0 To C1.Temp_Parm1_Ind - 1

                    ' KoAkt_NeuZiel first holds the target number for the key. After P19 the next
                    ' line uses it as a StaZi index.
                    KoAkt_NeuZiel = CShort(C1.Temp_Parm1(I))
                    KoMak = "S" & KoAkt_NeuZiel.ToString("0000")
                    C1.P19_StaZiGleisIndexSuchen(KoMak, KoAkt_NeuZiel, GleisIndex)
                    ' Die Sperrung des Paarungszieles ist bereits aufgelöst, wenn der Abschnitt in Fahrtrichtung "N" befahrbar ist:
                    If C1.StaZi_Verwendung(KoAkt_NeuZiel) <> "N" Then

                        ' Slot, Aktualität und Staus ermitteln:
                        P84_PaZielSlotSuchen(C1.Temp_Parm1(I), WeichenStellung, KoSlo)

                        KoMaAll(KoMa_Ind) = "N"c
                        KoMaDip(KoMa_Ind) = CShort(DiPla)
                        KoMaWeg(KoMa_Ind) = CByte(0)
                        KoMaObj(KoMa_Ind) = "P"c
                        KoMaInd(KoMa_Ind) = WeichenStellung
                        KoMaKey(KoMa_Ind) = C1.Temp_Parm1(I).ToString
                        KoMaSta(KoMa_Ind) = "P"c
                        KoMaAkt(KoMa_Ind) = 0
                        KoMaSlo(KoMa_Ind) = KoSlo
                        P97_KoMaIndErhoehen()
                    End If
                Next I

            End If
        Next DiPla

        ' Pa-Ziel,DiPlS:
        For DiPla = 0 To C1.DiPla_Index - 1
            For X = 0 To C1.DiPla_AnzAltZielSig(DiPla)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonPaZiel(X, DiPla), 1)
                If C1.Temp_Parm1_Ind <> 0 Then

                    For I = 0 To C1.Temp_Parm1_Ind - 1

                        ' Same reuse of KoAkt_NeuZiel as in the plan-wide Pa-Ziel pass.
                        KoAkt_NeuZiel = CShort(C1.Temp_Parm1(I))

                        ' Die Sperrung des Paarungszieles ist bereits aufgelöst, wenn der Abschnitt in Fahrtrichtung "N" befahrbar ist:
                        KoMak = "S" & KoAkt_NeuZiel.ToString("0000")
                        C1.P19_StaZiGleisIndexSuchen(KoMak, KoAkt_NeuZiel, GleisIndex)

                        If C1.StaZi_Verwendung(KoAkt_NeuZiel) <> "N" Then

                            ' Slot, Aktualität und Staus ermitteln:
                            P84_PaZielSlotSuchen(C1.Temp_Parm1(I), WeichenStellung, KoSlo)

                            KoMaAll(KoMa_Ind) = "N"c
                            KoMaDip(KoMa_Ind) = CShort(DiPla)
                            KoMaWeg(KoMa_Ind) = CByte(X + 1)
                            KoMaObj(KoMa_Ind) = "P"c
                            KoMaInd(KoMa_Ind) = WeichenStellung
                            KoMaKey(KoMa_Ind) = C1.Temp_Parm1(I).ToString
                            KoMaSta(KoMa_Ind) = "P"c
                            KoMaAkt(KoMa_Ind) = 0
                            KoMaSlo(KoMa_Ind) = KoSlo
                            P97_KoMaIndErhoehen()
                        End If
                    Next I
                End If
            Next X
        Next DiPla

        ' Total Neu 07.09.2011:
        ' Nach und nach alle Prios auflösen, beginnend immer mit Prio 0:
        ' Dip Hat Dpl_Prio <> "2":
        If C1.DiPla_KonDiPlan_Ind <> 0 Then
            DiPla = 0
NächsterPrioPlan:
            ' Prios nicht 2:
            If C1.DiPla_Prioritaet(DiPla) <> 2 Then
                ' Prios größer als letzte Maximal-Prio:
                If DiPla > C1.DiPla_KonDiPlan_Dim Then GoTo NächsterDiPlan

                ' The three lists are read in step by the same index I: Parm1 holds plan indices,
                ' Parm2 the type letter, Parm3 the signal index. They must have equal length.
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonDiPlan(DiPla), 1)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonDiPlArt(DiPla), 2)
                C1.P62_TemporaereParameterlisteErstellen(True, C1.DiPla_KonDiPlObj(DiPla), 3)

                ' Akt. DiPla hat keine Konfliktdiagrammstufen:
                If C1.Temp_Parm1_Ind = 0 Then GoTo NächsterDiPlan

                ' Desweiteren werden ausschließlich die Fahrplaninfos bearbeitet, die kleinere Prio als zu kontrollierende Fahrplan haben:
                I = 0
NächsteStufe:
                ' Each Temp_Parm1 entry is used directly as a plan index into DiPla_Prioritaet and
                ' DiPla_ZielSignale.
                DiPla_IstPrio = CShort(C1.Temp_Parm1(I))

                ' Fahrplan hat eine höhere Prio als erwartet, d.h. von oben abgehandelt oder größer als das letztes Max.:
                If C1.DiPla_Prioritaet(DiPla) >= C1.DiPla_Prioritaet(DiPla_IstPrio) Then GoTo NächsterDiPlan

                ' Anderer Fahrplan:
                If DiPla <> DiPla_IstPrio Then
                    ' Fahrpläne haben untereinander eine Sperrung:
                    If C1.Temp_Parm2(I) = "Z" Or C1.Temp_Parm2(I) = "P" Then
                        ' Zielsignal ist Startsignal (d.h. Überlapptes Ziel, da dieses die gleiche Zeile erhält):
                        If C1.Temp_Parm3(I) = C1.DiPla_StartSignalInd(DiPla) Then GoTo NächsterEintrag

                        ' Alle Zielsignale der Dip auf ein Start-Signal des Vordiplns untersuchen:
                        ' (wenn kein Zugstauungsabbruch vorliegt. wird es hierdurch bereits sauber abgehendelt)

                        ' Zielsignale der einzelnen Fahrpläne auf Vorfahrtskonflikt untersuchen:
                        For K1 = 0 To 2
                            ' 32767 marks an unused target slot and must not be compared as a
                            ' signal index.
                            If C1.DiPla_ZielSignale(K1, DiPla_IstPrio) <> 32767 Then
                                If C1.DiPla_ZielSignale(K1, DiPla_IstPrio) = C1.DiPla_StartSignalInd(DiPla) Then
                                    GoTo NächsterEintrag
                                End If
                            End If
                        Next K1

                    End If
                End If

                ' Reached by the first entry that is not excused above. It writes one row and then
                ' continues with the next plan, so each plan gets at most one priority row.
                GoTo VordiplanEintragen

NächsterEintrag:
                I = I + 1
                If I < C1.Temp_Parm1_Ind Then GoTo NächsteStufe
                GoTo NächsterDiPlan

VordiplanEintragen:
                ' Vordiplan kommt Dip zuvor:

                KoSlo = C1.StaZi_SlotNr(C1.DiPla_StartSignalInd(DiPla_IstPrio))

                ' All
                KoMaAll(KoMa_Ind) = "N"c

                ' Dip
                KoMaDip(KoMa_Ind) = CShort(DiPla)

                ' Weg
                KoMaWeg(KoMa_Ind) = CByte(0)

                ' Obj
                KoMaObj(KoMa_Ind) = "R"c

                ' Ind
                KoMaInd(KoMa_Ind) = DiPla_IstPrio

                ' Key
                KoMaKey(KoMa_Ind) = (DiPla_IstPrio + 1).ToString("000")

                ' Sta
                KoMaSta(KoMa_Ind) = "N"c

                ' Akt
                KoMaAkt(KoMa_Ind) = 0

                ' Slo
                KoMaSlo(KoMa_Ind) = KoSlo

                P97_KoMaIndErhoehen()

                ' Set only when a priority row was actually added.
                KzPrio = True

            End If
NächsterDiPlan:
            DiPla = DiPla + 1
            ' Hand-built loop over all plans. Every skip path ends here so DiPla always advances.
            If DiPla < C1.DiPla_Index Then GoTo NächsterPrioPlan
        End If

        ' Zeile schreiben:
        C1.Vor_Zeile(C1.Vor_Ind) = "--"
        P03_VorIndErhöhen(1)

        ' Zeile schreiben:
        C1.Vor_Zeile(C1.Vor_Ind) = "------------------------------------------ Konflikt.Management einrichten ---------------------------------------"
        P03_VorIndErhöhen(1)

        ' Zeile schreiben:
        C1.Vor_Zeile(C1.Vor_Ind) = "--"
        P03_VorIndErhöhen(1)

        Vor_Ist = 0
        DiPla = 0
        pvorind = 0

        ' Umsetzen nach LUA-Tabelle:
Start1:
        ' ------------------------------------------------------------------------------------------------------
        C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KoMaStart[" & DiPla.ToString & "] = " & pvorind.ToString & "                        -- Ablaufplan-Zeile (Index) " & DiPla.ToString
        ' Start offset of this plan's rows in the Lua table. For example, if plan 0 emitted 3
        ' rows, this writes Plx_KoMaStart[1] = 3.
        P03_VorIndErhöhen(1)

        ' Leerzeile:
        C1.Vor_Zeile(C1.Vor_Ind) = " "
        P03_VorIndErhöhen(1)

        Vor_ZielVK = 0
Start3:
        ' Startvorbedingung Array neu schreiben, dazu Zeilenweise Schleife durchsuchen:

        Z2 = 0
        Do
            ' Rows with Dip 0 and All "A" are the global locks. They pass this test for every
            ' plan, so the same global row is written again in each plan's block.
            If KoMaDip(Z2) = 0 And KoMaAll(Z2) = "A" Then
                ' Konfliktmanagement aller Fahrpläne, gilt für jeden Fahrplan
            Else
                ' Es handelt sich um einen anderen Fahrplan:
                If KoMaDip(Z2) <> DiPla Then GoTo NächsteZeile
            End If

            ' Weg 0 rows are emitted only in the first pass (Vor_ZielVK = 0). In later passes they
            ' fall through without output.
            If KoMaWeg(Z2) = 0 Then
                ' Wenn es die erste Fahrweganlage ist, dann:
                If Vor_ZielVK = 0 Then
                    ' Anzahl VorBefehle ist 0, dann ist das UrBefehl, deshalb muss noch gesetzt werden: Dip/Weg:
                    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KoMaDip[" & pvorind.ToString & "] = " & DiPla.ToString
                    P03_VorIndErhöhen(1)
                    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KoMaWeg[" & pvorind.ToString & "] = 0"
                    P03_VorIndErhöhen(1)

                    ' Befehl hier wieder neu aufbauen:
                    P74_LuaZeilenKonfliktmanagement(pvorind, Z2)

                    ' Lua-Start-Index um 1 erhöhen:
                    pvorind = pvorind + CShort(1)
                    C1.Vor_Zeile(C1.Vor_Ind) = " "
                    P03_VorIndErhöhen(1)

                End If

            Else
                ' A row with Weg n is written only in pass n.
                If KoMaWeg(Z2) = Vor_ZielVK Then
                    ' Anzahl VorBefehle ist gleich VorVKAnzahl:
                    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KoMaDip[" & pvorind.ToString & "] = " & DiPla.ToString
                    P03_VorIndErhöhen(1)
                    C1.Vor_Zeile(C1.Vor_Ind) = "Plx_KoMaWeg[" & pvorind.ToString & "] = " & Vor_ZielVK.ToString
                    P03_VorIndErhöhen(1)

                    P74_LuaZeilenKonfliktmanagement(pvorind, Z2)
                    pvorind = pvorind + CShort(1)
                    C1.Vor_Zeile(C1.Vor_Ind) = " "
                    P03_VorIndErhöhen(1)
                End If
            End If
NächsteZeile:
            Z2 = Z2 + 1
        Loop While Z2 < KoMa_Ind

        ' ------------------------------------------------------------------------------------------------------

        Vor_ZielVK = Vor_ZielVK + 1
        ' Four passes per plan, one for each Weg value 0 to 3. Each pass scans the whole table, so
        ' a plan's rows come out grouped by Weg in ascending order. Rows with Weg above 3 are
        ' never written.
        If Vor_ZielVK < 4 Then GoTo Start3
        DiPla = DiPla + 1
        If DiPla < C1.DiPla_Index Then GoTo Start1

        ' AnzKoMa is the highest Lua row index written. It is -1 if no row was written.
        AnzKoMa = pvorind - CShort(1)
        ' This blank line goes to the Pfu list, not to the Vor lines written above.
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' -----------------------------------------------------------------------------------------------------
    End Sub
End Class

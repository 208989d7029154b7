Imports System.Math
Partial Public Class Form10
    Inherits System.Windows.Forms.Form


    Private Sub P24_GleichePaZielVerwendungAllerDAZeilen()

        'In diesem Pgm-Teil wird untersucht, ob es in KonPaZiel gleiche Ziele gibt, die in unterschiedlichen
        '                   Fahrstraßen startsignal- und unterschiedlich zielsignalmäßig verlaufen. Für diese wird
        '                   in den folgenden Pgm-Teilen dieses Moduls dann eine gleiche DA-Zeile verwendet.
        '                   Durchlauf durch alle Hauptpläne und deren gemeinsam genutzte PZiele:
        '                   alle diese PZiele werden in Parmenliste geführt. Dieses wird für den nächsten Hauptpl wiederholt.
        '                   In einer 2. Schleife werden die beiden Parmenlisten direkt miteinander verglichen. Liegt
        '                   ein übereinstimmendes Ziel vor, so wird dieses in KonPaZielGes ausgegeben.
        '                   In der 3.Schleife werden diese Ziele aus den KonPaZiel-Listen entfernt.

        Dim Ziel_Com, Ziel_akt As Short
        Dim aktindOK As Boolean

        Dim ind1, ind2, ind4, ind5, ind8 As Short

        '###############      es folgt: einfach auf gleiche Ziel vergleichen        ################################
        ind1 = 0
        ' Each plan is compared only with the plans after it. The last plan is never the outer
        ' one, because it has no later plans.
        Do While ind1 <= DiPla_Index - 2
            '               ###############       indexLoop in der ersten Arrayde_dimension von KonGemPaZiel   ###################

            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZiel(ind1), 1)

            If Temp_Parm1_Ind = 0 Then        'enthält HiPlax als Haupthiplan keine KonPaZiele?
                aktindOK = False
            Else

                ind2 = 0
                Do
                    aktindOK = False
                    ' List entries are converted to Short here, so every entry must be numeric
                    ' text.
                    Ziel_Com = Temp_Parm1(ind2)  '   Ziel vom selektierten MainHiPlax

                    '                        ##################    alle Unterprogramme durchlaufen    ############################
                    ind4 = ind1 + 1
                    ' Only the second slot's list is rebuilt per later plan, so Temp_Parm1 stays
                    ' the outer plan's list throughout.
                    Do
                        '
                        '
                        P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZiel(ind4), 2)
                        ' A later plan with no targets lacks the target, so the target is not
                        ' recorded.
                        If Temp_Parm2_Ind = 0 Then
                            aktindOK = False
                            GoTo keinZielGefunden2_HiPlax1xx
                        Else
                            '
                            ind5 = 0
                            '                 ######################  Ziele des selektierten Unterprogrammes durchlaufen ####################
                            Do
                                Ziel_akt = Temp_Parm2(ind5)  '    Ziel des selektierten Unterprogrammes
                                If Ziel_Com = Ziel_akt Then
                                    aktindOK = True
                                    ' Exit Do leaves only the target scan and goes on to the next
                                    ' later plan.
                                    Exit Do
                                End If

                                ind5 = ind5 + 1             '   nächstes Ziel oder nicht?
                                If ind5 > Temp_Parm2_Ind - 1 Then
                                    ' The first later plan that lacks the target jumps past the
                                    ' recording. So a target is kept only if no later plan is
                                    ' missing it.
                                    GoTo keinZielGefunden2_HiPlax1xx
                                End If
                            Loop
                        End If


                        ind4 = ind4 + 1
                    Loop While ind4 <= DiPla_Index - 1
                    If aktindOK Then
                        ' The same target can be recorded more than once. Removal just marks the
                        ' same entries again, so this does no harm.
                        KonPaZielGes(KonPaZielGes_Ind) = Ziel_Com
                        P23_KonPaZielGesIndErhoehen()
                    End If

                    '################           wenn kein Ziel gefunden, dann gleich überspringen                  ####################

keinZielGefunden2_HiPlax1xx:

                    ind2 = ind2 + 1

                Loop While ind2 <= Temp_Parm1_Ind - 1
            End If

            ind1 = ind1 + 1

        Loop

        '               ###############    nicht benötigte Ziele jetzt in KonPaZiel  löschen   ################


        If KonPaZielGes_Ind <> 0 Then
            ' The lists are parsed and rewritten once per shared target, not once in total.
            For ind8 = 0 To KonPaZielGes_Ind - 1
                Ziel_Com = KonPaZielGes(ind8)

                For ind4 = 0 To DiPla_Index - 1

                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZiel(ind4), 1)
                    ' Both lists are parallel and share the index ind5, so they must hold the same
                    ' number of entries.
                    P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZielAOrt(ind4), 2)

                    If Temp_Parm1_Ind <> 0 Then
                        For ind5 = 0 To Temp_Parm1_Ind - 1

                            Ziel_akt = Temp_Parm1(ind5)

                            If Ziel_akt = Ziel_Com Then
                                ' "X" marks an entry for dropping. It is never compared as a
                                ' number after this point.
                                Temp_Parm1(ind5) = "X"
                            End If
                        Next
                        ' Cleared so the first surviving entry starts a new list. If no entry
                        ' survives, both lists stay Nothing.
                        DiPla_KonGemPaZiel(ind4) = Nothing
                        DiPla_KonGemPaZielAOrt(ind4) = Nothing

                        '##################        aktuelle Liste der KonPaZiele reorganisieren                 ###################

                        For ind5 = 0 To Temp_Parm1_Ind - 1
                            If Temp_Parm1(ind5) <> "X" Then
                                If DiPla_KonGemPaZiel(ind4) = Nothing Then
                                    DiPla_KonGemPaZiel(ind4) = Temp_Parm1(ind5)
                                    ' The location list is overwritten at the first surviving
                                    ' entry, which keeps it in step with the target list.
                                    DiPla_KonGemPaZielAOrt(ind4) = Temp_Parm2(ind5)
                                Else
                                    DiPla_KonGemPaZiel(ind4) = DiPla_KonGemPaZiel(ind4) & "," & Temp_Parm1(ind5)
                                    DiPla_KonGemPaZielAOrt(ind4) = DiPla_KonGemPaZielAOrt(ind4) & "," & Temp_Parm2(ind5)
                                End If
                            End If
                        Next
                        '##################          KeyNamens-Listen sind reorgansiert                   ################

                    End If

                Next

            Next


        End If


    End Sub


'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Private Sub P35_DAZeileFuerZuegeErmitteln()

        'hier: nur die UP, in denen die gesuchten Zugaufträge auftreten, mit dem Startsignal zur Identifizierung
        'im Hiplan erwähnen und DA-Zeile ermitteln

        'FuP_DAZeile(FuP_Ind) = Unterprogramm, das den ZugAuftrag enthält; untersucht für DA-Zeile

        Dim String_StaZi As String

        Dim StaZi_SK_Id_Num As Short

        Dim si1, si2 As Short


        '  ##################              Unterprogramme untersuchen, in denen der gesuchten Zugauftrag gerufen wird           ###################

        For si1 = 0 To FuP_Ind - 1

            ' 32767 is Short.MaxValue and means no row was found. It remains if no start signal
            ' matches.
            FuP_DAZeile(si1) = 32767

            '################    da es ohnehin nur 1 Wert pro DH gibt, diesen hier direkt ermitteln  mit Schlüssel des UP       ################

            For si2 = 0 To DiPla_Index - 1
                String_StaZi = StaZi_Signal(DiPla_StartSignalInd(si2))      'full_keyname des startsignals
                ' Mid is 1-based, so this takes characters 2 to 5 and skips the first. Text that
                ' is not numeric fails the conversion to Short.
                StaZi_SK_Id_Num = Mid(String_StaZi, 2, 4)                   'encoding vergleichen

                If FuP_SignalKeyId(si1) = StaZi_SK_Id_Num Then
                    ' The loop does not stop at a match, so the last matching row wins.
                    FuP_DAZeile(si1) = si2
                End If

            Next


        Next

    End Sub


    Private Sub P39_ErmittelnAnzahlZiele()

        '#################         feststellen, wieviele alte Ziele benötigt werden, d.h. das Ziel steht auf <> 32767   ###############


        Dim DiPlaZZiIndRe As Short
        Dim DiPlaZah_Ind As Short
        Dim DiPlaZZiInd As Short


        '               ###########           Schleife über alle DKE-Zeilen's der Hiplax's   ############################################

        For DiPlaZah_Ind = 0 To DiPla_Index - 1

            DiPlaZZiIndRe = 0

            ' Only slots 1 and 2 are counted, so the result is 0 to 2. For example, slot 1 = 5 and
            ' slot 2 = 32767 gives 1.
            For DiPlaZZiInd = 1 To 2

                If DiPla_ZielSignale(DiPlaZZiInd, DiPlaZah_Ind) <> 32767 Then

                    DiPlaZZiIndRe = DiPlaZZiIndRe + 1

                End If

            Next

            DiPla_AnzAltZielSig(DiPlaZah_Ind) = DiPlaZZiIndRe

        Next

    End Sub


    Private Sub P40_PlanExMainGenerieren()

        '###############################         Benennung und Header erzeugen          ######################################################################

        Pma_Zeile(Pma_Ind) = "function PlanExMain()"
        ' Every line must be followed by the increment, or the next assignment overwrites it. The
        ' order of the assignments is the order of the Lua output.
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  ---------------------------------------------------------------------------------------------------------"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  EEP-Zeit aktualisiere (Lfd. Sekunden seit 0:00 Uhr) "
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  ---------------------------------------------------------------------------------------------------------"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "   Plx_AktLfdSek = EEPTime"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = " "
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  ---------------------------------------------------------------------------------------------------------"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  Anmeldungen abarbeiten, sofern Start-Stopp-Signal auf Fahrt gestellt ist"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "--  ---------------------------------------------------------------------------------------------------------"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "    if Plx_StS == 1 then"
        P04_PmaIndErhöhen(1)

        ' The Lua loop includes both ends and runs from the start slot to the end slot.
        Pma_Zeile(Pma_Ind) = "       for Plx_SlotNr = Plx_SloZeiAnf, Plx_SloZeiEnd, 1 do"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "           Plx_RC, Plx_Anmeldung = EEPLoadData(Plx_SlotNr)"
        P04_PmaIndErhöhen(1)

        ' The doubled quotes produce a single pair of quotes in the output. The loaded value is
        ' therefore compared with the string "1", not with a number.
        Pma_Zeile(Pma_Ind) = "           if Plx_Anmeldung == ""1"" then"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "               Plx_AktZeiSlo = Plx_SlotNr"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "               Plx_AktAnzZie = 1"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "               PlxCheckAusfahrt()"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "           end"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "       end"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "    end"
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = "end   "
        P04_PmaIndErhöhen(1)

        Pma_Zeile(Pma_Ind) = " "
        P04_PmaIndErhöhen(1)

    End Sub

End Class

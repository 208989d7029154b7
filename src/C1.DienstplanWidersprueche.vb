' Runs consistency checks over the service-plan rows (DiPla_* arrays) against the signal table
' (StaZi_*) and the track data (EEP_*), and also supplies helpers for track colouring, signal
' naming and connector lookup. P12 makes four passes in a fixed order. First it finds conflicting
' selection conditions. Second it levels the delay values per start signal. Third it checks that
' every route to a "K"-type target has a usable track. Fourth it collects the "Z" signals into
' Ext_Signal. Conflicts go through P12A into the four parallel DiWid_* lists. Every message is
' raised by calling P98 to reset the shared Fehl_* fields, then setting them, then calling P99.
Partial Public Class C1

    ' *****************************************************************************************
    ' ****************** Daten zur Dienstplananlage *******************************************
    ' *****************************************************************************************

    ' Dienstpläne

    ' ****************** Daten aus dem EEP-Anlagenbestand ***********************************

    ' *** 20.03.2012 --- NEUE ID-Variable ***
    ' *** Ende ***

    ' *** 13.01.2012 --- ID-Variable ***
    ' *** ENDE ***

    ' Stammdaten (EEP-Anlage)

    ' Zusätzliche EEP-Anlagen-Daten (nur bei Ausbau):
    ' ===============================================

    ' *****************************************************************************************
    ' ********** Daten des Dienstplans (Tabelle 'StaDip') *************************************
    ' *****************************************************************************************
    
    ' Call-by-Ref-Austausch mit 'P62_TemporaereParameterlisteErstellen'


    Public Shared Sub P12_DienstplanWiderspruechePruefen(ByRef KzFehl As Boolean)

        ' *************************************************************************************
        ' *** Prüfen, ob widersprüchliche Auswahlbedingungen des gleichem Start- und Zielsignals 
        ' vorliegen, die nicht anders aufzulösen sind (Verursacher: Info-Datenbank-Dienstpläne)
        ' *** Prüfen, ob für alle Zielsignale alle benötigten befahrbaren Fahrstrassen vorhanden 
        ' sind (Verursacher: Info-Datenbank-Dienstpläne und Stammdaten) --> Fahrstr.neu aufnehmen
        ' *** Prüfen, ob die Verzögerungswerte überall ausreichend sind (Verursacher: Stammdaten
        ' Gleis) --> Prüfsumme in den Stammdaten-Gleisen korr.
        ' *** Prüfen, ob für alle dynamischen Signale mindestens eine Dispositions-Fahrstrasse 
        ' angegeben ist (Verursacher: Infostufe) --> Meldung erzeugen    
        ' *************************************************************************************

        Dim GleisTyp_I As Char
        Dim GleisTyp_Y As Char
        Dim Zaehler_I As Short
        Dim Signal_I As String = Nothing
        Dim Signal_Y As String = Nothing


        ' KzFehl is set True only by a recorded selection conflict or by the confirmed abort in
        ' the third pass. The delay corrections and warnings leave it unchanged.
        KzFehl = False
        Zaehler_I = 0

        'Prüfen auf unterschiedliche Auswahlbedingungen bei gleichem Ziel- und Startsignal   *****
        ' *********************************************************************************************
        While Zaehler_I <= DiPla_Index - 1
            ' The first pass looks only at rows flagged for direction reversal. Every other row is
            ' skipped but still counted.
            If Not DiPla_RichtUmkehr(Zaehler_I) Then
            Else
                Dim ZielZaehler As Short = 0
                Do
                    ' A row holds up to three target signals in columns 0 to 2. The value 32767
                    ' marks the first unused column and ends the scan for that row.
                    If ZielZaehler > 2 Or DiPla_ZielSignale(ZielZaehler, Zaehler_I) = 32767 Then Exit Do
                    Dim ZielSignalIndex = DiPla_ZielSignale(ZielZaehler, Zaehler_I)
                    Dim ZielGleisIndex = StaZi_GleisIndex(ZielSignalIndex)
                    ' A target is examined only when the track carrying the target signal has its
                    ' EEP_SignalRiUm flag set.
                    If Not EEP_SignalRiUm(ZielGleisIndex) Then
                    Else
                        ' *********************************************************************************************
                        ' *** Schleife zum Auffinden der von 'I' verschiedenen 'Y'-Fahrstrassen-Zeilen. ***************
                        ' *********************************************************************************************
                        Dim DiPla_Z As Short = 0
                        While DiPla_Z < DiPla_Index
                            If Not (DiPla_StartSignalInd(DiPla_Z) = ZielSignalIndex) Then
                            Else
                                ' Row 0 never takes part on either side, so no conflict is ever
                                ' recorded for it.
                                If Zaehler_I = 0 Or DiPla_Z = 0 Then
                                    GoTo BrauchtKeineAnzeige
                                Else
                                    ' A selection type of "A" on either row counts as a conflict
                                    ' without calling P11, and P12A lists both rows as "Alle Züge".
                                    Signal_I = Nothing
                                    Signal_Y = Nothing
                                    If (DiPla_Auswahl_Art(Zaehler_I) = "A" Or DiPla_Auswahl_Art(DiPla_Z) = "A") Then
                                        GoTo AnzeigNoetig
                                    ElseIf (DiPla_Auswahl_Art(Zaehler_I) = "A") Then
                                        GoTo BrauchtKeineAnzeige
                                    Else

                                        ' Trailing blanks are trimmed from both selection keys
                                        ' before they go to P11, so keys that differ only in
                                        ' padding compare equal.
                                        Signal_I = RTrim(DiPla_Auswahl_Key(Zaehler_I))
                                        GleisTyp_I = DiPla_Auswahl_Art(Zaehler_I)
                                        Signal_Y = RTrim(DiPla_Auswahl_Key(DiPla_Z))
                                        GleisTyp_Y = DiPla_Auswahl_Art(DiPla_Z)

                                        ' P11 reports its result through the shared KzWiderspruch
                                        ' flag, which is read right after the call.
                                        Call P11_WiderspruchFeststellen(Signal_I, Signal_Y, GleisTyp_I, GleisTyp_Y, KzWiderspruch)
                                        If KzWiderspruch Then GoTo AnzeigNoetig
                                        GoTo BrauchtKeineAnzeige
                                    End If
                                End If  'Dienstplan-Zeile prüfen

AnzeigNoetig:
                                ' One conflict entry is appended for each matching pair of row I,
                                ' target column and row Z. The same pair can therefore be listed
                                ' more than once.
                                KzFehl = True
                                Call P12A_WiderspruecheVerwalten(Zaehler_I, Signal_I, GleisTyp_I, _
                                                                DiPla_Z, Signal_Y, GleisTyp_Y)
                            End If  'Dienstplan-Zeile 'DiPla_Z' ist Fahrstrasse ?

BrauchtKeineAnzeige:
                            DiPla_Z = DiPla_Z + 1
                        End While   ' Verschiedene Auswahlbedingungen PRÜFEN
                    End If
                    ZielZaehler += 1
                Loop While ZielZaehler < 3   ' Max. 3 Zielsignale
            End If  ' Zeile nur bei Bypass-Umkehr-Funktion bearbeiten

            Zaehler_I = Zaehler_I + 1
        End While

        ' ******************************************************************************************
        ' *** Prüfen, ob die maximale Verzögerungszeit bei allen Signalen enthalten ist ***
        ' ******************************************************************************************
        Dim Jetzige_Verzoegerung As Short = 0
        Dim Signale_Mit_MaxVerzoegerung As String = Nothing
        Dim b_MinEinAuflisten As Boolean = False
        Dim Fahrstr_Mit_Max_Verzgerzeiten() As Short


        ' ReDim with bound DiPla_Dim gives DiPla_Dim+1 slots. The marking loops below only use
        ' indices 0 to DiPla_Dim-1 and assume DiPla_Index does not exceed DiPla_Dim.
        ReDim Fahrstr_Mit_Max_Verzgerzeiten(DiPla_Dim)

        ' Prüfen auf korrekte Verzögerungswerte, d.h. neue = max. Verzögerung der Fahrstr.  ******
        ' *********************************************************************************************
        Dim signalNr As Short = 0

        While signalNr <= StaZi_Ind - 1
            ' The second pass handles only signals whose StaZi_SigMitElseZeile entry is non-zero.
            ' All three accumulators are reset per signal.
            If StaZi_SigMitElseZeile(signalNr) = 0 Then
            Else
                Dim Signal As Short = signalNr
                Dim ElseZeile As Short = StaZi_SigMitElseZeile(signalNr)


                Signale_Mit_MaxVerzoegerung = Nothing
                b_MinEinAuflisten = False
                Jetzige_Verzoegerung = 0

                For summe As Short = 0 To DiPla_Dim - 1
                    ' 32767 marks rows that do not start at the current signal. Matching rows
                    ' store their own index, so the slot number equals the row number.
                    Fahrstr_Mit_Max_Verzgerzeiten(summe) = 32767
                Next

                Dim Fahrstr As Short = 0
                Do
                    If Not (Signal = DiPla_StartSignalInd(Fahrstr)) Then
                    Else
                        Fahrstr_Mit_Max_Verzgerzeiten(Fahrstr) = Fahrstr
                        ' Jetzige_Verzoegerung ends as the largest delay among the matching rows.
                        ' The flag is raised only when at least one delay is above 0, so signals
                        ' whose rows all have delay 0 produce no message.
                        If DiPla_Verzoegerung(Fahrstr) > Jetzige_Verzoegerung Then
                            Jetzige_Verzoegerung = DiPla_Verzoegerung(Fahrstr)
                            b_MinEinAuflisten = True
                        End If
                    End If

                    Fahrstr = Fahrstr + 1
                Loop While Fahrstr < DiPla_Index

                ' *******************************************************************************************
                ' *** Meldung erzeugen, wenn Verzögerungszeiten nicht korrekt sind ***
                ' *******************************************************************************************
                If Not b_MinEinAuflisten Then
                Else
                    ' Every matching row receives the maximum, and its 1-based row number is added
                    ' to the list. For example, rows at indices 2 and 4 with delays 10 and 20 both
                    ' become 20, the list reads "3, 5" and the second insert is "20".
                    For summe As Short = 0 To DiPla_Dim - 1
                        If Not (Fahrstr_Mit_Max_Verzgerzeiten(summe) = 32767) Then
                            DiPla_Verzoegerung(Fahrstr_Mit_Max_Verzgerzeiten(summe)) = Jetzige_Verzoegerung

                            If Signale_Mit_MaxVerzoegerung = Nothing Then
                                Signale_Mit_MaxVerzoegerung = (Fahrstr_Mit_Max_Verzgerzeiten(summe) + 1).ToString
                            Else
                                Signale_Mit_MaxVerzoegerung = Signale_Mit_MaxVerzoegerung & ", " & (Fahrstr_Mit_Max_Verzgerzeiten(summe) + 1).ToString
                            End If
                        End If
                    Next

                    ' The message is raised whenever some delay is positive, even if all rows
                    ' already held the same value. Insert 0 is the row list and insert 1 is the
                    ' applied maximum.
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "H"
                    Fehl_Code = "H-E00-P1213"
                    Fehl_Inserts(0) = Signale_Mit_MaxVerzoegerung
                    Fehl_Inserts(1) = Jetzige_Verzoegerung.ToString()
                    Call P99_FehlerBehandlung()
                End If
            End If
            signalNr = signalNr + 1
        End While

        ' ******************************************************************************************
        ' *** Prüfen, ob für alle aufgeführten Zielsignale mindestens 1 Fahrstrasse vorhanden ist ***
        ' ******************************************************************************************
        Dim Zaehler_Z As Short
        Dim Fahrstr_Key As String
        Dim Zaehler_S As Short


        Zaehler_I = 0

        Do
            Zaehler_Z = 0

            ' The third pass checks only the first target column of each row. A row without a
            ' target is skipped.
            If (DiPla_ZielSignale(Zaehler_Z, Zaehler_I) = 32767) Then
                GoTo BearbeitungBeenden
            End If

            ' *********************************************************************************
            ' Nur für dynamische Signale prüfen, ob noch mind. 1 Fahrstr. aufgelistet ist,
            ' wenn nicht, dann meldung erzeugen und Büro-Fahrstrassen automatik 
            ' anbieten (immer, also auch bei Neuerstellung-AutoModus)
            ' *********************************************************************************

            If Not (EEP_GleisTyp(StaZi_GleisIndex(DiPla_ZielSignale(Zaehler_Z, Zaehler_I))) = "K") Then
                GoTo BearbeitungBeenden
            End If
            ' P62 fills Temp_Parm1 with track indices from DiPla_Weg_I and Temp_Parm2 with the
            ' matching marks from DiPla_Weg_K. The two lists are read in parallel by the same
            ' index below.
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(Zaehler_Z, Zaehler_I), 1)
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_K(Zaehler_Z, Zaehler_I), 2)   ' Kontaktpunkte ("P" passiv) je Gleis

            ' *** Wenn es sich um ein Durchfahr- bzw. Rangiersignal handelt, bei dem keine Fahrstrasse 
            ' enthalten ist, dann Büro-Fahrstrassen-Automatik bereits hier starten ***************************

            If (Temp_Parm1_Ind = 0) Then GoTo KeineAnzeigeNoetig
            For Zaehler_S = 0 To (Temp_Parm1_Ind - 1)
                ' A "W" or "D" track whose parallel mark is "P" is enough for the row to pass
                ' without any message.
                If (EEP_GleisTyp(Temp_Parm1(Zaehler_S)) = "W" Or EEP_GleisTyp(Temp_Parm1(Zaehler_S)) = "D") Then
                    If (Temp_Parm2(Zaehler_S) = "P") Then
                        GoTo BearbeitungBeenden
                    End If

                End If
            Next

            For Zaehler_S = 0 To Temp_Parm1_Ind - 1
                ' Any "X" or "S" track in the list also lets the row pass without a message.
                If (EEP_GleisTyp(Temp_Parm1(Zaehler_S)) = "X" Or EEP_GleisTyp(Temp_Parm1(Zaehler_S)) = "S") Then
                    GoTo BearbeitungBeenden
                End If

            Next

KeineAnzeigeNoetig:
            ' If an "E" track is present, only a warning with the 1-based row number is raised,
            ' and processing continues with the next row.
            For Zaehler_S = 0 To Temp_Parm1_Ind - 1
                If (EEP_GleisTyp(Temp_Parm1(Zaehler_S)) = "E") Then

                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "W"
                    Fehl_Code = "W-E00-P1217"
                    Fehl_Inserts(0) = (Zaehler_I + 1).ToString()
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    GoTo BearbeitungBeenden
                End If
            Next

            ' Otherwise a question with the options "Ja" and "Nein" is shown. The answer comes
            ' back in Fehl_RetOpt1.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E00-P1218"
            Fehl_Inserts(0) = (Zaehler_I + 1).ToString()
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Fehl_Detail = True

            Call P99_FehlerBehandlung()
            ' Choosing option 1 raises E-E00-P1219, sets KzFehl and leaves at once. The remaining
            ' rows and the Ext_Signal collection are then not processed.
            If Fehl_RetOpt1 Then
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-E00-P1219"
                Call P99_FehlerBehandlung()
                KzFehl = True

                Exit Sub
            End If

BearbeitungBeenden:
            Zaehler_I = Zaehler_I + 1
        Loop While Zaehler_I < DiPla_Index

        ' ******************************************************************************************
        ' *** Das Array mit den Dynamischen Signalen der Tabelle 'StaZiEEP' für den Archivnamen holen ***
        ' ******************************************************************************************
        Zaehler_I = 0

        Do
            ' The fourth pass appends every signal name with usage "Z" to Ext_Signal unless that
            ' name is already present. Names already in the list are kept.
            If Not (StaZi_Verwendung(Zaehler_I) = "Z") Then
            Else
                Fahrstr_Key = StaZi_Signal(Zaehler_I)
                Zaehler_S = 0


                Do
                    ' The duplicate search runs over all Ext_Sig_Dim slots, not only the
                    ' Ext_Sig_Ind filled ones. The loop body runs at least once, so slot 0 is
                    ' always compared.
                    If Not (Fahrstr_Key = Ext_Signal(Zaehler_S)) Then
                    Else
                        GoTo BearbeitungBeenden2
                    End If

                    Zaehler_S = Zaehler_S + 1
                Loop While Zaehler_S < Ext_Sig_Dim

                Ext_Signal(Ext_Sig_Ind) = Fahrstr_Key

                Ext_Sig_Ind += 1

                ' ReDim Preserve with bound Ext_Sig_Dim keeps one spare slot past Ext_Sig_Ind. For
                ' example, with Dim 5 a write at index 5 makes Ind 6, Dim grows to 6, and the next
                ' write at index 6 stays in range.
                If Not (Ext_Sig_Ind > Ext_Sig_Dim) Then
                Else
                    Ext_Sig_Dim += 1
                    ReDim Preserve Ext_Signal(Ext_Sig_Dim)
                End If

            End If


BearbeitungBeenden2:
            Zaehler_I = Zaehler_I + 1
        Loop While Zaehler_I < StaZi_Dim
        Zaehler_S = 0

    End Sub


    ''' <summary>
    ''' Appends one conflict entry to the four parallel DiWid_* lists. The entry holds the 1-based
    ''' row numbers of both rows and a text for each row's filter. The ByRef arguments are read but
    ''' not changed.
    ''' </summary>
    Public Shared Sub P12A_WiderspruecheVerwalten(ByRef qd As Short, ByRef qf As String, ByRef FiQ As Char, _
    ByRef zd As Short, ByRef zf As String, ByRef FiZ As Char)
        

        ' *************************************************************************************
        ' Verwaltung der Widersprüche in der Widerspruchsliste 
        ' hochzählen des Widerspruchsindex
        ' *************************************************************************************

        Dim FiltArtQ As String
        Dim FiltArtZ As String

        If (FiQ = "F") Then
            FiltArtQ = "F"
        Else
            FiltArtQ = FiQ
        End If


        If (FiZ = "F") Then
            FiltArtZ = "F"
        Else
            FiltArtZ = FiZ
        End If

        ' The lists grow in steps of 10. Because the new upper bound is DiWid_Dimen, each list
        ' always has at least one free slot at DiWid_Index after this check.
        If (DiWid_Index > DiWid_Dimen - 1) Then
            DiWid_Dimen += 10
            ReDim Preserve DiWid_DiPlaZeiQ(DiWid_Dimen), DiWid_DiPlaFilQ(DiWid_Dimen), _
            DiWid_DiPlaZeiZ(DiWid_Dimen), DiWid_DiPlaFilZ(DiWid_Dimen)
        End If

        ' *************************************************************************************
        ' *** Zeilennummer der Dienstplan-Zeile vom Quellsignal ***
        DiWid_DiPlaZeiQ(DiWid_Index) = qd + 1
        ' An empty or Nothing key becomes "Alle Züge". Otherwise the text is the selection type, "
        ' = ", and the key: qd=4, FiQ="F", qf="X1" yields row 5 and "F = X1".
        If (qf = "") Then
            DiWid_DiPlaFilQ(DiWid_Index) = "Alle Züge"
        Else
            DiWid_DiPlaFilQ(DiWid_Index) = FiltArtQ & " = " & qf
        End If

        ' *** Zeilennummer der Dienstplan-Zeile vom Zielsignale ***
        DiWid_DiPlaZeiZ(DiWid_Index) = zd + 1

        If (zf = "") Then
            DiWid_DiPlaFilZ(DiWid_Index) = "Alle Züge"
        Else
            DiWid_DiPlaFilZ(DiWid_Index) = FiltArtZ & " = " & zf
        End If

        DiWid_Index = DiWid_Index + 1
    End Sub

    ''' <summary>
    ''' Derives a track colour from its height EEP_Z relative to EEPAnl_NormHoehe, HoeheLow and
    ''' HoeheHigh. The result goes into the ByRef Farbe; all values are opaque (alpha 255).
    ''' </summary>
    Public Shared Sub P15_FarbeEinstellen(ByVal GleisIndex As Integer, ByRef Farbe As Color)

        Dim hh As Byte
        Dim hs As Byte
        Dim hb As Byte
        Dim Anschluss_Hoehe As Integer
        Dim Diff_H As Integer
        Dim GleisLageAbstand As Integer
        Dim GleisEigHoehe As Integer
        Dim Diff_Y As Integer
        Dim Gleis_Abstand As Integer

        ' =============================================================================================
        ' *** Höheneinstellung als 100=braun, 255=rot und 0=gelb wählen, wenn es eine Prüfung nur auf 
        ' Gleishöhe geben soll (Test auf Anschlüsse ist weiter unter als Kommentar beschrieben) ***
        ' =============================================================================================
        Anschluss_Hoehe = EEPAnl_NormHoehe

        ' Tracks below the connection height take the warm scale at the label. The rest use a
        ' scale whose blue channel is always 255.
        If EEP_Z(GleisIndex) < Anschluss_Hoehe Then GoTo KeineAnschluss_Hoehe
        ' A track at exactly the connection height gets (0,0,255). This test comes before the
        ' HoeheHigh test, so it wins when both heights are equal.
        If EEP_Z(GleisIndex) = Anschluss_Hoehe Then
            hh = 0 ' Gleishöhe (Anschlusshöhe = Gleishöhe)
            hs = 0
        ElseIf EEP_Z(GleisIndex) = HoeheHigh Then
            hh = 180 ' Gleishöhe (Maximalhöhe = Gleishöhe)
            hs = 180
        Else
            ' ***** Farbliche Staffelung 100-255 für 100 Schritte rechnen: Berechnung des %-Wertes *****
            If (HoeheLow = 0) Then
                ' Gleis_Abstand is the height above HoeheLow expressed in hundredths of HoeheLow.
                ' When HoeheLow is 0, the code multiplies by 100 instead to avoid dividing by
                ' zero.
                Gleis_Abstand = (EEP_Z(GleisIndex) - HoeheLow) / 0.01
            Else
                Gleis_Abstand = (EEP_Z(GleisIndex) - HoeheLow) / (HoeheLow / 100)
            End If

            ' Percentages outside 1 to 100 fall back to 100. Inside the range, red and green run
            ' from 100 to 180: 50 gives 140, so the colour is (140,140,255).
            If (Gleis_Abstand < 1 Or Gleis_Abstand > 100) Then
                hh = 100
                hs = 100
            Else
                hs = CByte(100 + 0.8 * Gleis_Abstand)
                hh = hs
            End If
        End If

        Farbe = Color.FromArgb(255, hh, hs, 255)

        Exit Sub

KeineAnschluss_Hoehe:

        ' A track exactly at HoeheLow gets the fixed colour (255,180,100).
        If EEP_Z(GleisIndex) = HoeheLow Then
            hh = 255
            hs = 180
            hb = 100
        Else
            ' The reference span is the magnitude of HoeheLow, with 1 used when HoeheLow is 0 to
            ' avoid dividing by zero.
            If (HoeheLow = 0) Then
                GleisLageAbstand = 1
            ElseIf (HoeheLow < 0) Then
                GleisLageAbstand = (HoeheLow * -1)
            Else
                GleisLageAbstand = HoeheLow
            End If

            Diff_H = Anschluss_Hoehe - EEP_Z(GleisIndex)
            GleisEigHoehe = GleisLageAbstand - Diff_H

            ' Diff_Y is the track's remaining height within the span, in percent. For
            ' HoeheLow=-10, connection height 0 and Z=-5: span 10, Diff_H 5, Diff_Y 50.
            Diff_Y = GleisEigHoehe / (GleisLageAbstand / 100)

            ' Red falls by 1.27 and green by 1.16 per percent, never adding to the channel. For
            ' the example, 63.5 rounds to 64, so red is 191 and green is 122.
            GleisLageAbstand = 1.27 * Diff_Y
            If (GleisLageAbstand < 0) Then GleisLageAbstand = 0
            hh = CByte(255 - GleisLageAbstand)

            GleisLageAbstand = 1.16 * Diff_Y
            If (GleisLageAbstand < 0) Then GleisLageAbstand = 0
            hs = CByte(180 - GleisLageAbstand)

            ' Blue equals Diff_Y, floored at 0, giving 50 in the example. CByte raises an
            ' OverflowException if Diff_Y exceeds 255.
            If (Diff_Y < 0) Then Diff_Y = 0
            hb = CByte(Diff_Y)

        End If

        Farbe = Color.FromArgb(255, hh, hs, hb)

    End Sub

    ''' <summary>
    ''' Finds the first signal in StaZi whose track index equals GleisIndex and builds its display
    ''' name. SignalIndex is the loop counter itself. With no match, SignalName stays unchanged and
    ''' SignalIndex ends at StaZi_Ind.
    ''' </summary>
    Public Shared Sub P16_BrueckeGleisNrZuSignalNr(ByVal GleisIndex As Integer, ByRef SignalName As String, ByRef SignalIndex As Short)

        ' *****************************************************************************************
        ' Signal-Name aus der Tabelle 'StaZiEEP' zu einem übergebenen Gleis-Index holen
        ' *****************************************************************************************

        For SignalIndex = 0 To StaZi_Ind - 1
            If (GleisIndex = StaZi_GleisIndex(SignalIndex)) Then
                Dim signalNummer As Short
                ' Characters 2 to 5 of the stored signal name are parsed as a number. CShort
                ' raises an exception if they are not numeric.
                signalNummer = CShort(Mid(StaZi_Signal(SignalIndex), 2, 4))
                ' The format "###0" drops leading zeros, so parsed characters "0042" give "S42".
                SignalName = "S" + signalNummer.ToString("###0")
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reports through AnschlussOrt which connector of track J is attached to track I. The result
    ''' is "GA" for start, "GE" for end, "AB" for the branch end, or "KO" for the "D"-type extra
    ''' end.
    ''' </summary>
    Public Shared Sub P17_AnschlussortFolgeGleisFestlegen(ByVal Index_I As Short, ByVal Index_J As Short, _
    ByRef AnschlussOrt As String)

        ' *************************************************************************************
        ' *** Prüfen, zu welchem Anschluss-Ort das Gleis J am Gleis I befestigt ist: Anfang oder Ende ***
        ' *************************************************************************************

        Dim GleisNummerI As Short

        GleisNummerI = EEP_GleisId(Index_I)
        If (GleisNummerI = EEP_VerbAnf_MitID(Index_J)) Then
            AnschlussOrt = "GA"
            Exit Sub

        ElseIf (GleisNummerI = EEP_VerbEnde_MitID(Index_J)) Then
            AnschlussOrt = "GE"
            Exit Sub

        Else
            ' Types "G", "K", "T" and "Y" leave AnschlussOrt unchanged without any message when
            ' neither start nor end matches.
            Select Case EEP_GleisTyp(Index_J)
                Case "G", "K", "T", "Y"
                    Exit Sub

                ' "E", "S", "W" and "X" tracks also check the EndA connection. If it does not
                ' match either, control falls through to the error.
                Case "E", "S", "W", "X"

                    If (GleisNummerI = EEP_VerbEndA_MitID(Index_J)) Then
                        AnschlussOrt = "AB"
                        Exit Sub
                    End If


                Case "D"

                    If (GleisNummerI = EEP_VerbEndA_MitID(Index_J)) Then
                        AnschlussOrt = "AB"
                        Exit Sub
                    End If

                    If (GleisNummerI = EEP_VerbEndK_MitID(Index_J)) Then
                        AnschlussOrt = "KO"
                        Exit Sub
                    End If

            End Select

            ' Any unlisted type, or no matching connection, raises A-E00-P1701 with both track
            ' IDs. It sets the shared KzFehler flag and leaves AnschlussOrt unchanged.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-E00-P1701"

            Fehl_Inserts(0) = EEP_GleisId(Index_I).ToString()
            Fehl_Inserts(1) = EEP_GleisId(Index_J).ToString()
            Call P99_FehlerBehandlung()
            KzFehler = True

            Exit Sub

        End If
      
    End Sub

End Class

' Builds the slot table and the generated track contacts from shared arrays for registrations
' (DiPla_*), signal and target entries (StaZi_*), switches, crossings, target tracks and EEP track
' data. P48_SlotManagementTabelleErstellen walks slots 1 to 1000 with one cursor, skips reserved
' slots, and hands out consecutive free slots in a fixed order: registrations, then signals,
' switches, GK3 entries, crossings, target tracks and one evaluator slot.
' P50_AnmeldeKontakteGenerieren and P51_ZielFreigabeKontakteGenerieren each fill the Kontakt_*
' arrays from index 0 through P94_KontaktIndexErhoehen, with positions in hundredths of a track
' length unit. P51 reads the slot numbers P48 stored in StaZi_SlotNr, so P48 has to run first.
' P52_WeichenFreigabeKontakteVorbereiten merges switch numbers from several DiPla fields into the
' duplicate-free FreigabeWeiche list.
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' First slot given to a registration entry. It is set only while still 0 and is never reset
    ''' here, so a later run of P48 keeps the value from the first run.
    ''' </summary>
    Dim SloZeiAnf As Short
    ''' <summary>
    ''' Slot number of the last registration entry, taken from x right after the registration loop.
    ''' </summary>
    Dim SloZeiEnd As Short

    ''' <summary>
    ''' Distinct switch numbers collected by P52. Entries 0 to FreigabeWeiche_Ind - 1 are filled,
    ''' and each new value is written at FreigabeWeiche_Ind.
    ''' </summary>
    Dim FreigabeWeiche(0) As Short
    ''' <summary>
    ''' Count of filled FreigabeWeiche entries. P52 never resets it, so a repeated call appends to
    ''' the earlier contents and de-duplicates against them.
    ''' </summary>
    Dim FreigabeWeiche_Ind As Short

    '############################################################################################################################
    '############################################################################################################################
    '######################
    '###################### Slot-Management-Tabelle erstellen
    '######################
    '############################################################################################################################
    '############################################################################################################################

    Private Sub P48_SlotManagementTabelleErstellen()

        ' x is the slot cursor shared by every allocation loop below. It starts at 0, so the first
        ' For begins at slot 1, and each later For resumes one past the last slot handed out.
        Dim x As Short
        Dim z As Short      'z: Zähler
        Dim SlotNr As Short

        '***********************************
        '*  Anmeldeslots belegen
        '***********************************
        z = 0
        ' Registration slots come first, one per DiPla entry, keyed "001", "002", and so on.
        ' Example: with slots 1 and 3 marked "X" and DiPla_Index = 2, slot 1 is skipped and slot 2
        ' gets "001", then slot 3 is skipped and slot 4 gets "002", and SloZeiEnd becomes 4. The
        ' Do...Loop Until body runs once even when DiPla_Index is 0.
        Do
            For x = x + 1 To 1000
                ' "X" marks a slot that is already taken. Any other status counts as free and is
                ' overwritten with "P".
                If Slo_Sta(x) <> "X" Then
                    Slo_Sta(x) = "P"
                    Slo_Obj(x) = "D"
                    Slo_Ind(x) = z
                    Slo_Key(x) = (z + 1).ToString("000")
                    If SloZeiAnf = 0 Then
                        SloZeiAnf = x
                    End If
                    Exit For
                End If
            Next x
            ' If no free slot is left, the For finishes with x = 1001, and that is the value
            ' recorded here.
            DiPla_AnmeldSlot(z) = x
            z = z + 1
        Loop Until z >= DiPla_Index
        SloZeiEnd = x

        '***********************************
        '*  Signale auf die restlichen Slots verteilen (über StaZi-Table!)
        '***********************************
        z = 0
        Do
            ' Only StaZi entries whose use is not "N" take a slot. All others get slot number 0.
            If StaZi_Verwendung(z) <> "N" Then
                For x = x + 1 To 1000
                    If Slo_Sta(x) <> "X" Then
                        Slo_Sta(x) = "P"
                        Slo_Obj(x) = "S"
                        Slo_Ind(x) = z
                        ' The key is characters 2 to 5 of the signal name.
                        Slo_Key(x) = Mid(StaZi_Signal(z), 2, 4)
                        Exit For
                    End If
                Next x
                ' P51 passes this stored slot as the Lua parameter of the target-release contact.
                StaZi_SlotNr(z) = x
            Else
                StaZi_SlotNr(z) = 0
            End If
            z = z + 1
        Loop Until z >= StaZi_Ind

        '***********************************
        '*  Weichen auf die restlichen Slots verteilen
        '***********************************
        z = 0
        Do
            ' Switches follow the same pattern. Relevant ones take the next free slot with the
            ' switch ID as a five-digit key (ID 42 gives "00042"), and irrelevant ones get 0.
            If Weiche_KzRelevant(z) = True Then
                For x = x + 1 To 1000
                    If Slo_Sta(x) <> "X" Then
                        Slo_Sta(x) = "P"
                        Slo_Obj(x) = "W"
                        Slo_Ind(x) = z
                        Slo_Key(x) = Weiche_IDNr(z).ToString("00000")
                        Weiche_SlotNr(z) = x
                        Exit For
                    End If
                Next x
            Else
                Weiche_SlotNr(z) = 0
            End If
            z = z + 1
        Loop Until z >= Weiche_Ind

        '***********************************
        '*  Signale auf die restlichen Slots verteilen
        '***********************************
        z = 0
        Do
            ' GK3 entries are tagged with object type "W" like switches, but their key is
            ' GK3_SigID taken as it stands.
            If GK3_KzRelevant(z) = True Then
                For x = x + 1 To 1000
                    If Slo_Sta(x) <> "X" Then
                        Slo_Sta(x) = "P"
                        Slo_Obj(x) = "W"
                        Slo_Ind(x) = z
                        Slo_Key(x) = GK3_SigID(z)
                        GK3_SlotNr(z) = x
                        Exit For
                    End If
                Next x
            Else
                GK3_SlotNr(z) = 0
            End If
            z = z + 1
        Loop Until z >= GK3_Ind


        '***********************************
        '*  Kreuzungen auf die restlichen Slots verteilen
        '***********************************
        z = 0
        Do
            ' Crossings use the same scheme, with object type "K" and a five-digit ID key.
            If Kreuz_KzRelevant(z) = True Then
                For x = x + 1 To 1000
                    If Slo_Sta(x) <> "X" Then
                        Slo_Sta(x) = "P"
                        Slo_Obj(x) = "K"
                        Slo_Ind(x) = z
                        Slo_Key(x) = Kreuz_IDNr(z).ToString("00000")
                        Kreuz_SlotNr(z) = x
                        Exit For
                    End If
                Next x
            Else
                Kreuz_SlotNr(z) = 0
            End If
            z = z + 1
        Loop Until z >= Kreuz_Ind


        '***********************************
        '*  Zielanfahrtsgleise auf die restlichen Slots verteilen (und in der StaZi_Tabelle manager))
        '***********************************
        z = 0
        Do
            ' A target track still claims the slot at x, but PaZiel_SlotNr does not get x. It gets
            ' the SlotNr value left by P76_SlotNrAusStaZiTab for this track's ID.
            If PaZiel_KzRelevant(z) = True Then

                '***********************************
                '*  Anmeldeslot belegen (inkl. Parametrieung)
                '***********************************
                For x = x + 1 To 1000
                    If Slo_Sta(x) <> "X" Then
                        Slo_Sta(x) = "P"
                        Slo_Obj(x) = "P"
                        Slo_Ind(x) = z
                        Slo_Key(x) = PaZiel_IDNr(z).ToString("00000")
                        Call P76_SlotNrAusStaZiTab(PaZiel_IDNr(z), SlotNr)
                        PaZiel_SlotNr(z) = SlotNr
                        Exit For
                    End If
                Next x
            Else
                PaZiel_SlotNr(z) = 0
            End If
            z = z + 1
        Loop Until z >= PaZiel_Ind

        '***********************************
        '* Slot für die EEP-Beurteiler-Routine belegen
        '***********************************
        For x = x + 1 To 1000
            ' One final slot of type "Y" is taken for the evaluator. Its key is its own slot
            ' number in four digits (slot 57 gives "0057"), and EEPAnl_StartSlot records it.
            If Slo_Sta(x) <> "X" Then
                Slo_Sta(x) = "P"
                Slo_Obj(x) = "Y"
                Slo_Ind(x) = 0
                Slo_Key(x) = x.ToString("0000")
                EEPAnl_StartSlot = x
                Exit For
            End If
        Next x

        ' x + 1 is the first slot after everything allocated above.
        Call P93_SlotNrPruefen(x + 1)


    End Sub

    '############################################################################################################################
    '############################################################################################################################
    '######################
    '###################### Anmeldekontakte generieren
    '######################
    '############################################################################################################################
    '############################################################################################################################

    Private Sub P50_AnmeldeKontakteGenerieren()

        Dim VorSignalMatrixZielInd As Short
        Dim VorSignalGleisInd As Short
        Dim VorSignalGleisTyp As Char
        Dim VorSigInd As Short
        Dim x As Short
        Dim Gleis As Integer
        Dim vsig As Short
        Dim Umkehr As Boolean
        Dim b As Single
        Dim s01, s02, s03 As String

        ' Contacts are written from index 0, one per registration entry, and
        ' P94_KontaktIndexErhoehen is called after each finished entry.
        Kontakt_Ind = 0

        '***********************************
        '*  Anmeldekontakte erzeugen
        '***********************************
        Kontakt_Art(Kontakt_Ind) = "Anm"
        ' The Do...Loop Until body runs for x = 0 even when DiPla_Index is 0.
        x = 0
        Do
            Umkehr = DiPla_RichtUmkehr(x)
            vsig = DiPla_StartSignalInd(x)
            s01 = StaZi_Signal(vsig)
            VorSigInd = StaZi_GleisIndex(vsig)
            ' A negative StaZi_AnmGleisInd means there is no separate registration track, so the
            ' contact goes on the pre-signal track of the start signal. Otherwise it goes on the
            ' given registration track.
            If StaZi_AnmGleisInd(vsig) < 0 Then
                Gleis = EEP_VorSigGleisInd(VorSigInd)
            Else
                Gleis = StaZi_AnmGleisInd(vsig)
            End If
            VorSignalMatrixZielInd = DiPla_ZielSignale(0, x)
            VorSignalGleisInd = StaZi_VorSigGleisInd(VorSignalMatrixZielInd)
            VorSignalGleisTyp = EEP_GleisTyp(VorSignalGleisInd)

            Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(Gleis).ToString("00000")
            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxZugAnmeld"
            ' The parameter is x + 1, which matches the key "001", "002", and so on that P48 gave
            ' the registration slot with the same index.
            Kontakt_LuaParam(Kontakt_Ind) = (x + 1).ToString("00000")
            Kontakt_SonstPara1(Kontakt_Ind) = ""
            Kontakt_SonstPara2(Kontakt_Ind) = ""
            ' Selection kind "E" gets one extra delay unit, so a delay of 4 becomes "005", while
            ' other kinds keep "004".
            If DiPla_Auswahl_Art(x) = "E" Then
                Kontakt_Verzoeg(Kontakt_Ind) = (DiPla_Verzoegerung(x) + 1).ToString("000")
            Else
                Kontakt_Verzoeg(Kontakt_Ind) = DiPla_Verzoegerung(x).ToString("000")
            End If
            Kontakt_AnfEnde(Kontakt_Ind) = "0"


            '***********************************
            '*  Kontakt-Position und Zugrichtung bestimmen.
            '*****************
            '*  1) Bei Richtungsumkehr ist alles gaanz einfach!!! (Aber nur wenn zuerst das Sign-Pkte-Gleis und nicht das Vor-Sign-Gleis durchquert wird)
            '***********************************
            If Umkehr Then
                '*  Kontaktposition definieren
                Select Case Asc(EEP_VorSigLage(VorSigInd)) - 48
                    '#####
                    Case 1
                        ' Asc(...) - 48 turns the digit character '0' or '1' into 0 or 1, and any
                        ' other character matches no Case, leaving position and direction unset.
                        ' For lage 1, a "G" track gets the contact 1 unit from its start with
                        ' direction 0, and other tracks get it 1 unit from the end with direction
                        ' 1; lage 0 swaps these. A length of 25 gives b = 24 and "2400".
                        If EEP_GleisTyp(Gleis) = "G" Then
                            Kontakt_Pos(Kontakt_Ind) = "0100"
                            Kontakt_Ausrich(Kontakt_Ind) = 0
                        Else
                            b = EEP_Laenge(Gleis) - 1
                            Kontakt_Pos(Kontakt_Ind) = (b * 100).ToString("0000")
                            Kontakt_Ausrich(Kontakt_Ind) = 1
                        End If
                        '#####
                    Case 0
                        If EEP_GleisTyp(Gleis) = "G" Then
                            b = EEP_Laenge(Gleis) - 1
                            Kontakt_Pos(Kontakt_Ind) = (b * 100).ToString("0000")
                            Kontakt_Ausrich(Kontakt_Ind) = 1
                        Else
                            Kontakt_Pos(Kontakt_Ind) = "0100"
                            Kontakt_Ausrich(Kontakt_Ind) = 0
                        End If
                        '#####
                End Select
            Else        '***********************************
                '*  2) Bei normaler Richtung gibt es zwei Fälle: (die Sig-Pkte!!!)
                '* a) Anmeldung auf dem Signal-Pkte-Gleis
                '* b) Anmeldepkt. auf dem Vorsig-Gleis
                '***********************************
                If StaZi_AnmGleisInd(vsig) < 0 Then

                    '*  Kontaktposition definieren
                    Select Case Asc(EEP_VorSigLage(VorSigInd)) - 48
                        '#####
                        Case 0
                            ' Without a registration track, the track type is not consulted, and
                            ' the position depends on the pre-signal side alone.
                            Kontakt_Pos(Kontakt_Ind) = "0100"
                            Kontakt_Ausrich(Kontakt_Ind) = 0
                            '#####
                        Case 1
                            b = EEP_Laenge(Gleis) - 1
                            Kontakt_Pos(Kontakt_Ind) = (b * 100).ToString("0000")
                            Kontakt_Ausrich(Kontakt_Ind) = 1
                            '#####
                    End Select
                Else

                    '*  Kontaktposition definiert die Gleismitte
                    b = EEP_Laenge(StaZi_AnmGleisInd(vsig)) / 2
                    ' The contact sits mid-track, so a length of 30 gives b = 15 and "1500".
                    ' Fractional hundredths are rounded by the "0000" format.
                    Kontakt_Pos(Kontakt_Ind) = (b * 100).ToString("0000")
                    '*  Zugrichtung festlegen
                    s02 = EEP_SignalRicht(StaZi_VorSigGleisInd(vsig))
                    ' Direction is 0 when both signal directions fall in the same group ("ON"/"OS"
                    ' versus "WN"/"WS") and 1 when they differ. Any value outside these four
                    ' leaves Kontakt_Ausrich unset.
                    Select Case s02
                        '#####
                        Case "ON", "OS"
                            s03 = EEP_SignalRicht(StaZi_VorSigGleisInd(VorSigInd))
                            Select Case s03
                                Case "ON", "OS"
                                    Kontakt_Ausrich(Kontakt_Ind) = 0
                                Case "WN", "WS"
                                    Kontakt_Ausrich(Kontakt_Ind) = 1
                            End Select
                            '#####
                        Case "WN", "WS"
                            s03 = EEP_SignalRicht(StaZi_VorSigGleisInd(VorSigInd))
                            Select Case s03
                                Case "WN", "WS"
                                    Kontakt_Ausrich(Kontakt_Ind) = 0
                                Case "ON", "OS"
                                    Kontakt_Ausrich(Kontakt_Ind) = 1
                            End Select
                            '#####
                    End Select
                End If
            End If

            '***************#
            '* Kontakt-Aktion festlegen
            '* Mögliche Aktionen: "Z" = Zug-Filter; "R" = Routen-Anmeldung; "-" = keine Aktion
            '****************
            Select Case DiPla_Auswahl_Art(x)
                ' Kinds "A" and "E" clear both route and filter, "R" sets only the route, and "Z"
                ' sets only the filter from DiPla_Auswahl_Key. Any other kind leaves both fields
                ' as they were.
                Case "A", "E"
                    Kontakt_Route(Kontakt_Ind) = Nothing
                    Kontakt_Filter(Kontakt_Ind) = Nothing
                Case "R"
                    Kontakt_Filter(Kontakt_Ind) = Nothing
                    Kontakt_Route(Kontakt_Ind) = DiPla_Auswahl_Key(x)
                Case "Z"
                    Kontakt_Filter(Kontakt_Ind) = DiPla_Auswahl_Key(x)
                    Kontakt_Route(Kontakt_Ind) = Nothing
            End Select

            '*************************************
            '*  Kontakt-Index erhöhen
            '*************************************
            Call P94_KontaktIndexErhoehen()
            x = x + 1
        Loop Until x >= DiPla_Index

    End Sub

    '############################################################################################################################
    '############################################################################################################################
    '######################
    '###################### Ziel-Freigabe-Kontakte generieren
    '######################
    '############################################################################################################################
    '############################################################################################################################

    Private Sub P51_ZielFreigabeKontakteGenerieren()

        Dim Gleis As Integer
        Dim Pos As Single
        Dim pss As String
        Dim y, x As Short


        ' The index restarts at 0, so the Kontakt arrays are written again from their first entry,
        ' over whatever P50 placed there.
        Kontakt_Ind = 0

        '***********************************
        '*  Kontakt Zielpunkt Freigabe
        '***********************************
        Kontakt_Art(Kontakt_Ind) = "ZiF"
        ' With StaZi_Ind = 0 this For runs no pass, unlike the Do loops in P48.
        For y = 0 To StaZi_Ind - 1
            ' Only uses "Z", "S" and "B" get a release contact.
            If StaZi_Verwendung(y) = "Z" Or StaZi_Verwendung(y) = "S" Or StaZi_Verwendung(y) = "B" Then

                Gleis = StaZi_GleisIndex(y)

                Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(Gleis).ToString("00000")
                Kontakt_LuaFunkt(Kontakt_Ind) = "PlxZielFreig"
                ' The Lua parameter is the slot P48 assigned to this StaZi entry, so P48 must
                ' already have run.
                Kontakt_LuaParam(Kontakt_Ind) = StaZi_SlotNr(y).ToString("00000")
                Kontakt_Verzoeg(Kontakt_Ind) = "001"
                Kontakt_SonstPara1(Kontakt_Ind) = ""
                Kontakt_SonstPara2(Kontakt_Ind) = ""
                Kontakt_AnfEnde(Kontakt_Ind) = "1"
                ' On a "K" track the contact moves to the track of the partner signal, found by
                ' name in StaZi_Signal. If no name matches, Gleis stays the original track.
                If EEP_GleisTyp(Gleis) = "K" Then
                    pss = StaZi_PartSig(y)
                    For x = 0 To StaZi_Ind - 1
                        If pss = StaZi_Signal(x) Then
                            Gleis = StaZi_GleisIndex(x)
                            Exit For
                        End If
                    Next x
                End If

                ' This overwrites the ID set above, since Gleis may have changed.
                Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(Gleis).ToString("00000")

                ' Pos is clamped to keep the contact at least 1 unit inside the track, the same
                ' margin P50 uses. For '0': SignalPos 500, WirkDis 300 and length 7 give 800, and
                ' since 8 > 6 it is clamped to 600 ("0600"). For '1': 500 - 450 = 50 is raised to
                ' 100 ("0100"). Other characters leave position and direction unset.
                Select Case Asc(EEP_SignalLage(Gleis)) - 48
                    '###############################
                    Case 0
                        'GK30 Gleiskontakt rechts des Signals
                        Pos = EEP_SignalPos(Gleis) + EEP_SignalWirkDis(Gleis)
                        If (Pos / 100) > (EEP_Laenge(Gleis) - 1) Then Pos = (EEP_Laenge(Gleis) - 1) * 100
                        Kontakt_Pos(Kontakt_Ind) = Pos.ToString("0000")
                        Kontakt_Ausrich(Kontakt_Ind) = 0
                        '###############################
                    Case 1
                        'GK31 Gleiskontakt links des Signals
                        Pos = EEP_SignalPos(Gleis) - EEP_SignalWirkDis(Gleis)
                        If Pos < 100 Then Pos = 100
                        Kontakt_Pos(Kontakt_Ind) = Pos.ToString("0000")
                        Kontakt_Ausrich(Kontakt_Ind) = 1
                        '###############################
                End Select
                ' Release contacts carry neither route nor filter.
                Kontakt_Route(Kontakt_Ind) = Nothing
                Kontakt_Filter(Kontakt_Ind) = Nothing

                Call P94_KontaktIndexErhoehen()
            End If
        Next y

    End Sub

    '############################################################################################################################
    '############################################################################################################################
    '######################
    '###################### Weichen-Freigabe-Kontakte vorbereiten
    '######################
    '############################################################################################################################
    '############################################################################################################################

    Private Sub P52_WeichenFreigabeKontakteVorbereiten()

        Dim QD, x, y, SigInd As Short
        Dim ll As Boolean

        '###########################################################################################
        '###########################################################################################
        '###########################################################################################
        '######## erst die kon. Weichen ins Sammelfeld packen
        '###########################################################################################
        '###########################################################################################
        '###########################################################################################

        If KonWeiGes_Ind <> 0 Then
            ' Every KonWeiGes entry is copied in without checking for duplicates among them. Only
            ' values added later are de-duplicated.
            For x = 0 To (KonWeiGes_Ind - 1)
                FreigabeWeiche(FreigabeWeiche_Ind) = KonWeiGes(x)
                Call P95_FreigabeWeicheIndErhoehen()
            Next x
        End If

        SigInd = 0
        Do

            ' For each registration entry, DiPla_KonGemWeichen is passed to
            ' P62_TemporaereParameterlisteErstellen with target 1, and the result is read from
            ' Temp_Parm1 up to Temp_Parm1_Ind.
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(SigInd), 1)

            If Temp_Parm1_Ind <> 0 Then
                For y = 0 To (Temp_Parm1_Ind - 1)
                    ll = False
                    For x = 0 To (FreigabeWeiche_Ind - 1)
                        ' CDbl compares numerically, so a text entry "07" matches a stored 7. A
                        ' match sets ll and the value is not added again.
                        If CDbl(Temp_Parm1(y)) = CDbl(FreigabeWeiche(x)) Then
                            ll = True
                            Exit For
                        End If
                    Next x
                    If ll = False Then
                        FreigabeWeiche(FreigabeWeiche_Ind) = CShort(Temp_Parm1(y))
                        Call P95_FreigabeWeicheIndErhoehen()
                    End If
                Next y
            End If

            ' The same merge runs for all three columns QD = 0 to 2 of DiPla_KonWeichen, this time
            ' through target 2 and Temp_Parm2.
            For QD = 0 To 2
                Call P62_TemporaereParameterlisteErstellen(True, DiPla_KonWeichen(QD, SigInd), 2)
                If Temp_Parm2_Ind <> 0 Then
                    For y = 0 To (Temp_Parm2_Ind - 1)
                        ll = False
                        For x = 0 To (FreigabeWeiche_Ind - 1)
                            If CDbl(Temp_Parm2(y)) = CDbl(FreigabeWeiche(x)) Then
                                ll = True
                                Exit For
                            End If
                        Next x
                        If ll = False Then
                            FreigabeWeiche(FreigabeWeiche_Ind) = CShort(Temp_Parm2(y))
                            Call P95_FreigabeWeicheIndErhoehen()
                        End If
                    Next y
                End If
            Next QD
            ' The Do...Loop Until body runs for SigInd = 0 even when DiPla_Index is 0.
            SigInd = SigInd + 1
        Loop Until SigInd >= DiPla_Index

    End Sub

End Class

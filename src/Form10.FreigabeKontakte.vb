' Generates release contact records in the shared Kontakt_* arrays: switch contacts (P53, P53A),
' crossing contacts (P54 collects the IDs, P55 writes them) and direction-reversal contacts for
' target signals (P60). Each generator fills one slot across the parallel Kontakt_* arrays and
' then calls P94_KontaktIndexErhoehen to move Kontakt_Ind to the next slot, so every field of a
' slot must be set before that call. P53, P55 and P60 restart at slot 0 and tag that first slot
' through Kontakt_Art, while P53A appends from the current index. P55 reads FreigabeKreuz, so P54
' has to fill it first.
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Crossing IDs gathered by P54 without duplicates and read by P55; it starts with one element,
    ''' and new entries are written at FreigabeKreuz_Ind before P96_FreigabeKreuzIndErhoehen is
    ''' called.
    ''' </summary>
    Dim FreigabeKreuz(0) As Short
    ''' <summary>
    ''' Number of filled FreigabeKreuz entries, which is also the next free slot; P54 adds to it
    ''' without resetting it.
    ''' </summary>
    Dim FreigabeKreuz_Ind As Short

    ''' <summary>
    ''' For each ID in FreigabeWeiche, takes the first Weiche entry with that ID and, if it is
    ''' marked relevant and has an active count above zero, writes PlxWcheFreig contacts carrying
    ''' its slot number. Track types "X" and "E" get a contact at position 0050 on the switch track
    ''' itself; any other type gets contacts on its connected tracks at the stored contact
    ''' positions.
    ''' </summary>
    Private Sub P53_WeichenFreigabeKontakteGenerieren()
        Dim AnzAktMitFahrstr, EEPWeicheInd, FimoStellSloNr As Short
        Dim gv1, gv2, gf1 As Integer
        Dim gf2, gv3, gf3 As Byte
        Dim FimoWeicheGlId As Short
        Dim FimoWeicheKzR As Boolean
        Dim wfVF, wfVA, wfVK, wfPosV, wfPosA, wfPosK As Single
        Dim WeichenTyp As String
        Dim EEPKontaktGefunden As Boolean
        Dim EEP_GleisIndF, EEP_GleisIndA, EEP_GleisIndK As Integer
        ' Restarting at slot 0 overwrites contacts from an earlier generation; only this first
        ' slot receives the kind marker.
        Kontakt_Ind = 0
        Kontakt_Art(Kontakt_Ind) = "WeF"
        For i2 As Short = 0 To FreigabeWeiche_Ind - 1
            For i3 As Short = 0 To Weiche_Ind - 1
                If Weiche_IDNr(i3) = FreigabeWeiche(i2) Then
                    FimoWeicheGlId = Weiche_GleisId(i3)
                    EEPWeicheInd = Weiche_GleisInd(i3)
                    WeichenTyp = Weiche_Typ(i3)
                    FimoWeicheKzR = Weiche_KzRelevant(i3)
                    AnzAktMitFahrstr = Weiche_AnzAkt(i3)
                    If FimoWeicheKzR = True And AnzAktMitFahrstr > 0 Then
                        If EEP_GleisTyp(EEPWeicheInd) = "X" Or EEP_GleisTyp(EEPWeicheInd) = "E" Then
                            wfVF = EEP_Laenge(EEPWeicheInd)
                            FimoStellSloNr = Weiche_SlotNr(i3)
                            ' Scanning from i3 onward gives one contact to every later Weiche
                            ' entry sharing the ID, so a switch stored as several track entries
                            ' gets a contact on each of them.
                            For i4 As Short = i3 To Weiche_Ind - 1
                                If Weiche_IDNr(i4) = FreigabeWeiche(i2) Then
                                    Kontakt_LuaFunkt(Kontakt_Ind) = "PlxWcheFreig"
                                    ' Slot number and delay are zero-padded to fixed widths, e.g.
                                    ' slot 42 becomes "00042" and a delay of 5 becomes "005".
                                    Kontakt_LuaParam(Kontakt_Ind) = FimoStellSloNr.ToString("00000")
                                    Kontakt_SonstPara1(Kontakt_Ind) = ""
                                    Kontakt_SonstPara2(Kontakt_Ind) = ""
                                    Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
                                    Kontakt_AnfEnde(Kontakt_Ind) = "1"
                                    Kontakt_Route(Kontakt_Ind) = Nothing
                                    Kontakt_Filter(Kontakt_Ind) = Nothing
                                    Kontakt_GleisId(Kontakt_Ind) = Weiche_GleisId(i4).ToString("00000")
                                    Kontakt_Pos(Kontakt_Ind) = "0050"
                                    Kontakt_Ausrich(Kontakt_Ind) = "1"
                                    P94_KontaktIndexErhoehen()
                                End If
                            Next i4
                        Else
                            ' P09 turns each connected track ID into its table index so that the
                            ' lengths below come from the matching rows.
                            gv2 = EEP_VerbEnde_MitID(EEPWeicheInd)
                            gv1 = EEP_VerbEndA_MitID(EEPWeicheInd)
                            gf1 = EEP_VerbEndK_MitID(EEPWeicheInd)
                            P09_TabellenplatzSuchen(gv2, EEP_GleisIndF, EEPKontaktGefunden)
                            P09_TabellenplatzSuchen(gv1, EEP_GleisIndA, EEPKontaktGefunden)
                            P09_TabellenplatzSuchen(gf1, EEP_GleisIndK, EEPKontaktGefunden)
                            wfVF = EEP_Laenge(EEP_GleisIndF)
                            wfVA = EEP_Laenge(EEP_GleisIndA)
                            ' A connection ID of 0 means there is no third connection: its length
                            ' becomes zero and no third contact is written below.
                            If gf1 <> 0 Then
                                wfVK = EEP_Laenge(EEP_GleisIndK)
                            Else
                                wfVK = 0.0
                            End If
                            wfPosV = Weiche_AdrKontF(i3)
                            wfPosA = Weiche_AdrKontA(i3)
                            wfPosK = Weiche_AdrKontK(i3)
                            gf2 = Weiche_LagKontF(i3)
                            gv3 = Weiche_LagKontA(i3)
                            gf3 = Weiche_LagKontK(i3)
                            FimoStellSloNr = Weiche_SlotNr(i3)
                            ' P80 receives each contact's orientation, position and the length of
                            ' its connected track before the positions are formatted.
                            P80_KontaktDistanzenModifizieren(gf2, wfPosV, wfVF)
                            P80_KontaktDistanzenModifizieren(gv3, wfPosA, wfVA)
                            P80_KontaktDistanzenModifizieren(gf3, wfPosK, wfVK)
                            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxWcheFreig"
                            Kontakt_LuaParam(Kontakt_Ind) = FimoStellSloNr.ToString("00000")
                            Kontakt_SonstPara1(Kontakt_Ind) = ""
                            Kontakt_SonstPara2(Kontakt_Ind) = ""
                            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
                            Kontakt_AnfEnde(Kontakt_Ind) = "1"
                            Kontakt_Route(Kontakt_Ind) = Nothing
                            Kontakt_Filter(Kontakt_Ind) = Nothing
                            Kontakt_GleisId(Kontakt_Ind) = gv2.ToString("00000")
                            ' If the connected track is of type "K", the stored position is
                            ' ignored and the contact sits at 0100 facing direction 1.
                            If EEP_GleisTyp(EEP_GleisIndF) = "K" Then
                                Kontakt_Pos(Kontakt_Ind) = "0100"
                                Kontakt_Ausrich(Kontakt_Ind) = 1
                            Else
                                ' Positions are multiplied by 100 and rounded to four digits, e.g.
                                ' wfPosV 2.35 gives "0235".
                                Kontakt_Pos(Kontakt_Ind) = (wfPosV * 100).ToString("0000")
                                Kontakt_Ausrich(Kontakt_Ind) = gf2
                            End If
                            P94_KontaktIndexErhoehen()
                            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxWcheFreig"
                            Kontakt_LuaParam(Kontakt_Ind) = FimoStellSloNr.ToString("00000")
                            Kontakt_SonstPara1(Kontakt_Ind) = ""
                            Kontakt_SonstPara2(Kontakt_Ind) = ""
                            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
                            Kontakt_AnfEnde(Kontakt_Ind) = "1"
                            Kontakt_Route(Kontakt_Ind) = Nothing
                            Kontakt_Filter(Kontakt_Ind) = Nothing
                            Kontakt_GleisId(Kontakt_Ind) = gv1.ToString("00000")
                            If EEP_GleisTyp(EEP_GleisIndA) = "K" Then
                                Kontakt_Pos(Kontakt_Ind) = "0100"
                                Kontakt_Ausrich(Kontakt_Ind) = 1
                            Else
                                Kontakt_Pos(Kontakt_Ind) = (wfPosA * 100).ToString("0000")
                                Kontakt_Ausrich(Kontakt_Ind) = gv3
                            End If
                            P94_KontaktIndexErhoehen()
                            ' The third contact is written only for switches with a third
                            ' connection; the type "K" override used for the other two is not
                            ' applied here.
                            If gf1 <> 0 Then
                                Kontakt_LuaFunkt(Kontakt_Ind) = "PlxWcheFreig"
                                Kontakt_LuaParam(Kontakt_Ind) = FimoStellSloNr.ToString("00000")
                                Kontakt_SonstPara1(Kontakt_Ind) = ""
                                Kontakt_SonstPara2(Kontakt_Ind) = ""
                                Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
                                Kontakt_AnfEnde(Kontakt_Ind) = "1"
                                Kontakt_Route(Kontakt_Ind) = Nothing
                                Kontakt_Filter(Kontakt_Ind) = Nothing
                                Kontakt_GleisId(Kontakt_Ind) = gf1.ToString("00000")
                                Kontakt_Pos(Kontakt_Ind) = (wfPosK * 100).ToString("0000")
                                Kontakt_Ausrich(Kontakt_Ind) = gf3
                                P94_KontaktIndexErhoehen()
                            End If
                        End If
                    End If
                    ' Only the first Weiche entry with the ID is handled here; further entries
                    ' with that ID are reached through the i4 loop above.
                    Exit For
                End If
            Next i3
        Next i2
    End Sub

    ''' <summary>
    ''' Like P53 but for GK3 entries, matched through GK3_SigID: each relevant entry with an active
    ''' count gets four PlxWcheFreig contacts at position 0050, one on each of its four tracks.
    ''' Kontakt_Ind is not reset, so these contacts follow whatever slot the index currently points
    ''' to.
    ''' </summary>
    Private Sub P53A_GK3DKWFreigabeKontakteGenerieren()
        Dim AnzAktMitFahrstr As Short
        Dim Gk3KzR As Boolean
        Dim FimoStellSloNr As Short
        Dim EEPFreigabeKz() As Short = New Short(3) {}
        Dim EEPFreigabeInd() As Short = New Short(3) {}
        Kontakt_Art(Kontakt_Ind) = "WeF"
        For i2 As Short = 0 To FreigabeWeiche_Ind - 1
            For i3 As Short = 0 To GK3_Ind - 1
                'Prüfung, ob ID in Liste der freizugebenden Weichen enthalten ist
                If GK3_SigID(i3) = FreigabeWeiche(i2) Then
                    For a1 As Short = 0 To 3
                        ' GK3_GleisInd holds table indexes, while the contact needs the track ID,
                        ' so the ID is looked up in EEP_GleisId.
                        EEPFreigabeKz(a1) = EEP_GleisId(GK3_GleisInd(a1, i3))
                        EEPFreigabeInd(a1) = GK3_GleisInd(a1, i3)
                        Gk3KzR = GK3_KzRelevant(i3)
                        AnzAktMitFahrstr = GK3_AnzAkt(i3)
                    Next a1
                    If Gk3KzR = True And AnzAktMitFahrstr > 0 Then
                        FimoStellSloNr = GK3_SlotNr(i3)
                        For a1 As Short = 0 To 3
                            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxWcheFreig"
                            Kontakt_LuaParam(Kontakt_Ind) = FimoStellSloNr.ToString("00000")
                            Kontakt_SonstPara1(Kontakt_Ind) = ""
                            Kontakt_SonstPara2(Kontakt_Ind) = ""
                            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
                            Kontakt_AnfEnde(Kontakt_Ind) = "1"
                            Kontakt_Route(Kontakt_Ind) = Nothing
                            Kontakt_Filter(Kontakt_Ind) = Nothing
                            Kontakt_GleisId(Kontakt_Ind) = EEPFreigabeKz(a1).ToString("00000")
                            Kontakt_Pos(Kontakt_Ind) = "0050"
                            Kontakt_Ausrich(Kontakt_Ind) = "1"
                            P94_KontaktIndexErhoehen()
                        Next a1
                    End If
                    ' Stops at the first GK3 entry with the ID.
                    Exit For
                End If
            Next i3
        Next i2
    End Sub

    ''' <summary>
    ''' Builds FreigabeKreuz from KonKreuzGes followed by the IDs listed in each DiPla row, skipping
    ''' any ID already in the list.
    ''' </summary>
    Private Sub P54_KreuzungsFreigabeKontakteVorbereiten()
        Dim SpeicheWeiche As Boolean
        If KonKreuzGes_Ind <> 0 Then
            ' KonKreuzGes entries are copied without a duplicate check; only the later additions
            ' are compared against the list.
            For i4 As Short = 0 To KonKreuzGes_Ind - 1
                FreigabeKreuz(FreigabeKreuz_Ind) = KonKreuzGes(i4)
                P96_FreigabeKreuzIndErhoehen()
            Next i4
        End If
        Dim i5 As Short = 0
        ' Do...Loop While tests after the body, so row 0 is processed even when DiPla_Index is 0.
        Do
            ' P62 parses the row's DiPla_KonGemKreuz value; with mode 1 the results are read from
            ' Temp_Parm1 and Temp_Parm1_Ind.
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(i5), 1)
            If Temp_Parm1_Ind <> 0 Then
                For i1 As Short = 0 To Temp_Parm1_Ind - 1
                    SpeicheWeiche = False
                    ' Linear search over the list collected so far; e.g. with the list {5, 9}, a
                    ' parsed 9 is skipped and a parsed 12 is appended.
                    For i2 As Short = 0 To FreigabeKreuz_Ind - 1
                        If Temp_Parm1(i1) = FreigabeKreuz(i2) Then
                            SpeicheWeiche = True
                            Exit For
                        End If
                    Next i2
                    If SpeicheWeiche = False Then
                        FreigabeKreuz(FreigabeKreuz_Ind) = Temp_Parm1(i1)
                        P96_FreigabeKreuzIndErhoehen()
                    End If
                Next i1
            End If
            For i3 As Short = 0 To 2
                ' Each row has three DiPla_KonKreuz values; with mode 2 their results are read
                ' from Temp_Parm2 and Temp_Parm2_Ind.
                P62_TemporaereParameterlisteErstellen(True, DiPla_KonKreuz(i3, i5), 2)
                If Temp_Parm2_Ind = 0 Then Continue For
                For i1 As Short = 0 To Temp_Parm2_Ind - 1
                    SpeicheWeiche = False
                    For i2 As Short = 0 To FreigabeKreuz_Ind - 1
                        If Temp_Parm2(i1) = FreigabeKreuz(i2) Then
                            SpeicheWeiche = True
                            Exit For
                        End If
                    Next i2
                    If SpeicheWeiche = False Then
                        FreigabeKreuz(FreigabeKreuz_Ind) = Temp_Parm2(i1)
                        P96_FreigabeKreuzIndErhoehen()
                    End If
                Next i1
            Next i3
            i5 += 1
        Loop While i5 < DiPla_Index
    End Sub

    ''' <summary>
    ''' For each collected crossing ID, finds its Kreuz entry and, if it is marked relevant, writes
    ''' four PlxKreuFreig contacts: on each of the two crossing tracks, one at 0100 facing 1 and one
    ''' a length unit short of the track end facing 0.
    ''' </summary>
    Private Sub P55_KreuzungsFreigabeKontakteGenerieren()
        Dim kfR1, kfR2 As String
        Dim EEPKreuzInd, EEPKreuzIndR As Short
        Dim StellSloNr As Short
        Dim i3 As Short
        Kontakt_Ind = 0
        Kontakt_Art(Kontakt_Ind) = "KrF"
        For i2 As Short = 0 To FreigabeKreuz_Ind - 1
            ' The search stops at the first Kreuz entry whose ID matches; i3 is declared outside
            ' the loop so the matched index stays usable afterwards.
            For i3 = 0 To Kreuz_Ind - 1
                If Kreuz_IDNr(i3) = FreigabeKreuz(i2) Then Exit For
            Next i3
            Dim FimoKreuzGlId As Short = Kreuz_GleisId1(i3)
            EEPKreuzInd = Kreuz_GleisInd1(i3)
            Dim FimoKreuzGlIdR As Short = Kreuz_GleisId2(i3)
            EEPKreuzIndR = Kreuz_GleisInd2(i3)
            Dim KreuzKzR As Boolean = Kreuz_KzRelevant(i3)
            If KreuzKzR = False Then Continue For
            Dim kfL1 As Single = EEP_Laenge(EEPKreuzInd)
            Dim kfL2 As Single = EEP_Laenge(EEPKreuzIndR)
            kfR1 = EEP_LageAnfang(EEPKreuzInd)
            kfR2 = EEP_LageAnfang(EEPKreuzIndR)
            StellSloNr = Kreuz_SlotNr(i3)
            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxKreuFreig"
            Kontakt_LuaParam(Kontakt_Ind) = StellSloNr.ToString("00000")
            Kontakt_SonstPara1(Kontakt_Ind) = ""
            Kontakt_SonstPara2(Kontakt_Ind) = ""
            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
            Kontakt_AnfEnde(Kontakt_Ind) = "1"
            Kontakt_Route(Kontakt_Ind) = Nothing
            Kontakt_Filter(Kontakt_Ind) = Nothing
            Kontakt_GleisId(Kontakt_Ind) = FimoKreuzGlId.ToString("00000")
            Kontakt_Pos(Kontakt_Ind) = "0100"
            Kontakt_Ausrich(Kontakt_Ind) = "1"
            P94_KontaktIndexErhoehen()
            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxKreuFreig"
            Kontakt_LuaParam(Kontakt_Ind) = StellSloNr.ToString("00000")
            Kontakt_SonstPara1(Kontakt_Ind) = ""
            Kontakt_SonstPara2(Kontakt_Ind) = ""
            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
            Kontakt_AnfEnde(Kontakt_Ind) = "1"
            Kontakt_Route(Kontakt_Ind) = Nothing
            Kontakt_Filter(Kontakt_Ind) = Nothing
            Kontakt_GleisId(Kontakt_Ind) = FimoKreuzGlId.ToString("00000")
            ' A track length of 12.5 gives (12.5 - 1) * 100 = 1150, written as "1150".
            Kontakt_Pos(Kontakt_Ind) = ((kfL1 - 1) * 100).ToString("0000")
            Kontakt_Ausrich(Kontakt_Ind) = "0"
            P94_KontaktIndexErhoehen()
            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxKreuFreig"
            Kontakt_LuaParam(Kontakt_Ind) = StellSloNr.ToString("00000")
            Kontakt_SonstPara1(Kontakt_Ind) = ""
            Kontakt_SonstPara2(Kontakt_Ind) = ""
            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
            Kontakt_AnfEnde(Kontakt_Ind) = "1"
            Kontakt_Route(Kontakt_Ind) = Nothing
            Kontakt_Filter(Kontakt_Ind) = Nothing
            Kontakt_GleisId(Kontakt_Ind) = FimoKreuzGlIdR.ToString("00000")
            Kontakt_Pos(Kontakt_Ind) = "0100"
            Kontakt_Ausrich(Kontakt_Ind) = "1"
            P94_KontaktIndexErhoehen()
            Kontakt_LuaFunkt(Kontakt_Ind) = "PlxKreuFreig"
            Kontakt_LuaParam(Kontakt_Ind) = StellSloNr.ToString("00000")
            Kontakt_SonstPara1(Kontakt_Ind) = ""
            Kontakt_SonstPara2(Kontakt_Ind) = ""
            Kontakt_Verzoeg(Kontakt_Ind) = FreigVerz.ToString("000")
            Kontakt_AnfEnde(Kontakt_Ind) = "1"
            Kontakt_Route(Kontakt_Ind) = Nothing
            Kontakt_Filter(Kontakt_Ind) = Nothing
            Kontakt_GleisId(Kontakt_Ind) = FimoKreuzGlIdR.ToString("00000")
            Kontakt_Pos(Kontakt_Ind) = ((kfL2 - 1) * 100).ToString("0000")
            Kontakt_Ausrich(Kontakt_Ind) = "0"
            P94_KontaktIndexErhoehen()
        Next i2
    End Sub

    ''' <summary>
    ''' For each target signal in every DiPla row, places one direction-reversal contact, with no
    ''' Lua function, on the track of the signal's pre-signal, but only when the target's track is
    ''' of type "K" and the target has no such contact yet.
    ''' </summary>
    Private Sub P60_KontakteRichtungsumkehr()
        Dim z1 As Integer
        Dim EEPIndAZi As Short
        Dim ViaTyp As Char
        Dim ViaLaenge, VorSigPos As Single
        Dim ProzVorSigPos, TestPos, AbstandViaSig As Single
        Kontakt_Ind = 0
        Kontakt_Art(Kontakt_Ind) = "Umk"
        Dim i1 As Short = 0
        Do
            For i3 As Byte = 0 To 2
                ' Short.MaxValue marks an unused target column.
                If DiPla_ZielSignale(i3, i1) <> 32767 Then
                    EEPIndAZi = DiPla_ZielSignale(i3, i1)
                    ' The target's StaZi entry gives the track index from which the pre-signal
                    ' position, track type and length are read.
                    z1 = StaZi_GleisIndex(EEPIndAZi)
                    VorSigPos = EEP_VorSigPos(z1)
                    ViaTyp = EEP_GleisTyp(z1)
                    ViaLaenge = EEP_Laenge(z1)
                    If ViaTyp = "K" And StaZi_Umkont(EEPIndAZi) = False Then
                        ' Track length is scaled by 100 to the position units, so TestPos is the
                        ' distance from the pre-signal position to the track end in those units.
                        TestPos = ViaLaenge * 100 - VorSigPos
                        ProzVorSigPos = TestPos
                        ' Under 50 a warning is raised and the contact sits on the signal itself.
                        ' Under 250 the contact keeps 50 clear of the end, so 150 gives an offset
                        ' of 100. From 250 on, the offset is fixed at 200.
                        If ProzVorSigPos < 50 Then
                            ' P98 resets the error fields before they are filled and passed to
                            ' P99; the warning names the target signal.
                            P98_FehlerBehandlungGrundstellen()
                            Fehl_Art = "W"
                            Fehl_Code = "W-E10-P6001"
                            Fehl_Inserts(0) = StaZi_Signal(DiPla_ZielSignale(i3, i1)).ToString
                            Fehl_Detail = False
                            P99_FehlerBehandlung()
                            AbstandViaSig = 0
                        ElseIf ProzVorSigPos < 250 Then
                            AbstandViaSig = TestPos - 50
                        Else
                            AbstandViaSig = 200
                        End If
                        Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(StaZi_VorSigGleisInd(EEPIndAZi)).ToString("00000")
                        Kontakt_LuaFunkt(Kontakt_Ind) = ""
                        Kontakt_LuaParam(Kontakt_Ind) = ""
                        Kontakt_SonstPara1(Kontakt_Ind) = ""
                        Kontakt_SonstPara2(Kontakt_Ind) = ""
                        ' Unlike the release contacts, the delay is fixed at 000 and AnfEnde is
                        ' "0".
                        Kontakt_Verzoeg(Kontakt_Ind) = "000"
                        Kontakt_AnfEnde(Kontakt_Ind) = "0"
                        Kontakt_Route(Kontakt_Ind) = Nothing
                        Kontakt_Filter(Kontakt_Ind) = Nothing
                        ' Orientation "0" puts the contact behind the pre-signal position facing
                        ' 0, otherwise ahead of it facing 1; e.g. position 150 with offset 100
                        ' gives "0050" or "0250".
                        If EEP_VorSigLage(z1) = "0" Then
                            Kontakt_Ausrich(Kontakt_Ind) = 0
                            Kontakt_Pos(Kontakt_Ind) = (EEP_VorSigPos(z1) - AbstandViaSig).ToString("0000")
                        Else
                            Kontakt_Ausrich(Kontakt_Ind) = 1
                            Kontakt_Pos(Kontakt_Ind) = (EEP_VorSigPos(z1) + AbstandViaSig).ToString("0000")
                        End If
                        P94_KontaktIndexErhoehen()
                        ' Marking the target stops a second contact when the same target appears
                        ' in another row or column.
                        StaZi_Umkont(EEPIndAZi) = True
                    End If
                End If
            Next i3
            i1 += 1
        Loop While i1 < DiPla_Index
    End Sub

End Class

' Moves track signals in a table of parallel arrays indexed by track, where C1.EEP_* and the
' form's own EEP_* arrays describe one track per index. P27 picks each signal that still needs
' moving and hands it to P28, which walks from its track along the connection IDs until the
' signal's effect distance is used up. P28 stores the moved signal in the SigParm_* buffer at the
' track where it lands, with P32 adjusting its direction letters from the curvature passed on the
' way, and clears it from its old track. P29 later writes the buffer back into the track arrays,
' and P30 then links origin and landing tracks, so the buffer must be filled before either runs.
' P26 flags invisible signals on "K" tracks that lie exactly on a matching "G" track, and P31
' groups "X" tracks by key and reclassifies some groups as "E".
Partial Public Class Form21
    Inherits System.Windows.Forms.Form

#Region "Variablendefinitionen"

#End Region

#Region "Subs der Phase 26 - Wendekonstruktion"

    ''' <summary>
    ''' Sets EEP_SignalRiUm for each "K" track with an invisible signal at Lage "0" when a "G" track
    ''' with a signal has the same first direction letter, X, Y, Z, both angles and curvature. The
    ''' first match ends the inner search.
    ''' </summary>
    Private Sub P26_WendeKonstruktionPruefen()

        Dim Gleis As Long
        Dim Anfang As Long
        Dim GleisId1 As Integer
        Dim GleisId2 As Integer

        ' Resets the shared error flag; nothing below sets it again.
        KzFehler = False
        Gleis = 0
        Do

            ' Each of these four checks skips the track by going straight to the loop condition,
            ' so only tracks passing all of them reach the partner search.
            If EEP_GleisTyp(Gleis) <> "K" Then
                Gleis = Gleis + 1
                Continue Do
            End If
            If C1.EEP_SignalKeyId(Gleis) = 0 Then
                Gleis = Gleis + 1
                Continue Do
            End If
            If EEP_SignalLage(Gleis) <> "0" Then
                Gleis = Gleis + 1
                Continue Do
            End If
            If C1.EEP_SignalName(Gleis) <> "Signal_unsichtbar" Then
                Gleis = Gleis + 1
                Continue Do
            End If

            ' The partner search starts at index 1, so track 0 is never compared as a partner, and
            ' the track's own index is skipped just below.
            Anfang = 1
            Do

                If Gleis = Anfang Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If EEP_GleisTyp(Anfang) <> "G" Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If C1.EEP_SignalKeyId(Anfang) = 0 Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                ' Only the first letter of the direction string is compared, the one P32 swaps
                ' between "O" and "W".
                If Mid(EEP_SignalRicht(Gleis), 1, 1) <> Mid(EEP_SignalRicht(Anfang), 1, 1) Then
                    Anfang = Anfang + 1
                    Continue Do
                End If

                ' X and Y are assigned to Integer variables and compared as whole numbers, while Z
                ' and the angles are compared directly.
                GleisId1 = C1.EEP_Pos_X(Gleis)
                GleisId2 = C1.EEP_Pos_X(Anfang)
                If GleisId1 <> GleisId2 Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                GleisId1 = C1.EEP_Pos_Y(Gleis)
                GleisId2 = C1.EEP_Pos_Y(Anfang)
                If GleisId1 <> GleisId2 Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If C1.EEP_Z(Gleis) <> C1.EEP_Z(Anfang) Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If EEP_WinkelAnfang(Gleis) <> EEP_WinkelAnfang(Anfang) Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If EEP_WinkelEnde(Gleis) <> EEP_WinkelEnde(Anfang) Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                If C1.EEP_Kruemmung(Gleis) <> C1.EEP_Kruemmung(Anfang) Then
                    Anfang = Anfang + 1
                    Continue Do
                End If
                EEP_SignalRiUm(Gleis) = True
                Exit Do
            Loop While Anfang < EEP_Ind
            Gleis = Gleis + 1
        Loop While Gleis < EEP_Ind

    End Sub


    ''' <summary>
    ''' Scans every track and sends each signal that qualifies to P28 for moving, reporting error 12
    ''' with the signal's key when P28 fails.
    ''' </summary>
    Private Sub P27_GleisFuerHauptsignalZuordnen()

        Dim LetztePos As Integer
        Dim VorSignalGleis As Integer
        Dim i As Integer
        Dim TxtTeil1 As String
        Dim KzVorsignal As Byte
        Dim SignalRichtung As String

        For i = 0 To EEP_Ind - 1
            If i = 5 Then
                KzVorsignal = 1
            End If
            ' Skips tracks without a signal and the two named crossing signals. It also skips
            ' signals whose SignalPosKorr equals their key, which P28 sets in the buffer for every
            ' signal it moves.
            If Not (C1.EEP_SignalKeyId(i) = 0) And
                Not (C1.EEP_SignalName(i) = "DKW_Signal_H60_6") And
                Not (C1.EEP_SignalName(i) = "DKW_Signal_Alt") And
                Not (C1.EEP_SignalPosKorr(i) = C1.EEP_SignalKeyId(i)) Then
                VorSignalGleis = i
                TxtTeil1 = "S" & C1.EEP_SignalKeyId(i).ToString("0000")
                SignalRichtung = EEP_SignalRicht(0)
                ' KzFehler is passed by reference and P28 clears it first, so the check below
                ' reflects only this signal.
                P28_HauptSignalGleisSuchen(i, LetztePos, KzFehler)
                ' The text "S" plus the key as four digits, e.g. key 42 gives "S0042", goes into
                ' both the insert slot and the message.
                If KzFehler Then
                    C1.TxtEinfueg(0) = TxtTeil1
                    C1.P86_FehlerVerwalten(12, " ", TxtTeil1, " ", "A-E21-P2801", True)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Moves the signal on track x forward by its effect distance, in centimetres. If it lands on
    ''' another track, it buffers all its parameters for that track in SigParm_* and clears them on
    ''' x. ZielInd is never written here, and KzFehler is set only when a connection ID cannot be
    ''' found.
    ''' </summary>
    Private Sub P28_HauptSignalGleisSuchen(ByVal x As Integer, ByRef ZielInd As Integer, ByRef KzFehler As Boolean)

        Dim x_Laenge As Single
        Dim Ziel As Single
        Dim SigPos As Single
        Dim x_VerbInd As Integer
        Dim ZielVerbId As Integer
        Dim x_Lage As Char
        Dim Kruemm As Single
        Dim ZielKruemm As Single
        Dim ZielVerbInd As Char
        Dim ZielIndex As Integer
        Dim i_NeueSigPos As Single
        Dim LetzKruemm As Char
        Dim ZielGleisId As Single
        Dim KzFehlerZiel As Boolean
        Dim x_SignalWirkDis As Single

        KzFehlerZiel = False
        KzFehler = False

        ' SigPos and the effect distance are compared with this value, so both are in centimetres.
        x_Laenge = C1.EEP_Laenge(x) * 100 'Umrechnung von Meter in Zentimeter
        ' Records x as its own pre-signal origin. P28 copies this to the buffer and then sets it
        ' to 0 on x.
        SigPos = C1.EEP_SignalPos(x)
        x_SignalWirkDis = C1.EEP_SignalWirkDis(x)
        x_Lage = EEP_SignalLage(x)
        x_VerbInd = C1.EEP_GleisId(x)
        EEP_VorSigGleisInd(x) = x
        EEP_VorSigLage(x) = EEP_SignalLage(x)
        P34_RelevanteKruemmungImSignalGleisErmitteln(x_Laenge, SigPos, x_Lage, C1.EEP_Kruemmung(x), Kruemm)

        ' Lage "0" means the signal faces the track end, so the distance left is length minus
        ' position; otherwise it faces the start and the distance is the position itself.
        If x_Lage = "0" Then
            Ziel = x_Laenge - SigPos
        Else
            Ziel = SigPos
        End If
        ' Example: length 20 m gives 2000 cm, position 500, Lage "0", so Ziel is 1500. With an
        ' effect distance of 1000 the signal stays and its effect distance becomes 900.
        If Ziel >= x_SignalWirkDis Then
            C1.EEP_SignalWirkDis(x) = x_SignalWirkDis - 100
            Exit Sub
        Else
            If x_Lage = "0" Then
                ' Leaves the track at the end it faces: the end connection for Lage "0", the start
                ' connection otherwise.
                ZielVerbId = EEP_VerbEnde_MitID(x)
            Else
                ZielVerbId = EEP_VerbAnf_MitID(x)
            End If
            ' Turns the connection ID into the table index of the neighbouring track. If it is not
            ' found, the move is abandoned with KzFehler set.
            P09_TabellenplatzSuchen(ZielVerbId, ZielIndex, KzFehlerZiel)
            If KzFehlerZiel Then
                KzFehler = True
                Exit Sub
            End If
            ' "0" means the neighbour is entered at its start and crossed towards its end; "1"
            ' means it is entered at its end.
            If EEP_VerbAnf_MitID(ZielIndex) = x_VerbInd Then
                ZielVerbInd = "0"
            Else
                ZielVerbInd = "1"
            End If
            ' LetzKruemm holds the direction of travel on the previous track, which the curvature
            ' sign rule below compares with.
            LetzKruemm = x_Lage
        End If
        GoTo Ablauf_Verzweigung
Weiter_geht_es:
        ' The walk rejoins here after each further step, recomputing the entry side against the
        ' track just left, whose ID is now in x_VerbInd.
        If EEP_VerbAnf_MitID(ZielIndex) = x_VerbInd Then
            ZielVerbInd = "0"
        Else
            ZielVerbInd = "1"
        End If
Ablauf_Verzweigung:
        '*** Jetzt ist sichergestellt, dass das nächste basisgleis gefunden ist ***
        ' Anzahl der Kruemmungen für Zielgleis addieren 
        Ziel = Ziel + C1.EEP_Laenge(ZielIndex) * 100
        ' Net effect of the branches: the neighbour's curvature is added with a plus sign only
        ' when both the previous and the current direction are "0", and negated in every other
        ' case. ZielKruemm keeps this track's signed share for P32.
        If ZielVerbInd = LetzKruemm Then
            If ZielVerbInd = "0" Then
                Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex)
                ZielKruemm = C1.EEP_Kruemmung(ZielIndex)
            Else
                Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex) * -1
                ZielKruemm = C1.EEP_Kruemmung(ZielIndex) * -1
            End If
        Else
            If LetzKruemm = "0" Then
                If ZielVerbInd = "1" Then
                    Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex) * -1
                    ZielKruemm = C1.EEP_Kruemmung(ZielIndex) * -1
                Else 'ZielVerbInd = 0
                    Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex)
                    ZielKruemm = C1.EEP_Kruemmung(ZielIndex)
                End If
            Else
                If ZielVerbInd = "0" Then
                    Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex) * -1
                    ZielKruemm = C1.EEP_Kruemmung(ZielIndex) * -1
                Else
                    Kruemm = Kruemm + C1.EEP_Kruemmung(ZielIndex)
                    ZielKruemm = C1.EEP_Kruemmung(ZielIndex)
                End If
            End If
        End If
        ' The walk stops on the first track where the summed distance reaches the effect distance.
        ' The overshoot is how far the landing point lies before the far end of that track.
        If Ziel >= x_SignalWirkDis Then
            i_NeueSigPos = Ziel - x_SignalWirkDis
        Else
            ' Otherwise the walk continues from the far side of this track, the end when entered
            ' at the start and the start when entered at the end. Only an unknown connection ends
            ' the walk early.
            x_VerbInd = (C1.EEP_GleisId(ZielIndex))
            If ZielVerbInd = "0" Then
                ZielVerbId = EEP_VerbEnde_MitID(ZielIndex)
            Else
                ZielVerbId = EEP_VerbAnf_MitID(ZielIndex)
            End If
            P09_TabellenplatzSuchen(ZielVerbId, ZielIndex, KzFehlerZiel)
            If KzFehlerZiel Then
                KzFehler = True
                Exit Sub
            End If
            LetzKruemm = ZielVerbInd
            GoTo Weiter_geht_es
        End If
        'Suche nach neuem Hauptsignalgleis beendet, Parameter für neuen Objekt-
        'index (also Hauptsignal) koppieren
        SigParm_Pos(SigParm_Ind) = ZielIndex
        If ZielVerbInd = x_Lage Then
            SigParm_EEP_SignalLage(SigParm_Ind) = EEP_SignalLage(x)
        ElseIf EEP_SignalLage(x) = "0" Then
            SigParm_EEP_SignalLage(SigParm_Ind) = "1"
        Else
            SigParm_EEP_SignalLage(SigParm_Ind) = "0"
        End If
        ' Turns the overshoot into a position measured from the track start. Example: Ziel 2500,
        ' effect distance 2000, overshoot 500; a 12 m track entered at its start gives 1200 - 500
        ' = 700 cm.
        If ZielVerbInd = "0" Then
            ZielGleisId = C1.EEP_Laenge(ZielIndex) * 100 - i_NeueSigPos
            SigParm_EEP_SignalPos(SigParm_Ind) = ZielGleisId
        Else
            ZielGleisId = i_NeueSigPos
            SigParm_EEP_SignalPos(SigParm_Ind) = ZielGleisId
        End If
        ' Cleared first because P32 sets it only when it turns the direction. It must run before
        ' the direction and this flag are copied below.
        EEP_SignalRiAend(x) = False
        ' Passes the summed curvature, the last track's signed curvature, the entry side and the
        ' new position, so P32 can correct the direction of x.
        P32_SignalRichtungModifizieren(x, ZielIndex, Kruemm, ZielKruemm, ZielVerbInd, ZielGleisId)
        SigParm_EEP_VorSigGleisInd(SigParm_Ind) = EEP_VorSigGleisInd(x)
        SigParm_EEP_VorSigLage(SigParm_Ind) = EEP_VorSigLage(x)
        SigParm_EEP_VorSigPos(SigParm_Ind) = EEP_VorSigPos(x)
        SigParm_EEP_SignalKeyId(SigParm_Ind) = C1.EEP_SignalKeyId(x)
        SigParm_EEP_SignalRicht(SigParm_Ind) = EEP_SignalRicht(x)
        SigParm_EEP_SignalRiAend(SigParm_Ind) = EEP_SignalRiAend(x)
        SigParm_EEP_SignalLage(SigParm_Ind) = ZielVerbInd
        SigParm_EEP_SignalName(SigParm_Ind) = C1.EEP_SignalName(x)
        SigParm_EEP_SigWeiKontZiel(SigParm_Ind) = C1.EEP_SigWeiKontZiel(x)
        SigParm_EEP_SignalRiUm(SigParm_Ind) = EEP_SignalRiUm(x)
        SigParm_EEP_SignalStellung(SigParm_Ind) = C1.EEP_SignalStellung(x)
        ' The buffered signal gets effect distance 0, and its SignalPosKorr is set to its own key.
        ' P27 uses this to skip the signal once P29 has written it back.
        SigParm_EEP_SignalWirkDis(SigParm_Ind) = 0
        SigParm_EEP_SignalPosKorr(SigParm_Ind) = C1.EEP_SignalKeyId(x)
        SigParm_EEP_SignalDelay(SigParm_Ind) = C1.EEP_SignalDelay(x)
        SigParm_EEP_SignalActDelay(SigParm_Ind) = C1.EEP_SignalActDelay(x)
        ' The buffer keeps at least one free slot: when the count passes SigParm_Dim, every
        ' SigParm_* array grows by 10 together, so all stay the same length.
        SigParm_Ind = SigParm_Ind + 1
        If SigParm_Ind > SigParm_Dim Then
            SigParm_Dim = SigParm_Dim + 10
            ReDim Preserve SigParm_Pos(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalKeyId(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalRicht(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalRiAend(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalLage(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalName(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalPos(SigParm_Dim)
            ReDim Preserve SigParm_EEP_VorSigGleisInd(SigParm_Dim)
            ReDim Preserve SigParm_EEP_VorSigLage(SigParm_Dim)
            ReDim Preserve SigParm_EEP_VorSigPos(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SigWeiKontZiel(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalRiUm(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalStellung(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalWirkDis(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalPosKorr(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalDelay(SigParm_Dim)
            ReDim Preserve SigParm_EEP_SignalActDelay(SigParm_Dim)
        End If
        ' Clears the signal from its original track. P30 finds the pair again through the
        ' VorSigGleisInd carried in the buffer.
        C1.EEP_SignalKeyId(x) = 0
        EEP_SignalRicht(x) = Nothing
        EEP_SignalLage(x) = Nothing
        EEP_VorSigGleisInd(x) = 0
        C1.EEP_SignalName(x) = Nothing
        C1.EEP_SignalPos(x) = 0
        EEP_VorSigGleisInd(x) = 0
        C1.EEP_SigWeiKontZiel(x) = 0
        EEP_SignalRiUm(x) = 0
        C1.EEP_SignalStellung(x) = Nothing
        C1.EEP_SignalWirkDis(x) = Nothing
        C1.EEP_SignalPosKorr(x) = Nothing
        C1.EEP_SignalDelay(x) = Nothing
        C1.EEP_SignalActDelay(x) = Nothing


    End Sub

    ''' <summary>
    ''' Writes every buffered signal onto its landing track, overwriting each field listed. Done
    ''' only after P27's scan, so the scan never meets a moved signal at its new index.
    ''' </summary>
    Private Sub P29_SignalParameterAktivieren()

        Dim VorSignalGleisIndex As Integer
        Dim SigParmInd As Short

        For SigParmInd = 0 To SigParm_Ind - 1
            VorSignalGleisIndex = SigParm_Pos(SigParmInd)

            ' A landing track that already holds a signal is reported with error 8, passing False,
            ' and the buffered signal still replaces it.
            If C1.EEP_SignalKeyId(VorSignalGleisIndex) <> 0 Then
                C1.P86_FehlerVerwalten(8, C1.EEP_GleisId(VorSignalGleisIndex), C1.EEP_SignalKeyId(VorSignalGleisIndex),
                    SigParm_EEP_SignalKeyId(SigParmInd), "E-E21-P2501", False)
            End If
            C1.EEP_SignalKeyId(VorSignalGleisIndex) = SigParm_EEP_SignalKeyId(SigParmInd)
            EEP_SignalRicht(VorSignalGleisIndex) = SigParm_EEP_SignalRicht(SigParmInd)
            EEP_SignalRiAend(VorSignalGleisIndex) = SigParm_EEP_SignalRiAend(SigParmInd)
            EEP_SignalLage(VorSignalGleisIndex) = SigParm_EEP_SignalLage(SigParmInd)
            C1.EEP_SignalName(VorSignalGleisIndex) = SigParm_EEP_SignalName(SigParmInd)
            C1.EEP_SignalPos(VorSignalGleisIndex) = SigParm_EEP_SignalPos(SigParmInd)
            EEP_VorSigGleisInd(VorSignalGleisIndex) = SigParm_EEP_VorSigGleisInd(SigParmInd)
            EEP_VorSigLage(VorSignalGleisIndex) = SigParm_EEP_VorSigLage(SigParmInd)
            EEP_VorSigPos(VorSignalGleisIndex) = SigParm_EEP_VorSigPos(SigParmInd)
            C1.EEP_SigWeiKontZiel(VorSignalGleisIndex) = SigParm_EEP_SigWeiKontZiel(SigParmInd)
            C1.EEP_SignalStellung(VorSignalGleisIndex) = SigParm_EEP_SignalStellung(SigParmInd)
            C1.EEP_SignalWirkDis(VorSignalGleisIndex) = SigParm_EEP_SignalWirkDis(SigParmInd)
            C1.EEP_SignalPosKorr(VorSignalGleisIndex) = SigParm_EEP_SignalPosKorr(SigParmInd)
            C1.EEP_SignalDelay(VorSignalGleisIndex) = SigParm_EEP_SignalDelay(SigParmInd)
            C1.EEP_SignalActDelay(VorSignalGleisIndex) = SigParm_EEP_SignalActDelay(SigParmInd)
        Next

    End Sub

    ''' <summary>
    ''' Sets EEP_HauptSigGleisInd on each origin track to the track its signal landed on, and copies
    ''' the landing Lage from the buffer to the origin as EEP_HauptSigLage.
    ''' </summary>
    Private Sub P30_VorUndHauptsignalVerknuepfen()

        Dim GleisInd As Integer
        Dim VorSigGleis As Integer
        Dim SigInd As Integer

        For GleisInd = 0 To EEP_Ind - 1
            ' A value of 0 counts as no origin, so a signal moved from track 0 is never linked
            ' here.
            If EEP_VorSigGleisInd(GleisInd) <> 0 Then
                VorSigGleis = EEP_VorSigGleisInd(GleisInd)
                EEP_HauptSigGleisInd(VorSigGleis) = GleisInd
                ' A signal that landed on a track of type W, D, X, E or S is reported as error 12
                ' and sets the shared KzFehler flag; the link is still made.
                If (EEP_GleisTyp(GleisInd) = ("W")) Or (EEP_GleisTyp(GleisInd) = ("D")) Or
                     (EEP_GleisTyp(GleisInd) = ("X")) Or (EEP_GleisTyp(GleisInd) = ("E")) Or (EEP_GleisTyp(GleisInd) = ("S")) Then
                    C1.P86_FehlerVerwalten(12, C1.EEP_GleisId(GleisInd), C1.EEP_SignalKeyId(GleisInd), C1.EEP_KeyId(GleisInd), "A-E21-P3001", True)
                    KzFehler = True
                End If
                ' Matches buffer entries by signal key; if several share the key, the last one's
                ' Lage wins.
                For SigInd = 0 To SigParm_Ind - 1
                    If SigParm_EEP_SignalKeyId(SigInd) = C1.EEP_SignalKeyId(GleisInd) Then
                        EEP_HauptSigLage(VorSigGleis) = SigParm_EEP_SignalLage(SigInd)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Groups "X" tracks by key, numbers the tracks in each group, turns groups with few members
    ''' into "E" and marks two tracks after each such group as "E" with numbers 3 and 4.
    ''' </summary>
    Private Sub P31_EKWvonDKWunterscheiden()

        Dim UeberX As Short
        Dim Empty() As Short = New Short(0) {}
        Dim Ungleich() As Byte = New Byte(0) {}
        Dim GleisID() As Short = New Short(0) {}
        Dim i_GleisInd() As Short = New Short(0) {}
        Dim LetzterDim As Short
        Dim GleisInd As Integer
        Dim KreuzungsID As Byte
        Dim TempGleisInd As Short
        Dim TempVorhanden As Short
        Dim UeberKreuzInd As Short

        TempVorhanden = 0
        LetzterDim = 0

        GleisInd = 0
        Do
            ' Empty, Ungleich, GleisID and i_GleisInd are parallel: the group key, how many more
            ' tracks joined after the first, the last GleisId, and the last table index seen.
            If EEP_GleisTyp(GleisInd) <> "X" Then
            Else
                ' A key seen before joins its group, and the jump skips creating a new one. The
                ' group's i_GleisInd then moves to this later index.
                For UeberX = 0 To TempVorhanden - 1
                    If C1.EEP_KeyId(GleisInd) = Empty(UeberX) Then
                        Ungleich(UeberX) += 1
                        GleisID(UeberX) = C1.EEP_GleisId(GleisInd)
                        EEP_DKWID(GleisInd) = Empty(UeberX)
                        i_GleisInd(UeberX) = GleisInd
                        GoTo weiter
                    End If
                Next
                ' A new key starts a group whose counter is 0, and that key becomes the track's
                ' EEP_DKWID.
                EEP_DKWID(GleisInd) = C1.EEP_KeyId(GleisInd)
                Empty(TempVorhanden) = C1.EEP_KeyId(GleisInd)
                Ungleich(TempVorhanden) = 0
                GleisID(TempVorhanden) = 0
                i_GleisInd(TempVorhanden) = GleisInd
                TempVorhanden = TempVorhanden + 1
                ' The arrays grow by one whenever the count passes LetzterDim, so index
                ' TempVorhanden always has a free slot.
                If TempVorhanden > LetzterDim Then
                    LetzterDim = LetzterDim + 1
                    ReDim Preserve Empty(LetzterDim)
                    ReDim Preserve Ungleich(LetzterDim)
                    ReDim Preserve GleisID(LetzterDim)
                    ReDim Preserve i_GleisInd(LetzterDim)
                End If
            End If
weiter:
            GleisInd = GleisInd + 1
        Loop While GleisInd < EEP_Ind

        'Prüfung, ob EKW vorliegt (jede Weiche "X" hat nun einen eindeutigen Kreuzungsindex)
        For TempGleisInd = 0 To TempVorhanden - 1
            ' Numbers the tracks of each group from 1 upward in table order, matching on
            ' EEP_DKWID.
            KreuzungsID = 1
            For GleisInd = 0 To EEP_Ind - 1
                If Empty(TempGleisInd) = EEP_DKWID(GleisInd) Then
                    EEP_DKWLfdNr(GleisInd) = KreuzungsID
                    KreuzungsID = KreuzungsID + 1
                End If
            Next
        Next

        For TempGleisInd = 0 To TempVorhanden - 1
            ' Ungleich counts members after the first, so a value below 3 means at most three "X"
            ' tracks share the key.
            If Ungleich(TempGleisInd) < 3 Then
                For UeberKreuzInd = 0 To EEP_Ind - 1
                    If C1.EEP_KeyId(UeberKreuzInd) = Empty(TempGleisInd) Then
                        EEP_GleisTyp(UeberKreuzInd) = "E"
                        ' Running numbers 3 and 4 become 1 and 2, so e.g. members numbered 1, 2, 3
                        ' end up as 1, 2, 1.
                        If EEP_DKWLfdNr(UeberKreuzInd) = 3 Then EEP_DKWLfdNr(UeberKreuzInd) = 1
                        If EEP_DKWLfdNr(UeberKreuzInd) = 4 Then EEP_DKWLfdNr(UeberKreuzInd) = 2
                    End If
                Next UeberKreuzInd
            End If
        Next TempGleisInd

        'nun auch die DKW's als EKW Kennzeichnen und die entsprechenden "Dummies" 
        'mit den Richtigen DKW_ID's verbinden
        GleisInd = 0
        ' Matches each "E" track to a group by key and treats the two table entries after that
        ' group's last recorded index as its companion tracks.
        Do
            If EEP_GleisTyp(GleisInd) <> "E" Then
            Else
                For TempGleisInd = 0 To TempVorhanden - 1
                    If C1.EEP_KeyId(GleisInd) = Empty(TempGleisInd) Then
                        ' Relies on the companions sitting directly after the group's last member
                        ' in the table, at offsets +1 and +2.
                        EEP_GleisTyp(i_GleisInd(TempGleisInd) + 1) = "E"
                        EEP_DKWLfdNr(i_GleisInd(TempGleisInd) + 1) = 3
                        EEP_GleisTyp(i_GleisInd(TempGleisInd) + 2) = "E"
                        EEP_DKWLfdNr(i_GleisInd(TempGleisInd) + 2) = 4
                    End If
                Next
            End If
            GleisInd = GleisInd + 1
        Loop While GleisInd < EEP_Ind ' **** GleisInd

    End Sub

    ''' <summary>
    ''' Corrects the direction string of the moved signal on track VInd. The first letter, "O" or
    ''' "W", and the second, "N" or "S", may each be swapped depending on the curvature passed
    ''' between origin and landing point.
    ''' </summary>
    Private Sub P32_SignalRichtungModifizieren(ByVal VInd As Integer, ByVal ZInd As Integer, ByVal KrueVorHaupt As Single, ByVal LetzteKruemm As Single, ByVal GLage As Char, ByVal SigPos As Single)

        Dim SignalWirkek As String
        Dim KrueVorHauptP As Single
        Dim LetzKruemP As Single
        Dim Laenge As Single
        Dim Kruemm As Single
        Dim GleisAnte As Single
        Dim Teil As Single
        Dim KzAenderung As Boolean
        Dim Kruemm180 As Boolean
        Dim Richtung As Single

        ' The first-letter check from the curvature sum runs only when the origin track's start
        ' angle is 90.
        If EEP_WinkelAnfang(VInd) <> 90 Then GoTo Weiter

        KrueVorHauptP = KrueVorHaupt
        If KrueVorHauptP < 0 Then KrueVorHauptP = KrueVorHauptP * -1

        '   Prüfung, ob das Signal bei Kruemmungsbeginn in Richtung der Kruemmung wirkt
        SignalWirkek = Mid(EEP_SignalRicht(VInd), 1, 1)
        ' A "W" signal becomes "O" when the absolute curvature lies from 90 to 270 inclusive. An
        ' "O" signal becomes "W" when it is at most 90 or at least 270.
        If SignalWirkek = "W" Then
            If (KrueVorHauptP < 90) Or (KrueVorHauptP > 270) Then GoTo Weiter
            Mid(EEP_SignalRicht(VInd), 1, 1) = "O"
        ElseIf SignalWirkek = "O" Then
            If (KrueVorHauptP > 90) And (KrueVorHauptP < 270) Then GoTo Weiter
            Mid(EEP_SignalRicht(VInd), 1, 1) = "W"
        End If

Weiter:
        ' Replaces the landing track's full curvature with only the part travelled before the
        ' signal.
        If LetzteKruemm <> 0 Then

            ' **** Krümmung des Signals anpassen, wenn das Gleis in einem Bogen liegt ****
            KrueVorHaupt = KrueVorHaupt - LetzteKruemm

            Laenge = C1.EEP_Laenge(ZInd)
            Kruemm = C1.EEP_Kruemmung(ZInd)
            Select Case GLage
                Case "0"
                    ' GleisAnte is the part travelled on the landing track, in metres: from the
                    ' start when entered at the start, from the end otherwise.
                    GleisAnte = SigPos / 100
                Case "1"
                    GleisAnte = Laenge - (SigPos / 100)
            End Select
            LetzKruemP = LetzteKruemm
            ' Example: last curvature 30, length 12 m, SigPos 700 cm, GLage "0" gives 7 / 12 * 30
            ' = 17.5, which replaces the full 30 in the sum.
            Teil = GleisAnte / Laenge * LetzKruemP
            KrueVorHaupt = KrueVorHaupt + Teil
        End If

        ' A net curvature of exactly 0 leaves both letters as they are.
        If KrueVorHaupt = 0 Then Exit Sub
        Richtung = KrueVorHaupt
        ' P33 decides from the net curvature whether to turn the first letter, Kruemm180, or the
        ' second, KzAenderung.
        P33_SignalRichtungsAenderungFeststellen(VInd, Richtung, Kruemm180, KzAenderung)
        ' Swaps "O" and "W"; any first letter other than "O" becomes "O".
        If Kruemm180 Then
            EEP_SignalRiAend(VInd) = True
            ' Signalrichtung 180 Grad Drehen
            If Mid(EEP_SignalRicht(VInd), 1, 1) = "O" Then
                Mid(EEP_SignalRicht(VInd), 1, 1) = "W"
            Else
                Mid(EEP_SignalRicht(VInd), 1, 1) = "O"
            End If
        End If

        ' Swaps "N" and "S" independently of the first letter; any second letter other than "N"
        ' becomes "N".
        If KzAenderung Then
            EEP_SignalRiAend(VInd) = True
            ' Signalrichtung 180 Grad drehen
            If Mid(EEP_SignalRicht(VInd), 2, 1) = "N" Then
                Mid(EEP_SignalRicht(VInd), 2, 1) = "S"
            Else
                Mid(EEP_SignalRicht(VInd), 2, 1) = "N"
            End If
        End If

    End Sub

#End Region

End Class

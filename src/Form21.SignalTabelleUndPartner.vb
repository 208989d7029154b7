Option Strict Off
Option Explicit On
Partial Public Class Form21
	Inherits System.Windows.Forms.Form
	

    '--------------------------------------------------------------------------------
    '42--Signalrichtungsänderung auf Weichenprinzipstrecke
    Private Sub P33_SignalRichtungsAenderungFeststellen(ByVal X As Integer, ByVal K As Single, ByRef KzAendOW As Boolean, ByRef KzAendNS As Boolean)

        ' Classifies how a turn of K degrees moves the start angle of track X. The start angle is
        ' shifted into 0..360 by adding 360 once if negative. The new angle is the start angle
        ' plus K, wrapped by at most one 360 step. The angle table below splits the circle into
        ' the quarters starting at 270, 180, 90 and 0. Example: start 200, K = -120 gives 80, so
        ' the start row is 1 (≥180) and the column is 3 (≥0). Both flags come back True.
        Dim n As Byte
        Dim m As Byte
        Dim KzAend(,) As Boolean
        Dim KzAendXY(,) As Boolean
        Dim RL As Byte
        Dim KrWi As Single
        Dim KrWeNe As Single
        Dim WArray(3, 3) As Single
        Dim WArrayNe(3, 3) As Single
        Dim KzAendNe(,) As Boolean
        Dim KzAendXYNe(,) As Boolean

        KzAendNe = New Boolean(3, 3) {}
        KzAendXYNe = New Boolean(3, 3) {}
        KzAendOW = False
        KzAendNS = False

        ' C1.EEP_WinkelAnfang may be negative, and the table lookup below only works with
        ' thresholds from 0 upward, so a single 360 shift is applied here.
        KrWi = C1.EEP_WinkelAnfang(X)
        If KrWi < 0 Then
            KrWi = KrWi + 360
        End If
        ' An exact 360 is left as is and later falls into the ≥270 quarter together with the
        ' values just below it.
        KrWeNe = KrWi + K
        If KrWeNe > 360 Then KrWeNe = KrWeNe - 360
        If KrWeNe < 0 Then KrWeNe = KrWeNe + 360

        ' Row n is picked by the start angle and column m by the new angle, each using the
        ' thresholds 270, 180, 90, 0. KzAendNe is True exactly when the angle changes between the
        ' half around 0 degrees (270..360 and 0..90) and the half around 180 degrees (90..270).
        ' KzAendXYNe is True exactly when the angle changes between 180..360 and 0..180.
        WArray(0, 0) = 270
        WArrayNe(0, 0) = 270
        KzAendNe(0, 0) = False
        KzAendXYNe(0, 0) = False
        WArray(0, 1) = 270
        WArrayNe(0, 1) = 180
        KzAendNe(0, 1) = True
        KzAendXYNe(0, 1) = False
        WArray(0, 2) = 270
        WArrayNe(0, 2) = 90
        KzAendNe(0, 2) = True
        KzAendXYNe(0, 2) = True
        WArray(0, 3) = 270
        WArrayNe(0, 3) = 0
        KzAendNe(0, 3) = False
        KzAendXYNe(0, 3) = True
        WArray(1, 0) = 180
        WArrayNe(1, 0) = 270
        KzAendNe(1, 0) = True
        KzAendXYNe(1, 0) = False
        WArray(1, 1) = 180
        WArrayNe(1, 1) = 180
        KzAendNe(1, 1) = False
        KzAendXYNe(1, 1) = False
        WArray(1, 2) = 180
        WArrayNe(1, 2) = 90
        KzAendNe(1, 2) = False
        KzAendXYNe(1, 2) = True
        WArray(1, 3) = 180
        WArrayNe(1, 3) = 0
        KzAendNe(1, 3) = True
        KzAendXYNe(1, 3) = True
        WArray(2, 0) = 90
        WArrayNe(2, 0) = 270
        KzAendNe(2, 0) = True
        KzAendXYNe(2, 0) = True
        WArray(2, 1) = 90
        WArrayNe(2, 1) = 180
        KzAendNe(2, 1) = False
        KzAendXYNe(2, 1) = True
        WArray(2, 2) = 90
        WArrayNe(2, 2) = 90
        KzAendNe(2, 2) = False
        KzAendXYNe(2, 2) = False
        WArray(2, 3) = 90
        WArrayNe(2, 3) = 0
        KzAendNe(2, 3) = True
        KzAendXYNe(2, 3) = False
        WArray(3, 0) = 0
        WArrayNe(3, 0) = 270
        KzAendNe(3, 0) = False
        KzAendXYNe(3, 0) = True
        WArray(3, 1) = 0
        WArrayNe(3, 1) = 180
        KzAendNe(3, 1) = True
        KzAendXYNe(3, 1) = True
        WArray(3, 2) = 0
        WArrayNe(3, 2) = 90
        KzAendNe(3, 2) = True
        KzAendXYNe(3, 2) = False
        WArray(3, 3) = 0
        WArrayNe(3, 3) = 0
        KzAendNe(3, 3) = False
        KzAendXYNe(3, 3) = False

        ' The first row whose threshold the start angle reaches is used, so thresholds must stay
        ' in descending order. Inside that row, the first column reached sets both ByRef flags and
        ' ends the sub. If no row matches, both flags stay False.
        For n = 0 To 3
            If KrWi >= WArray(n, 0) Then
                For m = 0 To 3
                    If KrWeNe >= WArrayNe(n, m) Then
                        KzAendOW = KzAendNe(n, m)
                        KzAendNS = KzAendXYNe(n, m)
                        Exit Sub
                    End If
                Next m
            End If
        Next n

        RL = 0

    End Sub

    '------------------------------------------
    'RelevanteKruemmungImSignalGleisErmitteln
    Private Sub P34_RelevanteKruemmungImSignalGleisErmitteln(ByVal SLng As Single, ByVal SPos As Single, ByVal SLage As Char, ByVal Ka As Single, ByRef Kn As Single)

        ' Scales the track curvature Ka in proportion to the signal's place on the track. With
        ' SLage "0" the distance is measured from the track end (SLng - SPos); otherwise it is
        ' measured from the start. SLage "1" also flips the sign. Example: Ka = 30, SLng = 100,
        ' SPos = 25. SLage "0" gives Pos 75 and Kn 22.5. SLage "1" gives Pos 25 and Kn -7.5.
        Dim Pos As Single


        ' A straight track returns 0 at once, before the length is used.
        If Ka = 0 Then
            Kn = 0
            Exit Sub

        End If

        If SLage = "0" Then
            Pos = SLng - SPos
        Else
            Pos = SPos
        End If

        Kn = (Ka / SLng) * Pos

        If SLage = "1" Then
            Kn = Kn * -1
        End If

    End Sub

    
    '-----------------------------------
    'SigParmTabelleGrundstellen   
    Private Sub P35_SigParmTabelleGrundstellen()
        ' ReDim without Preserve drops all earlier entries. Each signal parameter array goes back
        ' to one empty slot, and the fill index and the size both restart at 0.
        ReDim SigParm_Pos(0)
        ReDim SigParm_EEP_SignalKeyId(0)
        ReDim SigParm_EEP_SignalRicht(0)
        ReDim SigParm_EEP_SignalRiAend(0)
        ReDim SigParm_EEP_SignalLage(0)
        ReDim SigParm_EEP_SignalName(0)
        ReDim SigParm_EEP_SignalPos(0)
        ReDim SigParm_EEP_VorSigGleisInd(0)
        ReDim SigParm_EEP_VorSigLage(0)
        ReDim SigParm_EEP_SigWeiKontZiel(0)
        ReDim SigParm_EEP_SignalRiUm(0)
        ReDim SigParm_EEP_SignalStellung(0)
        ReDim SigParm_EEP_SignalWirkDis(0)
        ReDim SigParm_EEP_SignalPosKorr(0)
        ReDim SigParm_EEP_SignalDelay(0)
        ReDim SigParm_EEP_SignalActDelay(0)

        SigParm_Ind = 0
        SigParm_Dim = 0

    End Sub

    '------------------------------------------
    'Kollektortabelle aufbauen

    Private Sub P36_KollektorTabelleAufbauen(ByRef KolX As Byte)

        Dim K As Byte

        ' Stores the collected Temp_Kol_* values as row Kol_Ind. Columns 1 to KolX - 1 are copied,
        ' so column 0 is never written here. Afterwards the caller's KolX is raised by one. The
        ' table then grows by exactly one row, so a free row always waits at Kol_Ind for the next
        ' call.
        Kol_Id(Kol_Ind) = Temp_Kol_Id

        For K = 1 To KolX - 1

            Kol_System(K, Kol_Ind) = Temp_Kol_System(K)
            Kol_GleisID(K, Kol_Ind) = Temp_Kol_GleisID(K)


        Next K

        KolX = KolX + 1
        Kol_Ind = Kol_Ind + 1

        ' ReDim Preserve can only change the last dimension, so the first dimension of Kol_System
        ' and Kol_GleisID must already be 12.
        If Kol_Ind > Kol_Dim Then

            Kol_Dim = Kol_Dim + 1

            ReDim Preserve Kol_Id(Kol_Dim)
            ReDim Preserve Kol_System(12, Kol_Dim)
            ReDim Preserve Kol_GleisID(12, Kol_Dim)

        End If

    End Sub

    '----------------------------------------
    '2220--Tabelle der Signale aufbauen
    Private Sub P40_TabelleDerSignaleAufbauen()
        ' Builds one station table row for each entry of the track table that carries a signal
        ' key. Rows get the id "S" plus the key as four digits (key 42 gives "S0042"), type "I"
        ' and a partner id from P41. Arrays are sized to AnzSignale + 1 rows, so the number of
        ' keyed tracks must not exceed that.
        Dim X As Integer
        Dim WSigId As Short

        ReDim C1.StaZi_Signal(C1.AnzSignale)
        ReDim C1.StaZi_GleisIndex(C1.AnzSignale)
        ReDim C1.StaZi_AnmGleisInd(C1.AnzSignale)
        ReDim C1.StaZi_VorSigGleisInd(C1.AnzSignale)
        ReDim C1.StaZi_Typ(C1.AnzSignale)
        ReDim C1.StaZi_PartSig(C1.AnzSignale)
        ReDim C1.StaZi_SymPosLOX(C1.AnzSignale)
        ReDim C1.StaZi_SymPosLOY(C1.AnzSignale)
        ReDim C1.StaZi_SymPosRUX(C1.AnzSignale)
        ReDim C1.StaZi_SymPosRUY(C1.AnzSignale)
        ReDim C1.StaZi_Verwendung(C1.AnzSignale)
        ReDim C1.StaZi_SigKzFunc(C1.AnzSignale)
        ReDim C1.StaZi_SigFunCode(C1.AnzSignale, 100)
        ReDim C1.StaZi_SigFunName(C1.AnzSignale, 100)
        ReDim C1.StaZi_SigMitElseZeile(C1.AnzSignale)
        ReDim C1.StaZi_SlotNr(C1.AnzSignale)
        ReDim C1.StaZi_Umkont(C1.AnzSignale)

        C1.StaZi_Ind = 0
        C1.StaZi_Dim = 0

        X = 0
        ' A Do ... Loop While tests at the bottom, so index 0 is examined even when C1.EEP_Ind is
        ' 0.
        Do

            ' Tracks without a signal (key 0) add no row. StaZi_Ind then counts only real signals,
            ' and that count becomes StaZi_Dim at the end.
            If C1.EEP_SignalKeyId(X) = 0 Then
                GoTo NextX
            End If

            WSigId = C1.EEP_SignalKeyId(X)

            C1.StaZi_Signal(C1.StaZi_Ind) = "S" & WSigId.ToString("0000")
            C1.StaZi_GleisIndex(C1.StaZi_Ind) = X
            C1.StaZi_AnmGleisInd(C1.StaZi_Ind) = 0
            C1.StaZi_VorSigGleisInd(C1.StaZi_Ind) = C1.EEP_VorSigGleisInd(X)
            C1.StaZi_Typ(C1.StaZi_Ind) = "I"
            P41_PartnerSignalErgaenzen(X, C1.StaZi_PartSig(C1.StaZi_Ind))
            C1.StaZi_SymPosLOX(C1.StaZi_Ind) = 0
            C1.StaZi_SymPosLOY(C1.StaZi_Ind) = 0
            C1.StaZi_SymPosRUX(C1.StaZi_Ind) = 0
            C1.StaZi_SymPosRUY(C1.StaZi_Ind) = 0
            C1.StaZi_Verwendung(C1.StaZi_Ind) = " "
            C1.StaZi_SigKzFunc(C1.StaZi_Ind) = False
            Dim I As Byte
            ' Function slots 0 to 100 are cleared here. P45 later fills them by using the function
            ' code as the index.
            For I = 0 To 100
                C1.StaZi_SigFunCode(C1.StaZi_Ind, I) = 0
                C1.StaZi_SigFunName(C1.StaZi_Ind, I) = Nothing
            Next I
            C1.StaZi_SigMitElseZeile(C1.StaZi_Ind) = 0
            C1.StaZi_SlotNr(C1.StaZi_Ind) = 0
            C1.StaZi_Umkont(C1.StaZi_Ind) = False

            C1.StaZi_Ind = C1.StaZi_Ind + 1

NextX:
            X = X + 1

        Loop While X < C1.EEP_Ind

        C1.StaZi_Dim = C1.StaZi_Ind

    End Sub
    '------------------------------------------

    '41--PartnerSignalErgaenzen
    Private Sub P41_PartnerSignalErgaenzen(ByVal x As Integer, ByRef PartSigId As String)

        ' Without a partner the id stays "S0000", the value P48 treats as no partner. A search
        ' runs only for signals marked in EEP_SignalRiUm or standing on a track of type "K". P42
        ' returns 0 for any track that is not "K", so for other tracks the result is "S0000" as
        ' well.
        Dim PSig As Integer


        PartSigId = "S0000"

        If C1.EEP_SignalRiUm(x) Then

            P42_PartnerSignaleErmitteln(x, PSig)

            ' KzFehler is checked but not reset here. If it is set, the default "S0000" is kept.
            If KzFehler Then Exit Sub

            PartSigId = "S" & PSig.ToString("0000")

        ElseIf C1.EEP_GleisTyp(x) = "K" Then

            P42_PartnerSignaleErmitteln(x, PSig)

            If KzFehler Then Exit Sub

            PartSigId = "S" & PSig.ToString("0000")

        End If

    End Sub

    '----------------------------------------------------------------
    '42--Partnersignale ermitteln
    Private Sub P42_PartnerSignaleErmitteln(ByVal x As Integer, ByRef PSig As Integer)

        ' Follows the chain of tracks from the start connection of signal track x until it reaches
        ' a track with a signal. The chain may only pass plain tracks "G" and switches that P43
        ' reports as a direction change. The found signal counts as partner only if its
        ' EEP_SignalRicht differs from that of x. Open ends, other track types and same-direction
        ' signals all leave PSig at 0.
        Dim GLx As Integer
        Dim GLy As Integer
        Dim AV As Integer
        Dim AA As Integer
        Dim GL As Char
        Dim SigId As Short
        Dim KzWi As Boolean
        Dim KzWiWe As Boolean
        Dim VgA As Integer
        Dim PaX As Integer
        Dim AvX As Integer
        Dim AvA As Integer
        Dim KzVoreingestellt As Boolean
        Dim InitAvX As Integer
        Dim KP As Boolean
        Dim Prox As Integer
        Dim KkrAnf As Single
        Dim Rim As String


        SigId = C1.EEP_SignalKeyId(x)

        PSig = 0

        If C1.EEP_GleisTyp(x) <> "K" Then Exit Sub

        AvX = x
        ' The first layout character of the starting track is handed to P44 to pick the side on
        ' which a switch is entered.
        GL = Mid(C1.EEP_LageAnfang(x), 1, 1)
        AV = C1.EEP_VerbAnf_MitID(x)
        ' P09 turns the connection id AV into the table position GLx, and every later step reads
        ' the track data at GLx.
        C1.P09_TabellenplatzSuchen(AV, GLx, KP)

        ' This flag tells which connection of the next track continues the chain. It is flipped
        ' whenever the layout character of the track changes between two neighbours.
        KzVoreingestellt = True

        Do 'GleisKetteVorwärtsVerfolgen

            ' A switch without a direction change is not handled here. It drops through to the
            ' type test below, and because it is not "G" the search ends there.
            If C1.EEP_GleisTyp(GLx) = "W" Then 'Weiche

                'RichtungswechselFeststellen
                P43_RichtungsWechselWeicheFeststellen(GLx, KzWiWe)

                If KzWiWe Then

                    P44_FolgeGleisWennRichtungswechselWeiche(GL, GLx, AV, PaX)
                    If AV = 0 Then Exit Sub

                    ' 999999 is P44's marker for no parallel track. Any other PaX jumps to the
                    ' parallel check instead of walking on.
                    If PaX <> 999999 Then GoTo Parallelabfrage
                    C1.P09_TabellenplatzSuchen(AV, GLx, KP)
                    GoTo NextGl

                End If

            End If

            If C1.EEP_GleisTyp(GLx) <> "G" Then Exit Sub
            'Kein Partnersignal

            If C1.EEP_SignalKeyId(GLx) <> 0 Then Exit Do

            ' The start angle picks which layout character is compared. "WO" uses the first one,
            ' for angles above -45 up to 45 and above 135 up to 215. "NS" uses the second one for
            ' all other angles. Example: 180 gives "WO", and both 90 and 300 give "NS".
            KkrAnf = C1.EEP_WinkelAnfang(GLx)

            If KkrAnf > 215 Then
                Rim = "NS"
            ElseIf KkrAnf > 135 Then
                Rim = "WO"
            ElseIf KkrAnf > 45 Then
                Rim = "NS"
            ElseIf KkrAnf > -45 Then
                Rim = "WO"
            Else
                Rim = "NS"
            End If

            ' With the flag True, a matching character means the chain goes on through the start
            ' connection. A different character means it goes on through the end connection and
            ' the flag turns False. With the flag False the two connections swap roles, and a
            ' different character sets the flag back to True.
            If Rim = "WO" Then

                If KzVoreingestellt Then

                    If Mid(C1.EEP_LageAnfang(AvX), 1, 1) = Mid(C1.EEP_LageAnfang(GLx), 1, 1) Then

                        AV = C1.EEP_VerbAnf_MitID(GLx)

                    Else

                        AV = C1.EEP_VerbEnde_MitID(GLx)
                        KzVoreingestellt = False

                    End If

                Else

                    If Mid(C1.EEP_LageAnfang(AvX), 1, 1) = Mid(C1.EEP_LageAnfang(GLx), 1, 1) Then

                        AV = C1.EEP_VerbEnde_MitID(GLx)

                    Else

                        AV = C1.EEP_VerbAnf_MitID(GLx)
                        KzVoreingestellt = True

                    End If

                End If

            Else

                If KzVoreingestellt Then

                    If Mid(C1.EEP_LageAnfang(AvX), 2, 1) = Mid(C1.EEP_LageAnfang(GLx), 2, 1) Then

                        AV = C1.EEP_VerbAnf_MitID(GLx)

                    Else

                        AV = C1.EEP_VerbEnde_MitID(GLx)
                        KzVoreingestellt = False

                    End If

                Else


                    If Mid(C1.EEP_LageAnfang(AvX), 2, 1) = Mid(C1.EEP_LageAnfang(GLx), 2, 1) Then

                        AV = C1.EEP_VerbEnde_MitID(GLx)

                    Else

                        AV = C1.EEP_VerbAnf_MitID(GLx)
                        KzVoreingestellt = True

                    End If

                End If

            End If

            ' Connection id 0 is an open track end, so there is no partner.
            If AV = 0 Then

                Exit Sub

            End If

            ' The current track becomes the reference for the next layout comparison.
            AvX = GLx
            C1.P09_TabellenplatzSuchen(AV, GLx, KP)

            ' InitAvX holds the connection id of the step before. Getting the same id again means
            ' the walk turned back on itself, so it is reported as an error. The first step cannot
            ' match, because id 0 has already ended the sub.
            If AV = InitAvX Then GoTo Fehler

            InitAvX = AV

NextGl:
        Loop

        ' GLx now carries a signal key. A signal facing the same way as x is not a partner.
        If C1.EEP_SignalRicht(GLx) = C1.EEP_SignalRicht(x) Then Exit Sub

        PSig = C1.EEP_SignalKeyId(GLx)
        Exit Sub

Parallelabfrage:

        ' The same direction rule is applied to the parallel track found by P44. A key is taken
        ' only when it is not 0.
        If C1.EEP_SignalRicht(PaX) = C1.EEP_SignalRicht(x) Then Exit Sub
        If C1.EEP_SignalKeyId(PaX) <> 0 Then PSig = C1.EEP_SignalKeyId(PaX)
        Exit Sub

Fehler:

        ' The signal id is stored as the message insert, the error is reported with severity 8,
        ' and KzFehler stops the partner search in P41.
        C1.TxtEinfueg(0) = SigId.ToString
        C1.P86_FehlerVerwalten(8, " ", SigId.ToString, " ", "E-E21-P4203", True)
        KzFehler = True
        Exit Sub

    End Sub

    '---------------------------------------------------
    '43--RichtungswechselWeicheFeststellen
    Public Shared Sub P43_RichtungsWechselWeicheFeststellen(ByVal x As Integer, ByRef KzRiWeWeiche As Boolean)

        ' Looks up the two tracks joined at the end connections of switch x and compares their
        ' curvature. Equal curvature counts as a direction change. Both lookups write into the
        ' same GLx, so the first curvature is read before the second lookup.
        Dim GLx As Integer
        Dim EE As Integer
        Dim EA As Integer
        Dim kri1 As Single
        Dim kri2 As Single
        Dim KP As Boolean

        KzRiWeWeiche = False

        EE = C1.EEP_VerbEnde_MitID(x)
        C1.P09_TabellenplatzSuchen(EE, GLx, KP)
        kri1 = C1.EEP_Kruemmung(GLx)
        EA = C1.EEP_VerbEndA_MitID(x)
        C1.P09_TabellenplatzSuchen(EA, GLx, KP)
        kri2 = C1.EEP_Kruemmung(GLx)
        If kri1 = kri2 Then KzRiWeWeiche = True

    End Sub

    '--------------------------------------------
    '44--FolgeGleisWennRichtungswechselWeiche
    Public Shared Sub P44_FolgeGleisWennRichtungswechselWeiche(ByVal GL As Char, ByVal VxA As Integer, ByRef VgA As Integer, ByRef PaX As Integer)

        ' If the switch's first layout character equals GL, the switch is entered from its start
        ' side: the next connection is its start connection and PaX gets the 999999 marker.
        ' Otherwise the first plain "G" track among its two branches supplies its end connection
        ' as VgA and its own index as PaX. The branch at EEP_VerbEndA_MitID is tested last, so it
        ' wins when both branches are "G". If neither is "G", VgA and PaX keep the values they had
        ' on entry.
        Dim VgX As Integer
        Dim VgY As Integer
        Dim KP As Boolean
        Dim VA As Integer


        If Mid(C1.EEP_LageAnfang(VxA), 1, 1) = GL Then

            VgA = C1.EEP_VerbAnf_MitID(VxA)
            PaX = 999999

        Else

            VA = C1.EEP_VerbEnde_MitID(VxA)
            C1.P09_TabellenplatzSuchen(VA, VgY, KP)
            VA = C1.EEP_VerbEndA_MitID(VxA)
            C1.P09_TabellenplatzSuchen(VA, VgX, KP)

            If C1.EEP_GleisTyp(VgY) = "G" Then
                'ParallelabfragefurAusweichVorgesehen
                VgA = C1.EEP_VerbEnde_MitID(VgY)
                PaX = VgY

            End If

            If C1.EEP_GleisTyp(VgX) = "G" Then
                'ParallelabfragefurAusweichVorgesehen
                VgA = C1.EEP_VerbEnde_MitID(VgX)
                PaX = VgX

            End If
        End If

    End Sub


    Private Sub P45_SignalDetailsErmitteln()

        ' Fills the function codes and names of each station row from the signal's .ini file. The
        ' file is searched first under Pfad_EEP, then under Pfad_EEP_Unp. A missing file is
        ' reported with severity 4 in test mode and 8 otherwise, and the row keeps only the
        ' default "Halt" in slot 1.
        Dim SigName As String
        Dim Zwischen As String = ""
        Dim Zeile As String
        Dim RefTxt As String
        Dim KzHalt As Boolean
        Dim SigId As String
        Dim SigFunCode As Short
        Dim X As Short
        Dim Y As Short
        Dim Z As Short
        Dim Z1 As Short
        Dim Y1 As Short
        Dim Y2 As Short
        Dim ReadFile As System.IO.StreamReader

        If C1.StaZi_Dim < 1 Then Exit Sub

        'Systemdefault für nicht EEP12-Signale
        'Fahrt/Halt generieren


        For X = 0 To C1.StaZi_Dim - 1

            For Y = 0 To 100
                C1.StaZi_SigFunCode(X, Y) = 0
                C1.StaZi_SigFunName(X, Y) = Nothing
            Next Y
            ' Slot 1 holds code 2 "Halt" by default. It stays that way when no file is found.
            C1.StaZi_SigFunCode(X, 1) = 2
            C1.StaZi_SigFunName(X, 1) = "Halt"

            SigId = C1.EEP_SignalKeyId(C1.StaZi_GleisIndex(X)).ToString
            SigName = C1.EEP_SignalName(C1.StaZi_GleisIndex(X))

            'Existenz des Signals prüfen
            RefTxt = C1.Pfad_EEP & "Signale\Signale\" & SigName & ".ini"

            If System.IO.File.Exists(RefTxt) = False Then

                'EEP-Pfad Unperfekt
                RefTxt = C1.Pfad_EEP_Unp & "Signale\Signale\" & SigName & ".ini"

                If System.IO.File.Exists(RefTxt) = False Then

                    C1.TxtEinfueg(0) = SigName
                    If C1.KzTest = True Then
                        C1.P86_FehlerVerwalten(4, " ", SigId, " ", "E-E21-P4500", True)
                    Else
                        C1.P86_FehlerVerwalten(8, " ", SigId, " ", "E-E21-P4500", True)
                    End If

                    C1.StaZi_SigKzFunc(X) = False
                    GoTo NextX

                End If

            End If

            ReadFile = System.IO.File.OpenText(RefTxt)

            ' The flag starts False for every file. It turns True at the "[Model_SignalFunc]"
            ' header and then stays True for all later lines.
            C1.StaZi_SigKzFunc(X) = False

            Do While ReadFile.Peek() > -1

                Zeile = ReadFile.ReadLine

                If Mid(Zeile, 1, 18) = "[Model_SignalFunc]" Then
                    C1.StaZi_SigKzFunc(X) = True
                End If

                ' Any line read before the header sets slot 1 to code 1 "Fahrt".
                If C1.StaZi_SigKzFunc(X) Then

                    ' P47 returns an upper-cased copy with no spaces or quotes. The key is checked
                    ' at positions 7 to 17 of that copy, and positions 4 and 5 are read as the
                    ' function code, which is also the slot index.
                    P47_SignalParameterSeparieren(Zeile, Zwischen)

                    If UCase(Mid(Zwischen, 7, 11)) = "FN_NAME_GER" Then

                        SigFunCode = CByte(Mid(Zwischen, 4, 2))
                        C1.StaZi_SigFunCode(X, SigFunCode) = SigFunCode

                        ' The name is taken from the raw line, so its inner spaces and letter case
                        ' are kept. Z ends just after the first "=". Without an "=", Z ends past
                        ' the line length, the copy loop does not run, and the slot name stays
                        ' Nothing.
                        For Z = 1 To Len(Zeile)
                            If Mid(Zeile, Z, 1) = "=" Then
                                Z = Z + 1
                                Exit For
                            End If
                        Next Z

                        SigName = Nothing
                        ' Double quotes (character 34) are dropped and leading blanks are trimmed.
                        ' Example: text after "=" of ` "Hp 0"` gives "Hp 0". The slot is rewritten
                        ' after every character, so it ends with the whole name.
                        For Z1 = Z To Len(Zeile)
                            If Asc(Mid(Zeile, Z1, 1)) <> 34 Then
                                SigName = SigName & Mid(Zeile, Z1, 1)
                            End If
                            C1.StaZi_SigFunName(X, SigFunCode) = LTrim(SigName)
                        Next Z1

                    End If

                Else

                    C1.StaZi_SigFunCode(X, 1) = 1
                    C1.StaZi_SigFunName(X, 1) = "Fahrt"

                End If

            Loop
            ReadFile.Close()

            'Begriffsnamen -Halt durch Systemdefault ersetzen
            If C1.StaZi_SigKzFunc(X) Then
                ' If slot 1 from the file is not a known halt name, the file's function list is
                ' not used: the flag turns False and slots 1 and 2 are set to "Fahrt" and "Halt".
                ' Any other slots filled from the file are left as they are.
                P46_AbfrageHaltStellungen(C1.StaZi_SigFunName(X, 1), KzHalt)
                If KzHalt = False Then
                    C1.StaZi_SigKzFunc(X) = False
                    C1.StaZi_SigFunCode(X, 1) = 1
                    C1.StaZi_SigFunName(X, 1) = "Fahrt"
                    C1.StaZi_SigFunCode(X, 2) = 2
                    C1.StaZi_SigFunName(X, 2) = "Halt"
                End If
            End If

NextX:
        Next X

    End Sub

    '46--AbfrageHaltStellungen 
    Private Sub P46_AbfrageHaltStellungen(ByVal FuName As String, ByRef KzHalt As Boolean)

        ' Trims the name and compares it exactly with a fixed list of halt names. Any spelling not
        ' listed, including an empty or missing name, gives False.
        Dim HaBez As String = Nothing

        KzHalt = False

        HaBez = Trim(FuName)

        Select Case HaBez
            Case Is = "Halt" : KzHalt = True
            Case Is = "Hl 13" : KzHalt = True
            Case Is = "Hl13" : KzHalt = True
            Case Is = "Hp 0" : KzHalt = True
            Case Is = "Hp 00" : KzHalt = True
            Case Is = "Hf 0" : KzHalt = True
            Case Is = "Hp 0 -Halt" : KzHalt = True
            Case Is = "Halt, Hl13" : KzHalt = True
            Case Is = "Halt, Hl 13" : KzHalt = True
            Case Is = "Stop" : KzHalt = True
            Case Is = "Stop (292)" : KzHalt = True
            Case Is = "Stop 292" : KzHalt = True
            Case Is = "Halt, Verschub Verboten" : KzHalt = True
            Case Is = "Hp0 - Halt" : KzHalt = True
            Case Is = "Hp0 - Halt!" : KzHalt = True
            Case Is = "Ra 11a;Halt" : KzHalt = True
            Case Is = "Hl 13 (Hp0); Halt" : KzHalt = True
            Case Is = "Hl 13; Hp 0" : KzHalt = True
            Case Else
        End Select

    End Sub

    '47--SignalparameterSeparieren
    Private Sub P47_SignalParameterSeparieren(ByVal e As String, ByRef a As String)

        ' e is passed ByVal, so the caller's line stays unchanged. The result keeps every
        ' character except spaces and double quotes, upper-cased. Example: `Fn_01 = "Hp 0"`
        ' becomes `FN_01=HP0`. An empty line leaves a as Nothing.
        Dim X As Short
        Dim Z As Short

        e = RTrim(e)
        e = LTrim(e)

        a = Nothing

        For X = 1 To Len(e)
            If Mid(e, X, 1) <> " " And Asc(Mid(e, X, 1)) <> 34 Then
                a = a & UCase(Mid(e, X, 1))
            End If
        Next X

    End Sub 
    
    '---------------------------------------------------------------
    'WendePaarKomplettieren
    Private Sub P48_WendePaarKomplettieren()

        ' Makes partner links point both ways. If row S0012 names S0034, the first row with id
        ' S0034 gets S0012 as its partner, replacing any value it had. A partner id with no row of
        ' its own changes nothing.
        Dim X As Short
        Dim Y As Short
        Dim WPaarX As String
        Dim WPaarY As String
        Dim WSig As String
        Dim OldSigIdX As Short
        Dim GleisIndX As Integer
        Dim GleisIndY As Integer

        'Partnersignalverweis vervollständigen
        For X = 0 To C1.StaZi_Ind - 1

            If C1.StaZi_PartSig(X) <> "S0000" Then

                WPaarX = C1.StaZi_PartSig(X)
                WSig = C1.StaZi_Signal(X)

                For Y = 0 To C1.StaZi_Ind - 1
                    If C1.StaZi_Signal(Y) = WPaarX Then
                        C1.StaZi_PartSig(Y) = WSig
                        Exit For
                    End If
                Next Y

            End If

        Next X

        ' For each track marked in EEP_SignalRiUm, the station row with the same "S" id is
        ' located. Its partner's key is read from characters 2 to 5 of the partner id (e.g.
        ' "S0034" gives 34) and compared with each track's signal key.
        For X = 0 To C1.EEP_Ind - 1

            If C1.EEP_SignalRiUm(X) Then

                WSig = "S" & C1.EEP_SignalKeyId(X).ToString("0000")

                For Y = 0 To C1.StaZi_Ind - 1

                    WPaarY = C1.StaZi_PartSig(Y)

                    If C1.StaZi_Signal(Y) = WSig Then

                        OldSigIdX = CShort(Mid(WPaarY, 2, 4))

                        For GleisIndY = 0 To C1.EEP_Ind - 1

                            If OldSigIdX = C1.EEP_SignalKeyId(GleisIndY) Then

                            End If

                        Next GleisIndY

                    End If

                Next Y

            End If

        Next X

    End Sub

End Class

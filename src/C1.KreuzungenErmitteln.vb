' Finds crossings between tracks in the shared EEP_ track arrays by testing each pair of tracks
' (xq before zz). A pair is dropped by type, length, open ends, the exclusion list, direct
' connection, height difference and the sampled-point test in P18C. Each crossing found gets a
' running number. That number is stored in one of two slots per track and passed to P37 together
' with both track indices. When a slot is full and KzFu is "N", a warning is raised through P86
' instead. The helpers turn a track id into an index, flag tracks whose ends touch switch types,
' look up exclusion pairs and look up station signals. The state is shared through class-level
' arrays: the EEP_ track data, the GU_X/GU_Y point grids ended by 999999, the Krz_Ausschl pairs
' and the StaZi tables.
Option Strict Off
Option Explicit On
Partial Public Class C1

    'für Kreuzungsfindung

    Public Shared Sub P18_KreuzungenErmitteln(ByVal KzFu As Char)

        ' Status returned by P18C for the current pair: 0 means no crossing and 1 means the point
        ' test found one.
        Dim KzStat1 As Byte
        ' Height difference of the two tracks in metres, taken as an absolute value.
        Dim Z As Single
        Dim s0 As Integer
        Dim ss0 As Integer
        Dim KzG1 As Boolean
        Dim KzG2 As Boolean
        Dim d As Char
        Dim u As Integer
        Dim v As Integer
        Dim w As Integer
        Dim u2 As Integer
        Dim zz As Integer
        Dim v1 As Integer
        Dim w1 As Integer
        Dim v2 As Integer
        Dim w2 As Integer
        Dim g1 As Boolean
        Dim g2 As Boolean
        Dim g3 As Boolean
        Dim g4 As Boolean
        Dim G1Ind As Short
        Dim G2Ind As Short
        Dim G3Ind As Short
        Dim G4Ind As Short
        Dim Gk1Typ As Char
        ' Running crossing number, starting at 0 so the first crossing gets 1. A value of 0 in
        ' EEP_Kreuzung1Nr/2Nr therefore means the slot is free.
        Dim KrzInd As Integer

        ' The mode flag KzKrzErm = "I" turns off crossing detection completely.
        If KzKrzErm = "I" Then Exit Sub
        KrzInd = 0 '-----------------------------------------Index Kreuzungen

        KzG2 = False '-------------------------------------- Vorgabe, damit nicht 2 x die gleiche Kreuzung erfasst wird
        KzG1 = True

        If KzKrzErm = "I" Then Exit Sub
        Kreuz_Ind = 0

        '---------------------------------------- Kreuzungsdaten in STM löschen 
        For xq = 0 To EEP_Ind - 1
            ' Both crossing slots of every track are cleared first, because the numbering below
            ' treats 0 as a free slot.
            EEP_Kreuzung1Nr(xq) = 0
            EEP_Kreuzung2Nr(xq) = 0
        Next

        '----------------------------------------- alle Gleise der Anlage, (Sichtbare) auf Kreuzung prüfen

        xq = 0
        ' Outer loop over first tracks. It runs while xq < EEP_Ind - 1, so the last entry is never
        ' a first track, although it is still reached as a second track.
        Do

            u = EEP_GleisId(xq)
            v = EEP_VerbAnf_MitID(xq)
            w = EEP_VerbEnde_MitID(xq)
            ' v and w are the track ids joined at the start and at the end; 0 on both sides means
            ' the track has no neighbours.
            If v = 0 And w = 0 Then GoTo Nchst_XQ '---------------------------- Gleis beidseitig offen, kann mit keinen anderern Kreuzen
            Gk1Typ = EEP_GleisTyp(xq)
            If Gk1Typ = "D" Or Gk1Typ = "W" Or Gk1Typ = "X" Or Gk1Typ = "Y" Or Gk1Typ = "E" Or Gk1Typ = "S" Or Gk1Typ = "T" Then GoTo Nchst_XQ

            ' Short tracks are skipped; for example, with FaktKreuz = 2, any track shorter than 20
            ' is ignored.
            If EEP_Laenge(xq) < FaktKreuz * 10 Then GoTo Nchst_XQ '---------------------------- Gleis zu klein für einen Gleispunkt

            '---------------------------------------------FStB-Zugehörigkeit bei Signalanfang / Ende
            P18A_VerschaerfterKreuzungsAusschluss(xq, v, w, KzWeicheQ)
            '---------------------------------------------- Kreuzungsprüfung 
            zz = xq + 1
            ' The inner loop starts at xq + 1 and runs up to EEP_Ind - 1, so each unordered pair
            ' is examined exactly once.
            Do

                u2 = EEP_GleisId(zz)
                If zz = xq Then GoTo Nchst_ZZ
                ' KzG2 comes back True when the pair is in the exclusion list, in either order.
                P18D_KreuzungsAusschlussPrüefen(u, u2, KzG2)
                If KzG2 Then GoTo Nchst_ZZ '------------------------------ bei Kreuzungausschluß
                If EEP_Laenge(xq) < FaktKreuz * 10 And EEP_Laenge(xq) < FaktKreuz * 10 Then GoTo Nchst_ZZ '------ beide Gleise zu klein für Punkt 
                s0 = EEP_VerbAnf_MitID(zz)
                ss0 = EEP_VerbEnde_MitID(zz)
                '-------------------------------------------- FStB-Zugehörigkeit bei Signalanfang / Ende
                P18A_VerschaerfterKreuzungsAusschluss(zz, s0, ss0, KzWeicheZ)

                '--------------------------------------------- Kreuzungsstatus ermitteln
                P18C_KreuzungsStatunsErmitteln(xq, zz, KzStat1)  ' Rückgabe in der Kreuzungsstatus KzStat1 (0) keine Kreuzung

                If KzStat1 = 0 Then GoTo Nchst_ZZ '--------------------------- keine Kreuzung
                If s0 = 0 And ss0 = 0 Then GoTo Nchst_ZZ '-------------------------Gleis beidseitig, offen, kann mit KEINEM anderem Gleis kreuzen

                d = EEP_GleisTyp(zz)
                If d = "D" Or d = "W" Or d = "X" Or d = "Y" Or d = "E" Or d = "S" Or d = "T" Then GoTo Nchst_ZZ

                '------------------------------------- signalbegrenzte Enden

                If v = u2 Or w = u2 Or s0 = u Or ss0 = u Then GoTo Nchst_ZZ '------------------------Anschlußstellen 
                ' EEP_Z values are divided by 100 to get metres. Example: 350 and 260 give 0.9 m
                ' and pass, while 350 and 200 give 1.5 m and the pair is skipped.
                Z = (EEP_Z(xq) - EEP_Z(zz)) / 100
                If Z < 0 Then Z = Z * (-1) ' Umrechnung in Meter
                '--------------------------------------- Toleranz von einem Meter 
                If Z > 1 Then GoTo Nchst_ZZ


                '------------------------------------ 1 .Schritt  Anschluß mit GLEIS V ermitteln 
                P44_GleisVerbindungFeststellen(xq, EEP_VerbAnf_MitID(xq), v1)
                If KzFehler Then Exit Sub
                ' --------------------------------- 2 .Schritt  Anschluß mit Gleis W ermitteln 
                P44_GleisVerbindungFeststellen(xq, EEP_VerbEnde_MitID(xq), w1)
                If KzFehler Then Exit Sub
                ' --------------------------------- 3 .Schritt  Anschluß mit Gleis V2 ermitteln 
                P44_GleisVerbindungFeststellen(zz, EEP_VerbAnf_MitID(zz), v2)
                If KzFehler Then Exit Sub
                ' --------------------------------- 4 .Schritt  Anschluß mit Gleis W2 ermitteln 
                P44_GleisVerbindungFeststellen(zz, EEP_VerbEnde_MitID(zz), w2)
                If KzFehler Then Exit Sub

                '-------------------------- An allen vier Enden muß ein Gleisverbindung sein , daher An jedem geprüften ENDE Prüfen

                g1 = False
                g2 = False
                g3 = False
                g4 = False

                If EEP_GleisTyp(v1) = "D" Or EEP_GleisTyp(v1) = "W" Or EEP_GleisTyp(v1) = "X" Or EEP_GleisTyp(v1) = "E" Or EEP_GleisTyp(v1) = "S" Then
                    G1Ind = v1
                    g1 = True
                End If
                If EEP_GleisTyp(w1) = "D" Or EEP_GleisTyp(w1) = "W" Or EEP_GleisTyp(w1) = "X" Or EEP_GleisTyp(w1) = "E" Or EEP_GleisTyp(w1) = "S" Then
                    G2Ind = w1
                    g2 = True
                End If
                If EEP_GleisTyp(v2) = "D" Or EEP_GleisTyp(v2) = "W" Or EEP_GleisTyp(v2) = "X" Or EEP_GleisTyp(v2) = "E" Or EEP_GleisTyp(v2) = "S" Then
                    G3Ind = v2
                    g3 = True
                End If
                If EEP_GleisTyp(w2) = "D" Or EEP_GleisTyp(w2) = "W" Or EEP_GleisTyp(w2) = "X" Or EEP_GleisTyp(w2) = "E" Or EEP_GleisTyp(w2) = "S" Then
                    G4Ind = w2
                    g4 = True
                End If

                ' If no neighbour is switch-like, the pair is counted straight away and the
                ' shared-neighbour test below is skipped.
                If g1 = False Then
                    If g2 = False Then
                        If g3 = False Then
                            If g4 = False Then
                                If KzStat1 = 0 Then GoTo Nchst_ZZ
                                GoTo Krz_Zaehlen
                            End If
                        End If
                    End If
                End If

                If g1 And g2 And g3 And g4 Then

                End If

                ' If a neighbour of the first track is also a neighbour of the second, the two
                ' tracks meet at a common track rather than crossing, so the pair is not counted.
                If v1 = v2 Or v1 = w2 Or w1 = v2 Or w1 = w2 Then GoTo Nchst_ZZ

                ' ------------------------ GLEISDATEN  positiv berücksichtigen, bei Rechtsbögen
                '-------------------GK 1

Krz_Zaehlen:
                ' The number is incremented before the slots are filled, so it also advances for
                ' pairs that end up only in the warning output.
                KrzInd += 1

                ' The number goes into the first free slot of each track. Example: xq has slots
                ' (3,0), zz has (0,0) and KrzInd is 4; afterwards xq has (3,4), zz has (4,0), and
                ' P37 receives 4. When KzFu is not "N", a full track simply does not store the
                ' number and P37 is still called.
                If EEP_Kreuzung1Nr(xq) = 0 Then
                    EEP_Kreuzung1Nr(xq) = KrzInd
                    If EEP_Kreuzung1Nr(zz) = 0 Then
                        EEP_Kreuzung1Nr(zz) = KrzInd
                    Else
                        If EEP_Kreuzung2Nr(zz) = 0 Then
                            EEP_Kreuzung2Nr(zz) = KrzInd
                        Else
                            ' In this branch xq's slot 1 has already been written before the jump,
                            ' so xq keeps the number even though the pair is only reported.
                            If KzFu = "N" Then GoTo Kreuzung  '------------------------------ K.Fahrstraßen ermittlung , Kreuzung ok, nur Merker anlegen
                        End If
                    End If
                Else
                    If EEP_Kreuzung2Nr(xq) = 0 Then
                        EEP_Kreuzung2Nr(xq) = KrzInd
                    Else
                        If KzFu = "N" Then GoTo Kreuzung  '------------------------------- K.Fahrstraßen ermittlung , Kreuzung ok, nur Merker anlegen
                    End If

                    If EEP_Kreuzung1Nr(zz) = 0 Then
                        EEP_Kreuzung1Nr(zz) = KrzInd
                    Else
                        If EEP_Kreuzung2Nr(zz) = 0 Then
                            EEP_Kreuzung2Nr(zz) = KrzInd
                        Else
                            If KzFu = "N" Then GoTo Kreuzung  '--------------------------------- K.Fahrstraßenermittlung, Kreuzung ok, nur Merker anlegen
                        End If
                    End If
                End If
                ' P37 receives the crossing number and the indices of both tracks; after that the
                ' loop moves on to the next second track.
                P37_KreuzungenHinzufügen(KrzInd, xq, zz)

                GoTo Nchst_ZZ

                '-------------------------------------------------------------------------- Kreuzung mit STM ok Text ausgaben
Kreuzung:       TxtEinfueg(0) = EEP_Pos_X(xq).ToString("####0")
                TxtEinfueg(1) = EEP_Pos_Y(xq).ToString("####0")
                TxtEinfueg(2) = EEP_Pos_X(zz).ToString("####0")
                TxtEinfueg(3) = EEP_Pos_Y(zz).ToString("####0")

                TxtEinfueg(4) = EEP_GleisId(xq).ToString
                TxtEinfueg(5) = EEP_GleisId(zz).ToString

                P86_FehlerVerwalten(4, EEP_GleisId(xq), " ", " ", "W-E21-P1808", True)


Nchst_ZZ:
                zz += 1
            Loop While zz < EEP_Ind

' Jumping here skips the inner loop for the current first track.
Nchst_XQ:
            xq += 1
        Loop While xq < EEP_Ind - 1


    End Sub

    ''' <summary>
    ''' Sets KzW to True when the track connected at the start (AnfId), or otherwise at the end
    ''' (EndId), is of type W, D, X or S. KzW stays False when the track at xq carries a signal key
    ''' or when neither neighbour matches.
    ''' </summary>
    Public Shared Sub P18A_VerschaerfterKreuzungsAusschluss(ByVal xq As Integer, ByVal AnfId As Integer, ByVal EndId As Integer,
                                                     ByRef KzW As Boolean)
        ' FStr-Gleis mit definiertem Ende Anfang : Prüfen ob Ende zu einer Weiche führt, dann gilt kein vershärfter Kreuzungsausshcluß mehr, also zurück
        Dim vInd As Integer = -1
        ' Both indices start at -1 because P18B leaves its output unchanged when the id is not
        ' found, so -1 means "no such track".
        Dim wInd As Integer = -1

        KzW = False

        ' With Option Strict Off, EEP_SignalKeyId is used directly as a condition; a set (true or
        ' nonzero) value leaves KzW False.
        If EEP_SignalKeyId(xq) Then Exit Sub '------------------------bei FStB - Signal-Start

        '-----------------------------------------Feststellen ob sich an Anfag eine Weiche befindet

        P18B_BrueckeGleisIDGleisInd(AnfId, vInd)
        If vInd >= 0 AndAlso (EEP_GleisTyp(vInd) = "W" Or EEP_GleisTyp(vInd) = "D" Or EEP_GleisTyp(vInd) = "X" Or EEP_GleisTyp(vInd) = "S") Then
            KzW = True
        Else
            ' The end neighbour is looked up only when the start neighbour is not one of these
            ' switch types.
            P18B_BrueckeGleisIDGleisInd(EndId, wInd)
            If wInd >= 0 AndAlso (EEP_GleisTyp(wInd) = "W" Or EEP_GleisTyp(wInd) = "D" Or EEP_GleisTyp(wInd) = "X" Or EEP_GleisTyp(wInd) = "S") Then
                KzW = True
            Else
                Exit Sub '---------------------Wenn WEICHE: Dann verschärfteter KrzAusschluß = p2B nicht ok
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search for the first index whose EEP_GleisId equals q. If there is no match, z keeps
    ''' the value the caller passed in.
    ''' </summary>
    Public Shared Sub P18B_BrueckeGleisIDGleisInd(ByVal q As Integer, ByRef z As Integer)
        '---------------------------------------------------------------------------- Brücke gleisId eimes Klothoden Endes --> Gleis-Inde
        Dim i As Integer

        For i = 0 To EEP_Ind - 1

            If q = EEP_GleisId(i) Then z = i : Exit Sub

        Next
    End Sub

    ''' <summary>
    ''' Returns 1 in KreuzStat when a sampled point of track xq lies within 2 units of a sampled
    ''' point of track xz in both X and Y, otherwise 0. GU_X/GU_Y hold up to 101 points per track,
    ''' with 999999 marking the end of a list.
    ''' </summary>
    Public Shared Sub P18C_KreuzungsStatunsErmitteln(ByVal xq As Integer, ByVal xz As Integer, ByRef KreuzStat As Byte)
        '---------------------------------------------------------------- KreuzStat Kreuzungsstatus, bei Erfolg 1 
        Dim KZx As Boolean
        Dim KZy As Boolean
        Dim XG1 As Integer
        Dim XG2 As Integer
        Dim XG_Delta1 As Single
        Dim XG_Delta2 As Single
        Dim YG1 As Integer
        Dim YG2 As Integer
        Dim YG_Delta2 As Single
        Dim YG_Delta1 As Single
        Dim n As Byte
        Dim i As Byte
        Dim i2 As Byte
        ' These start at 999999 and keep the smallest absolute X and Y differences seen during the
        ' scans.
        Dim DeltaX As Single = 999999
        Dim DeltaY As Single = 999999

        KreuzStat = 0

        KZx = True
        KZy = True

        '-------------------------------------------- Prüfen ob Wertebereich der GleisX Koordinaten sich überschneiden
        If EEP_Pos_X(xz) > EEP_Pos_X(xq) And EEP_Pos_X(xz) > EEP_End_X(xq) And EEP_End_X(xz) > EEP_Pos_X(xq) And EEP_End_X(xz) > EEP_End_X(xq) _
                        Or EEP_Pos_X(xz) < EEP_Pos_X(xq) And EEP_Pos_X(xz) < EEP_End_X(xq) And EEP_End_X(xz) < EEP_Pos_X(xq) And EEP_End_X(xz) < EEP_End_X(xq) Then KZx = False
        '-------------------------------------------- Prüfen ob Wertebereich der GleisY Koordinaten sich überschneiden
        If EEP_Pos_Y(xz) > EEP_Pos_Y(xq) And EEP_Pos_Y(xz) > EEP_End_Y(xq) And EEP_End_Y(xz) > EEP_Pos_Y(xq) And EEP_End_Y(xz) > EEP_End_Y(xq) _
                        Or EEP_Pos_Y(xz) < EEP_Pos_Y(xq) And EEP_Pos_Y(xz) < EEP_End_Y(xq) And EEP_End_Y(xz) < EEP_Pos_Y(xq) And EEP_End_Y(xz) < EEP_End_Y(xq) Then KZy = False
        '--------------------------------------------- Wenn der Wertebereich entweder in der X oder Y Achse nicht übereinstimmem, hat Gleis 1 zu Gleis 2 keine Verbindung
        If Not KZx And Not KZy Then Exit Sub

        ' First pass: X values are compared first. Only when an X pair is within 2 are the points
        ' of xz searched for one that is within 2 of point n in both Y and X. Example: (100,50)
        ' against (101,52) gives differences 1 and 2 and passes.
        For n = 0 To 100
            '----------------------------------------------------------------------------------------------treffen Zweier GUX-Punkte aufeinander?
            If GU_X(xq, n) = 999999 Then GoTo Landung2a

            For i = 0 To 100

                If GU_X(xz, i) = 999999 Then Exit For

                XG1 = GU_X(xq, n)
                XG2 = GU_X(xz, i)

                XG_Delta1 = XG1 - XG2
                If XG_Delta1 < 0 Then XG_Delta1 = XG_Delta1 * (-1)

                If XG_Delta1 < DeltaX Then DeltaX = XG_Delta1

                If XG_Delta1 > 2 Then GoTo NxX_2

                ' -------------------------------------------------------------------------------------------1. Überprüfung ok, nun müssen die jeweiligen Y-Punkte des detektierten X noch auf Kreuzung ermittelt werden

                YG1 = GU_Y(xq, n)

                For i2 = 0 To 100

                    If GU_Y(xz, i2) = 999999 Then Exit For

                    YG2 = GU_Y(xz, i2)

                    YG_Delta1 = YG1 - YG2
                    If YG_Delta1 < 0 Then YG_Delta1 = YG_Delta1 * (-1)

                    If YG_Delta1 <= 2 Then

                        XG_Delta2 = XG1 - GU_X(xz, i2)
                        If XG_Delta2 < 0 Then XG_Delta2 = XG_Delta2 * (-1)

                        If XG_Delta2 <= 2 Then GoTo NxY 'Kreuzung gefunden --- restliche Prüöfungen werden in  Landung2a durchgeführt
                    End If
                Next i2

NxX_2:      Next i
        Next n
        Exit Sub
        '--------------------------------------------------------------------------------------------------------------------------------------------Y-Detektion
NxY:    For n = 0 To 100

            If GU_Y(xq, n) = 999999 Then Exit For

            For i = 0 To 100

                If GU_Y(xz, i) = 999999 Then Exit For

                YG1 = GU_Y(xq, n)
                YG2 = GU_Y(xz, i)

                YG_Delta1 = YG1 - YG2
                If YG_Delta1 < 0 Then YG_Delta1 = YG_Delta1 * (-1)

                If YG_Delta1 < DeltaY Then DeltaY = YG_Delta1

                If YG_Delta1 > 2 Then GoTo NxY_2

                '----------------------------------------------------- 1. Toleranzüberprüfung ok, Jetzt Y-Punkte von Gleis 1 auf X-Punkte von Gleis 2 prüfen
                XG1 = GU_X(xq, n)

                For i2 = 0 To 100

                    If GU_X(xz, i2) = 999999 Then Exit For
                    XG2 = GU_X(xz, i2)

                    XG_Delta1 = XG1 - XG2
                    If XG_Delta1 < 0 Then XG_Delta1 = XG_Delta1 * (-1)

                    If XG_Delta1 <= 2 Then
                        YG_Delta2 = YG1 - GU_Y(xz, i2)
                        If YG_Delta2 < 0 Then YG_Delta2 = YG_Delta2 * (-1)

                        If YG_Delta2 <= 2 Then

                            KreuzStat = 1

                            GoTo Landung2a
                        End If
                    End If
                Next i2
NxY_2:      Next i
        Next n
        Exit Sub
Landung2a:

        If KreuzStat = 0 Then Exit Sub '------------------------------------------------------------ Sicherheitsschleife gleisdaten desselben Gleises

        '----------------------------------------------------------------------------------------  Sicherheitsabfrage Restwerte DeltaX und DeltaY
        If DeltaX < 0.03 Or DeltaY < 0.03 Then Exit Sub

        If EEP_Kruemmung(xq) > 0 Then
            If EEP_Kruemmung(xq) < 1 Then Exit Sub
        Else
            If EEP_Kruemmung(xq) > -1 Then Exit Sub '------------------Bogen ist nicht kreuzungsfähig
        End If
        If EEP_Kruemmung(xz) > 0 Then
            If EEP_Kruemmung(xz) < 1 Then Exit Sub
        Else
            If EEP_Kruemmung(xz) > -1 Then Exit Sub '------------------Bogen ist nicht kreuzungsfähig
        End If


        '----------------------------------------------------------------------------------------------------------------------------- Kreuzungsstatus O.K.
    End Sub
    ''' <summary>
    ''' Sets KzA when G1 and G2 appear as a pair in the Krz_Ausschl arrays in either order. For
    ''' example, an entry (12,40) excludes both (12,40) and (40,12). When Krz_Ausschl_Ind is 0 the
    ''' result is False.
    ''' </summary>
    Public Shared Sub P18D_KreuzungsAusschlussPrüefen(ByVal G1 As Integer, ByVal G2 As Integer, ByRef KzA As Boolean)
        '-------------------------------------------------------------------------------------- Kz1 Ausschluß  KzA = True
        Dim n As Short

        KzA = False

        For n = 0 To Krz_Ausschl_Ind - 1

            '------------------------------------------------------------- Gleisnummern 1 und 2 vorwärts suchen
            If Krz_Ausschl_G1(n) = G1 And Krz_Ausschl_G2(n) = G2 Then KzA = True : Exit Sub

            '------------------------------------------------------------- Gleisnummern 1 und 2 rückwärts suchen

            If Krz_Ausschl_G1(n) = G2 And Krz_Ausschl_G2(n) = G1 Then KzA = True : Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Returns the position of the first StaZi entry whose signal string equals SigId, together
    ''' with that entry's track index. If nothing matches, both outputs keep the caller's values.
    ''' </summary>
    Public Shared Sub P19_StaZiGleisIndexSuchen(ByVal SigId As String, ByRef SigInd As Short, ByRef SigGlInd As Integer)
        '--------------------------------------------------------------------------  Gleis- Index anhand des Sitzsignales suchen
        Dim n As Short

        For n = 0 To StaZi_Ind - 1
            If SigId = StaZi_Signal(n) Then
                SigInd = n
                SigGlInd = StaZi_GleisIndex(n)
                Exit Sub
            End If
        Next
    End Sub

End Class

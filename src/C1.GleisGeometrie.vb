' Computes track geometry and connection data for a track network held in shared tables.
' P07_GleisEndeAdressenErmitteln takes a start point, a heading, a quadrant code (ON, OS, WS, WN),
' a length and a curvature, and turns them into the end point and the new heading. For each result
' it calls P08_WinkelKzErmitteln, which reduces the heading to a quadrant code plus an angle left
' in the shared field NormWinkel, so that field holds the right value only after a P08 call. P09
' finds a track id's index in EEP_GleisId, P10 works out at which end two tracks meet using the
' EEP_Verb tables, and P11 tests two route entries for a conflict.
Partial Public Class C1


    ''' <summary>
    ''' This routine never assigns KzErr itself. After each Dreieck call it returns at once if the
    ''' flag is True, so any output not yet written keeps the caller's value. The same holds when a
    ''' curved piece has a Lage other than the four codes.
    ''' </summary>
    Public Shared Sub P07_GleisEndeAdressenErmitteln(ByVal AdrAlt_X As Single, ByVal AdrAlt_Y As Single, ByVal Winkel As Single, ByVal Lage As String, ByVal Laenge As Single, ByVal Kruemm As Single, ByVal Radius As Single, ByRef AdrNeu_X As Single, ByRef AdrNeu_Y As Single, ByRef WinkelNeu As Single, ByRef LageNeu As String, ByRef KzErr As Boolean)
        '-----------------------------------------------------------------------------
        'In diese Routiene werden die Adreßpunkte nach Knick-/Krümmungsstück berechnet.
        'Die Winkel werden durch P08_WinkelKzErmitteln neu ermittelt
        '-----------------------------------------------------------------------------
        Dim i As Boolean
        Dim Y As Single
        Dim YA, a, b, lt, d, e, WinkelHalb As Single
        Dim LageKm, HilfLage1, HilfLage2 As String

        ' Zero curvature means a straight piece. Any nonzero value, positive or negative, takes
        ' the arc path further down.
        i = (Kruemm = 0)
        '--- Behandlung von Geraden
        If i = True Then
            WinkelNeu = Winkel
            ' P08 must run before the component calculations, because it fills NormWinkel, the
            ' angle between the heading and the east-west axis that both calculations below read.
            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
            ' e is the horizontal offset. NormWinkel 0 and 90 skip Dreieck and give e = Laenge or
            ' 0 directly; for example, NormWinkel 0 with Laenge 10 moves 10 units sideways and
            ' none up or down.
            If (NormWinkel <> 0) And (NormWinkel <> 90) Then
                Dreieck("c", "b", 0, 90 - NormWinkel, 90, 0, 0, Laenge, Y, KzErr)
                If KzErr = True Then Exit Sub
                e = Y
            Else
                e = If(NormWinkel = 0, Laenge, 0)
            End If
            ' a is the vertical offset, computed the same way with the roles of 0 and 90 swapped.
            If (NormWinkel <> 0) And (NormWinkel <> 90) Then
                Dreieck("c", "a", NormWinkel, 0, 90, 0, 0, Laenge, Y, KzErr)
                If KzErr = True Then Exit Sub
                a = Y
            Else
                a = If(NormWinkel = 90, Laenge, 0)
            End If

            ' The signs come from the incoming Lage, not from the LageNeu just computed. A first
            ' letter other than O or W, or a second other than N or S, leaves that coordinate
            ' untouched.
            HilfLage1 = Mid(Lage, 1, 1) ' Lage1='O' oder 'W'
            HilfLage2 = Mid(Lage, 2, 1) ' Lage2='N' oder 'S'

            Select Case HilfLage1
                Case "O" : AdrNeu_X = AdrAlt_X + e
                Case "W" : AdrNeu_X = AdrAlt_X - e
            End Select
            Select Case HilfLage2
                Case "N" : AdrNeu_Y = AdrAlt_Y + a
                Case "S" : AdrNeu_Y = AdrAlt_Y - a
            End Select
            Exit Sub
        End If

        '--- Krümmungsstück ist ungleich Null
        If Kruemm < 0 Then
            ' YA is the absolute turning angle. The sign of Kruemm is kept for choosing the branch
            ' below; a positive value raises the heading, because each branch ends with WinkelNeu
            ' = Winkel + Kruemm.
            YA = Kruemm * -1 ' Kruemmung ermitteln (YA=positiv)
        Else
            YA = Kruemm  ' Kruemmung kann sowohl positiv als auch 
        End If         ' negaiv sein


        ' Eastern headings of 270 and above are shifted to negative values, so 300 becomes -60 and
        ' the OS branches can work with a WinkelHalb around zero. Winkel is ByVal, so the caller's
        ' value is not changed.
        If Mid(Lage, 1, 1) = "O" Then
            If Winkel >= 270 Then Winkel = Winkel - 360
        End If

        ' b = 90 - YA/2, so YA 30 gives b 75. When YA is 180, b is 0 and d is taken directly as
        ' twice the radius instead of calling Dreieck.
        b = 90 - (YA / 2) ' Winkel im Kreismittelpunkt ermitteln
        ' Dreieckseiten DE und DB ermitteln  
        If b = 0 Then
            d = Radius * 2
        Else
            ' Dreieck is given YA, b and Radius and returns d in lt. Every branch below then uses
            ' d as the hypotenuse, in the same role Laenge has for straight pieces.
            Dreieck("b", "a", YA, b, 0, 0, Radius, 0, lt, KzErr)
            If KzErr = True Then Exit Sub
            d = lt
        End If

        '--- Neue X-Adresse ermitteln 
        LageKm = Lage
        ' Each quadrant has two sub-cases, split by the sign of Kruemm. Each of those splits again
        ' by whether WinkelHalb crosses an axis, with the GoTo labels holding the second half. A
        ' Lage outside the four codes matches no case, and the routine ends with no output set.
        Select Case LageKm

            '--- am Start: Kruemm>= 0, Winkel < 90
            '--- am Ziel Kruemm < 0,   Winkel > 0
            Case "ON"
                If Kruemm < 0 Then GoTo GleisEndeAdr_O130
                ' The line from start to end points halfway through the turn, so its heading is
                ' Winkel + Kruemm/2. For example, Winkel 30 and Kruemm 20 give WinkelHalb 40 and a
                ' final heading of 50.
                WinkelHalb = Winkel + Kruemm / 2
                ' Above 90 the chord already points north-west, so X must decrease.
                If WinkelHalb > 90 Then GoTo GleisEndeAdr_O300
                ' e is the chord's angle east of north. When e is 0 the chord points due north, so
                ' only Y moves, by d, with no Dreieck call.
                e = 90 - WinkelHalb
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y + d
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                ' 90 - e equals WinkelHalb, so the Else case is a chord due east, where Y does not
                ' change.
                If (90 - e) <> 0 Then
                    ' The Y offset uses the chord angle from east (90 - e) and the X offset uses
                    ' e. With WinkelHalb 40, e is 50 and both offsets are added.
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y + lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X + lt
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O300:
                ' Here e is the chord's angle west of north. When e is 90 the chord points due
                ' west, so only X moves, by d, and 360 is subtracted from the new heading.
                e = WinkelHalb - 90
                If e = 90 Then
                    AdrNeu_X = AdrAlt_X - d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm - 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y + lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X - lt
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O130:
                ' Negative Kruemm in ON lowers the heading. A WinkelHalb below 0 means the chord
                ' has dropped below east, and that case is handled at GleisEndeAdr_O170.
                WinkelHalb = Winkel + Kruemm / 2
                If WinkelHalb < 0 Then GoTo GleisEndeAdr_O170
                ' e is the chord's angle above east. When e is 0 the chord points due east, giving
                ' X + d.
                e = WinkelHalb
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X + d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                ' Dreieck takes e in the first angle slot for the Y offset and 90 - e in the
                ' second slot for X. This mirrors the positive ON branch, because e is now
                ' measured from east instead of north.
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y + lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X + lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                ' A heading below -90 is wrapped by adding 360, so -100 becomes 260. The P08 call
                ' after the If sets LageNeu from the final value either way.
                If WinkelNeu < -90 Then
                    WinkelNeu = WinkelNeu + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                End If
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O170:
                ' e is the chord's angle below east. When e is 90 the chord points due south, so
                ' only Y falls by d, and the new heading gets 360 added.
                e = WinkelHalb * -1
                If e = 90 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y - d
                    WinkelNeu = Winkel + Kruemm + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y - lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X + lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                If WinkelNeu < -90 Then
                    WinkelNeu = WinkelNeu + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                End If
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

            Case "OS"
                ' In OS the incoming heading is normally zero or negative, because of the 270
                ' shift above. Positive Kruemm raises it toward zero and past it.
                If Kruemm < 0 Then GoTo GleisEndeAdr_O230
                WinkelHalb = Winkel + Kruemm / 2
                ' A positive WinkelHalb means the chord points above east, so Y increases at
                ' GleisEndeAdr_O200.
                If WinkelHalb > 0 Then GoTo GleisEndeAdr_O200
                ' e is the chord's angle below east. When e is 0 the chord points due east, so
                ' only X grows by d.
                e = WinkelHalb * -1
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X + d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y - lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X + lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                If WinkelNeu < -90 Then
                    WinkelNeu = WinkelNeu + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                End If
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O200:
                ' No due-east test is done here, because this label is reached only by the jump
                ' made when WinkelHalb > 0.
                e = WinkelHalb
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y + lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X + lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O230:
                ' WinkelHalb is stored as a positive angle below east. Kruemm * -1 / 2 evaluates
                ' as (-Kruemm) / 2, so the whole expression is -(Winkel + Kruemm/2); for example,
                ' Winkel -30 and Kruemm -20 give 40.
                WinkelHalb = Winkel * -1 + Kruemm * -1 / 2
                ' Beyond 90 the chord points south-west, and X decreases at GleisEndeAdr_O260.
                If WinkelHalb > 90 Then GoTo GleisEndeAdr_O260
                ' e is the chord's angle east of south. When e is 0 the chord points due south, so
                ' only Y falls by d, and 360 is added to the heading.
                e = 90 - WinkelHalb
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y - d
                    WinkelNeu = Winkel + Kruemm + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y - lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X + lt
                WinkelNeu = Winkel + Kruemm
                If WinkelNeu < -90 Then
                    WinkelNeu = WinkelNeu + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                End If
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_O260:
                ' e is the chord's angle west of south. When e is 90 the chord points due west, so
                ' only X moves, by d.
                e = WinkelHalb - 90
                If e = 90 Then
                    AdrNeu_X = AdrAlt_X - d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y - lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X - lt
                WinkelNeu = Winkel + Kruemm
                If WinkelNeu < -90 Then
                    WinkelNeu = WinkelNeu + 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                End If
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

            Case "WS"
                If Kruemm < 0 Then GoTo GleisEndeAdr_W370
                WinkelHalb = Winkel + Kruemm / 2
                ' WS headings here lie between 180 and 270. A chord past 270 has turned to
                ' south-east, and that case is handled at GleisEndeAdr_W340.
                If WinkelHalb > 270 Then GoTo GleisEndeAdr_W340
                ' e is the chord's angle west of south. When e is 0 the chord points due south;
                ' for example, Winkel 260 and Kruemm 20 give 280 - 360 = -80.
                e = 270 - WinkelHalb
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y - d
                    WinkelNeu = Winkel + Kruemm - 360
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y - lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X - lt
                WinkelNeu = Winkel + Kruemm
                ' A new heading of 270 or more is brought down by 360. For example, 280 becomes
                ' -80, which P08 reports as OS with NormWinkel 80.
                If WinkelNeu < 270 Then
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                WinkelNeu = WinkelNeu - 360
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W340:
                e = WinkelHalb - 270
                ' No due-south test is done here, because the label is reached only with
                ' WinkelHalb > 270, so e is above 0. The X offset is added, since the chord now
                ' points east of south.
                Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y - lt
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X + lt
                ' The heading is reduced by 360 on this path, since the chord already lies past
                ' 270.
                WinkelNeu = Winkel + Kruemm - 360
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W370:
                WinkelHalb = Winkel + Kruemm / 2
                ' Negative Kruemm turns a WS heading back toward 180. Below 180 the chord points
                ' north-west, and that case is handled at GleisEndeAdr_W378.
                If WinkelHalb < 180 Then GoTo GleisEndeAdr_W378
                ' e is the chord's angle below west. When e is 0 the chord points due west, so
                ' only X decreases, by d.
                e = WinkelHalb - 180
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X - d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y - lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X - lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W378:
                ' e is the chord's angle above west. When e is 90 the chord points due north, so
                ' only Y grows by d.
                e = 180 - WinkelHalb
                If e = 90 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y + d
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y + lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X - lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

            Case "WN"
                If Kruemm < 0 Then GoTo GleisEndeAdr_W450
                WinkelHalb = Winkel + Kruemm / 2
                ' WN headings lie between 90 and 180. A chord past 180 points below west, and that
                ' case is handled at GleisEndeAdr_W420.
                If WinkelHalb > 180 Then GoTo GleisEndeAdr_W420
                ' e is the chord's angle above west. When e is 0 the chord points due west, so
                ' only X decreases.
                e = 180 - WinkelHalb
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X - d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y + lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X - lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W420:
                ' e is the chord's angle below west. Both coordinates decrease, and a new heading
                ' of 270 or more is reduced by 360.
                e = WinkelHalb - 180
                Dreieck("c", "a", e, 0, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_Y = AdrAlt_Y - lt
                If (90 - e) <> 0 Then
                    Dreieck("c", "b", 0, 90 - e, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_X = AdrAlt_X - lt
                Else
                    AdrNeu_X = AdrAlt_X
                End If
                WinkelNeu = Winkel + Kruemm
                If WinkelNeu < 270 Then
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                WinkelNeu = WinkelNeu - 360
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W450:
                WinkelHalb = Winkel + Kruemm / 2
                ' With negative Kruemm the heading falls. Below 90 the chord points north-east,
                ' and that case is handled at GleisEndeAdr_W500.
                If WinkelHalb < 90 Then GoTo GleisEndeAdr_W500
                ' e is the chord's angle west of north. When e is 0 the chord points due north, so
                ' only Y grows by d.
                e = WinkelHalb - 90
                If e = 0 Then
                    AdrNeu_X = AdrAlt_X
                    AdrNeu_Y = AdrAlt_Y + d
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y + lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X - lt
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub

GleisEndeAdr_W500:
                ' e is the chord's angle east of north. When e is 90, WinkelHalb is 0 and the
                ' chord points due east, so only X grows by d.
                e = 90 - WinkelHalb
                If e = 90 Then
                    AdrNeu_X = AdrAlt_X + d
                    AdrNeu_Y = AdrAlt_Y
                    WinkelNeu = Winkel + Kruemm
                    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                    Exit Sub
                End If
                If (90 - e) <> 0 Then
                    Dreieck("c", "a", 90 - e, 0, 90, 0, 0, d, lt, KzErr)
                    If KzErr = True Then Exit Sub
                    AdrNeu_Y = AdrAlt_Y + lt
                Else
                    AdrNeu_Y = AdrAlt_Y
                End If
                Dreieck("c", "b", 0, e, 90, 0, 0, d, lt, KzErr)
                If KzErr = True Then Exit Sub
                AdrNeu_X = AdrAlt_X + lt
                WinkelNeu = Winkel + Kruemm
                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                Exit Sub
        End Select
    End Sub


    Public Shared Sub P08_WinkelKzErmitteln(ByVal Winkel As Single, ByRef Lage As String)
        '-----------------------------------------------------------------------------
        'In der Subroutine werden die Winkel von 0 bis 360-Grad auf die Winkel
        '0 bis 90 zurückgeführt und durch die Lageangaben: ON, OS, WS,WN gekennzeichnet
        'Dabei gilt: ON= Lage Grad vom x-Koordinaten-Nullpunkt nach OBEN, 
        'um x Grad Neigung (dito OS,WS,WN
        'Winkel<0 und Winkle>-0.01, bzw. Winkel>0, Winkel<0.01 wird auf 0 gesetzt
        '-----------------------------------------------------------------------------
        Dim Y As Boolean

        ' Values within 0.01 of zero, on either side, snap to 0. Winkel is ByVal, so only the
        ' local copy changes.
        Y = (Winkel < 0 And Winkel > -0.01) Or (Winkel > 0 And Winkel < 0.01)
        If Y = True Then Winkel = 0
        ' The exact axis headings are tested first because the range tests below use strict
        ' bounds. 0 and -90 both map to OS, 180 maps to WS and 90 maps to WN.
        If Winkel = 0 Then
            Lage = "OS"
            NormWinkel = 0
        Else
            If Winkel = 180 Then
                Lage = "WS"
                NormWinkel = 0
            Else
                If Winkel = 90 Then
                    Lage = "WN"
                    NormWinkel = 90
                Else
                    If Winkel = -90 Then
                        Lage = "OS"
                        NormWinkel = 90
                    Else
                        ' For the open ranges, NormWinkel is the angle to the east-west axis. For
                        ' example, 120 gives WN with 60, and 200 gives WS with 20.
                        If Winkel > 0 And Winkel < 90 Then
                            Lage = "ON"
                            NormWinkel = Winkel
                        Else
                            If Winkel > 90 And Winkel < 180 Then
                                Lage = "WN"
                                NormWinkel = 180 - Winkel
                            Else
                                If Winkel > 180 And Winkel < 270 Then
                                    Lage = "WS"
                                    NormWinkel = Winkel - 180
                                Else
                                    ' Negative headings and those from about 270 upward end in OS.
                                    ' -30 gives 30, 300 gives 60, and 270 itself lands here with
                                    ' 90. NormWinkel is a shared field, so this value is what P07
                                    ' reads right after the call.
                                    If Winkel < 0 Or Winkel > 269.9999999 Then
                                        Lage = "OS"
                                        NormWinkel = If(Winkel < 0, Winkel * -1, 360 - Winkel)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Public Shared Sub P09_TabellenplatzSuchen(ByVal i As Integer, ByRef x As Integer, ByRef KzF As Boolean)
        '-----------------------------------------------------------------------------
        'In der Sub-Rout. wird der Tabellenplatz x ermittlet. Variable i enthält den
        'Wert den Gleis-ID ausmacht und somit in den Tabellen bei x gesucht werden soll. 
        'Der Wert i wird auf Vorhandensein in der Tabelle abgefragt. Der Suchvorgang
        'umfasst alle Indizes bis zum derzeitig höchsten Wert wird die Variable x 
        'durchlaufen, um die Id zu finden 
        '-----------------------------------------------------------------------------

        KzF = False                      ' Kennzeichen Tabellenplatz
        ' x is the ByRef output and is used directly as the loop variable. On a hit the caller
        ' therefore holds the first matching index, and only indices below EEP_Ind are searched.
        For x = 0 To EEP_Ind - 1
            If i = EEP_GleisId(x) Then Exit Sub
        Next x
        ' When there is no match, including an empty table with EEP_Ind = 0, KzF is set to True
        ' and x is reset to 0. Index 0 is also a valid hit, so callers have to test KzF rather
        ' than x.
        KzF = True
        x = 0
    End Sub

    Public Shared Sub P10_AnschlussortFolgeGleisFestlegen(ByVal Funkt As String, ByVal e As Short, ByVal v As Short, ByRef c As String)
        '-----------------------------------------------------------------------------
        'In der Routine wird festgestellt, zwischen welchen Gleisstückenden die 
        'eingegebenen Strecken verbunden sind. Es wird jeweil nach dem anderen 
        'Anschlußort gesucht. Zurückgegeben wird der Anschlußort:
        'AB = Anfang, KO = Endstück, beim Krümmungsstück EA = Ende Anfang, EK = Ende Kreis.
        'Es wird überprüft, ob der zweite und dritte Anschlußpunkt angeschlossen
        'werden soll.
        '-----------------------------------------------------------------------------
        Dim i As Short

        ' e indexes the main track and v the neighbour. The neighbour's connection ids are
        ' compared with the main track's id in a fixed order, start before end, so a track linked
        ' to the same id at both ends reports GA.
        i = EEP_GleisId(e)  ' erste Id im Hauptgleis
        If i = EEP_VerbAnf_MitID(v) Then ' Abfragefolge \ !!!! so lassen Pkt/Kreis
            c = "GA"
        Else
            If i = EEP_VerbEnde_MitID(v) Then ' Abfragefolge / !!!! so lassen Pkt/Kreis
                c = "GE"
            Else
                ' For the types G, K, T and Y the routine returns with c unchanged and no error,
                ' so c keeps whatever the caller passed in.
                Select Case EEP_GleisTyp(v)
                    Case "G", "K", "T", "Y"
                        Exit Sub
                    ' The types E, S, W and X are checked against one further connection, EndA,
                    ' which gives AB. Type D is checked against two, EndA before EndK.
                    Case "E", "S", "W", "X"
                        If i = EEP_VerbEndA_MitID(v) Then
                            c = "AB"
                            Exit Sub
                        End If
                    Case "D"
                        If i = EEP_VerbEndA_MitID(v) Then
                            c = "AB"
                            Exit Sub
                        End If
                        If i = EEP_VerbEndK_MitID(v) Then
                            c = "KO"
                            Exit Sub
                        End If
                End Select
                ' Any other type, or a type whose further ids do not match, falls through to here.
                ' It sets the shared KzFehler flag and leaves c unchanged.
                KzFehler = True
                ' For caller function F21 only the flag is set. Otherwise both track ids are
                ' placed in TxtEinfueg before P86_FehlerVerwalten is called.
                If Funkt = "F21" Then Exit Sub
                TxtEinfueg(0) = EEP_GleisId(e).ToString
                TxtEinfueg(1) = EEP_GleisId(v).ToString
                P86_FehlerVerwalten(12, EEP_GleisId(e).ToString, " ", " ", "A-E00-P1001", True) ' Kenner abschalten da sonst Fehler 1001 im L855 --> alles Texte
            End If
        End If
    End Sub


    Public Shared Sub P11_WiderspruchFeststellen(ByVal Feld1 As String, ByVal Feld2 As String, ByVal FiQ As Char, ByVal FiZ As Char, ByRef KzWiderspruch As Boolean)
        '-----------------------------------------------------------------------------
        'In dieser Subroutine wird überprüft, ob 2 Gleisstücke in einem Kreuzungspunkt, 
        'bei einer Fahrstraße oder in einem Verbinder Widersprüche enthalten.
        '-----------------------------------------------------------------------------
        ' Strecke 1 bei Feld1, Strecke2 bei Feld2.
        ' FiQ Funktion des Schienenweges 1, FiZ Funktion Schienenweg 2
        '-----------------------------------------------------------------------------

        KzWiderspruch = False
        ' Two routes that both have function A always conflict, whatever their fields.
        If CStr(FiQ) = "A" And CStr(FiZ) = "A" Then GoTo WiderspruchSetzen
        ' Chr(0) marks a route with no function given. A mismatch is checked only when both
        ' functions are set, so B against Chr(0) passes on to the field checks.
        If (FiQ <> Chr(0)) And (FiZ <> Chr(0)) Then
            If FiQ <> FiZ Then GoTo WiderspruchSetzen
        End If
        ' ELSE on both sides is a conflict, and so is ELSE opposite a route with function A.
        If (Feld1 = "ELSE") And (Feld2 = "ELSE") Then GoTo WiderspruchSetzen
        If (CStr(FiQ) = "A") And (Feld2 = "ELSE") Then GoTo WiderspruchSetzen
        If (CStr(FiZ) = "A") And (Feld1 = "ELSE") Then GoTo WiderspruchSetzen
        ' Identical fields conflict, for example Feld1 and Feld2 both X. Only pairs that pass
        ' every test return with KzWiderspruch still False.
        If Feld1 = Feld2 Then GoTo WiderspruchSetzen
        Exit Sub
        '--- Widerspruch
WiderspruchSetzen:
        KzWiderspruch = True
    End Sub


End Class

' Draws a yellow signal label beside a track and records where it landed, and also resets the
' loaded layout's state. P27_SignalSymbolAnbringen finds an anchor point on track a from the
' signal position and effect distance, then picks an offset by the track's end angle and the
' signal's side. It fills the label on sg, calls P29_SignalRichtungsPfeil to add an arrow, and
' draws a flipped copy onto g. The label's corners are stored in the first StaZi entry with the
' same key. P30_AnlageGrundstellen clears the layout fields and shrinks every EEP_ array to one
' element.
Partial Public Class C1


    'EEP_Arrays (K)
    'EEP_Arrays (Gl)
    'EEP_Arrays (GBS)
    'EEP_Arrays (Sig)

    'EEP_Arrays (StrO)

#Region " Signalsymbole an allen Gleisen anbringen "

    ''' <summary>
    ''' SigX and SigY are the label's width and height in pixels, and the same values pick the arrow
    ''' set in P29. GpY is the height that stored Y values are measured against.
    ''' </summary>
    Public Shared Sub P27_SignalSymbolAnbringen(ByVal a As Integer, ByVal SigX As Byte, ByVal SigY As Byte, ByVal KzFond As Font, ByVal KzBrush As SolidBrush, ByVal Plx_SigAnz As Bitmap, ByVal g As Graphics, ByVal sg As Graphics, ByVal GpX As Int32, ByVal GpY As Int32)

        Dim R, S As Single

        Dim CtrlX, CtrlY As Single
        Dim CtrlY_KZ As Single
        Dim SqX1, SqY1 As Single
        Dim CKZ, KKZ As String
        Dim XA, XE, YA, YE, SiqY3 As Single

        Dim HypX As Single = SigX
        Dim HypY As Single = SigY
        Dim WinkHyp As Single

        ' The quotient is rounded when stored, so a SignalPos of 1260 gives GleisPos 13, the index
        ' passed to GV_X and GV_Y.
        Dim GleisPos As Int32 = EEP_SignalPos(a) / 100
        Dim SigWirkDis As Int16 = EEP_SignalWirkDis(a) / 100
        Dim KZ As Rectangle

        ' Only the distance's size matters, because its direction comes from EEP_SignalLage.
        If SigWirkDis < 0 Then SigWirkDis *= -1
        ' Side "0" steps forward from the signal. Any other side steps backward, clamped to index
        ' 0 so that, for example, position 3 with distance 5 uses point 0.
        If EEP_SignalLage(a) = "0" Then
            R = GV_X(a, GleisPos + SigWirkDis)
            S = GV_Y(a, GleisPos + SigWirkDis)
        Else
            If GleisPos - SigWirkDis < 0 Then
                R = GV_X(a, 0)
                S = GV_Y(a, 0)
            Else
                R = GV_X(a, GleisPos - SigWirkDis)
                S = GV_Y(a, GleisPos - SigWirkDis)
            End If
        End If

        ' One addition of 360 maps angles from -360 up to 0 into 0 to 360, for example -30 becomes
        ' 330, so the quadrant tests below work.
        WinkHyp = EEP_WinkelEnde(a)
        If WinkHyp < 0 Then
            WinkHyp += 360
        End If

        Dim rad As Single = WinkHyp * Math.PI / 180
        ' HypY now holds the sine, not the label height, so CtrlX on the next line ranges from -5
        ' to 5.
        HypY = Math.Sin(rad) : 'Hypothenuse ist immer der rechte Wert 5

        CtrlX = HypY * 5
        ' Each quadrant and side places the label on a different side of the anchor. The sine is
        ' negative from 180 to 360, so CtrlX is negated there to keep the offset positive, for
        ' example 300 degrees gives -4.33, which becomes 4.33.
        If EEP_SignalLage(a) = "0" Then
            CtrlY = WinkHyp
            If CtrlY >= 270 Then
                CtrlX *= -1
                XA = R - SigX - CtrlX
                SqY1 = (5 + CtrlX)
                YA = S - SqY1
                CKZ = "S" & CStr(EEP_SignalKeyId(a))
            ElseIf CtrlY >= 180 Then
                CtrlX *= -1
                XA = R - SigX - CtrlX
                SqY1 = (5 + CtrlX)
                YA = S + SqY1
                CKZ = "S" & CStr(EEP_SignalKeyId(a))
            ElseIf CtrlY >= 90 Then
                XA = R + CtrlX
                SqY1 = (5 - CtrlX)
                YA = S + SqY1
                ' The leading spaces keep the text clear of the arrow, which P29 draws at the
                ' label's left edge for side "0" below 180 degrees.
                CKZ = "  S" & CStr(EEP_SignalKeyId(a))
            Else
                XA = R + CtrlX
                ' Worked example at 30 degrees: sin is 0.5 and CtrlX is 2.5, so SqY1 = SigY/2 +
                ' 2.5 and the label sits that far above the anchor.
                SqY1 = SigY - (SigY * HypY) + (5 - CtrlX)
                YA = S - SqY1
                CKZ = "  S" & CStr(EEP_SignalKeyId(a))
            End If
        Else
            ' This mirrors the side "0" cases. The padded text now goes with angles of 180 and
            ' above, where P29 puts the arrow at the left edge.
            CtrlY = WinkHyp
            If CtrlY >= 270 Then
                CtrlX *= -1
                XA = R + CtrlX
                SqY1 = (5 - CtrlX)
                YA = S - SqY1
                CKZ = "  S" & CStr(EEP_SignalKeyId(a))
            ElseIf CtrlY >= 180 Then
                CtrlX *= -1
                XA = R + CtrlX
                SqY1 = (5 - CtrlX)
                YA = S - SigY - SqY1
                CKZ = "  S" & CStr(EEP_SignalKeyId(a))
            ElseIf CtrlY >= 90 Then
                XA = R - SigX - CtrlX
                SqY1 = SigY - (SigY * HypY) + (5 - CtrlX)
                YA = S - SqY1
                CKZ = "S" & CStr(EEP_SignalKeyId(a))
            Else
                XA = R - SigX - CtrlX
                SqY1 = (5 + CtrlX)
                YA = S + SqY1
                CKZ = "S" & CStr(EEP_SignalKeyId(a))
            End If
        End If

        ' The label is drawn at the origin of sg, at its final size, before it is placed on g.
        KZ = New Rectangle(0, 0, SigX, SigY)

        Using GelbBrush As New SolidBrush(Color.Yellow)
            sg.FillRectangle(GelbBrush, KZ)
        End Using
        sg.DrawString(CKZ, KzFond, KzBrush, KZ)
        sg.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit

        ' The arrow is added after the text, so it is drawn over the yellow fill and any text it
        ' overlaps.
        P29_SignalRichtungsPfeil(a, SigX, sg)

        ' Rotate180FlipX is a vertical flip. A copy is flipped, as libgdiplus (Mono) flips no bitmap
        ' a Graphics drew on, so the caller's bitmap stays as it is.
        Plx_SigAnz = CType(Plx_SigAnz.Clone(), Bitmap)
        Plx_SigAnz.RotateFlip(RotateFlipType.Rotate180FlipX)
        ' The copy is scaled into the SigX by SigY box at the offset chosen above.
        g.DrawImage(Plx_SigAnz, XA, YA, SigX, SigY)

        ' The key is padded to four digits, so key 7 gives "S0007", the form compared with
        ' StaZi_Signal.
        KKZ = "S" & EEP_SignalKeyId(a).ToString("0000")
        SqX1 = XA
        SiqY3 = YA
        XE = SqX1 + SigX
        YE = SiqY3 + SigY

        ' Y is converted to a distance from GpY. With GpY 1000, YA 200 and SigY 43, the bottom
        ' edge 243 becomes a top of 757, and the bottom becomes 800.
        CtrlY_KZ = (GpY) - YE
        SiqY3 = CtrlY_KZ
        YE = SiqY3 + SigY

        ' Only the first matching entry is updated. With no match, nothing is stored.
        For ZZ = 0 To StaZi_Ind - 1
            If KKZ = StaZi_Signal(ZZ) Then
                StaZi_SymPosLOX(ZZ) = SqX1
                StaZi_SymPosLOY(ZZ) = SiqY3
                StaZi_SymPosRUX(ZZ) = XE
                StaZi_SymPosRUY(ZZ) = YE
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Laenge must be 43, 46 or 52 to choose an arrow set. The arrow is drawn into the label on s.
    ''' </summary>
    Public Shared Sub P29_SignalRichtungsPfeil(ByVal a As Integer, ByVal Laenge As Byte, ByRef s As Graphics)

        Dim sWi2, sLag As Single

        ' A change of more than 90 degrees between start and end selects the start angle,
        ' otherwise the end angle. Start 350 and end 10 give -340, so 350 is used, while start 10
        ' and end 40 use 40.
        Dim Dif As Single = EEP_WinkelEnde(a) - EEP_WinkelAnfang(a)

        If Dif < 0 Then
            If Dif < -90 Then
                sWi2 = EEP_WinkelAnfang(a)
            Else
                sWi2 = EEP_WinkelEnde(a)
            End If
        Else
            If Dif > 90 Then
                sWi2 = EEP_WinkelAnfang(a)
            Else
                sWi2 = EEP_WinkelEnde(a)
            End If
        End If

        If sWi2 < 0 Then sWi2 += 360

        Dim SigPf As Image
        Dim PfL, PfH As Byte
        Dim SigX As Byte
        If EEP_SignalLage(a) = "0" Then
            ' Each arrow image covers a 45-degree sector centred on a multiple of 45, so an angle
            ' of 100 falls in the 090 image. Diagonal arrows are 9 pixels wide, vertical ones 6
            ' and horizontal ones 11, and PfH grows with the set.
            Select Case Laenge
                Case 43 : PfH = 13
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil33_000 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil33_315 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil33_270 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil33_225 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil33_180 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil33_135 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil33_090 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil33_045 : PfL = 9
                    Else : SigPf = SigPfeil33_000 : PfL = 6
                    End If
                    Exit Select
                Case 46 : PfH = 14
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil36_000 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil36_315 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil36_270 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil36_225 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil36_180 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil36_135 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil36_090 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil36_045 : PfL = 9
                    Else : SigPf = SigPfeil36_000 : PfL = 6
                    End If
                Case 52 : PfH = 15
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil42_000 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil42_315 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil42_270 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil42_225 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil42_180 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil42_135 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil42_090 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil42_045 : PfL = 9
                    Else : SigPf = SigPfeil42_000 : PfL = 6
                    End If
            End Select
        Else
            ' On the other side, each sector takes the image pointing the opposite way, for
            ' example 100 degrees uses 270.
            Select Case Laenge
                Case 43 : PfH = 13
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil33_180 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil33_135 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil33_090 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil33_045 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil33_000 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil33_315 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil33_270 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil33_225 : PfL = 9
                    Else : SigPf = SigPfeil33_180 : PfL = 6
                    End If
                    Exit Select
                Case 46 : PfH = 14
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil36_180 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil36_135 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil36_090 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil36_045 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil36_000 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil36_315 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil36_270 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil36_225 : PfL = 9
                    Else : SigPf = SigPfeil36_180 : PfL = 6
                    End If
                Case 52 : PfH = 15
                    If sWi2 >= 337.5 Then : SigPf = SigPfeil42_180 : PfL = 6
                    ElseIf sWi2 >= 292.5 Then : SigPf = SigPfeil42_135 : PfL = 9
                    ElseIf sWi2 >= 247.5 Then : SigPf = SigPfeil42_090 : PfL = 11
                    ElseIf sWi2 >= 202.5 Then : SigPf = SigPfeil42_045 : PfL = 9
                    ElseIf sWi2 >= 157.5 Then : SigPf = SigPfeil42_000 : PfL = 6
                    ElseIf sWi2 >= 112.5 Then : SigPf = SigPfeil42_315 : PfL = 9
                    ElseIf sWi2 >= 67.5 Then : SigPf = SigPfeil42_270 : PfL = 11
                    ElseIf sWi2 >= 22.5 Then : SigPf = SigPfeil42_225 : PfL = 9
                    Else : SigPf = SigPfeil42_180 : PfL = 6
                    End If
            End Select
        End If

        ' The arrow goes to the right edge or to x 0, on the side opposite the text. With Laenge
        ' 43 and PfL 9, it starts at 35.
        If EEP_SignalLage(a) = "0" Then
            sLag = sWi2
            If sLag >= 270 Then
                SigX = Laenge + 1 - PfL
            ElseIf sLag >= 180 Then
                SigX = Laenge + 1 - PfL
            ElseIf sLag >= 90 Then
                SigX = 0
            Else
                SigX = 0
            End If
        Else
            Dim sLagG As Single = sWi2
            If sLagG >= 270 Then
                SigX = 0
            ElseIf sLagG >= 180 Then
                SigX = 0
            ElseIf sLagG >= 90 Then
                SigX = Laenge + 1 - PfL
            Else
                SigX = Laenge + 1 - PfL
            End If
        End If

        ' Only the source area from (1,1), PfL wide and PfH high, is copied at pixel scale, one
        ' pixel below the top.
        s.DrawImage(SigPf, SigX, 1, New Rectangle(1, 1, PfL, PfH), GraphicsUnit.Pixel)


    End Sub

#End Region

    ''' <summary>
    ''' Returns the layout state to empty before another layout is loaded. Fields set to Nothing
    ''' take their type's default value.
    ''' </summary>
    Public Shared Sub P30_AnlageGrundstellen()

        EEPAnl_PfadUndName = ""
        EEPAnl_Name = ""
        EEPAnl_LetzteUpdate = ""
        EEPAnl_PexName = ""
        EEPAnl_LOX = Nothing
        EEPAnl_LOY = Nothing
        EEPAnl_RUX = Nothing
        EEPAnl_RUY = Nothing
        EEPAkt_LOX = Nothing
        EEPAkt_LOY = Nothing
        EEPAkt_RUX = Nothing
        EEPAkt_RUY = Nothing

        ' Without Preserve, each ReDim discards the old contents and leaves one element at index
        ' 0.
        ReDim EEP_GleisId(0)
        ReDim EEP_GleisTyp(0)
        ReDim EEP_KeyId(0)
        ReDim EEP_GK3KeyId(0)
        ReDim EEP_KontaktZiel(0)
        ReDim EEP_KontaktPos(0)
        ReDim EEP_KontaktSetType(0)
        ReDim EEP_KontaktParaOderAnti(0)
        ReDim EEP_KontaktfireOnPara(0)
        ReDim EEP_KontaktfireOnAnti(0)
        ReDim EEP_Pos_X(0)
        ReDim EEP_Pos_Y(0)
        ReDim EEP_Dir_X(0)
        ReDim EEP_Dir_Y(0)
        ReDim EEP_Nor_X(0)
        ReDim EEP_Nor_Y(0)
        ReDim EEP_End_X(0)
        ReDim EEP_End_Y(0)
        ReDim EEP_Max_X(0)
        ReDim EEP_Max_Y(0)
        ReDim EEP_Min_X(0)
        ReDim EEP_Min_Y(0)
        ReDim EEP_Z(0)
        ReDim EEP_WinkelAnfang(0)
        ReDim EEP_WinkelEnde(0)
        ReDim EEP_Kruemmung(0)
        ReDim EEP_Radius(0)
        ReDim EEP_Laenge(0)
        ReDim EEP_LageAnfang(0)
        ReDim EEP_LageEnde(0)
        ReDim EEP_VerbAnf_MitID(0)
        ReDim EEP_VerbAnf_MitAS(0)
        ReDim EEP_VerbEnde_MitID(0)
        ReDim EEP_VerbEndA_MitID(0)
        ReDim EEP_VerbEndK_MitID(0)
        ReDim EEP_WeichenTyp(0)
        ReDim EEP_AnzWeichVerw(0)
        ReDim EEP_Kreuzung1Nr(0)
        ReDim EEP_Kreuzung2Nr(0)
        ReDim EEP_SignalKeyId(0)
        ReDim EEP_SignalRicht(0)
        ReDim EEP_SignalUrRicht(0)
        ReDim EEP_SignalRiAend(0)
        ReDim EEP_SignalLage(0)
        ReDim EEP_SignalName(0)
        ReDim EEP_SigWeiKontZiel(0)
        ReDim EEP_SignalRiUm(0)
        ReDim EEP_SignalStellung(0)
        ReDim EEP_SignalPos(0)
        ReDim EEP_VorSigGleisInd(0)
        ReDim EEP_VorSigLage(0)
        ReDim EEP_VorSigPos(0)
        ReDim EEP_HauptSigGleisInd(0)
        ReDim EEP_HauptSigLage(0)
        ReDim EEP_SignalWirkDis(0)
        ReDim EEP_SignalPosKorr(0)
        ReDim EEP_SignalDelay(0)
        ReDim EEP_SignalActDelay(0)
        ReDim EEP_KzStartGleis(0)
        ReDim EEP_KzZielSignalInd(0)
        ReDim EEP_AnzMerker(0)
        ReDim EEP_DKWLfdNr(0)
        ReDim EEP_DKWID(0)
        ReDim EEP_GK3DKWID(0)
        ReDim EEP_GleisStil(0)
        ReDim EEP_GbsName(0)
        EEP_Dim = Nothing
        EEP_Ind = Nothing

        ' The schedule data is cleared through P33_DienstPlanLoeschen with argument 0. FuP_Ind is
        ' then reset to 0.
        P33_DienstPlanLoeschen(0)

        FuP_Ind = 0

    End Sub


End Class

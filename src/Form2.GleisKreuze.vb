' Draws the track plan onto a bitmap shown in PictureBox1, marks track crossings with small
' clickable symbols, and handles crossing selection, exclusion and undo, plus removal of timetable
' rows. P43 renders the plan and calls P44 for each crossing number on a track, and P44 stores
' each symbol's screen rectangle in the Kreuz_SymPos arrays. P45 hit-tests the cursor against
' those rectangles and copies the hit crossing into the shared Krz_ fields. P46 reads those fields
' to highlight the crossing's two tracks, and P47 reads them to record an exclusion through P48.
' P49 undoes the last exclusion and redraws via P43 while keeping the stored rectangles. P50
' removes a timetable row by shifting later rows down with P51A and clearing the freed row with
' P51.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "Data Declarations"
    ''' <summary>
    ''' Width and height in pixels of the crossing symbol bitmap, chosen by P43 from ZoomStufe:
    ''' 28×13, 32×14 or 40×15.
    ''' </summary>
    Dim KreuzX As Byte
    Dim KreuzY As Byte
    ''' <summary>
    ''' Crossing chosen by the last successful P45 hit test: its ID, and for each of its two tracks
    ''' the index and the ID. P46 reads the indices to colour those tracks; P47 reads the IDs to
    ''' record an exclusion.
    ''' </summary>
    Public Shared Krz_ID As Short
    Public Shared Krz_GlInd1, Krz_GlId1, Krz_GlInd2, Krz_GlId2 As Integer
#End Region
#Region "Programs"
#Region "P43_GleisKreuzeZeichnen"
    ''' <summary>
    ''' Renders every track with StepAnz(a) &lt;&gt; 0 and adds crossing symbols. With FuAusschl
    ''' False, all stored symbol rectangles are zeroed first, so P44 places a fresh symbol for every
    ''' crossing. With True they are kept, and P44 skips crossings that already have one. Sets
    ''' KzSymbolWahl True when drawing goes ahead and False when the canvas is rejected at zoom 0.
    ''' </summary>
    Private Sub P43_GleisKreuzeZeichnen(ByVal FuAusschl As Boolean)
        Dim Gc As Color
        Dim FontSize As Byte
        If FuAusschl = False Then
            For x = 0 To Kreuz_Ind - 1
                Kreuz_SymPosLOX(x) = 0
                Kreuz_SymPosLOY(x) = 0
                Kreuz_SymPosRUX(x) = 0
                Kreuz_SymPosRUY(x) = 0
            Next
        End If
        ' Canvas size is the plan's extent plus an 80 pixel margin; for example LowX=100 and
        ' HighX=900 give GpX=880.
        Dim GpX As Integer = HighX - LowX + 80
        Dim GpY As Integer = HighY - LowY + 80

' Retry point: each pass picks symbol and font size for the current zoom level, then checks the
' canvas size again.
lp:
        Select Case ZoomStufe 'Schaltflächengröße und Position festlegen
            Case 0
                KreuzX = 28 : KreuzY = 13 : FontSize = 7
            Case 1
                KreuzX = 32 : KreuzY = 14 : FontSize = 8
            Case 2
                KreuzX = 40 : KreuzY = 15 : FontSize = 9
        End Select

        Dim GpGr As Long
        ' Integer * Integer is multiplied before widening to Long, so a large product throws
        ' OverflowException; the catch maps that to 64000001 so it counts as too large. At the
        ' limit, 8000×8000 = 64,000,000 passes and 8001×8000 = 64,008,000 does not.
        Try
            GpGr = GpX * GpY
        Catch ex As Exception
            GpGr = 64000001
        End Try
        If GpGr < 64000001 Then
            KzSymbolWahl = True
            GoTo wr
        End If
        ' Canvas too large: zoom 2 drops to 1 silently, and zoom 1 drops to 0 with hint
        ' H-E02-P4302, both followed by a retry. At zoom 0 or an unknown level the drawing is
        ' abandoned.
        Select Case ZoomStufe
            Case 0
                GoTo we
            Case 1
                ZoomStufe = ZoomStufe - 1
                Fehl_Art = "H"
                Fehl_Code = "H-E02-P4302"
                Fehl_Detail = False
                P99_FehlerBehandlung()
            Case 2
                ZoomStufe = ZoomStufe - 1
            Case Else
                GoTo we
        End Select
    
    GoTo lp
' Resets error state before reporting H-E02-P4301; no bitmap is built and PictureBox1 keeps its
' previous image.
we:
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "H"
        Fehl_Code = "H-E02-P4301"
        Fehl_Detail = False
        P99_FehlerBehandlung()
        KzSymbolWahl = False
        Exit Sub
wr:
        Dim ZeichenFlaeche As New Bitmap(GpX, GpY, PixelFormat.Format32bppArgb)
        Dim ZeichenGraphic As Graphics = Graphics.FromImage(ZeichenFlaeche)
        Dim KreuzAnz As New Bitmap(KreuzX, KreuzY, PixelFormat.Format32bppArgb)
        Dim KzGraphic As Graphics = Graphics.FromImage(KreuzAnz)
        Dim LabelFont As New Font("Arial", FontSize, FontStyle.Bold)
        Dim KzBrush As New SolidBrush(Color.Black)
        ' Each track uses points GV_X/GV_Y(a,0..StepAnz(a)): the first segment (0→1) and the last
        ' (StepAnz-1→StepAnz) get their own colours, and the part between them gets the body
        ' colour. Lime always marks the end segment. A black first segment marks a track with a
        ' crossing, and red then becomes its body colour instead of Gc. A track without a crossing
        ' gets a red first segment.
        For a = 0 To xq
            If StepAnz(a) <> 0 Then
                ' Gc comes from P15 for this track and is used only for tracks without a crossing.
                P15_FarbeEinstellen(a, Gc)
                If ZoomStufe > 0 Then ZeichenGraphic.SmoothingMode = SmoothingMode.HighQuality

                ' Only a curvature from 0 up to but not including 0.1 takes this three-line
                ' branch; negative values and 0.1 or more take the point-by-point branch below.
                If (EEP_Kruemmung(a) < 0 And EEP_Kruemmung(a) > 0.1) Or
                (EEP_Kruemmung(a) >= 0 And EEP_Kruemmung(a) < 0.1) Then  'gerades Gleis zeichnen
                    If EEP_Kreuzung1Nr(a) <> 0 Or EEP_Kreuzung2Nr(a) <> 0 Then
                        ZeichenGraphic.DrawLine(New Pen(Color.Black, Stift), _
                        GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1)) 'Beginn immer Schwarz
                        ZeichenGraphic.DrawLine(New Pen(Color.Red, _
                        Stift), GV_X(a, 1), GV_Y(a, 1), GV_X(a, StepAnz(a) - 1), _
                        GV_Y(a, StepAnz(a) - 1))
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))
                        ' Each crossing number on the track gets one P44 call. P44 skips a
                        ' crossing that is already placed, so the second track of the same
                        ' crossing adds no symbol. SigX and SigY are passed as the symbol's width
                        ' and height.
                        If EEP_Kreuzung1Nr(a) <> 0 Then P44_KleineSchaltflaechenErgaenzen(a, SigX, SigY, LabelFont, _
                        KzBrush, KreuzAnz, ZeichenGraphic, KzGraphic, GpX, GpY, "1")
                        If EEP_Kreuzung2Nr(a) <> 0 Then P44_KleineSchaltflaechenErgaenzen(a, SigX, SigY, LabelFont, _
                        KzBrush, KreuzAnz, ZeichenGraphic, KzGraphic, GpX, GpY, "2")
                    Else
                        ZeichenGraphic.DrawLine(New Pen(Color.Red, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        ZeichenGraphic.DrawLine(New Pen(Gc, _
                        Stift), GV_X(a, 1), GV_Y(a, 1), GV_X(a, StepAnz(a) - 1), _
                        GV_Y(a, StepAnz(a) - 1))
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))
                    End If
                Else 'Span Gleis zeichnen
                    ' Curved track with a crossing: same colour scheme as the straight case, but
                    ' the body is drawn segment by segment through points 1 to StepAnz(a)-1.
                    If EEP_Kreuzung1Nr(a) <> 0 Or EEP_Kreuzung2Nr(a) <> 0 Then
                        ZeichenGraphic.DrawLine(New Pen(Color.Black, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        For c = 1 To StepAnz(a) - 2
                            ZeichenGraphic.DrawLine(New Pen(Color.Red, _
                            Stift), GV_X(a, c), GV_Y(a, c), GV_X(a, c + 1), GV_Y(a, c + 1)) 'ab 2. Koordinate von pcL aus
                        Next
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))
                        If EEP_Kreuzung1Nr(a) <> 0 Then P44_KleineSchaltflaechenErgaenzen(a, SigX, SigY, LabelFont, _
                        KzBrush, KreuzAnz, ZeichenGraphic, KzGraphic, GpX, GpY, "1")
                        If EEP_Kreuzung2Nr(a) <> 0 Then P44_KleineSchaltflaechenErgaenzen(a, SigX, SigY, LabelFont, _
                        KzBrush, KreuzAnz, ZeichenGraphic, KzGraphic, GpX, GpY, "2")
                    Else

                        ZeichenGraphic.DrawLine(New Pen(Color.Red, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        For c = 1 To StepAnz(a) - 2
                            ZeichenGraphic.DrawLine(New Pen(Gc, _
                            Stift), GV_X(a, c), GV_Y(a, c), GV_X(a, c + 1), GV_Y(a, c + 1)) 'ab 2. Koordinate von pcL aus
                        Next
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))

                    End If
                End If
            End If
        Next
        ' The Graphics is released before the bitmap is cloned and flipped.
        ZeichenGraphic.Dispose()
        Dim Gezeichnet As Bitmap = ZeichenFlaeche
        ZeichenFlaeche = CType(ZeichenFlaeche.Clone(), Bitmap)  ' libgdiplus (Mono) flips no bitmap a Graphics drew on, but a copy of it
        Gezeichnet.Dispose()
        ' Flips the whole plan vertically. P44 pre-flips its symbol for this step and converts
        ' stored rectangles to the flipped coordinates.
        ZeichenFlaeche.RotateFlip(RotateFlipType.RotateNoneFlipY)
        P09_PictureBox1Einstellen(GpX, GpY)
        Dim AltesBild As Image = PictureBox1.Image               ' replaced below and then released
        PictureBox1.Image = ZeichenFlaeche
        If AltesBild IsNot Nothing Then AltesBild.Dispose()
    End Sub
#End Region
#Region "P44_KleineSchaltflaechenErgaenzen"
    ''' <summary>
    ''' Draws the symbol for crossing 1 or 2 of track a (chosen by KreuzGleis) next to a point along
    ''' the track, and stores its rectangle in flipped screen coordinates in the Kreuz_SymPos entry
    ''' of that crossing. The parameters KreuzX and KreuzY shadow the fields of the same name. Does
    ''' nothing when KzKrzErm is "I" or the crossing already has a non-zero LOX, which is how each
    ''' crossing ends up with a single symbol.
    ''' </summary>
    Private Sub P44_KleineSchaltflaechenErgaenzen(ByVal a As Integer, ByVal KreuzX As Byte, ByVal KreuzY As Byte, ByVal KzFond As Font, _
    ByVal KzBrush As SolidBrush, ByVal KreuzAnz As Bitmap, ByVal g As Graphics, ByVal s As Graphics, _
    ByVal GpX As Integer, ByVal GpY As Integer, ByVal KreuzGleis As Char)

        Dim CoX, CoY As Single
        Dim LpX As Single = KreuzX
        Dim LpY As Single = KreuzY
        Dim Kreuz As Short
        If KzKrzErm = "I" Then Exit Sub
        If KreuzGleis = "1" Then
            Kreuz = EEP_Kreuzung1Nr(a)
        Else
            Kreuz = EEP_Kreuzung2Nr(a)
        End If

        ' A rectangle stored at x 0 counts as not yet placed.
        For c = 0 To Kreuz_Ind - 1 'Wenn für diese Kreuzung bereits eine KzSchaltfläche erstellt wurde, nicht mehr erstellen
            If Kreuz = Kreuz_IDNr(c) Then
                If Kreuz_SymPosLOX(c) <> 0 Then
                    Exit Sub
                End If
            End If
        Next
        LpX = KreuzX
        LpY = KreuzY

        ' Half of EEP_Laenge(a), converted to Integer with VB's half-to-even rounding, serves as
        ' the index of the anchor point in GV_X/GV_Y.
        Dim x As Integer = EEP_Laenge(a) / 2
        CoX = GV_X(a, x)
        CoY = GV_Y(a, x)
        Dim PosLOX, PosLOY, PosRUX, PosRUY As Single
        PosLOX = CoX
        ' The symbol's top-left lies height+5 below the anchor in drawing Y; for example, anchor Y
        ' 210 with height 14 gives PosLOY 191.
        Dim LposY As Single = LpY + 5
        PosLOY = CoY - LposY

        Dim KrNr As New Rectangle(0, 0, KreuzX, KreuzY)
        s.FillRectangle(New SolidBrush(Color.Transparent), KrNr)
        s.DrawString("O", KzFond, KzBrush, KrNr)
        ' The hint is set after DrawString, so it affects only later DrawString calls on s.
        s.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        ' Rotate180FlipX equals a vertical flip, so the canvas flip in P43 turns the text back
        ' upright.
        KreuzAnz.RotateFlip(RotateFlipType.Rotate180FlipX)
        g.DrawImage(KreuzAnz, PosLOX, PosLOY, KreuzX, KreuzY)
        CoX = PosLOX
        CoY = PosLOY
        PosRUX = CoX + KreuzX
        PosRUY = CoY + KreuzY

        ' For each identical stored rectangle, the stored rectangle shifts by one pixel in drawing
        ' Y; the symbol already drawn on the canvas stays where it is.
        For c = 0 To Kreuz_Ind - 1
            If Kreuz_SymPosLOX(c) = CoX And Kreuz_SymPosLOY(c) = CoY And Kreuz_SymPosRUX(c) = PosRUX And Kreuz_SymPosRUY(c) = PosRUY Then
                CoY = CoY + 1
                PosRUY = PosRUY + 1
            End If
        Next

        ' Converts to the flipped image, where the bottom edge in drawing coordinates becomes the
        ' top on screen. For example, GpY 500 and PosRUY 205 give a top of 295 and a bottom of
        ' 295+SigY.
        Dim LhY As Single = GpY - PosRUY
        CoY = LhY
        PosRUY = CoY + SigY
        ' Only the first entry with this crossing ID is updated, and P45 later hit-tests against
        ' it.
        For x = 0 To Kreuz_Ind - 1  'Koordinaten der Schaltfläche speichern
            If Kreuz = Kreuz_IDNr(x) Then
                Kreuz_SymPosLOX(x) = PosLOX
                Kreuz_SymPosLOY(x) = CoY
                Kreuz_SymPosRUX(x) = PosRUX
                Kreuz_SymPosRUY(x) = PosRUY
                Exit For
            End If
        Next
    End Sub
#End Region
#Region "P45_KreuzungErmitteln"
    ''' <summary>
    ''' Hit-tests CuPosX/CuPosY against the stored symbol rectangles, edges included. The first
    ''' match fills Krz_ID and the Krz_Gl fields and leaves RC at 0. With no match, RC is 1 and the
    ''' Krz_ fields keep their previous values. An entry still zeroed matches only the point (0,0).
    ''' </summary>
    Private Sub P45_KreuzungErmitteln(ByRef RC As Byte)
        RC = 0
        For a As Short = 0 To Kreuz_Ind - 1
            If CuPosX >= Kreuz_SymPosLOX(a) And _
             CuPosX <= Kreuz_SymPosRUX(a) And _
             CuPosY >= Kreuz_SymPosLOY(a) And _
             CuPosY <= Kreuz_SymPosRUY(a) Then
                Krz_ID = Kreuz_IDNr(a)
                Krz_GlInd1 = Kreuz_GleisInd1(a)
                Krz_GlId1 = Kreuz_GleisId1(a)
                Krz_GlInd2 = Kreuz_GleisInd2(a)
                Krz_GlId2 = Kreuz_GleisId2(a)
                Exit Sub
            End If
        Next
        RC = 1
    End Sub
#End Region
#Region "P46_GleisKreuzeMarkieren"
    ''' <summary>
    ''' Redraws the plan with the crossing from P45 highlighted: its two tracks, found by index, get
    ''' green where other tracks get red, using P43's segment layout. Unlike P43, it draws no
    ''' symbols, leaves the stored rectangles untouched and does no canvas size check.
    ''' </summary>
    Private Sub P46_GleisKreuzeMarkieren()
        Dim Gc As Color
        Dim KzGleisFarbe As Color
        Dim GpX = HighX - LowX + 80
        Dim GpY = HighY - LowY + 80
        Dim ZeichenFlaeche As New Bitmap(GpX, GpY, PixelFormat.Format32bppArgb)
        Dim ZeichenGraphic As Graphics = Graphics.FromImage(ZeichenFlaeche)

        For a = 0 To xq
            If StepAnz(a) <> 0 Then
                If Krz_GlInd1 <> 0 Or Krz_GlInd2 <> 0 Then
                    If a = Krz_GlInd1 Or a = Krz_GlInd2 Then
                        KzGleisFarbe = Color.Green
                    Else
                        KzGleisFarbe = Color.Red
                        P15_FarbeEinstellen(a, Gc)
                    End If

                End If
                If ZoomStufe > 0 Then
                    ZeichenGraphic.SmoothingMode = SmoothingMode.HighQuality
                End If

                If (EEP_Kruemmung(a) < 0 And EEP_Kruemmung(a) > 0.1) Or
                (EEP_Kruemmung(a) >= 0 And EEP_Kruemmung(a) < 0.1) Then  'gerades Gleis zeichnen
                    If EEP_Kreuzung1Nr(a) <> 0 Or EEP_Kreuzung2Nr(a) <> 0 Then
                        ZeichenGraphic.DrawLine(New Pen(Color.Black, Stift), _
                        GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1)) 'Beginn immer Schwarz
                        ZeichenGraphic.DrawLine(New Pen(KzGleisFarbe, _
                        Stift), GV_X(a, 1), GV_Y(a, 1), GV_X(a, StepAnz(a) - 1), _
                        GV_Y(a, StepAnz(a) - 1))
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))
                   Else

                        ZeichenGraphic.DrawLine(New Pen(KzGleisFarbe, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        ZeichenGraphic.DrawLine(New Pen(Gc, _
                        Stift), GV_X(a, 1), GV_Y(a, 1), GV_X(a, StepAnz(a) - 1), _
                        GV_Y(a, StepAnz(a) - 1))
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))
                     End If

                Else 'Span Gleis zeichnen
                    If EEP_Kreuzung1Nr(a) <> 0 Or EEP_Kreuzung2Nr(a) <> 0 Then
                        ZeichenGraphic.DrawLine(New Pen(Color.Black, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        For c = 1 To StepAnz(a) - 2
                            ZeichenGraphic.DrawLine(New Pen(KzGleisFarbe, _
                            Stift), GV_X(a, c), GV_Y(a, c), GV_X(a, c + 1), GV_Y(a, c + 1)) 'ab 2. Koordinate von pcL aus
                        Next
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))

                    Else

                        ZeichenGraphic.DrawLine(New Pen(KzGleisFarbe, _
                        Stift), GV_X(a, 0), GV_Y(a, 0), GV_X(a, 1), GV_Y(a, 1))
                        For c = 1 To StepAnz(a) - 2
                            ZeichenGraphic.DrawLine(New Pen(Gc, _
                            Stift), GV_X(a, c), GV_Y(a, c), GV_X(a, c + 1), GV_Y(a, c + 1)) 'ab 2. Koordinate von pcL aus
                        Next
                        ZeichenGraphic.DrawLine(New Pen(Color.Lime, _
                        Stift), GV_X(a, StepAnz(a) - 1), GV_Y(a, StepAnz(a) - 1), GV_X(a, StepAnz(a)), _
                        GV_Y(a, StepAnz(a)))

                    End If
                End If
            End If
        Next
        ZeichenGraphic.Dispose()
        Dim Gezeichnet As Bitmap = ZeichenFlaeche
        ZeichenFlaeche = CType(ZeichenFlaeche.Clone(), Bitmap)  ' libgdiplus (Mono) flips no bitmap a Graphics drew on, but a copy of it
        Gezeichnet.Dispose()
        ZeichenFlaeche.RotateFlip(RotateFlipType.RotateNoneFlipY)
        P09_PictureBox1Einstellen(GpX, GpY)
        Dim AltesBild As Image = PictureBox1.Image               ' replaced below and then released
        PictureBox1.Image = ZeichenFlaeche
        If AltesBild IsNot Nothing Then AltesBild.Dispose()
    End Sub
#End Region
#Region "P47_KreuzungsAusschluss"
    ''' <summary>
    ''' Records the selected crossing as excluded in both track orders. It then clears every track's
    ''' crossing numbers, so that P18 in mode "R" rebuilds them against the extended table. Finally
    ''' it marks the data changed and enables the two buttons. P49 relies on each call adding
    ''' exactly two entries.
    ''' </summary>
    Private Sub P47_KreuzungsAusschluss()
        Dim x As Short = 0
        Cursor = Cursors.WaitCursor
        P48_KreuzungsAusschlussTabelle(Krz_GlId1, Krz_GlId2, Krz_ID)
        P48_KreuzungsAusschlussTabelle(Krz_GlId2, Krz_GlId1, Krz_ID)
        For a As Integer = 0 To EEP_Ind - 1
            EEP_Kreuzung1Nr(a) = 0
            EEP_Kreuzung2Nr(a) = 0
        Next
        P18_KreuzungenErmitteln("R")
        Cursor = Cursors.Default
        KzVeraendert = True
        B05_Button(True)
        B08_Button(True)
    End Sub
#End Region
#Region "P48_KreuzungsAusschlussTabelle"
    ''' <summary>
    ''' Appends one exclusion entry at Krz_Ausschl_Ind. The arrays run 0..Krz_Ausschl_Dim and grow
    ''' by one slot once the count passes Dim, which keeps the next write slot in range. For
    ''' example, Dim 1 and Ind 1 write slot 1, then Ind becomes 2 &gt; 1, so Dim and the arrays grow
    ''' to 2.
    ''' </summary>
    Private Sub P48_KreuzungsAusschlussTabelle(ByVal G1 As Integer, ByVal G2 As Integer, ByVal KID As Short)
        Krz_Ausschl_G1(Krz_Ausschl_Ind) = G1
        Krz_Ausschl_G2(Krz_Ausschl_Ind) = G2
        Krz_Ausschl_KID(Krz_Ausschl_Ind) = KID
        Krz_Ausschl_Ind += 1
        If Krz_Ausschl_Ind > Krz_Ausschl_Dim Then
            Krz_Ausschl_Dim += 1
            ReDim Preserve Krz_Ausschl_G1(Krz_Ausschl_Dim)
            ReDim Preserve Krz_Ausschl_G2(Krz_Ausschl_Dim)
            ReDim Preserve Krz_Ausschl_KID(Krz_Ausschl_Dim)
        End If
    End Sub
#End Region
#Region "P49_KreuzungsAusschRueckgaengig"
    ''' <summary>
    ''' Undoes the last exclusion by lowering the table count by two; the arrays keep their size.
    ''' Recomputes crossings, redisplays the plan and redraws with P43(True), so stored rectangles
    ''' are kept. The undo menu entry is disabled once the count drops below 1.
    ''' </summary>
    Private Sub P49_KreuzungsAusschRueckgaengig()
        Krz_Ausschl_Ind -= 2                   ' P47 legt je Ausschluss zwei Einträge an (G1-G2, G2-G1)
        Cursor = Cursors.WaitCursor
        P18_KreuzungenErmitteln("R")
        P07_AnlageAnzeigen()
        P43_GleisKreuzeZeichnen(True)
        If Krz_Ausschl_Ind < 1 Then
            KreuzungsAusschlussRückgängigToolStripMenuItem.Enabled = False
        End If
        Cursor = Cursors.Default
        KzVeraendert = True
        B05_Button(True)
        B08_Button(True)
    End Sub
#End Region
#End Region
#Region "P50_AblaufplanZeileEntfernen"
    ''' <summary>
    ''' Removes timetable row ax while keeping rows 0..Next_AbPla_Index-1 contiguous. P52 runs
    ''' first, and if it sets KzFehler nothing is removed. Otherwise later rows move down one place
    ''' via P51A and the freed last row is cleared. For example, with 4 rows and ax=1, rows 2 and 3
    ''' become 1 and 2, row 3 is cleared and the count drops to 3. P89 then recomputes signal use.
    ''' </summary>
    Public Shared Sub P50_AblaufplanZeileEntfernen(ax As Short)
        P52_DiplaZeilenDeaktivieren(ax)
        If KzFehler = True Then Exit Sub
        ' A single row at 0 is cleared directly, and the jump goes straight to the count
        ' decrement.
        If ax = 0 Then
            If Next_AbPla_Index = 1 Then
                P51_AblaufplanZeileLoeschen(0)
                GoTo lp
            End If
        End If
        If ax = Next_AbPla_Index - 1 Then
            P51_AblaufplanZeileLoeschen(ax)
        Else
            For i As Short = ax To Next_AbPla_Index - 1
                P51A_AblaufplanZeileKopieren(i + 1S, i)
            Next i
            P51_AblaufplanZeileLoeschen(Next_AbPla_Index - 1)
        End If
lp:     Next_AbPla_Index -= 1
        KzVeraendert = True
        P89_AktuelleSignalVerwendungErmitteln(DiPla_Index - 1)
    End Sub
#End Region
#Region "P51_AblaufplanZeileLoeschen"
    ''' <summary>
    ''' Resets every field of row x and marks the data changed; StartSig gets 32767 instead of being
    ''' cleared like the other fields.
    ''' </summary>
    Public Shared Sub P51_AblaufplanZeileLoeschen(x As Short)
        AbPla_Auswahl_Art(x) = Nothing
        AbPla_Auswahl_Key(x) = Nothing
        AbPla_StartSig(x) = 32767
        AbPla_ZielSig(x) = Nothing
        AbPla_SigStHalt(x) = 0
        AbPla_SigStFahrt(x) = 0
        AbPla_SigA1Fahrt(x) = 0
        AbPla_SigA2Fahrt(x) = 0
        AbPla_Sigkmh(x) = 0
        AbPla_RichtUmkehr(x) = False
        AbPla_Verzoegerung(x) = 0
        AbPla_Prioritaet(x) = 0
        AbPla_KzStdVerbind(x) = False
        AbPla_TeiltartZiel(x) = Nothing
        AbPla_WeichenStr(x) = Nothing
        AbPla_DiPlaZeilen(x) = Nothing
        KzVeraendert = True
    End Sub

    ''' <summary>
    ''' Copies timetable row q onto row z, all fields.
    ''' </summary>
    Public Shared Sub P51A_AblaufplanZeileKopieren(ByVal q As Short, ByVal z As Short)
        ' This field list must match P51's; a field missing here would leave its old value in row
        ' z after a shift in P50.
        AbPla_Auswahl_Art(z) = AbPla_Auswahl_Art(q)
        AbPla_Auswahl_Key(z) = AbPla_Auswahl_Key(q)
        AbPla_StartSig(z) = AbPla_StartSig(q)
        AbPla_ZielSig(z) = AbPla_ZielSig(q)
        AbPla_SigStHalt(z) = AbPla_SigStHalt(q)
        AbPla_SigStFahrt(z) = AbPla_SigStFahrt(q)
        AbPla_SigA1Fahrt(z) = AbPla_SigA1Fahrt(q)
        AbPla_SigA2Fahrt(z) = AbPla_SigA2Fahrt(q)
        AbPla_Sigkmh(z) = AbPla_Sigkmh(q)
        AbPla_RichtUmkehr(z) = AbPla_RichtUmkehr(q)
        AbPla_Verzoegerung(z) = AbPla_Verzoegerung(q)
        AbPla_Prioritaet(z) = AbPla_Prioritaet(q)
        AbPla_KzStdVerbind(z) = AbPla_KzStdVerbind(q)
        AbPla_TeiltartZiel(z) = AbPla_TeiltartZiel(q)
        AbPla_WeichenStr(z) = AbPla_WeichenStr(q)
        AbPla_DiPlaZeilen(z) = AbPla_DiPlaZeilen(q)
    End Sub
#End Region
End Class

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton

    Private SigX As Byte            'Groesse PictureBox (Breite)
    Private SigY As Byte            'Groesse PictureBox (Hoehe)
    Private ZoomStufe As Byte       'Zoomstufe des GleisPlans
    Private StauchStufe As Byte     'Stauchstufe des GleisPlans
    Private DehnStufe As Byte       'Dehnstufe des GleisPlans
    Private DiffX As Integer        'UrsprungsVerschiebung der Gleisplan-Contour
    Private Diffy As Integer        'UrsprungsVerschiebung der Gleisplan-Contour
    ''' <summary>
    ''' True once GV_X/GV_Y and the VerlVorh bounds hold transformed coordinates.
    ''' </summary>
    Private KzVerlVorh As Boolean   'Der Gleisverlauf des gesamten Planes liegt schon vor ('True')
    Private VerlVorh_LowX As Integer    'Grenzwerte des Bildes
    Private VerlVorh_Lowy As Integer    '
    Private VerlVorh_HighX As Integer   '
    Private VerlVorh_Highy As Integer   '
    Private GpX As Integer          'Groesse Picturebox - X-Richtung
    Private GpY As Integer          'Groesse Picturebox - Y-Richtung
    Private RC As Byte              'Returncode
    Private KzNeuWeg As Boolean     'Neuen Weg anlegen ("True")
    ''' <summary>
    ''' The value is 32767 while no signal is chosen; P11 sets this.
    ''' </summary>
    Private SigStartInd As Short    'Signal-Index, das Startsignal beim Anlegen neuer 'Anlagenelemente'
    Private SigZielInd As Short     'Signal-Index, das Zielsignal beim Anlegen neuer 'Anlagenelemente'
    Private SigAlt1Ind As Short     'Signal-Index, das alternative Ziel 1Signal beim Anlegen neuer '_
                                    'Anlagenelemente'
    Private SigAlt2Ind As Short     'Signal-Index, das alternative Ziel 2Signal beim Anlegen neuer '_
                                    'Anlagenelemente'
    Private Temp_KzWWL As Boolean   'Kennzeichen, daß die Weiche links der akt. Fahrstraße bereits ' 
    '                               'belegt ist (lokale Kennzeichen zur Rekursiven Abarbeitung der ' 
    '                               'Weichenunterfahrungs-Pruefung)
    Private Temp_KzWWM As Boolean   'Kennzeichen, daß die Weiche mittig auf der akt. Fahrstraße    '
    '                               'bereits belegt ist 
    Private Temp_KzWWR As Boolean   'Kennzeichen, daß die Weiche rechts der akt. Fahrstraße ' 
    '                               bereits belegt ist 
    Private CuPosX As Single        'X-Position des Curser beim Event 'MouseDown' auf 'PictureBox1' (im Realen Koord-Sy.)
    Private CuPosY As Single        'Y-Position des Curser beim Event 'MouseDown' auf 'PictureBox1' (im Realen Koord-Sy.)
    Private KzStaZi As Byte         'Kennzeichen, ob im Ablaufplan das Start-, Zielsignal oder ZugStra-Name _
                                    'beim Start des Ablaufplans anzugeben ist
    Private KzSymbolWahl As Boolean 'Art der Signalsymbol-Darstellung (bei Zoomstufe 1 und 2) ('True' --> in ' 
    '                               'allen anderen Zoom-Stufen kann Symbolwahl nicht ausgeführt werden, da _
    '                               'keine Piktogramm-Darst. möglich)
    Private Sub P07_AnlageAnzeigen()
        '---------------------------------------------------
        'Grobablaufsteuerung:
        '-
        '1) Dimensionierung der Picturebox
        '2) Einspeicherung der Signal- und Gleis-File kann Ersteinspeicherung der GV des Gleises        'Anz.Koordinaten(pro Gleis wird ein Feld vorgehalten mit der 'StepAnz' des Gleises)
        '3) Ermittlung der max. MinX-, MinY-, MaxX-, MaxY-Werte des Gleisverlaufs
        '4) GV_X-, GV_Y-Arrays mit begrenzten Schrittzahlen belegen
        '5) GV-Array verschieben, dehnen und stauchen (je nach gewählter Sensitivität zur Ermittlung der _
        '   Fahrplan-Relevanten Koordinaten): Einführung von 'DiffX'-'DiffY' innerhalb der GV_X(Y)-Ermittlung
        '   Änderung der "LadeGrenzen"       die kleinste 'X'-, kleinste 'Y'-Koordinate wird um den Wert '20'
        '   Ermittlung der max. MinX-, MinY-, MaxX-, MaxY-Werte des Gleisverlaufs, dieses mal durch _
        '   über die Koordinaten...
        '---------------------------------------------------
        '
        ReDim StepAnz(EEP_Dim)
        '
        Dim xq As Integer
        Dim i As Integer
        Dim VerlGleisDatei As String = Nothing
        Dim ua As Single
        Dim Sr As IO.StreamReader = Nothing
        Dim Temp_ErgZeile As String = Nothing
        '
        LowX = 999999
        LowY = 999999
        HighX = 0
        HighY = 0
        '
        Select Case ZoomStufe               'Festlegung der Zeichenstiftbreite
            Case 0
                Stift = 1
            Case 1
                Stift = 2
            Case 2
                Stift = 3
        End Select
        '
        Dim ub As Byte
        ' StepAnz was cleared by the ReDim above, so it is rebuilt here from the 999999 markers in
        ' the cached arrays.
        If KzVerlVorh = True Then           'Gleisverlauf liegt schon vor (da z.B. einmal gezoomt, if-Block: '4') 
            LowX = VerlVorh_LowX            'Grenzwerte des Bildes
            LowY = VerlVorh_Lowy
            HighX = VerlVorh_HighX
            HighY = VerlVorh_Highy
            For xq = 0 To C1.xq
                i = 0
                Do While i <= 100
                    If GV_X(xq, i) = 999999 Then
                        If i = 0 Then               'GleisVerlauf ist nicht ermittelt worden
                            StepAnz(xq) = 0
                        Else
                            StepAnz(xq) = i - 1
                        End If
                        Exit Do
                    End If
                    i = i + 1
                Loop
                If i = 101 Then StepAnz(xq) = 100
            Next xq
        Else                                'Ermittlung des Gleisverlaufs, da noch nicht ermittelt
            ' Every slot is preset to 999999 because the file need not supply every step. The
            ' first unset slot ends the track.
            ReDim GV_X(EEP_Dim, 100)
            ReDim GV_Y(EEP_Dim, 100)
            For xq = 0 To EEP_Dim
                i = 0
                Do While i <= 100
                    GV_X(xq, i) = 999999
                    GV_Y(xq, i) = 999999
                    i = i + 1
                Loop
                StepAnz(xq) = 0
            Next xq
            '
            VerlGleisDatei = (Pfad_PlanEx & "TempFile\GleisVerlOrg.txt")
            Sr = IO.File.OpenText(VerlGleisDatei)
            Do While Sr.Peek() > -1
                Temp_ErgZeile = Sr.ReadLine()
                ' Fixed column layout, 1-based for Mid: columns 5-10 hold the track index, 17-19
                ' the step index, 23-33 X and 37-47 Y, with an optional leading minus. Later loops
                ' run only up to C1.xq, the track index of the last line read, so the file has to
                ' end with the highest track index. A step index outside 0..100 throws.
                C1.xq = Convert.ToInt16(Mid(Temp_ErgZeile, 5, 6))
                xz = Mid(Temp_ErgZeile, 17, 3)
                If Mid(Temp_ErgZeile, 23, 1) = "-" Then
                    GV_X(C1.xq, xz) = (Convert.ToSingle(Mid(Temp_ErgZeile, 24, 10))) * (-1)
                Else
                    GV_X(C1.xq, xz) = Convert.ToSingle(Mid(Temp_ErgZeile, 23, 11))
                End If
                If Mid(Temp_ErgZeile, 37, 1) = "-" Then
                    GV_Y(C1.xq, xz) = (Convert.ToSingle(Mid(Temp_ErgZeile, 38, 10))) * (-1)
                Else
                    GV_Y(C1.xq, xz) = Convert.ToSingle(Mid(Temp_ErgZeile, 37, 11))
                End If
            Loop
            Sr.Close()
            '
            'Verschieben, Stauchen und Dehnen des GV-Arrays
            DiffX = EEPAkt_LOX
            Diffy = EEPAkt_RUY
            For xq = 0 To C1.xq
                i = 0
                Do While i <= 100
                    ' 999999 marks the first unused step, so StepAnz becomes the index of the last
                    ' stored point. With points 0..5, i = 6 gives StepAnz 5. A track with no point
                    ' or with only one point gets 0 and is not drawn.
                    If GV_X(xq, i) = 999999 Then
                        If i = 0 Then               'GleisVerlauf ist nicht ermittelt worden
                            StepAnz(xq) = 0
                        Else
                            StepAnz(xq) = i - 1
                        End If
                        Exit Do
                    End If
                    Select Case ZoomStufe
                        Case 0                                  'Verschieben um '20' und Zoom-Stufe
                            ' Worked example for zoom 1 with X 150, DiffX 100, Y 80 and Diffy 50:
                            ' X = 50*2+20 = 120 and Y = 30*3+20 = 110. Compression 1 then gives X
                            ' = 120/2+20 = 80, and stretch 1 gives Y = 110*1.2+20 = 152. Each
                            ' stage adds its own 20.
                            GV_X(xq, i) = GV_X(xq, i) - DiffX + 20
                            GV_Y(xq, i) = GV_Y(xq, i) - Diffy + 20
                        Case 1
                            GV_X(xq, i) = (GV_X(xq, i) - DiffX) * 2 + 20
                            GV_Y(xq, i) = (GV_Y(xq, i) - Diffy) * 3 + 20
                        Case 2
                            GV_X(xq, i) = (GV_X(xq, i) - DiffX) * 2 + 20
                            GV_Y(xq, i) = (GV_Y(xq, i) - Diffy) * 4 + 20
                    End Select
                    Select Case StauchStufe                     'Stauchungen
                        Case 0
                        Case 1
                            GV_X(xq, i) = (GV_X(xq, i) / 2) + 20
                        Case 2
                            GV_X(xq, i) = (GV_X(xq, i) / 4) + 20
                    End Select
                    Select Case DehnStufe                       'Dehnungen
                        Case 0
                        Case 1
                            GV_Y(xq, i) = (GV_Y(xq, i) * 1.2) + 20
                        Case 2
                            GV_Y(xq, i) = (GV_Y(xq, i) * 1.5) + 20
                    End Select
                    ' Bounds are taken after every transform, so they are in picture pixels. P08
                    ' sizes the bitmap from them.
                    If GV_X(xq, i) < LowX Then LowX = GV_X(xq, i)       'Ladegrenzen-Update
                    If GV_Y(xq, i) < LowY Then LowY = GV_Y(xq, i)
                    If GV_X(xq, i) > HighX Then HighX = GV_X(xq, i)
                    If GV_Y(xq, i) > HighY Then HighY = GV_Y(xq, i)
                    i = i + 1
                Loop
                ' All 101 slots were filled, so the loop ended without hitting the 999999 marker
                ' and StepAnz is set here.
                If i = 101 Then
                    StepAnz(xq) = 100
                End If
                ' HoeheLow and HoeheHigh are not reset in this method. They start from whatever
                ' values they hold on entry.
                If EEP_Z(xq) < HoeheLow Then HoeheLow = EEP_Z(xq)        'Nach Abarbeitung aller GVen 'Höhe-Min.' und '_
                If EEP_Z(xq) > HoeheHigh Then HoeheHigh = EEP_Z(xq)      '-Max.' für akt. EEP-Gleis ermitteln
            Next xq
            ' These cached bounds and GV_X/GV_Y are reused on every later call. Zoom, compression
            ' and stretch are applied only while KzVerlVorh is False, so a change of those
            ' settings has an effect only after KzVerlVorh is reset.
            VerlVorh_LowX = LowX                            'Grenzwerte des Bildes (Bild ohne 20er-Einrückung), Ermittlung und Abspeichern _
            VerlVorh_Lowy = LowY                            'Grenzwerte vor (Achtung: Hier ist in der Ausgabe der Wert um 20 zu große)
            VerlVorh_HighX = HighX                          'Abspeicherung ermittelter Grenzwerte in Arrays zur Wiederverwertung der Grenzwerte
            VerlVorh_Highy = HighY                          'beim mehrmaligen ZoomPlan aufrufen und in der P04_EinlesenS88selBahn genutzt
            KzVerlVorh = True                               'Der Verlauf sind bereits ermittelt: Sperre dieses Programmteiles für weitere Aufrufe
        End If
    End Sub
    Private Sub P08_AnlageZeichnen(ByVal KzWeiStr As Boolean)
        '----------------------------------------------
        'Gleisplan auf 'PictureBox1' zeichnen
        '--
        'Grobablauf:
        '1) Zunächst Grenzwerte 'LowX'- 'LowY'- 'HighX'- 'HighY' bestimmen
        '2) Gleise in Hintergrundbild zeichnen: Richtige Pen-Farbe und StiftBreite
        '3) Symbole auf Picturebox bringen(Bei Zoomstufe 2 + 1: Mit Bild; Bei Zoomstufe 0 Namenschild)
        '--
        Dim co As System.Drawing.Color
        Dim FontSize As Byte
        Dim KzKoor As Boolean               'Kennzeichen, ob die Gleisplanelemente zu einem Fehler geführt haben: Keine Zeichnung 'True' 
        PictureBox1.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The picture spans the point range plus 80 pixels. With LowX 20 and HighX 900, GpX is
        ' 960.
        GpX = HighX - LowX + 80             'Bestimmung der PictureBox-Größe
        GpY = HighY - LowY + 80
        Dim Gr As System.Drawing.Graphics
        Dim Hi As System.Drawing.Bitmap
        Dim br As System.Drawing.SolidBrush 'Bildausdruck
        Dim Fo As System.Drawing.Font
        Dim x As Integer
        Dim xq As Integer
        Dim acSig As Byte
        Dim Si As System.Drawing.Bitmap
        Dim Gra As System.Drawing.Graphics
        '
100:    Do
            ' Each pass sets the symbol size and font for the current zoom, then checks the
            ' picture area. Zoom 2 steps down to 1 without a message, and zoom 1 steps down to 0
            ' with error H-E02-P0802. Zoom 0 or an unknown zoom leaves the loop without drawing.
            Select Case ZoomStufe
                Case 0                                          'Zoomstufe '0': Signalssymb. als Boxen mit Name/ID/Funk.
                    SigX = 43
                    SigY = 13
                    FontSize = 7
                Case 1                                          'Zoomstufe '1': Signalssymb. als Boxen mit Name/ID/Funk.
                    SigX = 46
                    SigY = 14
                    FontSize = 8
                Case 2                                          'Zoomstufe '2': Signalssymb. als Bilder
                    SigX = 52
                    SigY = 15
                    FontSize = 9
            End Select
            Dim MaxPire As Long                                 'Überprüfung, ob die Piktogramme sowie die Gleis- + Hinter- _
            Try                                                 '-grundbilder mehr wie Speicher beanspruchen (Gesamt: 64 MB _
                ' GpX * GpY is Integer arithmetic, so a product above Integer.MaxValue throws
                ' OverflowException and counts as too large. The limit counts pixels: 8000 x 8000
                ' = 64,000,000 passes, and 8001 x 8000 = 64,008,000 does not.
                MaxPire = GpX * GpY                             '-> 67108864 Bytes) (in 'Byte') (1 für LW und/oder Bereich 1-5)
            Catch ex As Exception
                MaxPire = 64000001
            End Try
            ' KzSymbolWahl is True only when a picture is actually created.
            If MaxPire < 64000001 Then
                KzSymbolWahl = True
                GoTo 200
            End If
            Select Case ZoomStufe
                Case 0
                    Exit Do
                Case 1
                    ZoomStufe -= 1
                    Fehl_Art = "H"
                    Fehl_Code = "H-E02-P0802"
                    Fehl_Detail = False
                    Call P99_FehlerBehandlung()
                Case 2
                    ZoomStufe -= 1
                Case Else
                    Exit Do
            End Select
        Loop
        ' This is reached only when no zoom level fitted. Nothing is drawn and KzSymbolWahl ends
        ' False.
        Call P98_FehlerBehandlungGrundstellen()                 'Abfangen, daß 2003-XP nicht weichlich wird und aufhängt
        Fehl_Art = "H"
        Fehl_Code = "H-E02-P0801"
        Fehl_Detail = False
        Call P99_FehlerBehandlung()
        KzSymbolWahl = False
        Exit Sub
200:    Hi = New System.Drawing.Bitmap(GpX, GpY, Imaging.PixelFormat.Format32bppArgb)
300:    Gr = System.Drawing.Graphics.FromImage(Hi)
        ' A single signal-symbol bitmap of SigX x SigY is handed to P27 for every signal.
        Si = New Bitmap(SigX, SigY, Imaging.PixelFormat.Format32bppArgb)
400:    Gra = System.Drawing.Graphics.FromImage(Si)
        Fo = New Font("Arial", FontSize, FontStyle.Bold)
        br = New System.Drawing.SolidBrush(Color.Black)
        '
        'Zeichnen der Gleise
        For xq = 0 To C1.xq
            ' StepAnz 0 means fewer than two points. The drawing below reads indices 0, 1,
            ' StepAnz-1 and StepAnz.
            If StepAnz(xq) <> 0 Then
                Call P15_FarbeEinstellen(xq, co)                    'Richtige Farbe für Pen-Erstellung bestimmen
                If ZoomStufe > 0 Then Gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                ' Because And binds tighter than Or, this test comes down to 0 <= EEP_Kruemmung <
                ' 0.1. Only those tracks are drawn as three straight lines. Every negative
                ' curvature and every value of 0.1 or more takes the segment-by-segment branch.
                If EEP_Kruemmung(xq) < 0 And EEP_Kruemmung(xq) > 0.1 Or EEP_Kruemmung(xq) >= 0 And EEP_Kruemmung(xq) < 0.1 Then
                    '"normaler oder unendlich großer (== gerader Verlauf)" Kruemmungs-Radien-Fall
                    Gr.DrawLine(New Pen(Color.Red, Stift), GV_X(xq, 0), GV_Y(xq, 0), GV_X(xq, 1), GV_Y(xq, 1)) 'Gleisanfang
                    ' For straight tracks the inner part is one line from point 1 to point
                    ' StepAnz-1, and the points in between are skipped.
                    Gr.DrawLine(New Pen(co, Stift), GV_X(xq, 1), GV_Y(xq, 1), _
                                GV_X(xq, StepAnz(xq) - 1), GV_Y(xq, StepAnz(xq) - 1))       'Gleisverlauf innerer Bereich in eigentlicher Farbe
                    Gr.DrawLine(New Pen(Color.Lime, Stift), GV_X(xq, StepAnz(xq) - 1), _
                                GV_Y(xq, StepAnz(xq) - 1), GV_X(xq, StepAnz(xq)), _
                                GV_Y(xq, StepAnz(xq)))                                      'Gleisende
                    ' The symbol is painted right after its own track, so tracks drawn later can
                    ' cover it.
                    If EEP_SignalKeyId(xq) <> 0 Then
                        Call P27_SignalSymbolAnbringen(xq, SigX, SigY, Fo, br, Si, Gr, Gra, GpX, GpY)
                    End If
                Else
                    Gr.DrawLine(New Pen(Color.Red, Stift), GV_X(xq, 0), GV_Y(xq, 0), GV_X(xq, 1), GV_Y(xq, 1)) 'Gleisanfang
                    ' Curved tracks draw every segment between point 1 and point StepAnz-1. The
                    ' red first segment and the lime last segment mark the track's direction.
                    For x = 1 To (StepAnz(xq) - 2)
                        Gr.DrawLine(New Pen(co, Stift), GV_X(xq, x), GV_Y(xq, x), GV_X(xq, x + 1), GV_Y(xq, x + 1))
                    Next x                                                              'Gleisverlauf parallel-seitig
                    Gr.DrawLine(New Pen(Color.Lime, Stift), GV_X(xq, StepAnz(xq) - 1), _
                                GV_Y(xq, StepAnz(xq) - 1), GV_X(xq, StepAnz(xq)), _
                                GV_Y(xq, StepAnz(xq)))                                  'Gleisende
                    If EEP_SignalKeyId(xq) <> 0 Then
                        Call P27_SignalSymbolAnbringen(xq, SigX, SigY, Fo, br, Si, Gr, Gra, GpX, GpY)
                    End If
                End If
            End If
        Next xq
        ' This second pass paints the switch-street tracks over the first pass in the colour P28
        ' returns.
        If KzWeiStr = False Then GoTo 500                           'Weicheninnenstraßen-Anlagenelemente kommen nicht zur Darst.
        For xq = 0 To C1.xq
            If StepAnz(xq) <> 0 Then
                ' The track is repainted only when P28 returns KzKoor True, using the colour co
                ' that P28 sets.
                Call P28_CheckObWeichenstrassenGleis(xq, co, KzKoor, False)
                If KzKoor = True Then
                    If ZoomStufe > 0 Then Gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    If EEP_Kruemmung(xq) < 0 And EEP_Kruemmung(xq) > 0.1 Or EEP_Kruemmung(xq) >= 0 And EEP_Kruemmung(xq) < 0.1 Then
                        '"normaler oder unendlich großer (== gerader Verlauf)" Kruemmungs-Radien-Fall
                        Gr.DrawLine(New Pen(Color.Red, Stift), GV_X(xq, 0), GV_Y(xq, 0), GV_X(xq, 1), GV_Y(xq, 1)) 'Gleisanfang
                        Gr.DrawLine(New Pen(co, Stift), GV_X(xq, 1), GV_Y(xq, 1), _
                                    GV_X(xq, StepAnz(xq) - 1), GV_Y(xq, StepAnz(xq) - 1))       'Gleisverlauf innerer Bereich in eigentlicher Farbe
                        Gr.DrawLine(New Pen(Color.Lime, Stift), GV_X(xq, StepAnz(xq) - 1), _
                                    GV_Y(xq, StepAnz(xq) - 1), GV_X(xq, StepAnz(xq)), _
                                    GV_Y(xq, StepAnz(xq)))                                      'Gleisende
                    Else
                        Gr.DrawLine(New Pen(Color.Red, Stift), GV_X(xq, 0), GV_Y(xq, 0), GV_X(xq, 1), GV_Y(xq, 1)) 'Gleisanfang
                        For x = 1 To (StepAnz(xq) - 2)
                            Gr.DrawLine(New Pen(co, Stift), GV_X(xq, x), GV_Y(xq, x), GV_X(xq, x + 1), GV_Y(xq, x + 1))
                        Next x                                                              'Gleisverlauf parallel-seitig
                        Gr.DrawLine(New Pen(Color.Lime, Stift), GV_X(xq, StepAnz(xq) - 1), _
                                    GV_Y(xq, StepAnz(xq) - 1), GV_X(xq, StepAnz(xq)), _
                                    GV_Y(xq, StepAnz(xq)))                                  'Gleisende
                    End If
                End If
            End If
        Next xq
        '
500:
        ' Rotate180FlipX is the same as a vertical flip, so geometry Y grows upward on screen.
        ' Anything mapping mouse positions back onto GV coordinates has to undo this flip.
        Gr.Dispose()
        Dim Gezeichnet As Bitmap = Hi
        Hi = CType(Hi.Clone(), Bitmap)      ' libgdiplus (Mono) flips no bitmap a Graphics drew on, but a copy of it
        Gezeichnet.Dispose()
        Hi.RotateFlip(Drawing.RotateFlipType.Rotate180FlipX)
        ' The box is sized before the image is assigned.
        Call P09_PictureBox1Einstellen(GpX, GpY)
        Dim AltesBild As Image = PictureBox1.Image               ' replaced below and then released
        PictureBox1.Image = Hi                                                  'Zeichnen
        If AltesBild IsNot Nothing Then AltesBild.Dispose()
        ' Only the local reference is dropped, and PictureBox1 keeps showing the bitmap.
        Hi = Nothing
        PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub P09_PictureBox1Einstellen(ByVal GpX As Integer, ByVal GpY As Integer)
        '----------------------------------------------
        'Einstellen der PictureBox1 (GRÖßE)
        '--
        'Grobablauf:
        '1) Verkleinern
        '2) Origianlgröße
        '--
        If (GpX > (936 + DiffBreite)) Or (GpY > (325 + DiffHöhe)) Then
            '
        Else
            ' The picture fits inside 936+DiffBreite by 325+DiffHöhe, so the fixed canvas size is
            ' used.
            PictureBox1.Width = 992 + DiffBreite          'Einstellung Maximal mögliche Canvas (SONST NICHTS)
            PictureBox1.Height = 382 + DiffHöhe
            Exit Sub
        End If
        ' Each axis is handled on its own. A small axis keeps the base size and a large one gets
        ' 60 pixels of margin, so GpX 1200 with DiffBreite 0 gives width 1260. In this branch a
        ' small height becomes 366+DiffHöhe, not 382.
        If (GpX + 20) < (991 + DiffBreite + 0) Then              'Berücksichtigung der Border?
            PictureBox1.Width = 992 + DiffBreite
        Else
            PictureBox1.Width = GpX + 60
        End If
        If (GpY + 20) < (365 + DiffHöhe) Then
            PictureBox1.Height = 366 + DiffHöhe
        Else
            PictureBox1.Height = GpY + 60
        End If
    End Sub
    Private Sub P10_ZugAuswahl()
        '----------------------------------------------
        'GROUPBOX "ZUG AUSWÄHLEN" AKTIVIEREN
        '1) TextBoxen mit Wegen + KennzWegVerlaufsanzeige einstellen
        '2) Button einstellen
        '-----------------------------------------------
        'Einstellung aktivierende Groupboxen
        GroupBox1.Enabled = True
        GroupBox1.BackColor = Color.Yellow
        GroupBox1.ForeColor = Color.Blue
        ' Both buttons are switched off first, so each one ends enabled only when its counter is
        ' above 0. B02 is always enabled.
        Call B01_Button(False)                                      'Initial-Einstellung der anderen Buttons
        Call B04_Button(False)
        If Anl_Rou_Ind > 0 Then Call B01_Button(True)
        Call B02_Button(True)
        If FuP_Ind > 0 Then Call B04_Button(True)
        Label3.Text = Nothing
    End Sub
    Private Sub P11_StartUndZielBestimmung()
        '-----------------------------------------------
        'Start- und Zielbestimmung in ZugStraßenanmeldung aktivieren
        '--
        'Grobablauf:
        '1) Löschen von Signalen und Wegverläufen sowohl Zug- also auch FahrstraßenWege
        '--
        KzGleWahlAbb = False
        Gleis_PosX = 0
        Gleis_PosY = 0
        ' 32767 (Short.MaxValue) means that no signal is chosen yet. P12 skips a target given as
        ' 32767.
        SigStartInd = 32767                                     'Initial-Einstellung
        SigZielInd = 32767                                      'RückMeldung liegt NICHT vor
        SigAlt1Ind = 32767
        SigAlt2Ind = 32767
        StartSignalInd = 32767
        ZielSignalInd(0) = 32767
        ZielSignalInd(1) = 32767
        ZielSignalInd(2) = 32767
        KzFehler = False
        KzNeuWeg = False
        '****************************************************************************************
        'Initiale Kennzeichen-Einstellung
        Dim i As Byte
        For i = 0 To 2
            Temp_KzWWR = False
            Temp_KzWWL = False
            Temp_KzWWM = True
        Next i
        ' The temporary route choice is reset before GroupBox4 is enabled, so no old route stays
        ' visible.
        Call P22_TempWegeWahlGrundstellen()
        '****************************************************************************************
        GroupBox4.Enabled = True
        GroupBox4.BackColor = Color.Yellow
        GroupBox4.ForeColor = Color.Blue
        Call B11_Button(True)
    End Sub
    Private Sub P12_SignalOptionenErmitteln(ByVal s1 As Short, ByVal s2 As Short, ByVal s3 As Short, _
                                            ByVal s4 As Short)
        '-----------------------------------------------
        'Signal Options-Ermittlung
        '--
        'Grobablauf:
        '1) Einstellung von maximal 3 Signalnamen der angewählten Ziele (s2, s3, s4 bei s1 - Start)
        '   (bei nur einem Zielsignal --> Restliche TextBoxen und Labels unsichtbr schalten)
        '2) Combobox einstellen (Start- und Ziel-Funktionen)
        '   bei s2- und s3 pruefen, ob ID vorliegt, wenn nicht Label und Textbox auf UnSichtbar
        '3) Bei abgewiesenem Start-Signal ist 's1' CValue == 32767, d.h. kein Name anzugeben
        '3) Einstellen Rangier-Wegehandling bei 'R1'
        '   **
        'Änderungs-Historie:
        '07.03.09   'Prozedur angelegt
        '--
        Dim KzGef As Boolean
        Dim SigInd As Integer
        Dim su As String = Nothing
        Dim ua As String = EEP_SignalName(StaZi_GleisIndex(s1))
        Dim x As Byte
        '**********************************************************************************************************
        TextBox13.Text = ua                                       'Einstellung 'Start-Signal im B17-Element'
        TextBox13.Enabled = True
        TextBox12.Text = "0"
        TextBox12.Enabled = True
        TextBox12.Cursor = System.Windows.Forms.Cursors.Hand
        'Einstellen des Start-Signal-ComBoBoxen-Inhalt ('Combobox5')
        '------------------------------------------------------------
        If StaZi_SigKzFunc(s1) = True Then
            ' The list stops at the first function code 0, so codes after a zero are ignored.
            ' Index 1 is chosen, or index 0 when the signal has a single function.
            ComboBox5.Items.Clear()
            ComboBox5.BeginUpdate()
            For x = 1 To StaZi_DimFuCode
                If StaZi_SigFunCode(s1, x) = 0 Then
                    Exit For
                Else
                    ComboBox5.Items.Add((StaZi_SigFunName(s1, x)))
                End If
            Next x
            ComboBox5.EndUpdate()
            ComboBox5.SelectedIndex = Math.Min(1, ComboBox5.Items.Count - 1)
            ComboBox5.Enabled = True
            ComboBox5.BackColor = Color.White
            ComboBox5.ForeColor = Color.Blue
            ComboBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Else
            ComboBox4.BackColor = Color.White
            ComboBox4.Cursor = System.Windows.Forms.Cursors.Hand
            ComboBox4.Enabled = True
            ComboBox4.ForeColor = Color.Blue
            ComboBox4.Items.Clear()
            '
            For x = 1 To 99
                ' Without function codes a counter list 1..99 is offered, and index 0 selects "1".
                ComboBox4.Items.Add(x.ToString)
            Next x
            ComboBox4.EndUpdate()
            ComboBox4.SelectedIndex = 0
        End If
        '**********************************************************************************************************
        'Einstellen Signal-Name sowie ComboBox7
        'Ziel-Signal 1
        If s2 = 32767 Then GoTo 100
        ' This is reached only when s2 holds a chosen target. Otherwise both target sections are
        ' skipped.
        ua = EEP_SignalName(StaZi_GleisIndex(s1))
        TextBox11.Text = ua                                       'Einstellung 'Ziel-Signal 1 im B18-Element'
        TextBox11.Enabled = True
        TextBox14.Text = Nothing
        TextBox14.Enabled = False
        Label6.Text = "Alt.Z1"
        '
        If StaZi_SigKzFunc(s1) = True Then
            ComboBox6.Items.Clear()
            ComboBox6.BeginUpdate()
            For x = 1 To StaZi_DimFuCode
                If StaZi_SigFunCode(s1, x) = 0 Then
                    Exit For
                Else
                    ComboBox6.Items.Add((StaZi_SigFunName(s1, x)))
                End If
            Next x
            ComboBox6.EndUpdate()
            ComboBox6.SelectedIndex = Math.Min(1, ComboBox6.Items.Count - 1)
            ComboBox6.Enabled = True
            ComboBox6.Cursor = System.Windows.Forms.Cursors.Hand
            ComboBox6.BackColor = Color.White
            ComboBox6.ForeColor = Color.Blue
        Else
            ComboBox8.BackColor = Color.White
            ComboBox8.Cursor = System.Windows.Forms.Cursors.Hand
            ComboBox8.Enabled = True
            ComboBox8.ForeColor = Color.Blue
            ComboBox8.Items.Clear()
            For x = 1 To 99
                ComboBox8.Items.Add(x.ToString)
            Next x
            ComboBox8.EndUpdate()
            ComboBox8.SelectedIndex = 0
        End If
        '
        'Ziel-Signal 2
        If s3 = 32767 Then GoTo 100
        ua = EEP_SignalName(StaZi_GleisIndex(s1))
        TextBox10.Text = ua                                       'Einstellung 'Ziel 2 im B19-Element'
        TextBox10.Enabled = True
        TextBox15.Text = Nothing
        TextBox15.Enabled = False
        Label7.Text = "Alt.Z2"
        If StaZi_SigKzFunc(s1) = True Then
            ComboBox7.Items.Clear()
            ComboBox7.BeginUpdate()
            For x = 1 To StaZi_DimFuCode
                If StaZi_SigFunCode(s1, x) = 0 Then
                    Exit For
                Else
                    ComboBox7.Items.Add((StaZi_SigFunName(s1, x)))
                End If
            Next x
            ComboBox7.EndUpdate()
            ComboBox7.SelectedIndex = Math.Min(1, ComboBox7.Items.Count - 1)
            ComboBox7.Enabled = True
            ComboBox7.Cursor = System.Windows.Forms.Cursors.Hand
            ComboBox7.BackColor = Color.White
            ComboBox7.ForeColor = Color.Blue
        Else
            ComboBox9.BackColor = Color.White
            ComboBox9.Cursor = System.Windows.Forms.Cursors.Hand
            ComboBox9.Enabled = True
            ComboBox9.ForeColor = Color.Blue
            ComboBox9.Items.Clear()
            '
            For x = 1 To 99
                ComboBox9.Items.Add(x.ToString)
            Next x
            ComboBox9.EndUpdate()
            ComboBox9.SelectedIndex = 0
        End If
        '******************************************************************************************
        'Einstellen Wegehandling bei 'Rangier-Weg' sowie Richtung 'UMKEHR'
100:    If StaZi_PartSig(s1) <> "S0000" Then 'Weichensignal
            ' "S0000" means that no partner signal exists. Otherwise characters 2-5 are the signal
            ' ID, which P93 turns into SigInd.
            su = Mid$(StaZi_PartSig(s1), 2, 4)
            Call P93_BrueckeSignalIdZuSignalInd(su, SigInd, KzGef)
        End If
        ' SigInd keeps its default 0 when StaZi_PartSig(s1) is "S0000", so the lookup then uses
        ' StaZi_GleisIndex(0).
        If EEP_SignalRiUm(StaZi_GleisIndex(SigInd)) = True And EEP_GleisTyp(StaZi_GleisIndex(s4)) _
                <> "K" Then
            ' Both buttons are enabled and left unchecked, so the direction has to be picked by
            ' hand.
            RadioButton1.Enabled = True
            RadioButton1.Checked = False
            RadioButton1.Cursor = System.Windows.Forms.Cursors.Hand
            RadioButton2.Enabled = True
            RadioButton2.Checked = False
            RadioButton2.Cursor = System.Windows.Forms.Cursors.Hand
            AbPla_RichtUmkehr(AbPla_Ind) = True
        Else
            RadioButton1.Enabled = False
            RadioButton2.Enabled = False
            ' A fixed direction applies: RadioButton2 for track type "K" or no partner signal, and
            ' RadioButton1 otherwise.
            If EEP_GleisTyp(StaZi_GleisIndex(s1)) = "K" Then
                RadioButton1.Checked = False
                RadioButton2.Checked = True
            Else
                If StaZi_PartSig(s1) = "S0000" Then
                    RadioButton1.Checked = False
                    RadioButton2.Checked = True
                Else
                    RadioButton1.Checked = True
                    RadioButton2.Checked = False
                End If
            End If
        End If
        '**********************************************************************************************************
    End Sub
    Private Sub P13_SignalErmitteln(ByRef RC As Byte)
        'Ermitteln, ob die Mouse-Cursor-Position (X, Y), somit der Signalindex
        '(i) mit einem realen Eisenbahnsignal übereinstimmt (RC=0) oder nicht (RC=1); Falls ja: Signal-
        'index zurückliefern
        '--
        Dim sind As String = StaZi_Signal(0)
        Dim su As String
        Dim i As Short
        Dim ii As Short
        ' RC 0 is a hit and RC 1 is a miss.
        RC = 0
        '
        For ii = 0 To (StaZi_Ind - 1)
            ' The bounds are inclusive and checked in index order, so the lowest-index symbol wins
            ' where rectangles overlap. With StaZi_Ind 0 the result is always a miss.
            If CuPosX >= StaZi_SymPosLOX(ii) And CuPosX <= StaZi_SymPosRUX(ii) And _
                    CuPosY >= StaZi_SymPosLOY(ii) And CuPosY <= StaZi_SymPosRUY(ii) Then
                GoTo 200
            End If
        Next ii
        RC = 1
        Exit Sub
200:    su = Mid$(StaZi_Signal(ii), 2, 4)
        ' KzStaZi picks the slot: 1 for start, 2 for target, 3 and 4 for the alternatives. Any
        ' other value still returns RC 0 but stores nothing.
        Select Case KzStaZi
            Case 1
                TextBox1.Text = su
                StartSignalInd = ii
                SigStartInd = ii
                Call B17_Button(True)
            Case 2
                TextBox2.Text = su
                ZielSignalInd(0) = ii
                SigZielInd = ii
                Call B18_Button(True)
            Case 3
                TextBox4.Text = su
                ZielSignalInd(1) = ii
                SigAlt1Ind = ii
                Call B20_Button(True)
            Case 4
                TextBox5.Text = su
                ZielSignalInd(2) = ii
                SigAlt2Ind = ii
                Call B21_Button(True)
        End Select
    End Sub
End Class

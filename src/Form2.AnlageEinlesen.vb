' Loads a chosen .pex plan file into shared module state and prepares the form: P14 derives the
' layout file name, calls the loading, table, crossing and drawing routines in a fixed order, and
' enables menus and buttons only when start/target entries exist. A standard route is built by
' following start-to-target links in StaVerb_Signale until no link matches or a target repeats.
' P26 turns that chain into duty plan rows, reusing rows already made for a link, and rolls back
' the plan indices when P31A reports a conflict. P28 colours the tracks of the current switch
' route, and P18 stamps a coloured signal label into PictureBox1's image. P24 must run before P25
' and P26, because both read the StdWeg arrays it fills.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "'Form2 deklarationen"

    ''' <summary>
    ''' StartID and ZielID hold four-character signal ids cut from StaZi_Signal by P26; reaching
    ''' ZielID ends P26's walk along the standard route.
    ''' </summary>
    Private StartID As String
    Private ZielID As String
    Private Farbe As Color
    Private Sind As Short                  '= Index in SigEntriesListe - 1

    ''' <summary>
    ''' Set by P24 once at least one link is found, and cleared again if the user declines the
    ''' prompt; while True, P28 checks one WeiSt_Gleis entry fewer.
    ''' </summary>
    Private KzStdWeg As Boolean

    ''' <summary>
    ''' Set by P26 when at least one new duty plan row was created for the standard route, rather
    ''' than only reused rows.
    ''' </summary>
    Private KzErstVerw As Boolean
    ''' <summary>
    ''' Running duty plan row counter handed to P95 and advanced by P30; the row just written is
    ''' taken as TempDipInd - 1.
    ''' </summary>
    Private TempDipInd As Short
    ''' <summary>
    ''' StdWeg_Start, StdWeg_Ziel and StdWeg_VorhZeile are parallel, one entry per leg;
    ''' StdWeg_VorhZeile stays Short.MaxValue until a duty plan row is assigned.
    ''' </summary>
    Private StdWeg_Start() As String
    Private StdWeg_Ziel() As String
    Private StdWeg_VorhZeile() As Short
    ''' <summary>
    ''' StdWeg_Ind counts the filled legs; StdWeg_Dim is the upper bound and grows by one whenever
    ''' Ind passes it, so one free slot always remains.
    ''' </summary>
    Private StdWeg_Ind As Short
    Private StdWeg_Dim As Short
    Private StdAktZeilen() As Short     'aktiv relevante Zeilen in DiPla durch Strecken die vorher verwendet werden
    ''' <summary>
    ''' Number of rows collected by P26 for the current route; reset at the start of each P26 call.
    ''' </summary>
    Private StdAktZeilen_Ind As Short
    Private StdAktZeilen_Dim As Short

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents PlanExAnlageSpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportUndAutomatikToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "'Form2 private Methoden(Prozeduren)"

    Private Sub P14_AnlageEinlesen()

        ' EEP_Ind is the track count that P15 loops over, so it is zeroed before any loading
        ' starts.
        EEP_Ind = 0

        P01_FormGrundstellen()
        P30_AnlageGrundstellen()

        ' The missing-signal list starts with one empty slot; a nonzero SigFehlInd at the end
        ' triggers the warning with its "Liste" option.
        ReDim SigFehlID(0)
        ReDim SigFehlName(0)
        SigFehlInd = 0
        SigFehlDim = 0

        OpenFileDialog1.InitialDirectory = Pfad_PlanEx & "Anlagen_100\"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.Refresh()

            EEPAnl_PexPfadUndName = OpenFileDialog1.FileName.Replace("/", "\")     ' Mono gibt "/" als Trenner
            ' Must run after the separator replacement, because the name is split at each "\".
            P14A_EEPAnlagenNamenAbleiten()

            Me.Cursor = Cursors.WaitCursor

            ' Form91 stays open while loading and drawing, and is closed after the display has
            ' been set up.
            Form91.Show()
            P31_PexAnlageLaden("Form02")
            If KzFehler = True Then
                Me.Close()
                Exit Sub
            End If
            Me.Cursor = Cursors.Default

            P73_StartZielTabelleAnlegen()
            If KzFehler = True Then
                Me.Close()
                Exit Sub
            End If

            ' Passes the last used duty plan row, DiPla_Index - 1.
            P89_AktuelleSignalVerwendungErmitteln((DiPla_Index - 1))
            P77_SignalDetailsErmitteln("L")

            P94_ErmittelnAnzahlZiele()

            If KzGeneralStop = True Then Me.Close() : Exit Sub

            P72_PrxNamenSeparieren()

            ' Mid(Pgm_Version, 9, 7) takes seven characters starting at position 9 for the title.
            Me.Text = "PlanEx " & Mid(Pgm_Version, 9, 7) & " (Frm-2) - " & EEPAnl_PexName

            ' Short.MaxValue marks "nothing selected", the same marker that P22 sets later.
            StartSignalInd = Short.MaxValue
            ZielSignalInd(0) = Short.MaxValue
            ZielSignalInd(1) = Short.MaxValue
            ZielSignalInd(2) = Short.MaxValue
        Else
            ' On cancel only KzFehler is set, and none of the display steps below run.
            KzFehler = True
            Exit Sub
        End If

        P18_KreuzungenErmitteln("R")

        P42_DetailsAnzeigen()
        P07_AnlageAnzeigen()

        ' With no start/target entries, error E-E02-P1401 is raised and the save, export and
        ' delete menus stay disabled.
        If StaZi_Dim = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-E02-P1401"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            KzFehler = True
        Else
            P08_AnlageZeichnen(False)

            PlanExAnlageSpeichernToolStripMenuItem.Enabled = True
            ExportUndAutomatikToolStripMenuItem.Enabled = True
            AblaufplanLöschenToolStripMenuItem.Enabled = True

            B05_Button(True)
            B08_Button(True)

            If KzKrzErm = "I" Then
                ' In individual crossing mode, the editing menu is enabled only when crossings
                ' already exist.
                If Kreuz_Ind > 0 Then IndividuelleKreuzungenBearbeitenToolStripMenuItem.Enabled = True
            End If

            P05_GroupBox5Grundstellen()
            P03_GroupBox2Grundstellen()

            P10_ZugAuswahl()

            ' The Mid statement overwrites characters in place and replaces at most the length of
            ' the new text, so "DI" changes only positions 28 and 29 despite the length of 12; the
            ' date, time and four "00" fields follow at fixed offsets.
            Mid(Anlage_Version, 28, 12) = "DI"
            Mid(Anlage_Version, 31, 10) = Date.Now.ToShortDateString
            Mid(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString
            Mid(Anlage_Version, 51, 2) = "00"
            Mid(Anlage_Version, 54, 2) = "00"
            Mid(Anlage_Version, 57, 2) = "00"
            Mid(Anlage_Version, 60, 2) = "00"
        End If

        Form91.Close()

        If SigFehlInd <> 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W"
            Fehl_Code = "W-E02-P1401"
            Fehl_KzOpt1 = True
            Fehl_OptKann = True
            Fehl_TextOpt1 = "Liste"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            ' Form11 opens only if the user picked the "Liste" option of the warning.
            If Fehl_RetOpt1 = True Then Form11.ShowDialog()
        End If

        ' With no crossings yet, the editor Form16 is opened; otherwise the existing crossings are
        ' written straight onto the tracks.
        If KzKrzErm = "I" Then
            If Kreuz_Ind < 1 Then
                Form16.ShowDialog()
                If KzVeraendert = True Then B08_Button(True)
            Else
                P15_KreuzungenInGleiseUbernehmen()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans the path one character at a time, restarting the name after each "\" and stopping at
    ''' the first ".pex". For example, "C:\A\Bahn.pex" gives "Bahn" and then Pfad_EEP_Anlagen_Akt
    ''' &amp; "Bahn.anl3". The test is case-sensitive, so "Bahn.PEX" keeps the extension and becomes
    ''' "Bahn.PEX.anl3".
    ''' </summary>
    Private Sub P14A_EEPAnlagenNamenAbleiten()

        Dim I As Short
        Dim EndIndex As Short

        EEPAnl_Name = vbNullString

        EndIndex = Len(EEPAnl_PexPfadUndName)

        For I = 1 To EndIndex
            If Mid(EEPAnl_PexPfadUndName, I, 4) = ".pex" Then
                Exit For
            ElseIf Mid(EEPAnl_PexPfadUndName, I, 1) = "\" Then
                EEPAnl_Name = vbNullString
            Else
                EEPAnl_Name = EEPAnl_Name & Mid(EEPAnl_PexPfadUndName, I, 1)
            End If
        Next I

        EEPAnl_PfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".anl3"
    End Sub
    ''' <summary>
    ''' First clears both crossing slots on every track, then, for each crossing, stores
    ''' Kreuz_GleisId1 on track Kreuz_GleisInd1 and Kreuz_GleisId2 on track Kreuz_GleisInd2, using
    ''' slot 1 if it is 0 and slot 2 otherwise. A third crossing on the same track overwrites slot
    ''' 2, and an id of 0 leaves the slot looking free.
    ''' </summary>
    Public Shared Sub P15_KreuzungenInGleiseUbernehmen()

        Dim I As Short
        Dim KzAdd As Boolean

        For I = 0 To EEP_Ind - 1
            EEP_Kreuzung1Nr(I) = 0
            EEP_Kreuzung2Nr(I) = 0
        Next I

        For I = 0 To Kreuz_Ind - 1

            If EEP_Kreuzung1Nr(Kreuz_GleisInd1(I)) = 0 Then
                EEP_Kreuzung1Nr(Kreuz_GleisInd1(I)) = Kreuz_GleisId1(I)
            Else
                EEP_Kreuzung2Nr(Kreuz_GleisInd1(I)) = Kreuz_GleisId1(I)
            End If

            If EEP_Kreuzung1Nr(Kreuz_GleisInd2(I)) = 0 Then
                EEP_Kreuzung1Nr(Kreuz_GleisInd2(I)) = Kreuz_GleisId2(I)
            Else
                EEP_Kreuzung2Nr(Kreuz_GleisInd2(I)) = Kreuz_GleisId2(I)
            End If

        Next I

    End Sub
    Private Sub P16_IndividuelleKreuzungenBearbeiten()

        Form16.ShowDialog()

        If KzVeraendert = True Then
            B05_Button(True)
            B08_Button(True)
            P15_KreuzungenInGleiseUbernehmen()
        End If

        ' Parameters are saved whenever crossings exist, even when the editor reported no change.
        If Kreuz_Ind > 0 Then
            KzKeineKrz = False
            P94_ParameterSpeichern()
        End If

    End Sub
    ''' <summary>
    ''' Draws "S&lt;number&gt;" on a filled box at the signal's symbol position in PictureBox1's
    ''' image. The static KzFarbeSave keeps the last colour code other than "X", so a call with "X"
    ''' repaints in the previous colour.
    ''' </summary>
    Private Sub P18_EinzelneSignaleMarkieren(ByVal Sig As Short, ByVal KzFarbe As Char)

        Dim G As Graphics
        Dim B As Bitmap
        Dim S As Short
        Dim xFont As System.Drawing.Font
        Dim xBrush As System.Drawing.SolidBrush
        Dim xStr As String = "S    "
        Dim xRec As System.Drawing.Rectangle
        Dim aBit As Bitmap
        Dim aGr As Graphics
        Dim Rot As Byte = 2
        Dim xFarbe As Color
        Dim xBr, SchMi, I As Byte
        Dim Fonts As Byte
        Static KzFarbeSave As Char

        If KzFarbe <> "X" Then
          KzFarbeSave = KzFarbe
        End If

        ' Characters 2 to 5 are converted to Short, which drops leading zeros: "0042" becomes 42
        ' and the label "S42".
        S = Mid(StaZi_Signal(Sig), 2, 4)                    'StaZi_Signal ist Indexiert nach den Zielen und hat Eintrag 0
        xStr = "S" & S.ToString

        ' Box width, height and font size come from zoom levels 0 to 2; other levels leave them at
        ' 0.
        Select Case ZoomStufe
            Case 0
                xBr = 43
                SchMi = 13
                Fonts = 7
            Case 1
                xBr = 46
                SchMi = 14
                Fonts = 8
            Case 2
                xBr = 52
                SchMi = 15
                Fonts = 9
        End Select

        Select Case KzFarbe
            Case "M"c : xFarbe = Color.Yellow
            Case "P"c : xFarbe = Color.Pink
            Case "L"c : xFarbe = Color.Lime
            Case Else
                Select Case KzFarbeSave
                    Case "M"c : xFarbe = Color.Yellow
                    Case "P"c : xFarbe = Color.Pink
                    Case "L"c : xFarbe = Color.Lime
                End Select
        End Select

        ' The box is drawn into a separate bitmap first and then copied into the existing picture
        ' image at the signal's position.
        B = CType(PictureBox1.Image(), Bitmap)
        G = Graphics.FromImage(B)
        aBit = New Bitmap(xBr, SchMi, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        aGr = System.Drawing.Graphics.FromImage(aBit)
        xFont = New System.Drawing.Font("Arial", Fonts, FontStyle.Bold)
        xBrush = New System.Drawing.SolidBrush(Color.Black)

        xRec = New Rectangle(0, 0, xBr, SchMi)
        Using xFillBrush As New System.Drawing.SolidBrush(xFarbe)
            aGr.FillRectangle(xFillBrush, xRec)
        End Using
        aGr.DrawString(xStr, xFont, xBrush, xRec)
        aGr.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        G.DrawImage(aBit, StaZi_SymPosLOX(Sig), StaZi_SymPosLOY(Sig), xBr, SchMi)

        G.Dispose()
        aGr.Dispose()
        aBit.Dispose()
        xFont.Dispose()
        xBrush.Dispose()

        ' Assigning the image again and refreshing makes the change visible.
        PictureBox1.Image = B

        PictureBox1.Refresh()

    End Sub
    Private Sub P20_RoutenBereitstellen()

        Dim I As Short

        Dim xTextBox As TextBox

        Dim xStartSignal As String
        Dim xStartSigPos As Short
        Dim xStartSigPosName As String

        ' Index 0 means no routes were loaded; the loop below includes Anl_Rou_Ind itself and
        ' skips empty names.
        If Anl_Rou_Ind = 0 Then Exit Sub

        ComboBox1.Items.Clear()
        ComboBox1.BeginUpdate()

        For I = 0 To Anl_Rou_Ind

            If Anl_Routen(I) <> vbNullString Then ComboBox1.Items.Add(Anl_Routen(I))

        Next I

        ComboBox1.EndUpdate()
        ComboBox1.SelectedIndex = 0

    End Sub
    Private Sub P21_ZuegeBereitstellen()

        Dim I As Short

        ' Only trains flagged relevant and with a non-empty name are listed, up to and including
        ' FuP_Ind.
        If FuP_Ind = 0 Then Exit Sub

        ComboBox1.Items.Clear()
        ComboBox1.BeginUpdate()

        For I = 0 To FuP_Ind
            If FuP_ZugRelevant(I) = True Then If FuP_ZugName(I) <> vbNullString Then ComboBox1.Items.Add(FuP_ZugName(I))
        Next I

        ComboBox1.EndUpdate()
        ComboBox1.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Resets the start signal and all three target signals to the "nothing selected" marker.
    ''' </summary>
    Private Sub P22_TempWegeWahlGrundstellen()
        StartSignalInd = Short.MaxValue
        ZielSignalInd(0) = Short.MaxValue
        ZielSignalInd(1) = Short.MaxValue
        ZielSignalInd(2) = Short.MaxValue
    End Sub
    Private Sub P23_SignalSuchen(ByVal S As String, ByRef I As Short)

        Dim EndIndex As Short
        Dim KzBackside As Boolean
        Dim SignalID As String
        Dim xSectionId As Short

        KzFehler = False

        Try
            xSectionId = CType(S, Short)
        Catch ex As Exception
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E" : Fehl_Code = "E-E02-P2301" : Fehl_Inserts(0) = S
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End Try

        SignalID = xSectionId.ToString

        P93_BrueckeSignalIdZuSignalInd(SignalID, I, KzBackside)

        If KzBackside = True Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E" : Fehl_Code = "E-E02-P2302" : Fehl_Inserts(0) = SignalID
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub

        End If

    End Sub
    ''' <summary>
    ''' Follows the chain from the start signal, each round taking the first StaVerb_Signale entry
    ''' whose characters 1 to 4 equal the current signal and reading the target from characters 6 to
    ''' 9. For example, with "0010 0020" and "0020 0030", start 0010 gives legs 0010→0020 and
    ''' 0020→0030, and the walk stops because no entry starts with 0030.
    ''' </summary>
    Private Sub P24_StandardStreckeErmitteln()
        Dim xStartSignal As String = vbNullString
        Dim xVerbSignal As String = vbNullString
        Dim Ind, StV, Zeile As Short
        Dim V As Char
        Dim ZielSignal As String = vbNullString

        KzStdWeg = False

        If StaVerb_Ind < 1 Then Exit Sub

        ReDim StdWeg_Start(0)
        ReDim StdWeg_Ziel(0)
        ReDim StdWeg_VorhZeile(0)
        StdWeg_Ind = 0
        StdWeg_Dim = 0

        xStartSignal = Mid(StaZi_Signal(StartSignalInd), 2, 4)

        Do

            For StV = 0 To StaVerb_Ind
                If xStartSignal = Mid(StaVerb_Signale(StV), 1, 4) Then
                    ZielSignal = Mid(StaVerb_Signale(StV), 6, 4)
                    StdWeg_Start(StdWeg_Ind) = xStartSignal
                    StdWeg_Ziel(StdWeg_Ind) = ZielSignal
                    StdWeg_VorhZeile(StdWeg_Ind) = Short.MaxValue
                    StdWeg_Ind = StdWeg_Ind + 1
                    If StdWeg_Ind > StdWeg_Dim Then
                        StdWeg_Dim = StdWeg_Dim + 1
                        ReDim Preserve StdWeg_Start(StdWeg_Dim)
                        ReDim Preserve StdWeg_Ziel(StdWeg_Dim)
                        ReDim Preserve StdWeg_VorhZeile(StdWeg_Dim)
                    End If
                    KzStdWeg = True
                    Exit For
                End If
            Next StV

            ' A For loop that ends without Exit For leaves StV at StaVerb_Ind + 1, which means no
            ' link leaves the current signal.
            If StV > StaVerb_Ind Then Exit Do

            ' Stops when the new target is already the start of a recorded leg, so a circular
            ' chain cannot loop forever.
            For Zeile = 0 To StdWeg_Ind - 1
                If ZielSignal = StdWeg_Start(Zeile) Then Exit Do
            Next Zeile

            xStartSignal = ZielSignal

        Loop

        If KzStdWeg = False Then Exit Sub

        ' If KzStdWegObli is set, the route is kept without asking; if KzStdWegNach is set, the
        ' user is asked, and answering "Nein" discards it.
        If KzStdWegObli = True Then Exit Sub

        If KzStdWegNach = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F" : Fehl_Code = "F-E02-P2401" : Fehl_Inserts(0) = EEPAnl_Name
            Fehl_KzOpt1 = True : Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True : Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt2 = True Then KzStdWeg = False
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Swaps TextBox2 for ComboBox2 and lists each leg's target, padded so the numbers line up. The
    ''' "###0" format drops leading zeros, and the padding is 12 spaces for 1 or 2 digits, 11 for 3
    ''' and 10 for 4: 7 becomes 12 spaces + "7", and 123 becomes 11 spaces + "123".
    ''' </summary>
    Private Sub P25_StandardVerbindungenBereitstellen()

        Dim xList As ComboBox
        Dim Ind, I, S As Short
        Dim xSigId As String = vbNullString

        Dim xTextBox As TextBox

        Dim xZielSignal As Short
        Dim xZielSignalText As String = vbNullString
        Dim xZielSignalLaenge As Byte
        Dim xZielSigPos As Short
        Dim xZielSigPosName As String

        TextBox2.Enabled = False
        TextBox2.Cursor = Cursors.No
        TextBox2.Visible = False
        B17_Button(False)

        ComboBox2.Enabled = True
        ComboBox2.Cursor = Cursors.Hand
        ComboBox2.Visible = True

        ComboBox2.Items.Clear()
        ComboBox2.BeginUpdate()

        For I = 0 To StdWeg_Ind - 1

            xZielSignal = CType(StdWeg_Ziel(I), Short)
            xZielSignalText = xZielSignal.ToString("###0")

            xZielSignalLaenge = Len(Trim(xZielSignalText))
            Select Case xZielSignalLaenge
                Case 1 : xZielSigPosName = Space(12) & xZielSignalText
                Case 2 : xZielSigPosName = Space(12) & xZielSignalText
                Case 3 : xZielSigPosName = Space(11) & xZielSignalText
                Case 4 : xZielSigPosName = Space(10) & xZielSignalText
            End Select

            ComboBox2.Items.Add(xZielSigPosName)

        Next I

        ComboBox2.EndUpdate()
        ComboBox2.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' For each leg without a row, P93 maps the ids to indices, which overwrites the parameters
    ''' Sind and Zind, and P35 checks whether the link already exists. A new link gets a switch
    ''' route and a duty plan row and is marked used in StaVerb; an existing link reuses
    ''' StaVerb_DiPZeile and only has its use count raised.
    ''' </summary>
    Private Sub P26_StandardWeichenstrasseHerstellen(ByVal Sind As Short, ByVal Zind As Short)
        Dim xStartSignal As String = vbNullString
        Dim KzBackside As Boolean
        Dim KzAngelegt As Boolean
        Dim xRetCode As Byte
        Dim xExcId As String = vbNullString
        Dim I As Short
        Dim KzZielErr As Boolean = False
        Dim StaStr As String = vbNullString
        Dim ZielSignal As Short
        Dim ZielSignalStr As String = vbNullString

        StartID = Mid(StaZi_Signal(Sind), 2, 4)
        ZielID = Mid(StaZi_Signal(Zind), 2, 4)

        ZoomStufe = 2

        StdAktZeilen_Ind = 0

        ' Saves the plan indices so that a conflict found by P31A can undo every row added here.
        Temp_Dipla_Index = DiPla_Index
        Temp_Abpla_Index = AbPla_Ind

        TempDipInd = DiPla_Index

        P95_DienstplanDimensionieren(TempDipInd, False)

        KzErstVerw = False

        For I = 0 To StdWeg_Ind - 1

            If KzZielErr = True Then Exit For
            If StdWeg_VorhZeile(I) = Short.MaxValue Then

                StaStr = StdWeg_Start(I)
                P93_BrueckeSignalIdZuSignalInd(StaStr, Sind, KzBackside)
                StartSignalInd = Sind

                ZielSignalStr = StdWeg_Ziel(I)
                P93_BrueckeSignalIdZuSignalInd(ZielSignalStr, Zind, KzBackside)
                ZielSignalInd(0) = Zind

                P35_CheckStdVerbBereichtsAngelegt(StaStr, ZielSignalStr, KzAngelegt, ZielSignal)
                If KzAngelegt = False Then

                    P20_WeichenStrasseErmitteln("F02", Zind, True, RC, xExcId)
                    P30_DienstplanZeileUebernehmen("T")
                    StdWeg_VorhZeile(I) = TempDipInd - 1

                    StaVerb_AnzVerwend(ZielSignal) = StaVerb_AnzVerwend(ZielSignal) + 1
                    StaVerb_KzVerwend(ZielSignal) = True
                    StaVerb_DiPZeile(ZielSignal) = TempDipInd - 1

                    KzErstVerw = True

                Else
                    StdWeg_VorhZeile(I) = StaVerb_DiPZeile(ZielSignal)
                    StaVerb_AnzVerwend(ZielSignal) = StaVerb_AnzVerwend(ZielSignal) + 1
                End If

            End If

            ' The flag is checked at the top of the next pass, so the leg that reaches ZielID is
            ' still processed and recorded before the loop ends.
            If StdWeg_Ziel(I) = ZielID Then KzZielErr = True

            ' Every processed leg's row is collected, whether it was new or reused.
            StdAktZeilen(StdAktZeilen_Ind) = StdWeg_VorhZeile(I)
            StdAktZeilen_Ind = StdAktZeilen_Ind + 1

            If StdAktZeilen_Ind > StdAktZeilen_Dim Then
                StdAktZeilen_Dim = StdAktZeilen_Dim + 1
                ReDim Preserve StdAktZeilen(StdAktZeilen_Dim)
            End If

        Next I

        P31A_AblaufplanWidersprueche(KzBackside)
        If KzBackside = True Then
            DiPla_Index = Temp_Dipla_Index
            AbPla_Ind = Temp_Abpla_Index
            B18_Button(False)
        Else
            P32_WeichenstrassenZusammenfuehren()
            P07_AnlageAnzeigen()
            P08_AnlageZeichnen(True)
        End If
    End Sub
    ''' <summary>
    ''' Sets KzW, and colours track a pink, red or lime when it is the first, a middle or the last
    ''' track of the current switch route; if it is not found, Farbe is left unchanged. The FuAend
    ''' path uses Temp_Parm1, which is rebuilt by P29 only when a = 0, so a caller must pass track 0
    ''' first.
    ''' </summary>
    Private Sub P28_CheckObWeichenstrassenGleis(ByVal a As Integer, ByRef Farbe As System.Drawing.Color, ByRef KzW As Boolean, ByVal FuAend As Boolean)
        Dim R As Short
        Dim I, J, Anzahl As Short
        Dim b As Integer

        KzW = False

        ' With a standard route, one entry fewer is checked: for WeiSt_Ind = 4, indices 0 to 3 are
        ' scanned and index 3 is coloured lime instead of 4.
        If KzStdWeg = True Then
            Anzahl = WeiSt_Ind(SigZiel_Ind) - 1
        Else
            Anzahl = WeiSt_Ind(SigZiel_Ind)
        End If

        If FuAend = True Then
            If a = 0 Then P29_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(0, DiPla_Index), 1)
            If Temp_Parm1_Ind <> 0 Then
                For J = 0 To Temp_Parm1_Ind - 1
                    b = Convert.ToInt32(Temp_Parm1(J))
                    If a = Temp_Parm1(J) Then
                        KzW = True
                        If J = 0 Then
                            Farbe = Color.Pink
                        ElseIf J = Temp_Parm1_Ind - 1 Then
                            Farbe = Color.Lime
                        Else
                            Farbe = Color.Red
                        End If
                        Exit Sub
                    End If
                Next J
            End If
            Exit Sub
        End If

        If WeiSt_Ind(SigZiel_Ind) <> 0 Then
            For I = 0 To Anzahl
                If a = WeiSt_Gleis(SigZiel_Ind, I) Then
                    KzW = True
                    R = I
                    If R = 0 Then
                        Farbe = Color.Pink
                    ElseIf R = Anzahl Then
                        Farbe = Color.Lime
                    Else
                        Farbe = Color.Red
                    End If
                    Exit Sub
                End If
            Next I
        End If

    End Sub

#End Region

End Class

' A Windows Forms window that, on loading, sets up three file dialogs and a version text, then
' fits its controls to the screen size. OnLoad sets up one open dialog for .pex files, one for
' .anl3 files and one save dialog for .pex files, then calls the base OnLoad. The base OnLoad
' raises the Load event, so Form2_Load runs only after the dialogs are ready. Form2_Load writes
' fields into Anlage_Version and shifts or stretches controls by the size difference from a 1024
' by 768 layout. It then calls P01_FormGrundstellen and P41_AblaufplanAnzeigeVorbereiten.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents EinstellungenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents KreuzungsAnzeigeEinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KreuzungsAnzeigeAusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AblaufplanLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeldungsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KreuzungsAusschlussRückgängigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndividuelleKreuzungenBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents HandbuchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgrammInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Shared, so all instances of Form2 read and write one value, which starts as False.
    ''' </summary>
    Public Shared KzVeraendert As Boolean = False

    Private KzStart, KzAendSperre, KzAendAktiv As Boolean
    Private SigID As String
    Private Markzeile As Short              '   im ListView1 gewählte Zeile

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        ' With CheckFileExists set, the dialog accepts only an existing file. The start folder is
        ' built by plain string joining, so Pfad_PlanEx must already end with a path separator.
        With OpenFileDialog1
            .DefaultExt = "pex"
            .Filter = "PlanEx_Easy-Anlagen-Dateien (*.pex)|*.pex"
            .CheckFileExists = True
            .InitialDirectory = Pfad_PlanEx & "Anlagen_100\"
            .Title = "PlanEx_Easy-Anlagen-Datei laden"
        End With

        With OpenFileDialog2
            .DefaultExt = "anl3"
            .Filter = "EEP-Anlage (*.anl3)|*.anl3"
            .CheckFileExists = True
            ' The path is read once, when the form loads, so a later change to
            ' Pfad_EEP_Anlagen_Akt does not reach this dialog.
            .InitialDirectory = Pfad_EEP_Anlagen_Akt
            .Title = "EEP-Anlage auswählen"
        End With

        With SaveFileDialog1
            .DefaultExt = "pex"
            ' The default file name is taken from EEPAnl_PexName at load time. AddExtension adds
            ' ".pex" when the user types none, and OverwritePrompt asks before an existing file is
            ' replaced.
            .FileName = EEPAnl_PexName
            .AddExtension = True
            .OverwritePrompt = True
            .ValidateNames = True
            .Filter = "PlanEx_Easy-Anlagen-Dateien (*.pex)|*.pex"
            .InitialDirectory = Pfad_PlanEx & "Anlagen_100\"
            .Title = "PlanEx_Easy-Anlagen-Datei speichern"
        End With

        ' Must stay after the dialog setup, because this call raises Load. Moving it up would run
        ' Form2_Load before the dialogs are configured.
        MyBase.OnLoad(e)

    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Versions-Text erzeugen
        Mid(Anlage_Version, 28, 12) = "DI"
        ' The Mid statement overwrites characters in place and never changes the string's length.
        ' At most the shorter of the given length and the new text is replaced, so "DI" at 28
        ' changes only positions 28 and 29. Anlage_Version must already be long enough to hold
        ' every field written here.
        Mid(Anlage_Version, 31, 10) = Date.Now.ToShortDateString
        Mid(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString
        Mid(Anlage_Version, 51, 2) = "00" ' Test-Version Beginn
        Mid(Anlage_Version, 54, 2) = "00" ' Test-Version Ende
        Mid(Anlage_Version, 57, 2) = "00" ' Benutzer-Version
        Mid(Anlage_Version, 60, 2) = "00" ' Revisions-Version

        With Me
            ' Mid as a function here takes 7 characters of Pgm_Version, starting at position 9.
            .Text = "PlanEx_Easy " & Mid(Pgm_Version, 9, 7) & " (Frm-2)"

            ' Format verändert auf bis zu 1400 * 768 - 11.04.2013
            DiffBreite = CShort(BildBreite - 1024)
            ' Both offsets are measured from a 1024 by 768 base layout. For example, BildHöhe 900
            ' gives DiffHöhe 132, so Panel1 becomes 407 + 132 = 539 high. A smaller screen gives
            ' negative offsets and shrinks the controls.
            DiffHöhe = CShort(BildHöhe - 768)

            ' The list and the picture area take up all extra width and height, while the other
            ' controls only move.
            ListView1.Width = 594 + DiffBreite
            Panel1.Width = 594 + DiffBreite
            Panel1.Height = 407 + DiffHöhe
            PictureBox1.Width = 594 + DiffBreite
            PictureBox1.Height = 407 + DiffHöhe

            ' Panel1 keeps a fixed top-left corner, so only its size depends on the screen.
            .Panel1.Location = New System.Drawing.Point(397, 249)

            ' Each control in the left column moves down by the same DiffHöhe, so the gaps between
            ' them stay as in the base layout.
            .GroupBox2.Location = New System.Drawing.Point(23, 662 + DiffHöhe)
            .GroupBox5.Location = New System.Drawing.Point(23, 460 + DiffHöhe)
            .GroupBox4.Location = New System.Drawing.Point(23, 249 + DiffHöhe)
            .Button25.Location = New System.Drawing.Point(23, 205 + DiffHöhe)
            .Button10.Location = New System.Drawing.Point(120, 205 + DiffHöhe)
            .Button26.Location = New System.Drawing.Point(250, 205 + DiffHöhe)

            ' GroupBox1 grows by DiffHöhe, and Label3, Label4 and Button6 move down by the same
            ' amount.
            .GroupBox1.Height = 159 + DiffHöhe
            .Label3.Location = New System.Drawing.Point(70, 125 + DiffHöhe)
            .Label4.Location = New System.Drawing.Point(23, 106 + DiffHöhe)
            .Button6.Location = New System.Drawing.Point(15, 125 + DiffHöhe)

            ' The bottom row of buttons moves only vertically, and its x positions stay fixed.
            .Button7.Location = New System.Drawing.Point(397, 682 + DiffHöhe)
            .Button8.Location = New System.Drawing.Point(589, 682 + DiffHöhe)
            .Button5.Location = New System.Drawing.Point(781, 682 + DiffHöhe)
            .Button9.Location = New System.Drawing.Point(891, 682 + DiffHöhe)

            EEPAnlageBestimmenToolStripMenuItem.Enabled = True
            KreuzungsAusschlussRückgängigToolStripMenuItem.Enabled = False

            TempDipInd = 0

            ' Krz_Ausschl_Ind is reset only when KzKrzErm is "I". Any other value leaves it
            ' unchanged.
            If KzKrzErm = "I" Then Krz_Ausschl_Ind = 0 ' nur zur Altfallbehandlung
            ' Both calls come after every size and position above has been set.
            P01_FormGrundstellen()

            P41_AblaufplanAnzeigeVorbereiten()

        End With

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EEPAnlageBestimmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanExAnlageLadenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanExAnlageSpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportUndAutomatikToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AblaufplanLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KreuzungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KreuzungsAnzeigeEinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KreuzungsAnzeigeAusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KreuzungsAusschlussRückgängigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndividuelleKreuzungenBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeldungsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HandbuchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.KreuzungenToolStripMenuItem, Me.EinstellungenToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.DateiToolStripMenuItem.Text = "Datei"
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EEPAnlageBestimmenToolStripMenuItem, Me.PlanExAnlageLadenToolStripMenuItem, Me.PlanExAnlageSpeichernToolStripMenuItem, Me.ExportUndAutomatikToolStripMenuItem, Me.AblaufplanLöschenToolStripMenuItem, Me.SchließenToolStripMenuItem})
        Me.EEPAnlageBestimmenToolStripMenuItem.Text = "EEP-Anlage bestimmen"
        Me.PlanExAnlageLadenToolStripMenuItem.Text = "PlanEx-Anlage laden"
        Me.PlanExAnlageSpeichernToolStripMenuItem.Text = "PlanEx-Anlage speichern"
        Me.ExportUndAutomatikToolStripMenuItem.Text = "Export und Automatik"
        Me.AblaufplanLöschenToolStripMenuItem.Text = "Ablaufplan löschen"
        Me.SchließenToolStripMenuItem.Text = "Schließen"
        Me.KreuzungenToolStripMenuItem.Text = "Kreuzungen"
        Me.KreuzungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KreuzungsAnzeigeEinToolStripMenuItem, Me.KreuzungsAnzeigeAusToolStripMenuItem, Me.KreuzungsAusschlussRückgängigToolStripMenuItem, Me.IndividuelleKreuzungenBearbeitenToolStripMenuItem})
        Me.KreuzungsAnzeigeEinToolStripMenuItem.Text = "Kreuzungs-Anzeige ein"
        Me.KreuzungsAnzeigeAusToolStripMenuItem.Text = "Kreuzungs-Anzeige aus"
        Me.KreuzungsAusschlussRückgängigToolStripMenuItem.Text = "Kreuzungs-Ausschluss rückgängig"
        Me.IndividuelleKreuzungenBearbeitenToolStripMenuItem.Text = "Individuelle Kreuzungen bearbeiten"
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        Me.EinstellungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EinstellungenToolStripMenuItem1, Me.MeldungsToolStripMenuItem})
        Me.EinstellungenToolStripMenuItem1.Text = "Sonstige Einstellungen"
        Me.MeldungsToolStripMenuItem.Text = "Meldungs-Ausschlüsse löschen"
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HandbuchToolStripMenuItem, Me.ProgrammInfoToolStripMenuItem})
        Me.HandbuchToolStripMenuItem.Text = "Handbuch"
        Me.ProgrammInfoToolStripMenuItem.Text = "Info zum Programm"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.Button2, Me.Button3, Me.Button4, Me.ComboBox1, Me.Label4, Me.Button6, Me.Label3})
        Me.GroupBox1.Location = New System.Drawing.Point(23, 40)
        Me.GroupBox1.Size = New System.Drawing.Size(350, 159)
        Me.GroupBox1.Text = "Züge auswählen"
        Me.GroupBox1.Name = "GroupBox1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(15, 22)
        Me.Button1.Size = New System.Drawing.Size(155, 24)
        Me.Button1.Text = "Route"
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(180, 22)
        Me.Button2.Size = New System.Drawing.Size(155, 24)
        Me.Button2.Text = "Alle Züge"
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Name = "Button2"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(15, 52)
        Me.Button3.Size = New System.Drawing.Size(155, 24)
        Me.Button3.Text = "Alle anderen Züge"
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.UseVisualStyleBackColor = False
        Me.Button3.Name = "Button3"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(180, 52)
        Me.Button4.Size = New System.Drawing.Size(155, 24)
        Me.Button4.Text = "Zug"
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Name = "Button4"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(15, 82)
        Me.ComboBox1.Size = New System.Drawing.Size(320, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(23, 106)
        Me.Label4.Size = New System.Drawing.Size(300, 16)
        Me.Label4.Text = "Auswahl:"
        Me.Label4.Name = "Label4"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(15, 125)
        Me.Button6.Size = New System.Drawing.Size(50, 24)
        Me.Button6.Text = "OK"
        Me.Button6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.UseVisualStyleBackColor = False
        Me.Button6.Name = "Button6"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(70, 125)
        Me.Label3.Size = New System.Drawing.Size(265, 16)
        Me.Label3.Text = ""
        Me.Label3.Name = "Label3"
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(23, 205)
        Me.Button25.Size = New System.Drawing.Size(90, 24)
        Me.Button25.Text = "Strecke"
        Me.Button25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.UseVisualStyleBackColor = False
        Me.Button25.Name = "Button25"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(120, 205)
        Me.Button10.Size = New System.Drawing.Size(120, 24)
        Me.Button10.Text = "Übernehmen"
        Me.Button10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.UseVisualStyleBackColor = False
        Me.Button10.Name = "Button10"
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(250, 205)
        Me.Button26.Size = New System.Drawing.Size(123, 24)
        Me.Button26.Text = "Korrigieren"
        Me.Button26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button26.UseVisualStyleBackColor = False
        Me.Button26.Name = "Button26"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button11, Me.TextBox1, Me.Button17, Me.Button12, Me.TextBox2, Me.Button18, Me.Button15, Me.TextBox4, Me.Button20, Me.Button16, Me.TextBox5, Me.Button21, Me.TextBox3, Me.TextBox8, Me.TextBox9, Me.TextBox16, Me.Button13, Me.Button23, Me.Label1, Me.ComboBox2, Me.PictureBox2, Me.PictureBox8, Me.PictureBox3})
        Me.GroupBox4.Location = New System.Drawing.Point(23, 249)
        Me.GroupBox4.Size = New System.Drawing.Size(350, 205)
        Me.GroupBox4.Text = "Signale"
        Me.GroupBox4.Name = "GroupBox4"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(10, 20)
        Me.Button11.Size = New System.Drawing.Size(85, 24)
        Me.Button11.Text = "Start"
        Me.Button11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.UseVisualStyleBackColor = False
        Me.Button11.Name = "Button11"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(100, 22)
        Me.TextBox1.Size = New System.Drawing.Size(60, 20)
        Me.TextBox1.CausesValidation = False
        Me.TextBox1.Name = "TextBox1"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(165, 20)
        Me.Button17.Size = New System.Drawing.Size(40, 24)
        Me.Button17.Text = "OK"
        Me.Button17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.UseVisualStyleBackColor = False
        Me.Button17.Name = "Button17"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(10, 48)
        Me.Button12.Size = New System.Drawing.Size(85, 24)
        Me.Button12.Text = "Ziel"
        Me.Button12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.UseVisualStyleBackColor = False
        Me.Button12.Name = "Button12"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(100, 50)
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.CausesValidation = False
        Me.TextBox2.Name = "TextBox2"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(165, 48)
        Me.Button18.Size = New System.Drawing.Size(40, 24)
        Me.Button18.Text = "OK"
        Me.Button18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.UseVisualStyleBackColor = False
        Me.Button18.Name = "Button18"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(10, 76)
        Me.Button15.Size = New System.Drawing.Size(85, 24)
        Me.Button15.Text = "Alt. Ziel 1"
        Me.Button15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.UseVisualStyleBackColor = False
        Me.Button15.Name = "Button15"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(100, 78)
        Me.TextBox4.Size = New System.Drawing.Size(60, 20)
        Me.TextBox4.CausesValidation = False
        Me.TextBox4.Name = "TextBox4"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(165, 76)
        Me.Button20.Size = New System.Drawing.Size(40, 24)
        Me.Button20.Text = "OK"
        Me.Button20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.UseVisualStyleBackColor = False
        Me.Button20.Name = "Button20"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(10, 104)
        Me.Button16.Size = New System.Drawing.Size(85, 24)
        Me.Button16.Text = "Alt. Ziel 2"
        Me.Button16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.UseVisualStyleBackColor = False
        Me.Button16.Name = "Button16"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(100, 106)
        Me.TextBox5.Size = New System.Drawing.Size(60, 20)
        Me.TextBox5.CausesValidation = False
        Me.TextBox5.Name = "TextBox5"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(165, 104)
        Me.Button21.Size = New System.Drawing.Size(40, 24)
        Me.Button21.Text = "OK"
        Me.Button21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.UseVisualStyleBackColor = False
        Me.Button21.Name = "Button21"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(210, 22)
        Me.TextBox3.Size = New System.Drawing.Size(130, 20)
        Me.TextBox3.Name = "TextBox3"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(210, 50)
        Me.TextBox8.Size = New System.Drawing.Size(130, 20)
        Me.TextBox8.Name = "TextBox8"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(210, 78)
        Me.TextBox9.Size = New System.Drawing.Size(130, 20)
        Me.TextBox9.Name = "TextBox9"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(210, 106)
        Me.TextBox16.Size = New System.Drawing.Size(130, 20)
        Me.TextBox16.Name = "TextBox16"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(10, 134)
        Me.Button13.Size = New System.Drawing.Size(130, 24)
        Me.Button13.Text = "Standard-Ziel"
        Me.Button13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.UseVisualStyleBackColor = False
        Me.Button13.Name = "Button13"
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(150, 134)
        Me.Button23.Size = New System.Drawing.Size(190, 24)
        Me.Button23.Text = "Weiter zum Ablaufplan"
        Me.Button23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button23.UseVisualStyleBackColor = False
        Me.Button23.Name = "Button23"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 166)
        Me.Label1.Size = New System.Drawing.Size(90, 16)
        Me.Label1.Text = "Weg:"
        Me.Label1.Name = "Label1"
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(100, 164)
        Me.ComboBox2.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(210, 162)
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.Name = "PictureBox2"
        '
        'PictureBox8
        '
        Me.PictureBox8.Location = New System.Drawing.Point(250, 162)
        Me.PictureBox8.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox8.Name = "PictureBox8"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(290, 162)
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.Name = "PictureBox3"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label17, Me.Label18, Me.Label19, Me.Label20, Me.TextBox13, Me.ComboBox5, Me.TextBox12, Me.ComboBox4, Me.Label6, Me.TextBox11, Me.ComboBox6, Me.TextBox14, Me.ComboBox8, Me.Label7, Me.TextBox10, Me.ComboBox7, Me.TextBox15, Me.ComboBox9, Me.Label21, Me.Label22})
        Me.GroupBox5.Location = New System.Drawing.Point(23, 460)
        Me.GroupBox5.Size = New System.Drawing.Size(350, 195)
        Me.GroupBox5.Text = "Signal-Stellungen"
        Me.GroupBox5.Name = "GroupBox5"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(60, 18)
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.Text = "Signal"
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(165, 18)
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.Text = "Stellung"
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(270, 18)
        Me.Label19.Size = New System.Drawing.Size(70, 16)
        Me.Label19.Text = "km/h"
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 43)
        Me.Label20.Size = New System.Drawing.Size(50, 16)
        Me.Label20.Text = "Start"
        Me.Label20.Name = "Label20"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(60, 40)
        Me.TextBox13.Size = New System.Drawing.Size(100, 20)
        Me.TextBox13.Name = "TextBox13"
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(165, 40)
        Me.ComboBox5.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Name = "ComboBox5"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(270, 40)
        Me.TextBox12.Size = New System.Drawing.Size(70, 20)
        Me.TextBox12.Name = "TextBox12"
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(165, 64)
        Me.ComboBox4.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Name = "ComboBox4"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 93)
        Me.Label6.Size = New System.Drawing.Size(50, 16)
        Me.Label6.Text = "Alt.Z1"
        Me.Label6.Name = "Label6"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(60, 90)
        Me.TextBox11.Size = New System.Drawing.Size(100, 20)
        Me.TextBox11.Name = "TextBox11"
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(165, 90)
        Me.ComboBox6.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Name = "ComboBox6"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(270, 90)
        Me.TextBox14.Size = New System.Drawing.Size(70, 20)
        Me.TextBox14.Name = "TextBox14"
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(165, 114)
        Me.ComboBox8.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Name = "ComboBox8"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 143)
        Me.Label7.Size = New System.Drawing.Size(50, 16)
        Me.Label7.Text = "Alt.Z2"
        Me.Label7.Name = "Label7"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(60, 140)
        Me.TextBox10.Size = New System.Drawing.Size(100, 20)
        Me.TextBox10.Name = "TextBox10"
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(165, 140)
        Me.ComboBox7.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Name = "ComboBox7"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(270, 140)
        Me.TextBox15.Size = New System.Drawing.Size(70, 20)
        Me.TextBox15.Name = "TextBox15"
        '
        'ComboBox9
        '
        Me.ComboBox9.Location = New System.Drawing.Point(165, 164)
        Me.ComboBox9.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Name = "ComboBox9"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(60, 64)
        Me.Label21.Size = New System.Drawing.Size(100, 16)
        Me.Label21.Text = "Code"
        Me.Label21.Name = "Label21"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(60, 114)
        Me.Label22.Size = New System.Drawing.Size(100, 16)
        Me.Label22.Text = "Code"
        Me.Label22.Name = "Label22"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox6, Me.GroupBox7, Me.GroupBox8})
        Me.GroupBox2.Location = New System.Drawing.Point(23, 662)
        Me.GroupBox2.Size = New System.Drawing.Size(350, 95)
        Me.GroupBox2.Text = "Optionen"
        Me.GroupBox2.Name = "GroupBox2"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton1, Me.RadioButton2})
        Me.GroupBox6.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox6.Size = New System.Drawing.Size(130, 72)
        Me.GroupBox6.Text = "Richtungs-Umkehr"
        Me.GroupBox6.Name = "GroupBox6"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton1.Size = New System.Drawing.Size(100, 20)
        Me.RadioButton1.Text = "Ja"
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(10, 44)
        Me.RadioButton2.Size = New System.Drawing.Size(100, 20)
        Me.RadioButton2.Text = "Nein"
        Me.RadioButton2.Name = "RadioButton2"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label11, Me.TextBox6})
        Me.GroupBox7.Location = New System.Drawing.Point(145, 16)
        Me.GroupBox7.Size = New System.Drawing.Size(95, 72)
        Me.GroupBox7.Text = "Verzögerung"
        Me.GroupBox7.Name = "GroupBox7"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 20)
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.Text = "Sekunden"
        Me.Label11.Name = "Label11"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(8, 42)
        Me.TextBox6.Size = New System.Drawing.Size(60, 20)
        Me.TextBox6.Name = "TextBox6"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label12, Me.TextBox7})
        Me.GroupBox8.Location = New System.Drawing.Point(247, 16)
        Me.GroupBox8.Size = New System.Drawing.Size(95, 72)
        Me.GroupBox8.Text = "Priorität"
        Me.GroupBox8.Name = "GroupBox8"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 20)
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.Text = "0, 1 oder 2"
        Me.Label12.Name = "Label12"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(8, 42)
        Me.TextBox7.Size = New System.Drawing.Size(60, 20)
        Me.TextBox7.Name = "TextBox7"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(397, 40)
        Me.ListView1.Size = New System.Drawing.Size(594, 200)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.MultiSelect = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Blue
        Me.ListView1.Name = "ListView1"
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1})
        Me.Panel1.Location = New System.Drawing.Point(397, 249)
        Me.Panel1.Size = New System.Drawing.Size(594, 407)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Name = "Panel1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(594, 407)
        Me.PictureBox1.Name = "PictureBox1"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(397, 682)
        Me.Button7.Size = New System.Drawing.Size(180, 30)
        Me.Button7.Text = "PlanEx-Anlage laden"
        Me.Button7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.UseVisualStyleBackColor = False
        Me.Button7.Name = "Button7"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(589, 682)
        Me.Button8.Size = New System.Drawing.Size(180, 30)
        Me.Button8.Text = "Speichern"
        Me.Button8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.UseVisualStyleBackColor = False
        Me.Button8.Name = "Button8"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(781, 682)
        Me.Button5.Size = New System.Drawing.Size(100, 30)
        Me.Button5.Text = "Export"
        Me.Button5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.UseVisualStyleBackColor = False
        Me.Button5.Name = "Button5"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(891, 682)
        Me.Button9.Size = New System.Drawing.Size(100, 30)
        Me.Button9.Text = "Schließen"
        Me.Button9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.UseVisualStyleBackColor = False
        Me.Button9.Name = "Button9"
        '
        'Form2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.MenuStrip1, Me.GroupBox1, Me.Button25, Me.Button10, Me.Button26, Me.GroupBox4, Me.GroupBox5, Me.GroupBox2, Me.ListView1, Me.Panel1, Me.Button7, Me.Button8, Me.Button5, Me.Button9})
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Text = "PlanEx_Easy"
        Me.MenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EEPAnlageBestimmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanExAnlageLadenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchließenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KreuzungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

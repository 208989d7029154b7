<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form8))
        Me.GroupBox41 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton41 = New System.Windows.Forms.RadioButton
        Me.RadioButton42 = New System.Windows.Forms.RadioButton
        Me.RadioButton43 = New System.Windows.Forms.RadioButton
        Me.RadioButton44 = New System.Windows.Forms.RadioButton
        Me.GroupBox42 = New System.Windows.Forms.GroupBox
        Me.RadioButton47 = New System.Windows.Forms.RadioButton
        Me.RadioButton48 = New System.Windows.Forms.RadioButton
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.GroupBox36 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.RadioButton45 = New System.Windows.Forms.RadioButton
        Me.RadioButton46 = New System.Windows.Forms.RadioButton
        Me.GroupBox37 = New System.Windows.Forms.GroupBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.GroupBox38 = New System.Windows.Forms.GroupBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.GroupBox39 = New System.Windows.Forms.GroupBox
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox41.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox36.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.GroupBox39.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox41
        '
        Me.GroupBox41.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox41.Controls.Add(Me.ComboBox1)
        Me.GroupBox41.Controls.Add(Me.TextBox20)
        Me.GroupBox41.Controls.Add(Me.Label21)
        Me.GroupBox41.Controls.Add(Me.CheckBox19)
        Me.GroupBox41.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox41.Location = New System.Drawing.Point(17, 14)
        Me.GroupBox41.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox41.Size = New System.Drawing.Size(467, 153)
        Me.GroupBox41.TabIndex = 4
        Me.GroupBox41.TabStop = False
        Me.GroupBox41.Text = "PDF-Reader für Handbuch (kompletter Pfad)"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(37, 107)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(405, 22)
        Me.ComboBox1.TabIndex = 3
        '
        'TextBox20
        '
        Me.TextBox20.ForeColor = System.Drawing.Color.Blue
        Me.TextBox20.Location = New System.Drawing.Point(17, 21)
        Me.TextBox20.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(425, 20)
        Me.TextBox20.TabIndex = 1
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(34, 71)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(422, 33)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Wenn diese Option aktiviert ist, dann läd PlanEx die EEP_Anlagen aus diesem Ordne" & _
            "r."
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox19.Location = New System.Drawing.Point(17, 49)
        Me.CheckBox19.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(206, 18)
        Me.CheckBox19.TabIndex = 2
        Me.CheckBox19.Text = "User-eigner EEP-Anlagen-Ordner"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'GroupBox35
        '
        Me.GroupBox35.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox35.Controls.Add(Me.RadioButton5)
        Me.GroupBox35.Controls.Add(Me.RadioButton41)
        Me.GroupBox35.Controls.Add(Me.RadioButton42)
        Me.GroupBox35.Controls.Add(Me.RadioButton43)
        Me.GroupBox35.Controls.Add(Me.RadioButton44)
        Me.GroupBox35.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox35.Location = New System.Drawing.Point(17, 180)
        Me.GroupBox35.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox35.Size = New System.Drawing.Size(220, 97)
        Me.GroupBox35.TabIndex = 5
        Me.GroupBox35.TabStop = False
        Me.GroupBox35.Text = "Grundstellung EEP-Version"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Enabled = False
        Me.RadioButton5.Location = New System.Drawing.Point(120, 43)
        Me.RadioButton5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(59, 18)
        Me.RadioButton5.TabIndex = 5
        Me.RadioButton5.Text = "EEP 15"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton41
        '
        Me.RadioButton41.AutoSize = True
        Me.RadioButton41.Enabled = False
        Me.RadioButton41.Location = New System.Drawing.Point(120, 19)
        Me.RadioButton41.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton41.Name = "RadioButton41"
        Me.RadioButton41.Size = New System.Drawing.Size(59, 18)
        Me.RadioButton41.TabIndex = 4
        Me.RadioButton41.Text = "EEP 14"
        Me.RadioButton41.UseVisualStyleBackColor = True
        '
        'RadioButton42
        '
        Me.RadioButton42.AutoSize = True
        Me.RadioButton42.Enabled = False
        Me.RadioButton42.Location = New System.Drawing.Point(29, 69)
        Me.RadioButton42.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton42.Name = "RadioButton42"
        Me.RadioButton42.Size = New System.Drawing.Size(59, 18)
        Me.RadioButton42.TabIndex = 3
        Me.RadioButton42.Text = "EEP 13"
        Me.RadioButton42.UseVisualStyleBackColor = True
        '
        'RadioButton43
        '
        Me.RadioButton43.AutoSize = True
        Me.RadioButton43.Enabled = False
        Me.RadioButton43.Location = New System.Drawing.Point(29, 43)
        Me.RadioButton43.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton43.Name = "RadioButton43"
        Me.RadioButton43.Size = New System.Drawing.Size(59, 18)
        Me.RadioButton43.TabIndex = 2
        Me.RadioButton43.Text = "EEP 12"
        Me.RadioButton43.UseVisualStyleBackColor = True
        '
        'RadioButton44
        '
        Me.RadioButton44.AutoSize = True
        Me.RadioButton44.Cursor = System.Windows.Forms.Cursors.No
        Me.RadioButton44.Enabled = False
        Me.RadioButton44.Location = New System.Drawing.Point(29, 19)
        Me.RadioButton44.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton44.Name = "RadioButton44"
        Me.RadioButton44.Size = New System.Drawing.Size(59, 18)
        Me.RadioButton44.TabIndex = 1
        Me.RadioButton44.Text = "EEP 11"
        Me.RadioButton44.UseVisualStyleBackColor = True
        '
        'GroupBox42
        '
        Me.GroupBox42.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox42.Controls.Add(Me.RadioButton47)
        Me.GroupBox42.Controls.Add(Me.RadioButton48)
        Me.GroupBox42.Controls.Add(Me.CheckBox22)
        Me.GroupBox42.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox42.Location = New System.Drawing.Point(251, 180)
        Me.GroupBox42.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox42.Size = New System.Drawing.Size(233, 125)
        Me.GroupBox42.TabIndex = 9
        Me.GroupBox42.TabStop = False
        Me.GroupBox42.Text = "PlanEx-Trace "
        '
        'RadioButton47
        '
        Me.RadioButton47.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton47.Location = New System.Drawing.Point(33, 74)
        Me.RadioButton47.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton47.Name = "RadioButton47"
        Me.RadioButton47.Size = New System.Drawing.Size(175, 51)
        Me.RadioButton47.TabIndex = 3
        Me.RadioButton47.Text = "Gründe für fehlende Freigabe"
        Me.RadioButton47.UseVisualStyleBackColor = True
        '
        'RadioButton48
        '
        Me.RadioButton48.AutoSize = True
        Me.RadioButton48.Checked = True
        Me.RadioButton48.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton48.Location = New System.Drawing.Point(33, 60)
        Me.RadioButton48.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton48.Name = "RadioButton48"
        Me.RadioButton48.Size = New System.Drawing.Size(137, 18)
        Me.RadioButton48.TabIndex = 2
        Me.RadioButton48.TabStop = True
        Me.RadioButton48.Text = "PlanEx-Ablauf-Trace "
        Me.RadioButton48.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.Checked = True
        Me.CheckBox22.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox22.Location = New System.Drawing.Point(17, 14)
        Me.CheckBox22.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(193, 50)
        Me.CheckBox22.TabIndex = 1
        Me.CheckBox22.Text = "Wenn kein Trace gewünscht, Häkchen entfernen, sonst ..."
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'GroupBox36
        '
        Me.GroupBox36.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox36.Controls.Add(Me.Label17)
        Me.GroupBox36.Controls.Add(Me.TextBox15)
        Me.GroupBox36.Controls.Add(Me.RadioButton45)
        Me.GroupBox36.Controls.Add(Me.RadioButton46)
        Me.GroupBox36.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox36.Location = New System.Drawing.Point(17, 476)
        Me.GroupBox36.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox36.Size = New System.Drawing.Size(220, 89)
        Me.GroupBox36.TabIndex = 7
        Me.GroupBox36.TabStop = False
        Me.GroupBox36.Text = "Signal-Reset auf Halt"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.DimGray
        Me.Label17.Location = New System.Drawing.Point(45, 65)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(99, 14)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Distanz in Meter:"
        '
        'TextBox15
        '
        Me.TextBox15.BackColor = System.Drawing.Color.DarkGray
        Me.TextBox15.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox15.Enabled = False
        Me.TextBox15.ForeColor = System.Drawing.Color.Blue
        Me.TextBox15.Location = New System.Drawing.Point(162, 58)
        Me.TextBox15.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox15.MaxLength = 3
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(45, 20)
        Me.TextBox15.TabIndex = 3
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadioButton45
        '
        Me.RadioButton45.AutoSize = True
        Me.RadioButton45.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton45.Location = New System.Drawing.Point(27, 42)
        Me.RadioButton45.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton45.Name = "RadioButton45"
        Me.RadioButton45.Size = New System.Drawing.Size(103, 18)
        Me.RadioButton45.TabIndex = 2
        Me.RadioButton45.Text = "Bei Zuganfang"
        Me.RadioButton45.UseVisualStyleBackColor = True
        '
        'RadioButton46
        '
        Me.RadioButton46.AutoSize = True
        Me.RadioButton46.Checked = True
        Me.RadioButton46.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton46.Location = New System.Drawing.Point(27, 20)
        Me.RadioButton46.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton46.Name = "RadioButton46"
        Me.RadioButton46.Size = New System.Drawing.Size(110, 18)
        Me.RadioButton46.TabIndex = 1
        Me.RadioButton46.TabStop = True
        Me.RadioButton46.Text = "Bei Zugschluss"
        Me.RadioButton46.UseVisualStyleBackColor = True
        '
        'GroupBox37
        '
        Me.GroupBox37.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox37.Controls.Add(Me.TextBox4)
        Me.GroupBox37.Controls.Add(Me.Label19)
        Me.GroupBox37.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox37.Location = New System.Drawing.Point(17, 288)
        Me.GroupBox37.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox37.Size = New System.Drawing.Size(220, 66)
        Me.GroupBox37.TabIndex = 6
        Me.GroupBox37.TabStop = False
        Me.GroupBox37.Text = "Weichen/Kreuzungen"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.ForeColor = System.Drawing.Color.Blue
        Me.TextBox4.Location = New System.Drawing.Point(156, 20)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox4.MaxLength = 4
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(52, 20)
        Me.TextBox4.TabIndex = 1
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(15, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(121, 23)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Freigabe nach sek.:"
        '
        'GroupBox19
        '
        Me.GroupBox19.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox19.Controls.Add(Me.RadioButton2)
        Me.GroupBox19.Controls.Add(Me.RadioButton1)
        Me.GroupBox19.Controls.Add(Me.CheckBox23)
        Me.GroupBox19.Controls.Add(Me.CheckBox21)
        Me.GroupBox19.Controls.Add(Me.CheckBox20)
        Me.GroupBox19.Controls.Add(Me.CheckBox10)
        Me.GroupBox19.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox19.Location = New System.Drawing.Point(251, 318)
        Me.GroupBox19.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox19.Size = New System.Drawing.Size(231, 167)
        Me.GroupBox19.TabIndex = 10
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Sonstiges"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton2.ForeColor = System.Drawing.Color.DimGray
        Me.RadioButton2.Location = New System.Drawing.Point(48, 144)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(110, 18)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.Text = "Nach Rückfrage"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton1.ForeColor = System.Drawing.Color.DimGray
        Me.RadioButton1.Location = New System.Drawing.Point(48, 121)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(98, 18)
        Me.RadioButton1.TabIndex = 5
        Me.RadioButton1.Text = "Obligatorisch"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.Checked = True
        Me.CheckBox23.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox23.Location = New System.Drawing.Point(27, 96)
        Me.CheckBox23.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(187, 29)
        Me.CheckBox23.TabIndex = 4
        Me.CheckBox23.Text = " Standard-Strecken"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.Checked = True
        Me.CheckBox21.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox21.Location = New System.Drawing.Point(27, 62)
        Me.CheckBox21.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(187, 41)
        Me.CheckBox21.TabIndex = 3
        Me.CheckBox21.Text = "Bei jedem Programm- Start auf verfügb. Update prüfen"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox20.Location = New System.Drawing.Point(27, 46)
        Me.CheckBox20.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(151, 18)
        Me.CheckBox20.TabIndex = 2
        Me.CheckBox20.Text = "Meldungs-Ausschluss"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Checked = True
        Me.CheckBox10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox10.Location = New System.Drawing.Point(27, 20)
        Me.CheckBox10.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(147, 18)
        Me.CheckBox10.TabIndex = 1
        Me.CheckBox10.Text = "EEP-Versions-Fenster"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'GroupBox38
        '
        Me.GroupBox38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox38.Controls.Add(Me.TextBox16)
        Me.GroupBox38.Controls.Add(Me.Label20)
        Me.GroupBox38.Controls.Add(Me.Label18)
        Me.GroupBox38.Controls.Add(Me.TextBox18)
        Me.GroupBox38.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox38.Location = New System.Drawing.Point(17, 364)
        Me.GroupBox38.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox38.Size = New System.Drawing.Size(220, 103)
        Me.GroupBox38.TabIndex = 29
        Me.GroupBox38.TabStop = False
        Me.GroupBox38.Text = "Signal-Verzögerungen"
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.Color.White
        Me.TextBox16.ForeColor = System.Drawing.Color.Blue
        Me.TextBox16.Location = New System.Drawing.Point(156, 58)
        Me.TextBox16.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox16.MaxLength = 4
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(52, 20)
        Me.TextBox16.TabIndex = 2
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(14, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(114, 14)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "Halte-Abstand. in m"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(129, 14)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Fahrt-Freig. nach sek.:"
        '
        'TextBox18
        '
        Me.TextBox18.BackColor = System.Drawing.Color.White
        Me.TextBox18.ForeColor = System.Drawing.Color.Blue
        Me.TextBox18.Location = New System.Drawing.Point(156, 23)
        Me.TextBox18.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox18.MaxLength = 4
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(52, 20)
        Me.TextBox18.TabIndex = 1
        Me.TextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox39
        '
        Me.GroupBox39.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox39.Controls.Add(Me.RadioButton4)
        Me.GroupBox39.Controls.Add(Me.RadioButton3)
        Me.GroupBox39.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox39.Location = New System.Drawing.Point(17, 573)
        Me.GroupBox39.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox39.Name = "GroupBox39"
        Me.GroupBox39.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox39.Size = New System.Drawing.Size(220, 106)
        Me.GroupBox39.TabIndex = 8
        Me.GroupBox39.TabStop = False
        Me.GroupBox39.Text = "Kreuzungs-Ermittlung"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton4.Location = New System.Drawing.Point(27, 47)
        Me.RadioButton4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(81, 18)
        Me.RadioButton4.TabIndex = 2
        Me.RadioButton4.Text = "Individuell"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton3.Location = New System.Drawing.Point(27, 21)
        Me.RadioButton3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(98, 18)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Automatisch "
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.DarkGray
        Me.Button1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Gray
        Me.Button1.Location = New System.Drawing.Point(17, 696)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(98, 51)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Speichern"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.DarkGray
        Me.Button2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Gray
        Me.Button2.Location = New System.Drawing.Point(369, 696)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 51)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Abbrechen"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.DarkGray
        Me.Button3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Gray
        Me.Button3.Location = New System.Drawing.Point(123, 696)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(237, 51)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Grundstellung wieder herstellen"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBox7)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(251, 496)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 183)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Weitere Optionen (Fahrzeug-Kontakt)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(45, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 14)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Staub aufwirbeln"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(45, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 14)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Licht an/aus"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(45, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 14)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Blinker rechts an/aus"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(45, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 14)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Blinker links an/aus"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(45, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 14)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Warnsignal geben"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 14)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Rauch an/aus"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 14)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Haken an/aus"
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(17, 155)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.TabIndex = 6
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(17, 133)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.TabIndex = 5
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(17, 111)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.TabIndex = 4
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(17, 89)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(17, 67)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(17, 45)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(17, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(496, 764)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox39)
        Me.Controls.Add(Me.GroupBox38)
        Me.Controls.Add(Me.GroupBox19)
        Me.Controls.Add(Me.GroupBox37)
        Me.Controls.Add(Me.GroupBox36)
        Me.Controls.Add(Me.GroupBox42)
        Me.Controls.Add(Me.GroupBox35)
        Me.Controls.Add(Me.GroupBox41)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sonstige Einstellungen (Frm-8)"
        Me.GroupBox41.ResumeLayout(False)
        Me.GroupBox41.PerformLayout()
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox36.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox38.PerformLayout()
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox39.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox41 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox35 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton41 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton42 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton43 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton44 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton47 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton48 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox36 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton45 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton46 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox37 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox38 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox39 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
End Class

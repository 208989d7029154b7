<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StoppToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SignaleAusschließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GleisSplinesAusschließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SonstigeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LorvivansHomepageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HandbuchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoZumProgrammToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.White
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.EinstellungenToolStripMenuItem, Me.LorvivansHomepageToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1014, 24)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StoppToolStripMenuItem})
        Me.DateiToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.StartToolStripMenuItem.Image = My.Resources.Resources.Sig_Fahrt
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.StartToolStripMenuItem.Text = "Start"
        '
        'StoppToolStripMenuItem
        '
        Me.StoppToolStripMenuItem.Image = My.Resources.Resources.Sig_Halt1
        Me.StoppToolStripMenuItem.Name = "StoppToolStripMenuItem"
        Me.StoppToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.StoppToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.StoppToolStripMenuItem.Text = "Stopp"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SignaleAusschließenToolStripMenuItem, Me.GleisSplinesAusschließenToolStripMenuItem, Me.SonstigeToolStripMenuItem})
        Me.EinstellungenToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(94, 20)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'SignaleAusschließenToolStripMenuItem
        '
        Me.SignaleAusschließenToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.SignaleAusschließenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_152
        Me.SignaleAusschließenToolStripMenuItem.Name = "SignaleAusschließenToolStripMenuItem"
        Me.SignaleAusschließenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.SignaleAusschließenToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SignaleAusschließenToolStripMenuItem.Text = "Signal-Typen ausschlisßen"
        '
        'GleisSplinesAusschließenToolStripMenuItem
        '
        Me.GleisSplinesAusschließenToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.GleisSplinesAusschließenToolStripMenuItem.Image = My.Resources.Resources.Gleis_Aus
        Me.GleisSplinesAusschließenToolStripMenuItem.Name = "GleisSplinesAusschließenToolStripMenuItem"
        Me.GleisSplinesAusschließenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GleisSplinesAusschließenToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.GleisSplinesAusschließenToolStripMenuItem.Text = "Gleis-Splines ausschließen"
        '
        'SonstigeToolStripMenuItem
        '
        Me.SonstigeToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.SonstigeToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_09
        Me.SonstigeToolStripMenuItem.Name = "SonstigeToolStripMenuItem"
        Me.SonstigeToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SonstigeToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SonstigeToolStripMenuItem.Text = "Sonstige"
        '
        'LorvivansHomepageToolStripMenuItem
        '
        Me.LorvivansHomepageToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LorvivansHomepageToolStripMenuItem.Name = "LorvivansHomepageToolStripMenuItem"
        Me.LorvivansHomepageToolStripMenuItem.Size = New System.Drawing.Size(129, 20)
        Me.LorvivansHomepageToolStripMenuItem.Text = "Lorvivan's Homepage"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HandbuchToolStripMenuItem, Me.InfoZumProgrammToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'HandbuchToolStripMenuItem
        '
        Me.HandbuchToolStripMenuItem.Image = My.Resources.Resources.sym_Fehl_H
        Me.HandbuchToolStripMenuItem.Name = "HandbuchToolStripMenuItem"
        Me.HandbuchToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HandbuchToolStripMenuItem.Size = New System.Drawing.Size(282, 22)
        Me.HandbuchToolStripMenuItem.Text = "Handbuch"
        '
        'InfoZumProgrammToolStripMenuItem
        '
        Me.InfoZumProgrammToolStripMenuItem.Image = My.Resources.Resources.sym_Fehl_H
        Me.InfoZumProgrammToolStripMenuItem.Name = "InfoZumProgrammToolStripMenuItem"
        Me.InfoZumProgrammToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InfoZumProgrammToolStripMenuItem.Size = New System.Drawing.Size(282, 22)
        Me.InfoZumProgrammToolStripMenuItem.Text = "Programm-Info"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font("Arial", 36.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Image = My.Resources.Resources.PlanEx_Easy_GrundLabel11
        Me.Label11.Location = New System.Drawing.Point(781, 531)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 56)
        Me.Label11.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.No
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Image = My.Resources.Resources.PlanEx_Easy_GrundLabel92
        Me.Label9.Location = New System.Drawing.Point(450, 593)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(175, 27)
        Me.Label9.TabIndex = 10
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(27, 395)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(293, 319)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(27, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(293, 319)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.White
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.No
        Me.PictureBox5.Enabled = False
        Me.PictureBox5.Location = New System.Drawing.Point(347, 48)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(636, 666)
        Me.PictureBox5.TabIndex = 7
        Me.PictureBox5.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(1014, 739)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "PlanEx_Easy 1.0 (Frm 1)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StoppToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SignaleAusschließenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GleisSplinesAusschließenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SonstigeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LorvivansHomepageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HandbuchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoZumProgrammToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

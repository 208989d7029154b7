<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form20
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(200, 26)
        Me.Button1.Tag = "1"
        Me.Button1.Text = "Zeile ändern"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(20, 47)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(200, 26)
        Me.Button2.Tag = "2"
        Me.Button2.Text = "Zeile verschieben"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(20, 79)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(200, 26)
        Me.Button3.Tag = "3"
        Me.Button3.Text = "Zeile entfernen"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Lime
        Me.Button4.Location = New System.Drawing.Point(20, 121)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(200, 26)
        Me.Button4.Tag = "0"
        Me.Button4.Text = "Abbruch"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Form20
        '
        Me.ClientSize = New System.Drawing.Size(240, 165)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form20"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ablaufplan-Zeile"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class

''' <summary>
''' Choice for the focused timetable row; the answer is F20Funkt: 0 cancel, 1 change,
''' 2 move (Form19), 3 remove.
''' </summary>
Public Class Form20

    Private Sub Form20_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        F20Funkt = 0
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click
        F20Funkt = CByte(CType(sender, Button).Tag)
        Me.Close()
    End Sub

End Class

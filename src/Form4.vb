''' <summary>
''' Offers the update when the web page names another version; KzUpdateAktiv = True ends the
''' program.
''' </summary>
Public Class Form4

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KzUpdateAktiv = False
        Label1.Text = "Verfügbar: " & AktVers & "   Installiert: " & UCase(Mid(Pgm_Version, 1, 15))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        KzUpdateAktiv = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class

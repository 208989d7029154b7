''' <summary>
''' Shows the crossing clicked in Form2 and answers in Krz_Ausschluss whether it is excluded.
''' </summary>
Public Class Form15

    Private Sub Form15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Krz_Ausschluss = False
        Label1.Text = "Kreuzung " & Form2.Krz_ID & ": Gleis-ID " & Form2.Krz_GlId1 & " / Gleis-ID " & Form2.Krz_GlId2
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Krz_Ausschluss = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class

''' <summary>
''' Asks, in individual-crossing mode with no crossings yet, whether the layout has none at all;
''' the answer is KzKeineKrz, kept in the parameters by P94.
''' </summary>
Public Class Form17

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        KzKeineKrz = True
        P94_ParameterSpeichern()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        KzKeineKrz = False
        P94_ParameterSpeichern()
        Me.Close()
    End Sub

End Class

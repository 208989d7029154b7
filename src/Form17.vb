''' <summary>
''' Asks, in individual-crossing mode with no crossings yet, whether the layout has none at all;
''' the answer is KzKeineKrz, kept in the parameters by P94.
''' </summary>
Public Class Form17

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click
        KzKeineKrz = sender Is Button1          '   Ja: keine Kreuzungen
        P94_ParameterSpeichern()
        Me.Close()
    End Sub

End Class

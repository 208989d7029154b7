''' <summary>
''' Program and registration info; the registration itself is reached from here (Form60).
''' </summary>
Public Class Form9

    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        P01_Anzeigen()
    End Sub

    Private Sub P01_Anzeigen()
        ' RegOK is reset first, so without a RegDSN file the label reads "Nicht registriert" and
        ' no earlier result carries over.
        RegOK = False
        If System.IO.File.Exists(RegDSN) Then RegCheck()
        Label1.Text = "PlanEx_Easy " & Pgm_Version
        If RegOK Then
            Label2.Text = "Registriert"
        Else
            Label2.Text = "Nicht registriert"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The labels are shown again once the registration returns, so a new registration appears
        ' at once.
        Form1.P00_Registrierung()
        P01_Anzeigen()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class

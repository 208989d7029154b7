''' <summary>
''' Moves the timetable row Aktu_AbPla_Index behind the row number the user enters (0 = to the
''' front). Next_AbPla_Index, the number of rows, stays as it is.
''' </summary>
Public Class Form19

    Private Sub Form19_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Zeile " & (Aktu_AbPla_Index + 1) & " verschieben hinter Zeile (0 = an den Anfang):"
        TextBox1.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim z, ziel As Short

        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"
        Fehl_Detail = False
        If Next_AbPla_Index < 2 Then
            Fehl_Code = "E-E19-FL001"
            P99_FehlerBehandlung()
            Me.Close()
            Exit Sub
        End If
        If Not IsNumeric(TextBox1.Text) Then
            Fehl_Code = "E-E19-P0101"
            P99_FehlerBehandlung()
            Exit Sub
        End If
        z = CShort(Val(TextBox1.Text))
        If z < 0 Or z > Next_AbPla_Index Then
            Fehl_Code = "E-E19-TB102"
            P99_FehlerBehandlung()
            Exit Sub
        End If
        If z - 1 = Aktu_AbPla_Index Then
            Fehl_Code = "E-E19-BU101"
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' The row is parked in the spare slot Next_AbPla_Index, the rows between move up or down
        ' by one, and the row is put back at its new place.
        If z - 1 > Aktu_AbPla_Index Then ziel = z - 1S Else ziel = z
        Form2.P51A_AblaufplanZeileKopieren(Aktu_AbPla_Index, Next_AbPla_Index)
        If ziel > Aktu_AbPla_Index Then
            For i As Short = Aktu_AbPla_Index To ziel - 1S
                Form2.P51A_AblaufplanZeileKopieren(i + 1S, i)
            Next
        Else
            For i As Short = Aktu_AbPla_Index To ziel + 1S Step -1
                Form2.P51A_AblaufplanZeileKopieren(i - 1S, i)
            Next
        End If
        Form2.P51A_AblaufplanZeileKopieren(Next_AbPla_Index, ziel)
        Form2.P51_AblaufplanZeileLoeschen(Next_AbPla_Index)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class

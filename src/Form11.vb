''' <summary>
''' Lists the unknown signals SigFehlID / SigFehlName (0 to SigFehlInd - 1).
''' </summary>
Public Class Form11

    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With ListView1
            ' Clear removes columns as well as rows, so the header is rebuilt on every load.
            .Clear()
            .Columns.Add("Signal-ID", 100, HorizontalAlignment.Center)
            .Columns.Add("Signal-Name", 400, HorizontalAlignment.Left)
            For i As Short = 0 To SigFehlInd - 1
                ' Both arrays are read at the same index, so each must hold at least SigFehlInd
                ' entries; with SigFehlInd 0 only the header shows.
                .Items.Add(New ListViewItem(New String() {SigFehlID(i), SigFehlName(i)}))
            Next
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class

''' <summary>
''' Lists the contradicting timetable rows DiWid_DiPlaZeiQ/FilQ/ZeiZ/FilZ (0 to DiWid_Index - 1).
''' </summary>
Public Class Form23

    ''' <summary>
    ''' Each load rebuilds the list from the shared DiWid_ arrays, so the window shows the
    ''' contradictions as they stand when it opens.
    ''' </summary>
    Private Sub Form23_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With ListView1
            ' Clear removes the columns as well as the items, so adding the four columns again on
            ' a later load does not duplicate them.
            .Clear()
            .Columns.Add("Zeile", 60, HorizontalAlignment.Center)
            .Columns.Add("Auswahl", 220, HorizontalAlignment.Left)
            .Columns.Add("widerspricht Zeile", 120, HorizontalAlignment.Center)
            .Columns.Add("Auswahl", 220, HorizontalAlignment.Left)
            ' With DiWid_Index 0 the loop does not run and only the headers show. Each item fills
            ' the four columns in order, e.g. "2, Alle Züge, 3, Alle Züge".
            For i As Short = 0 To DiWid_Index - 1
                .Items.Add(New ListViewItem(New String() {DiWid_DiPlaZeiQ(i).ToString, DiWid_DiPlaFilQ(i),
                                                          DiWid_DiPlaZeiZ(i).ToString, DiWid_DiPlaFilZ(i)}))
            Next
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class

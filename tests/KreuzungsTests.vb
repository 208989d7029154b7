''' <summary>Crossings in the main window: display, exclusion (Form15) and its undo.</summary>
Public Class KreuzungsTests

    <Fact>
    Public Sub Kreuzung_anklicken_schliesst_sie_aus_und_laesst_sich_zuruecknehmen()
        Using d As New Dialoge
            Dim Gezeigt As String = Nothing
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form15 Then
                               Gezeigt = CType(dlg, Form15).Label1.Text
                               Dialoge.Klicken(CType(dlg, Form15).Button1)     ' ausschließen
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            Assert.Equal(1S, Kreuz_Ind)
            f2.KreuzungsAnzeigeEinToolStripMenuItem.PerformClick()
            Dim x = CInt((Kreuz_SymPosLOX(0) + Kreuz_SymPosRUX(0)) / 2), y = CInt((Kreuz_SymPosLOY(0) + Kreuz_SymPosRUY(0)) / 2)
            Dim Maus = Sub(Name As String)
                           GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                               Invoke(f2.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
                       End Sub
            Maus("OnMouseMove")
            Maus("OnMouseDown")
            Assert.Contains("Gleis-ID 3 / Gleis-ID 14", Gezeigt)
            Assert.Equal(0S, Kreuz_Ind)
            f2.KreuzungsAnzeigeEinToolStripMenuItem.PerformClick()
            f2.KreuzungsAusschlussRückgängigToolStripMenuItem.PerformClick()
            Assert.Equal(1S, Kreuz_Ind)
            f2.KreuzungsAnzeigeAusToolStripMenuItem.PerformClick()
            Assert.Empty(d.Codes)
            f2.Close()
        End Using
    End Sub

End Class

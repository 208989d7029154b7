Imports Microsoft.Win32

''' <summary>The start window (Form1) on the EEP stand-in.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_besteht_die_Pruefungen_und_zeigt_das_Fenster()
        Using d As New Dialoge
            Dim f As New Form1
            f.Show()
            Assert.Empty(d.Codes)
            Assert.True(f.Visible)
            Assert.Equal("V. 1.0.025 - 25.03.2019", f.Label9.Text)
            Assert.StartsWith("A-E00-P0105:", FTab(1))
            Assert.Equal(13, EEP_AktVers)
            Assert.EndsWith("Resourcen\", Pfad_EEP)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Einstellungs_und_Info_Eintraege_oeffnen_ihre_Dialoge()
        Using d As New Dialoge
            Dim Geoeffnet As New List(Of String)
            d.Weiter = Sub(dlg)
                           Geoeffnet.Add(dlg.Name)
                           dlg.Close()

                       End Sub
            Dim f As New Form1
            f.Show()
            f.SignaleAusschließenToolStripMenuItem.PerformClick()
            f.GleisSplinesAusschließenToolStripMenuItem.PerformClick()
            f.SonstigeToolStripMenuItem.PerformClick()
            f.InfoZumProgrammToolStripMenuItem.PerformClick()
            Assert.Equal({"Form7", "Form6", "Form8", "Form9"}, Geoeffnet)
            Assert.Empty(d.Codes)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Start_ohne_EEP_Eintrag_endet_mit_A_E00_P0105()
        Const Schluessel = "Software\Trend\EEP 13.00\EEXP"
        Dim k = Registry.LocalMachine.OpenSubKey(Schluessel)
        Dim Verz = k.GetValue("Directory"), Vers = k.GetValue("VERSION")
        Registry.LocalMachine.DeleteSubKeyTree(Schluessel)
        Try
            Using d As New Dialoge
                Dim f As New Form1
                ' Under Mono, Me.Close() inside Form1_Load ends in ObjectDisposedException.
                Record.Exception(Sub() f.Show())
                Assert.Equal({"A-E00-P0105"}, d.Codes)
                Assert.False(f.Visible)
            End Using
        Finally
            k = Registry.LocalMachine.CreateSubKey(Schluessel)
            k.SetValue("Directory", Verz)
            k.SetValue("VERSION", Vers)
        End Try
    End Sub

End Class

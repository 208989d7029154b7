''' <summary>The main window (Form2) on the sample layouts of the EEP stand-in.</summary>
Public Class HauptfensterTests

    <Fact>
    Public Sub Import_Zeile_Speichern_und_Laden_ergibt_denselben_Ablaufplan()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            Assert.True(File.Exists(PexOrdner() & "PEX_Strecke.pex"))
            Assert.Equal(3, StaZi_Dim)
            Assert.NotNull(f2.PictureBox1.Image)
            ZeileAnlegen(f2, "1", "2")
            Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))

            f2.Button8.PerformClick()                   ' Speichern
            Assert.Contains("H-E02-P3401", d.Codes)
            f2.Button9.PerformClick()                   ' Schließen
            Assert.True(f2.IsDisposed)

            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
            f2.Button7.PerformClick()                   ' PlanEx-Anlage laden
            Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Weichen_Anlage_fuehrt_ueber_den_Abzweig_zum_zweiten_Ziel()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Weiche")
            Assert.Equal("RXX", EEP_WeichenTyp(2))
            ZeileAnlegen(f2, "1", "3")
            Assert.Equal({"S0001>S0003:2,3,6,7"}, Zeilen(f2))
            Assert.Empty(d.Codes)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Kreuzungs_Anlage_findet_die_Kreuzung()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            Assert.Equal(1S, Kreuz_Ind)
            ZeileAnlegen(f2, "3", "4")
            Assert.Equal({"S0003>S0004:12,13,14,15"}, Zeilen(f2))
            f2.Close()
        End Using
    End Sub

End Class

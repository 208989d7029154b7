Imports Microsoft.Win32

''' <summary>The start window (Form1) on the EEP stand-in.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_besteht_die_Pruefungen_und_zeigt_das_Fenster()
        Using d As New Dialoge
            ' A start that passes every check shows no message and leaves the window visible.
            Dim f As New Form1
            f.Show()
            Assert.Empty(d.Codes)
            Assert.True(f.Visible)
            Assert.Equal("V. 1.0.025 - 25.03.2019", f.Label9.Text)
            Assert.StartsWith("A-E00-P0105:", FTab(1))
            ' The registry set up for the tests gives 13 as the current version and a program path
            ' ending in the resource folder.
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
                           ' Each dialog is only noted by name and closed, so the four menu items
                           ' must open their forms in this order.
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
        ' Directory and VERSION are read before the key tree is deleted, so Finally can recreate
        ' the key with both values.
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

    <Theory>
    <InlineData("J", "wählen")>
    <InlineData("J", "abbrechen")>
    <InlineData("N", "")>
    Public Sub Mehrere_EEP_Versionen_Wahl_in_Form5_oder_Voreinstellung(VersWahl As String, Aktion As String)
        Const Schluessel = "Software\Trend\EEP 14.00\EEXP"
        Dim k13 = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP 13.00\EEXP")
        ' A second version key is made with the same directory and a user path copied from the
        ' first, so two versions are found; Finally deletes both new keys.
        Dim k = Registry.LocalMachine.CreateSubKey(Schluessel)
        k.SetValue("Directory", k13.GetValue("Directory")) : k.SetValue("VERSION", 786432)
        Registry.CurrentUser.CreateSubKey(Schluessel).SetValue("ANLPath",
            Registry.CurrentUser.OpenSubKey("Software\Trend\EEP 13.00\EEXP").GetValue("ANLPath"))
        Try
            ' VorEEP14=J makes 14 the preset version, and VersWahl decides whether Form5 asks at
            ' all.
            Using e As New Einstellungen("VersWahl=" & VersWahl, "VorEEP13=N", "VorEEP14=J"), d As New Dialoge
                Dim Versionen As String = Nothing
                d.Weiter = Sub(dlg)
                               Dim f5 = CType(dlg, Form5)
                               ' One character per radio button, "1" if enabled: "00110" means
                               ' only buttons 3 and 4 can be chosen, and Versionen stays Nothing
                               ' when Form5 never opens.
                               Versionen = String.Join("", {f5.RadioButton1, f5.RadioButton2, f5.RadioButton3, f5.RadioButton4, f5.RadioButton5}.Select(Function(r) If(r.Enabled, "1", "0")))
                               If Aktion = "abbrechen" Then
                                   f5.Close()
                               Else
                                   f5.RadioButton4.Checked = True
                                   ' Keeping the choice stores VersWahl=N, which the assertion
                                   ' below reads back.
                                   f5.CheckBox1.Checked = True         ' keep the choice
                                   Dialoge.Klicken(f5.Button1)
                               End If
                           End Sub
                ' Shared start state from earlier tests is reset so that this Form1 runs the
                ' version check again from scratch.
                Form1.KzWeiter = False
                EEP_AktVers = 0
                Dim f As New Form1
                Record.Exception(Sub() f.Show())
                If Aktion = "abbrechen" Then
                    Assert.True(f.IsDisposed)
                Else
                    Assert.Equal(If(VersWahl = "J", "00110", Nothing), Versionen)
                    Assert.Equal(14, EEP_AktVers)
                    Assert.True(f.Visible)
                    Assert.Equal("N", Einstellungen.Wert("VersWahl"))
                    f.Close()
                End If
            End Using
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(Schluessel)
            Registry.CurrentUser.DeleteSubKeyTree(Schluessel)
        End Try
    End Sub

    <Fact>
    Public Sub Update_Pruefung_ohne_Web_meldet_H_E01_P0201_die_sich_ausschliessen_laesst()
        ' The page is fetched through a proxy on a closed port of this machine: no answer.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Try
            Using e As New Einstellungen("ChkUpdat=J"), d As New Dialoge
                ' The answer excludes the message from now on, so it is written to MeldAusschl.txt
                ' and the second start shows nothing.
                d.Antwort("H-E01-P0201") = 7                    ' Meldung künftig ausschließen
                d.DetailsZeigen = True
                Dim f As New Form1
                f.Show()
                Assert.True(f.Visible)
                Assert.Equal({"H-E01-P0201"}, d.Codes)
                Assert.Equal({"H-E01-P0201"}, File.ReadAllLines(Pfad_PlanEx & "MeldAusschl.txt"))
                Assert.Equal("Die Update-Seite ist nicht erreichbar. Das Programm läuft ohne Update-Prüfung weiter.", d.Details.Single())
                f.Close()
                f = New Form1
                f.Show()
                Assert.Equal({"H-E01-P0201"}, d.Codes)          ' not shown again
                f.Close()
                Dim f2 = Hauptfenster(d)                        ' Form2's menu clears the list
                ' The menu entry deletes the exclusion file; Finally resets AusInd so that no
                ' exclusion is carried into later tests.
                f2.MeldungsToolStripMenuItem.PerformClick()
                Assert.False(File.Exists(Pfad_PlanEx & "MeldAusschl.txt"))
                f2.Close()
            End Using
        Finally
            Net.WebRequest.DefaultWebProxy = Nothing
            AusInd = 0
        End Try
    End Sub

    <Fact>
    Public Sub Andere_Version_auf_der_Seite_bietet_das_Update_an()
        ' Port 0 lets the system pick a free port, read back through LocalEndpoint when the proxy
        ' is set.
        Dim Server As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Server.Start()
        Dim Anfrage = Threading.Tasks.Task.Run(
            Sub()
                ' The listener serves one request: it reads up to 4096 bytes once, sends a fixed
                ' HTTP/1.0 page and closes the connection.
                Using c = Server.AcceptTcpClient(), s = c.GetStream()
                    Dim Puffer(4095) As Byte
                    s.Read(Puffer, 0, Puffer.Length)
                    Dim Seite = Text.Encoding.UTF8.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/html" & vbCrLf & vbCrLf &
                                                           "<p>PlanEx_Easy (interne Kennung PEX100-V1.0.026/01.12.2026)</p>")
                    s.Write(Seite, 0, Seite.Length)
                End Using
            End Sub)
        ' With the proxy pointing at the listener, the update request gets the fake page whatever
        ' address it asks for.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(Server.LocalEndpoint, Net.IPEndPoint).Port)
        Try
            Using e As New Einstellungen("ChkUpdat=J"), d As New Dialoge
                Dim Angebot As String = Nothing
                d.Weiter = Sub(dlg)
                               ' The offer must name the version from the page; clicking Button1
                               ' sets KzUpdateAktiv, which Finally clears for the next tests.
                               Angebot = CType(dlg, Form4).Label1.Text
                               Dialoge.Klicken(CType(dlg, Form4).Button1)      ' jetzt aktualisieren
                           End Sub
                Dim f As New Form1
                Record.Exception(Sub() f.Show())                ' the start window closes in Load
                Assert.Contains("PEX100-V1.0.026", Angebot)
                Assert.True(KzUpdateAktiv)
                Assert.True(f.IsDisposed)
            End Using
        Finally
            Net.WebRequest.DefaultWebProxy = Nothing
            KzUpdateAktiv = False
            Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Sonstige_Einstellungen_pruefen_Eingaben_und_gelten_beim_naechsten_Start()
        Using e As New Einstellungen(), d As New Dialoge
            d.Weiter = Sub(dlg)
                           Dim f8 = CType(dlg, Form8)
                           ' The first Form8 gets "x" while no code is recorded yet, which is
                           ' refused; the second gets "7", which is stored.
                           f8.TextBox4.Text = If(d.Codes.Count = 0, "x", "7")
                           Dialoge.Klicken(f8.Button1)                 ' Speichern
                       End Sub
            Dim f As New Form1
            f.Show()
            f.SonstigeToolStripMenuItem.PerformClick()
            Assert.Equal({"E-E08-BT100"}, d.Codes)
            ' The delay is stored with four digits, so 7 becomes "0007".
            Assert.Equal("0007", Einstellungen.Wert("FreigaVerz"))
            f.Close()
            ' Clearing the value before a new start shows that the start reads 7 back from the
            ' settings.
            Vor_FreigVerz = 0
            f = New Form1
            f.Show()
            Assert.Equal(7S, Vor_FreigVerz)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Handbuch_startet_den_Reader_oder_meldet_E_E00_P9200()
        Using d As New Dialoge
            Dim f As New Form1
            f.Show()
            f.HandbuchToolStripMenuItem.PerformClick()
            ' Without a reader the manual gives E-E00-P9200; the second click adds no code, as the
            ' same single entry shows.
            Assert.Equal({"E-E00-P9200"}, d.Codes)
            Pfad_PDF = Aufnehmer()                              ' a reader that is there
            f.HandbuchToolStripMenuItem.PerformClick()
            Assert.Equal({"E-E00-P9200"}, d.Codes)
            Assert.True(File.Exists(Aufgenommen()))             ' the manual it gets
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Homepage_geht_an_den_Browser_und_das_Programm_laeuft_weiter()
        Using d As New Dialoge
            Dim f As New Form1
            f.Show()
            ' BROWSER is set to the recording script so that the opened address can be read back
            ' and compared with PathFM.
            Environment.SetEnvironmentVariable("BROWSER", Aufnehmer())     ' xdg-open's browser
            f.LorvivansHomepageToolStripMenuItem.PerformClick()
            Assert.Equal(Einstellungen.Wert("PathFM"), Aufgenommen())
            Assert.True(f.Visible)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Aufnehmer and Aufgenommen share this fixed temp path: the script writes its argument there
    ''' and the polling reads it back.
    ''' </summary>
    Private Shared ReadOnly Aufnahme As String = Path.GetTempPath() & "pex100_aufnahme"

    ''' <summary>A program that notes its argument, as a reader or a browser would open it.</summary>
    Private Shared Function Aufnehmer() As String
        ' The old recording is deleted first so that Aufgenommen cannot return the result of an
        ' earlier test.
        File.Delete(Aufnahme)
        File.WriteAllText(Aufnahme & ".sh", "#!/bin/sh" & vbLf & "echo ""$1"" > " & Aufnahme & vbLf)
        ' WaitForExit makes sure the script can be run before its path is returned.
        Process.Start("chmod", "+x " & Aufnahme & ".sh").WaitForExit()
        Return Aufnahme & ".sh"
    End Function

    Private Shared Function Aufgenommen() As String
        ' The script runs on its own, so the file is polled up to 50 times at 100 ms, about five
        ' seconds, and must be non-empty; after that Nothing is returned.
        For i = 1 To 50
            If File.Exists(Aufnahme) AndAlso File.ReadAllText(Aufnahme) <> "" Then Return File.ReadAllText(Aufnahme).Trim()
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Registrierung_aus_Form9_wird_vom_Lizenz_Platzhalter_abgelehnt()
        Using d As New Dialoge
            Dim Gruppen As New List(Of String)
            d.Weiter = Sub(dlg)
                           Dim f9 = TryCast(dlg, Form9)
                           Dim f60 = TryCast(dlg, Form60)
                           If f9 IsNot Nothing Then
                               ' The first Form9 goes on through Button1, later ones through
                               ' Button2; Label2 is noted after the click in either case.
                               If Gruppen.Count = 0 Then Dialoge.Klicken(f9.Button1) Else Dialoge.Klicken(f9.Button2)
                               Gruppen.Add(f9.Label2.Text)
                           ElseIf f60 IsNot Nothing AndAlso f60.Button1.Visible Then
                               Dialoge.Klicken(f60.Button1)                     ' weiter zur Serien-Nr.
                           ElseIf f60 IsNot Nothing AndAlso f60.GroupBox2.Visible Then
                               ' All five serial fields get "1234", which is refused, so the group
                               ' noted next is G04.
                               For Each t In {f60.TextBox1, f60.TextBox2, f60.TextBox3, f60.TextBox4, f60.TextBox5}
                                   t.Text = "1234"
                               Next
                               Dialoge.Klicken(f60.Button2)
                           ElseIf f60 IsNot Nothing AndAlso f60.GroupBox4.Visible Then
                               Gruppen.Add("G04")                               ' Serien-Nr. abgelehnt
                               Dialoge.Klicken(f60.Button6)
                           Else
                               dlg.Close()
                           End If
                       End Sub
            Dim f As New Form1
            f.Show()
            f.InfoZumProgrammToolStripMenuItem.PerformClick()
            Assert.Equal({"Nicht registriert", "G04", "Nicht registriert"}, Gruppen)
            Assert.False(RegOK)
            Assert.False(File.Exists(RegDSN))
            f.Close()
        End Using
    End Sub

    ''' <summary>Form7 or Form6: excludes an entry, tries it a second time, and saves.</summary>
    Private Shared Sub Ausschliessen(Menue As Func(Of Form1, ToolStripMenuItem), Eintrag As String, d As Dialoge)
        ' The first two Weiter calls exclude the entry, the second time on the entry already
        ' excluded, and the third saves; Schritt counts these calls.
        Dim Schritt = 0
        d.Weiter = Sub(dlg)
                       Dim lv = CType(dlg.Controls.Find("ListView1", True)(0), ListView)
                       Dim Knopf = Function(n As String) CType(dlg.Controls.Find(n, True)(0), Button)
                       If Schritt < 2 Then
                           ' The row is the first one in which any column, trimmed, equals
                           ' Eintrag, and it is focused before the click is raised.
                           lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(x) x.Text.Trim() = Eintrag)).Focused = True
                           Ereignis(lv, "OnClick", EventArgs.Empty)
                           Dialoge.Klicken(Knopf("Button1"))       ' ausschließen
                       Else
                           Dialoge.Klicken(Knopf("Button3"))       ' Speichern
                       End If
                       Schritt += 1
                   End Sub
        Dim f As New Form1
        f.Show()
        Menue(f).PerformClick()
        f.Close()
        ' Weiter is put back to ending every dialog so that the calling test's import is not
        ' driven by these steps.
        d.Weiter = AddressOf Beenden
    End Sub

    <Fact>
    Public Sub Signaltyp_Ausschluss_wirkt_beim_Einlesen()
        Using d As New Dialoge
            Ausschliessen(Function(f) f.SignaleAusschließenToolStripMenuItem, "Hp_Blocksignal", d)
            Assert.Equal({"E-E07-BU101"}, d.Codes)
            Dim Datei = Pfad_PlanEx & "SignalTypAuschl.txt"
            Try
                Assert.Contains("Signal-Typ  [Hp_Blocksignal]  ist", d.Texte(0))
                ' The type file holds one trimmed line, the excluded type.
                Assert.Equal({"Hp_Blocksignal"}, File.ReadAllLines(Datei).Select(Function(z) z.Trim()))
                Dim f2 = Hauptfenster(d)
                Importieren(d, f2, "PEX_Strecke")
                ' With Hp_Blocksignal excluded, only one signal is left of the three the straight
                ' layout gives.
                Assert.Equal(1S, StaZi_Dim)                     ' only the Ks signal is left
                f2.Close()
            Finally
                File.Delete(Datei)
                PEX100.My.MyProject.Forms.Form21 = Nothing     ' the import keeps its exclusion lists
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Gleisstil_Ausschluss_wirkt_beim_Einlesen()
        Using d As New Dialoge
            Ausschliessen(Function(f) f.GleisSplinesAusschließenToolStripMenuItem, "Standardgleis", d)
            Assert.Equal({"E-E06-BU101"}, d.Codes)
            Dim Datei = Pfad_PlanEx & "StilAuschl.txt"
            Try
                Dim Entfernt = False
                d.Weiter = Sub(dlg)                         ' the excluded style, then an available one, then "entfernen"
                               If Entfernt Then Exit Sub
                               Entfernt = True
                               Dim Liste = Function(n As String) CType(dlg.Controls.Find(n, True)(0), ListView)
                               Liste("ListView2").Items(0).Focused = True
                               Ereignis(Liste("ListView2"), "OnClick", EventArgs.Empty)
                               ' The first excluded style is picked in ListView2 and
                               ' Holzschwellengleis in ListView1; the guard Entfernt lets these
                               ' clicks run only on the first call.
                               Liste("ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(x) x.Text.Trim() = "Holzschwellengleis")).Focused = True
                               Ereignis(Liste("ListView1"), "OnClick", EventArgs.Empty)
                               Dialoge.Klicken(CType(dlg.Controls.Find("Button2", True)(0), Button))
                               Dialoge.Klicken(CType(dlg.Controls.Find("Button3", True)(0), Button))   ' Speichern
                           End Sub
                Dim f As New Form1
                f.Show()
                f.GleisSplinesAusschließenToolStripMenuItem.PerformClick()
                f.Close()
                d.Weiter = AddressOf Beenden
                Assert.Contains("Standardgleis", File.ReadAllText(Datei))   ' still excluded
                Dim f2 = Hauptfenster(d)
                Importieren(d, f2, "PEX_Strecke")               ' every track has the excluded style
                ' With every track in the excluded style the import finds no tracks and ends with
                ' A-E21-P1206 after the earlier error.
                Assert.Equal({"E-E06-BU101", "A-E21-P1206"}, d.Codes)
            Finally
                File.Delete(Datei)
                PEX100.My.MyProject.Forms.Form21 = Nothing     ' the import keeps its exclusion lists
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Grenzwertpruefung_und_Parameter_Zeilen()
        Dim KzFehl As Boolean
        ' The upper bound is inclusive: 10 in 0 to 10 passes, 11 sets KzFehl.
        P96_GrenzwertPruefung("10", 0, 10, KzFehl) : Assert.False(KzFehl)
        P96_GrenzwertPruefung("11", 0, 10, KzFehl) : Assert.True(KzFehl)
        Dim Name As String = Nothing, Wert As String = Nothing
        ' The name is cut at "=" without its trailing spaces, and "J" is taken as the value.
        P05_ParmSeparieren("VorEEP13  =J", Name, Wert)
        Assert.Equal({"VorEEP13", "J"}, {Name, Wert})
        ' The value keeps a single space but ends at a run of two, so "C:\EEP 13  Rest" gives
        ' "C:\EEP 13".
        P05_ParmSeparieren("PathEEP   =C:\EEP 13  Rest", Name, Wert)
        Assert.Equal({"PathEEP", "C:\EEP 13"}, {Name, Wert})
    End Sub

    <Fact>
    Public Sub Grundstellung_in_Form8_setzt_die_Werte_zurueck_und_loescht_Ausschluesse()
        Dim Stile = Application.StartupPath & "/StilAuschl.txt"
        ' An existing style exclusion file lets the reset be checked for deleting it.
        File.WriteAllText(Stile, "1     Standardgleis" & vbLf)
        Using e As New Einstellungen("FreigaVerz=0007"), d As New Dialoge
            d.Antwort("F-E08-BU301") = 4                            ' Gleisstil-Ausschlüsse löschen: Ja
            Dim Schritt = 0
            d.Weiter = Sub(dlg)
                           Dim f8 = CType(dlg, Form8)
                           ' The first call clicks Button3, the reset, and the second clicks
                           ' Button1 to save; the asked question is answered Yes, so the file is
                           ' deleted and the delay goes back to "0002".
                           If Schritt = 0 Then Dialoge.Klicken(f8.Button3) Else Dialoge.Klicken(f8.Button1)
                           Schritt += 1
                       End Sub
            Dim f As New Form1
            f.Show()
            f.SonstigeToolStripMenuItem.PerformClick()
            Assert.Equal({"F-E08-BU301"}, d.Codes)
            Assert.False(File.Exists(Stile))
            Assert.Equal("0002", Einstellungen.Wert("FreigaVerz"))
            f.Close()
        End Using
    End Sub

End Class

''' <summary>The main window (Form2) on the sample layouts of the EEP stand-in.</summary>
Public Class HauptfensterTests

    <Fact>
    Public Sub Import_Zeile_Speichern_und_Laden_ergibt_denselben_Ablaufplan()
        ' Every dialog the window opens during the test goes through d: d.Antwort holds preset
        ' answers by message code, d.Dateien queues the file a file dialog returns, and d.Codes
        ' records each message code shown, in order, which the assertions below compare.
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            Assert.True(File.Exists(PexOrdner() & "PEX_Strecke.pex"))
            ' The straight sample layout yields three entries in StaZi_Dim after the import, and
            ' the import also leaves a picture in PictureBox1.
            Assert.Equal(3, StaZi_Dim)
            Assert.NotNull(f2.PictureBox1.Image)
            ZeileAnlegen(f2, "1", "2")
            ' A row reads as start signal, ">", target signal, ":" and the track IDs passed, so
            ' from signal 1 to 2 the route runs over tracks 2, 3 and 4.
            Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))

            d.Antwort("F-E02-BU091") = 5                ' Schließen ohne Sichern? Nein
            ' With an unsaved row the close button asks first, and the preset answer keeps the
            ' window open, which the next assertion checks.
            f2.Button9.PerformClick()
            Assert.False(f2.IsDisposed)
            f2.Button8.PerformClick()                   ' Speichern
            Assert.Contains("H-E02-P3401", d.Codes)
            ' After the save at Button8 the plan has no unsaved change left, so this close asks
            ' nothing and disposes the form; d.Codes therefore holds just the one question and the
            ' save note.
            f2.Button9.PerformClick()                   ' Schließen, nun ohne Frage
            Assert.True(f2.IsDisposed)
            Assert.Equal({"F-E02-BU091", "H-E02-P3401"}, d.Codes)

            ' The closed Form2 is disposed, so reading the default instance again yields a new,
            ' empty window; the plan can only come back from the .pex file.
            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
            f2.Button7.PerformClick()                   ' PlanEx-Anlage laden
            Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))
            ' Deleting the plan is confirmed through its message, and the assertion after the menu
            ' click shows that every row is gone.
            d.Antwort("F-E02-ME001") = 4                ' Ablaufplan löschen: Ja
            f2.AblaufplanLöschenToolStripMenuItem.PerformClick()
            Assert.Empty(Zeilen(f2))
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Weichen_Anlage_fuehrt_ueber_den_Abzweig_zum_zweiten_Ziel()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Weiche")
            ' Track 2 of the switch layout is a switch, and the route from 1 to 3 must take its
            ' branch, which is why it passes tracks 6 and 7 rather than the straight track.
            Assert.Equal("RXX", EEP_WeichenTyp(2))
            ZeileAnlegen(f2, "1", "3")
            Assert.Equal({"S0001>S0003:2,3,6,7"}, Zeilen(f2))
            Assert.Empty(d.Codes)
            f2.Close()

            f2 = PEX100.My.MyProject.Forms.Form2            ' die Anlage noch einmal einlesen
            f2.Show()
            ' Choosing the layout a second time brings up message F-E02-P0701, and it is the only
            ' code of this test; the answer lets the reading go on, so EEP_Ind ends at 8.
            d.Antwort("F-E02-P0701") = 4
            d.Dateien.Enqueue(AnlagenOrdner() & "PEX_Weiche.anl3")
            f2.EEPAnlageBestimmenToolStripMenuItem.PerformClick()
            Assert.Equal({"F-E02-P0701"}, d.Codes)
            Assert.Equal(8, EEP_Ind)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Kreuzungs_Anlage_findet_die_Kreuzung()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            ' The crossing layout holds exactly one crossing, and the signal control file written
            ' by the import names the old form signal used there.
            Assert.Equal(1S, Kreuz_Ind)
            Assert.Contains("Formsignal_alt", File.ReadAllText(Pfad_PlanEx & "SignalKontrolle.txt"))
            ZeileAnlegen(f2, "3", "4")
            Assert.Equal({"S0003>S0004:12,13,14,15"}, Zeilen(f2))
            f2.Button8.PerformClick()
            f2.Close()
            f2 = PEX100.My.MyProject.Forms.Form2                ' loaded in the same session: the
            f2.Show()                                           ' signal control is not asked again
            d.Dateien.Enqueue(PexOrdner() & "PEX_Kreuzung.pex")
            f2.Button7.PerformClick()
            Assert.Equal({"S0003>S0004:12,13,14,15"}, Zeilen(f2))
            ' Saving leaves its note H-E02-P3401, and loading in the same session raises no
            ' further message, so that note is the only code recorded.
            Assert.Equal({"H-E02-P3401"}, d.Codes)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Zeilen_verschieben_aendern_und_entfernen_ueber_Form20()
        Using d As New Dialoge
            Dim Wahl As Button = Nothing, Nach As String = Nothing
            ' Dispatches on the dialog type: Form20 gets the button held in Wahl, Form19 gets Nach
            ' as its target row, and any other dialog is ended; Wahl and Nach are captured by
            ' reference, so setting them before each ZeileWaehlen picks that call's action.
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form20 Then
                               Dialoge.Klicken(Wahl)
                           ElseIf TypeOf dlg Is Form19 Then
                               CType(dlg, Form19).TextBox1.Text = Nach
                               Dialoge.Klicken(CType(dlg, Form19).Button1)
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            ZeileAnlegen(f2, "1", "2")
            ZeileAnlegen(f2, "2", "3")
            Assert.Equal({"S0001>S0002:2,3,4", "S0002>S0003:4,5,6"}, Zeilen(f2))

            ' Button2 of Form20 moves the chosen row, and Nach = "2" puts it behind row 2; row 0,
            ' entered first, thus ends up last.
            Wahl = PEX100.My.MyProject.Forms.Form20.Button2 : Nach = "2"
            ZeileWaehlen(f2, 0)                         ' verschieben hinter Zeile 2
            Assert.Equal({"S0002>S0003:4,5,6", "S0001>S0002:2,3,4"}, Zeilen(f2))

            Wahl = PEX100.My.MyProject.Forms.Form20.Button1
            ZeileWaehlen(f2, 1)                         ' ändern: Verzögerung und Priorität
            f2.TextBox6.Text = "5"
            f2.TextBox7.Text = "1"
            f2.Button10.PerformClick()
            ' Columns 7 and 8 of the list hold the delay and the priority, so the two values typed
            ' in before Button10 must show there on the changed row.
            Assert.Equal({"5", "1"}, {f2.ListView1.Items(1).SubItems(7).Text, f2.ListView1.Items(1).SubItems(8).Text})

            Wahl = PEX100.My.MyProject.Forms.Form20.Button3
            ZeileWaehlen(f2, 1)                         ' entfernen: the row entered first
            Assert.Equal({"S0002>S0003:4,5,6"}, Zeilen(f2))
            Assert.Empty(d.Codes)

            f2.Button8.PerformClick()                   ' the plan without the removed row
            f2.Close()
            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
            f2.Button7.PerformClick()
            Assert.Equal({"S0002>S0003:4,5,6"}, Zeilen(f2))
            ' After reloading, the direct-plan tables hold one entry, whose start signal and first
            ' target are signals 1 and 2; the row removed before saving is not stored.
            Assert.Equal(1S, DiPla_Index)
            Assert.Equal({1S, 2S}, {DiPla_StartSignalInd(0), DiPla_ZielSignale(0, 0)})
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Gezeichnetes_Signal_liegt_in_seiner_Klickflaeche_und_wird_dort_gewaehlt()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            Dim i = Array.IndexOf(StaZi_Signal, "S0001")
            ' The label box is inclusive on both ends, so for example LOX 10, RUX 19, LOY 5 and
            ' RUY 12 give 10 × 8 = 80 pixels.
            Dim Flaeche = (StaZi_SymPosRUX(i) - StaZi_SymPosLOX(i) + 1) * (StaZi_SymPosRUY(i) - StaZi_SymPosLOY(i) + 1)
            Assert.True(Bildpunkte(f2, StaZi_SymPosLOX(i), StaZi_SymPosLOY(i), StaZi_SymPosRUX(i), StaZi_SymPosRUY(i),
                                   Function(c) c.R > 200 AndAlso c.G > 200 AndAlso c.B < 100) > Flaeche / 2)    ' the yellow label
            f2.Button2.PerformClick()
            f2.Button6.PerformClick()
            f2.Button25.PerformClick()
            f2.Button11.PerformClick()                  ' Start, then the label
            ' Clicking inside the same box must choose signal 0001, so the click area and the
            ' drawn label share one set of coordinates.
            FlaecheAnklicken(f2, StaZi_SymPosLOX(i), StaZi_SymPosLOY(i), StaZi_SymPosRUX(i), StaZi_SymPosRUY(i))
            Assert.Equal("0001", f2.TextBox1.Text)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Signal_Eingaben_werden_geprueft()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            f2.Button2.PerformClick()
            f2.Button6.PerformClick()
            f2.Button25.PerformClick()
            f2.Button11.PerformClick()
            ' "x" is not a number and "9" is a number with no signal behind it; both raise errors,
            ' and only "1" is taken as the start signal.
            Eingeben(f2.TextBox1, "x")
            Eingeben(f2.TextBox1, "9")
            Eingeben(f2.TextBox1, "1")
            f2.Button17.PerformClick()
            f2.Button12.PerformClick()
            Eingeben(f2.TextBox2, "1")
            f2.Button18.PerformClick()
            Eingeben(f2.TextBox2, "2")
            f2.Button18.PerformClick()
            f2.Button23.PerformClick()
            f2.RadioButton2.Checked = True
            ' Selecting a signal, a target and a priority of 5 is refused, so no row is added and
            ' four error codes are recorded in order.
            f2.TextBox7.Text = "5"                      ' priority above 2
            f2.Button10.PerformClick()
            Assert.Empty(Zeilen(f2))
            Assert.Equal({"E-E02-P2301", "E-E02-P2302", "E-E02-BU181", "E-E02-P3011"}, d.Codes)
            ' The second message text names the unknown signal number in brackets.
            Assert.Equal("Signal  [9]  nicht bekannt!", d.Texte(1).Trim())
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Startsignal_mit_nur_einer_Funktion_wird_abgewiesen()
        ' The ini path is built with forward slashes so that it opens on a file system that does
        ' not accept backslashes.
        Dim Ini = Pfad_EEP.Replace("\", "/") & "Signale/Signale/Hp_Blocksignal.ini"
        Dim Vorher = File.ReadAllText(Ini)
        Using d As New Dialoge
            Try
                ' The signal ini is replaced by one with only a single function; Finally writes
                ' the saved text back even when an assertion fails, so the next tests see the full
                ' file.
                File.WriteAllText(Ini, "[Model_SignalFunc]" & vbLf & "SF_01_FN_NAME_GER = ""Hp 0""" & vbLf)
                Dim f2 = Hauptfenster(d)
                Importieren(d, f2, "PEX_Strecke")
                ZeileAnlegen(f2, "1", "2")
                Assert.Empty(Zeilen(f2))
                Assert.Contains("E-E02-P3002", d.Codes)     ' the start signal cannot show proceed
                f2.Close()
            Finally
                File.WriteAllText(Ini, Vorher)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Anlage_ohne_Gleise_endet_mit_A_E21_P1206()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            ' A layout with a track system but no tracks ends the import with one message and
            ' writes no .pex file.
            File.WriteAllText(AnlagenOrdner() & "PEX_Leer.anl3", "<sutrackp><Gleissystem GleissystemID=""1""/></sutrackp>")
            Importieren(d, f2, "PEX_Leer")
            Assert.Equal({"A-E21-P1206"}, d.Codes)
            Assert.False(File.Exists(PexOrdner() & "PEX_Leer.pex"))
        End Using
    End Sub

    <Fact>
    Public Sub Anlage_mit_einem_Gleis_ueber_100_wird_eingelesen()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Dim Strecke = File.ReadAllText(AnlagenOrdner() & "PEX_Strecke.anl3")
            ' Replace with a count of 1 lengthens only the first track of length 5000 to 15000, so
            ' exactly one track is long and the rest stay as they were.
            File.WriteAllText(AnlagenOrdner() & "PEX_Lang.anl3", New Text.RegularExpressions.Regex("Laenge=""5000""").Replace(Strecke, "Laenge=""15000""", 1))
            Importieren(d, f2, "PEX_Lang")
            Assert.True(File.Exists(PexOrdner() & "PEX_Lang.pex"))
            ZeileAnlegen(f2, "1", "2")                      ' draws the layout again from its stored course
            ' StepAnz must hold 100 for at least one track; the long track is drawn with the full
            ' step count.
            Assert.Contains(100S, StepAnz)                  ' the long track fills all its steps
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Laden_mit_unbekanntem_Signal_listet_es_in_Form11()
        Using d As New Dialoge
            Dim Liste As String() = Nothing
            d.Weiter = Sub(dlg)
                           ' Each Form11 entry is recorded as its first column, a space and its
                           ' second column, so "3 Ks_Einfahrsignal" means signal 3 of that type.
                           If TypeOf dlg Is Form11 Then Liste = CType(dlg, Form11).ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
                           Beenden(dlg)
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            ZeileAnlegen(f2, "1", "2")
            f2.Button8.PerformClick()
            f2.Close()
            Dim Ini = Pfad_EEP.Replace("\", "/") & "Signale/Signale/Ks_Einfahrsignal.ini"
            Dim IniUnp = Pfad_EEP_Unp.Replace("\", "/") & "Signale/Signale/Ks_Einfahrsignal.ini"
            ' Both copies of the signal ini, packed and unpacked, are moved aside so that loading
            ' finds the signal type unknown; Finally moves them back under their names.
            File.Move(Ini, Ini & ".weg") : File.Move(IniUnp, IniUnp & ".weg")
            Try
                d.Antwort("W-E02-P1401") = 4                ' Liste
                f2 = PEX100.My.MyProject.Forms.Form2
                f2.Show()
                d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
                f2.Button7.PerformClick()
                Assert.Equal({"3 Ks_Einfahrsignal"}, Liste)
                ' Although a signal is unknown, the row it belongs to is still loaded as stored.
                Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))
                f2.Close()
            Finally
                File.Move(Ini & ".weg", Ini) : File.Move(IniUnp & ".weg", IniUnp)
                File.Delete(Pfad_PlanEx & "SignalKontrolle.txt")     ' it now holds the signal as unknown,
                SigKon_Ind = 0                                          ' as does the table a new start reads
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Zeilen_fuer_eine_Route_und_einen_Zug()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            ' Auswahl picks the kind of row: Button1 gives a route row ("R") for the name in
            ' Eintrag, Button4 a train row ("Z").
            ZeileAnlegen(f2, "1", "2", Auswahl:=f2.Button1, Eintrag:="Personenverkehr")
            f2.Button26.PerformClick()                  ' Korrigieren: the choice of trains again
            ZeileAnlegen(f2, "2", "3", Auswahl:=f2.Button4, Eintrag:="RE_1")
            Assert.Equal({"R", "Z"}, f2.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            ' The train column is padded, so it is trimmed before comparing the names.
            Assert.Equal({"Personenverkehr", "RE_1"}, f2.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text.Trim()))
            Assert.Empty(d.Codes)
            f2.Close()
        End Using
    End Sub

End Class

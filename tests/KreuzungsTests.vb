''' <summary>Crossings in the main window: display, exclusion (Form15) and its undo.</summary>
Public Class KreuzungsTests

    <Fact>
    Public Sub Kreuzung_anklicken_schliesst_sie_aus_und_laesst_sich_zuruecknehmen()
        Using d As New Dialoge
            Dim Gezeigt As String = Nothing
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form15 Then
                               ' The label of Form15 is kept so that the track IDs of the clicked
                               ' crossing can be checked once the dialog is gone.
                               Gezeigt = CType(dlg, Form15).Label1.Text
                               Dialoge.Klicken(CType(dlg, Form15).Button1)     ' ausschließen
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            Assert.Equal(1S, Kreuz_Ind)
            ' With the display on, the crossing's box must hold at least one visible dark pixel,
            ' the drawn mark.
            f2.KreuzungsAnzeigeEinToolStripMenuItem.PerformClick()
            Assert.True(Bildpunkte(f2, Kreuz_SymPosLOX(0), Kreuz_SymPosLOY(0), Kreuz_SymPosRUX(0), Kreuz_SymPosRUY(0),
                                   Function(c) c.A > 0 AndAlso c.R < 80 AndAlso c.G < 80 AndAlso c.B < 80) > 0)   ' the drawn "O"
            ' Clicking the box opens Form15, and excluding the crossing lowers Kreuz_Ind from 1 to
            ' 0.
            FlaecheAnklicken(f2, Kreuz_SymPosLOX(0), Kreuz_SymPosLOY(0), Kreuz_SymPosRUX(0), Kreuz_SymPosRUY(0))
            Assert.Contains("Gleis-ID 3 / Gleis-ID 14", Gezeigt)
            Assert.Equal(0S, Kreuz_Ind)
            f2.KreuzungsAnzeigeEinToolStripMenuItem.PerformClick()
            ' The undo is done with the display on again and brings the crossing back, so the
            ' count is 1 once more.
            f2.KreuzungsAusschlussRückgängigToolStripMenuItem.PerformClick()
            Assert.Equal(1S, Kreuz_Ind)
            f2.KreuzungsAnzeigeAusToolStripMenuItem.PerformClick()
            Assert.Empty(d.Codes)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Individuelle_Kreuzung_wird_erfasst_gespeichert_und_wieder_geladen()
        Using e As New Einstellungen("KzKrzErm=I"), d As New Dialoge
            Kreuz_Ind = 0                           ' as on a new start: in this mode the import
            Dim Erfasst As New List(Of String)      ' leaves the crossing table as it finds it
            d.Weiter = Sub(dlg)
                           Dim f16 = TryCast(dlg, Form16)
                           If TypeOf dlg Is Form17 Then
                               Dialoge.Klicken(CType(dlg, Form17).Button2)     ' Kreuzungen erfassen
                           ElseIf f16 IsNot Nothing AndAlso Erfasst.Count = 0 Then
                               ' Two entries of "3" are needed, since the first one only unlocks
                               ' the field; 5 then goes into the second ID, and Button1 adds the
                               ' pair.
                               Eingeben(f16.TextBox1, "3")                     ' first pass unlocks
                               Eingeben(f16.TextBox1, "3")
                               Eingeben(f16.TextBox2, "5")
                               f16.Button1.PerformClick()
                               ' Only list rows with at least three columns and a first ID count,
                               ' each as "id1/id2", so header or empty rows are skipped.
                               Erfasst.AddRange(f16.ListView1.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems.Count > 2 AndAlso i.SubItems(1).Text <> "").
                                                Select(Function(i) i.SubItems(1).Text.Trim() & "/" & i.SubItems(2).Text.Trim()))
                               Dialoge.Klicken(f16.Button3)
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")                     ' a layout without crossings
            f2.IndividuelleKreuzungenBearbeitenToolStripMenuItem.PerformClick()
            Assert.Equal({"3/5"}, Erfasst)
            Assert.Equal(1S, Kreuz_Ind)
            ZeileAnlegen(f2, "1", "2")
            f2.Button8.PerformClick()
            ' Saving writes the individual crossings to their own .krz file beside the plan.
            Assert.True(File.Exists(PexOrdner() & "Krz/PEX_Strecke.krz"))
            f2.Close()
            ' Clearing Kreuz_Ind before loading shows that the crossing comes back from the .krz
            ' file and not from memory.
            Kreuz_Ind = 0
            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
            f2.Button7.PerformClick()
            Assert.Equal(1S, Kreuz_Ind)
            Assert.Equal({3, 5}, {Kreuz_GleisId1(0), Kreuz_GleisId2(0)})
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Individuelle_Kreuzung_prueft_die_Gleis_Ids()
        Using e As New Einstellungen("KzKrzErm=I"), d As New Dialoge
            Kreuz_Ind = 0
            Dim Schritt = 0, Laeuft = False          ' a step whose message is answered is not yet over
            d.Weiter = Sub(dlg)
                           Dim f16 = TryCast(dlg, Form16)
                           If TypeOf dlg Is Form17 Then
                               Dialoge.Klicken(CType(dlg, Form17).Button2)
                           ElseIf f16 IsNot Nothing AndAlso Not Laeuft Then
                               ' The array is built again on every call, but Schritt outlives the
                               ' calls, so each call takes the next entry.
                               Dim Schritte As Action() = {
                                   Sub() Eingeben(f16.TextBox1, "99", f16.ListView1),   ' the first pass checks an ID
                                   Sub() Eingeben(f16.TextBox1, ""),           ' an empty first pass unlocks only
                                   Sub() Eingeben(f16.TextBox1, "", f16.ListView1),     ' to the list, not into Gleis-Id 2
                                   Sub() Eingeben(f16.TextBox1, "x", f16.ListView1),
                                   Sub() Eingeben(f16.TextBox1, "99", f16.ListView1),
                                   Sub() Eingeben(f16.TextBox1, "3", f16.ListView1),
                                   Sub()
                                       Eingeben(f16.TextBox1, "5")                 ' Tab into Gleis-Id 2 checks 5
                                       Eingeben(f16.TextBox2, "3")
                                       f16.Button1.PerformClick()
                                   End Sub,
                                   Sub()
                                       Eingeben(f16.TextBox1, "5")
                                       Eingeben(f16.TextBox2, "5")                 ' the same track
                                   End Sub,
                                   Sub()
                                       Eingeben(f16.TextBox1, "3")
                                       Eingeben(f16.TextBox2, "5")
                                       f16.Button1.PerformClick()          ' the same crossing again
                                   End Sub,
                                   Sub() f16.Button3.PerformClick()}
                               ' Once all steps are done, further Form16 calls do nothing and the
                               ' form stays open until the last step closes it.
                               If Schritt >= Schritte.Length Then Return
                               Dim s = Schritte(Schritt)
                               Schritt += 1
                               Laeuft = True
                               ' The step runs after the handler returns; Finally clears Laeuft
                               ' even if the step throws, so later steps are not held back.
                               f16.BeginInvoke(Sub()
                                                   Try
                                                       s()
                                                   Finally
                                                       Laeuft = False
                                                   End Try
                                               End Sub)
                           ElseIf f16 Is Nothing Then
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            f2.IndividuelleKreuzungenBearbeitenToolStripMenuItem.PerformClick()
            ' Each refused entry adds one code in step order, and the accepted crossing 3/5 leaves
            ' Kreuz_Ind at 1.
            Assert.Equal({"E-E16-TB013", "E-E16-TB011", "E-E16-TB012", "E-E16-TB013", "E-E16-TB014", "E-E16-P1001"}, d.Codes)
            Assert.Equal(1S, Kreuz_Ind)
            f2.Close()
        End Using
    End Sub

End Class

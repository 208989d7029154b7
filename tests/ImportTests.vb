''' <summary>The import's own dialogs: hints (Form13), signal control (Form18), restore (Form14).</summary>
Public Class ImportTests

    <Theory>
    <InlineData(2, "S0001>S0002, S0003:2,3")>
    <InlineData(1, "")>
    Public Sub Neueinlesen_stellt_den_gesicherten_Ablaufplan_wieder_her(Knopf As Integer, Erwartet As String)
        Using d As New Dialoge
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form14 Then
                               ' Controls.Find searches child controls too, and the first match is
                               ' taken; the button is found by its name built from Knopf.
                               Dialoge.Klicken(CType(dlg.Controls.Find("Button" & Knopf, True)(0), Button))
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Weiche")
            ' A row to two targets yields the line with both targets after ">", as in the first
            ' InlineData.
            ZeileAnlegen(f2, "1", "2", "3")
            ' The signal positions of the first row are kept so they can be compared with the
            ' restored plan.
            Dim Stellungen = {AbPla_SigA1Fahrt(0), AbPla_SigA2Fahrt(0)}
            f2.Button8.PerformClick()                               ' speichert auch die .pes
            f2.Close()

            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Antwort("F-E02-P0701") = 3                            ' Zurück from the details, then
            d.DetailsZeigen = True                                  ' the option it needs: Ja
            d.Antwort("F-E21-BU021") = 4                            ' wieder herstellen: Ja
            d.Dateien.Enqueue(AnlagenOrdner() & "PEX_Weiche.anl3")
            f2.EEPAnlageBestimmenToolStripMenuItem.PerformClick()
            ' The codes come in order: the save note, the question when the layout is chosen
            ' again, and the question whether to restore.
            Assert.Equal({"H-E02-P3401", "F-E02-P0701", "F-E21-BU021"}, d.Codes)
            ' An empty Erwartet means the plan is empty, so an empty array is expected instead of
            ' a single empty row.
            Assert.Equal(If(Erwartet = "", {}, {Erwartet}), Zeilen(f2))
            If Erwartet <> "" Then Assert.Equal(Stellungen, {AbPla_SigA1Fahrt(0), AbPla_SigA2Fahrt(0)})
            If Erwartet = "" Then                                   ' the empty plan takes new rows
                ZeileAnlegen(f2, "1", "2")
                Assert.Equal({"S0001>S0002:2,3,4"}, Zeilen(f2))
            End If
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Hinweise_der_Einlesung_zeigen_ihre_Details()
        Using d As New Dialoge
            Dim Zeilen As String() = Nothing, Details As String = Nothing
            d.Weiter = Sub(dlg)
                           Dim f21 = TryCast(dlg, Form21), f13 = TryCast(dlg, Form13)
                           ' Form21 is seen more than once; Hints is clicked only while its
                           ' Button3 is enabled and before any hints are recorded, so it is not
                           ' opened a second time.
                           If f21 IsNot Nothing AndAlso f21.Button3.Enabled AndAlso Zeilen Is Nothing Then
                               Dialoge.Klicken(f21.Button1)             ' Hinweise
                           ElseIf f13 IsNot Nothing AndAlso Details Is Nothing Then
                               ' Column 5 of the hint list holds the message code of each hint.
                               Zeilen = f13.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text).ToArray()
                               ' The first hint is focused and the click handler raised before
                               ' Details, so TextBox1 shows the details of that hint.
                               f13.ListView1.Items(0).Focused = True
                               Ereignis(f13.ListView1, "OnClick", EventArgs.Empty)
                               f13.Button1.PerformClick()               ' Details
                               Details = f13.TextBox1.Text
                               f13.Close()
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            Assert.Equal({"W-E21-P5302"}, Zeilen)
            Assert.Equal("Der Zug steht auf einem Gleis ohne Signal.", Details)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Signalkontrolle_mit_X_geschlossen_bricht_das_Einlesen_ab()
        Using d As New Dialoge
            ' Deleting the control file, resetting SigKon_Ind and dropping the default Form18
            ' restore the state of a first start, so the import must show the signal control
            ' again.
            File.Delete(Application.StartupPath & "/SignalKontrolle.txt")    ' as on a first start
            SigKon_Ind = 0
            PEX100.My.MyProject.Forms.Form18 = Nothing
            Dim Kontrolle As Boolean
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form18 Then
                               Kontrolle = True
                               ' Closing the form through its close box rather than a button is
                               ' what ends the import.
                               dlg.Close()                              ' Schließen-Kreuz
                           Else
                               Beenden(dlg)
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            Assert.True(Kontrolle)
            Assert.True(f2.IsDisposed)                              ' the main window stops too
            ' The crossing's old form signal must not be stored as checked, since the control was
            ' closed unsaved.
            Assert.DoesNotContain("Formsignal_alt" & vbCrLf & "LfdNr=00000,Geprueft=J", File.ReadAllText(Application.StartupPath & "/SignalKontrolle.txt"))
        End Using
    End Sub

    <Theory>
    <InlineData("2:Hp 0;3:Hp 1", "A-E18-P1004")>
    <InlineData("1:Hp 0;2:Hp 1", "")>
    Public Sub Signalkontrolle_nimmt_eine_neue_Codierung_nach_Pruefung(Codierung As String, Meldung As String)
        Using d As New Dialoge
            File.Delete(Application.StartupPath & "/SignalKontrolle.txt")    ' as on a first start
            SigKon_Ind = 0
            ' The steps run in order: pick the first signal, start a new assignment, one step per
            ' code pair, finish the assignment, then save and close; "2:Hp 0;3:Hp 1" thus gives 2
            ' + 2 + 2 = 6 steps.
            Dim Schritte As New List(Of Action(Of Form18)) From {
                Sub(f) f.ListView2.Items(0).Selected = True,
                Sub(f) f.Button2.PerformClick()}                            ' Neue Zuordnung
            For Each c In Codierung.Split(";"c)
                ' Code(0) is the number before the colon and Code(1) the name after it, so "2:Hp
                ' 0" fills TextBox1 with "2" and TextBox2 with "Hp 0".
                Dim Code = c.Split(":"c)
                Schritte.Add(Sub(f)
                                 Eingeben(f.TextBox1, Code(0))
                                 Eingeben(f.TextBox2, Code(1))
                                 f.Button4.PerformClick()
                             End Sub)
            Next
            Schritte.Add(Sub(f) f.Button2.PerformClick())                  ' Zuordnung fertig
            Schritte.Add(Sub(f) f.Button3.PerformClick())                  ' Speichern und beenden
            Dim Schritt = 0
            ' Each time Weiter sees the Form18, the next step is posted; other dialogs are ended,
            ' and once the steps are used up Weiter does nothing.
            d.Weiter = Sub(dlg)
                           Dim f18 = TryCast(dlg, Form18)
                           If f18 Is Nothing Then
                               Beenden(dlg)
                           ElseIf Schritt < Schritte.Count Then
                               If Schritt = 0 Then f18.ListView2.Items(0).Focused = True
                               Dim a = Schritte(Schritt)
                               ' BeginInvoke runs the step after the current handler returns, and
                               ' the step is copied into a so that the lambda keeps this step
                               ' while Schritt moves on.
                               f18.BeginInvoke(New Action(Sub() a(f18)))
                               Schritt += 1
                           End If
                       End Sub
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Kreuzung")
            If Meldung <> "" Then
                Assert.Equal({Meldung}, d.Codes)
                Assert.True(f2.IsDisposed)                          ' the import stops
            Else
                Assert.Empty(d.Codes)
                Dim Kontrolle = File.ReadAllText(Application.StartupPath & "/SignalKontrolle.txt")
                ' The file must hold the new coding as its kind N and mark it as checked.
                Assert.Contains("Bauart=N", Kontrolle)
                Assert.Contains("Geprueft=J", Kontrolle)
                f2.Close()
            End If
        End Using
    End Sub

End Class

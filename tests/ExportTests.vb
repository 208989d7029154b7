''' <summary>Export of a saved timetable (Form10) and the automation stage (C3).</summary>
Public Class ExportTests

    ''' <summary>
    ''' Each case gives a layout and its trips as "start,target" pairs joined by ";". For example,
    ''' "1,2;2,3" creates two rows: 1 to 2 and 2 to 3.
    ''' </summary>
    <Theory>
    <InlineData("PEX_Strecke", "1,2;2,3")>
    <InlineData("PEX_Weiche", "1,3")>
    <InlineData("PEX_Kreuzung", "1,2;3,4")>
    Public Sub Export_schreibt_Skripte_Kontakte_und_neue_Anlage(Anlage As String, Fahrten As String)
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, Anlage)
            For Each Fahrt In Fahrten.Split(";"c)
                ZeileAnlegen(f2, Fahrt.Split(","c)(0), Fahrt.Split(","c)(1))
            Next
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()                   ' Export
            ' Exportstand is filled by Beenden when it closes the export dialog, so this checks
            ' the dialog's final status text.
            Assert.Equal("Export abgeschlossen", Exportstand)
            ' Dialoge records every message code in order, so a clean export must raise exactly
            ' this one message and no other.
            Assert.Equal({"H-E02-P3401"}, d.Codes)
            Dim Lua = Pfad_EEP_Lua.Replace("\", "/") & Anlage
            For Each Skript In {Lua & "_PlanExVorspann.Lua", Lua & "_PlanExMain.Lua", Lua & "_PlanExFunktionen.Lua",
                                PexOrdner() & "Lua/" & Anlage & ".pla", AnlagenOrdner() & Anlage & "_Neu.Lua"}
                ' The script path is the assertion message, so a failure names the file that luac
                ' rejected.
                Assert.True(LuaGueltig(Skript), Skript)
            Next
            Assert.True(File.Exists(PexOrdner() & "Lua/" & Anlage & ".plu"))
            Assert.Contains(File.ReadAllLines(PexOrdner() & Anlage & ".pex", Text.Encoding.Default), Function(z) z.StartsWith("Kontakt="))
            Dim Neu = File.ReadAllText(AnlagenOrdner() & Anlage & "_Neu.anl3")
            ' Inside the anl3 XML the Lua call's quotes are escaped as &quot;, which is how
            ' PlxZugAnmeld("001") appears in the file.
            Assert.Contains("LuaFn=""PlxZugAnmeld(&quot;001&quot;)""", Neu)
            Assert.Contains("LuaFn=""PlxZielFreig(", Neu)
            Assert.DoesNotContain("</Local>", Neu)      ' an empty element stays empty
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Zweiter_Export_im_Lauf_ueber_das_Menue_traegt_nur_eigene_Kontakte_mit_Routen_Nummer_ein()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            ' The first layout is exported in the same run so that its crossing contacts could
            ' leak into the second export.
            Importieren(d, f2, "PEX_Kreuzung")
            ZeileAnlegen(f2, "3", "4")                          ' over the crossing
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()
            f2.Close()
            ' Hauptfenster closes the open forms and starts Form1 afresh before the second layout
            ' is imported.
            f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            ZeileAnlegen(f2, "1", "2", Auswahl:=f2.Button1, Eintrag:="Personenverkehr")
            f2.Button8.PerformClick()
            Dim Main = Pfad_EEP_Lua.Replace("\", "/") & "PEX_Strecke_PlanExMain.Lua"
            ' Deleting the main script first means that its existence afterwards proves the menu
            ' item wrote it again.
            File.Delete(Main)
            f2.ExportUndAutomatikToolStripMenuItem.PerformClick()
            Assert.Equal("Export abgeschlossen", Exportstand)
            Assert.True(File.Exists(Main))
            Dim Pex = File.ReadAllLines(PexOrdner() & "PEX_Strecke.pex", Text.Encoding.Default).Count(Function(z) z.StartsWith("Kontakt="))
            Dim Neu = File.ReadAllText(AnlagenOrdner() & "PEX_Strecke_Neu.anl3")
            ' The .pex holds one Kontakt= line per contact, so the number of Plx Lua calls must
            ' equal it. Any contact left over from the crossing layout would raise the count.
            Assert.Equal(Pex, Text.RegularExpressions.Regex.Matches(Neu, "LuaFn=""Plx").Count)
            Assert.DoesNotContain("PlxKreuFreig", Neu)                  ' the first layout's crossing
            ' The pattern allows no ">" between Route="1" and the call, so both must sit in the
            ' same element. In other words, the registration contact carries route 1.
            Assert.Matches("Route=""1""[^>]*LuaFn=""PlxZugAnmeld", Neu)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Umkehr_Zeile_wird_exportiert_und_widerspricht_einer_Zeile_ab_ihrem_Ziel()
        Using d As New Dialoge
            Dim Widersprueche As String() = Nothing
            ' The rows are read as comma-joined column texts while Form23 is still open. Beenden
            ' then closes it with its close box.
            d.Weiter = Sub(dlg)
                           If TypeOf dlg Is Form23 Then Widersprueche = CType(dlg, Form23).ListView1.Items.Cast(Of ListViewItem).
                               Select(Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))).ToArray()
                           Beenden(dlg)
                       End Sub
            d.Antwort("F-E00-P1218") = 5                    ' Zug-Verriegelung: Export nicht abbrechen
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Wende")
            ZeileAnlegen(f2, "1", "3")                      ' into the reversal track (Signal_unsichtbar)
            ZeileAnlegen(f2, "4", "9", Umkehr:=True)        ' reversed, to the other station's return signal
            ' Column 6 shows each row's reversal setting, in the order the rows were created.
            Assert.Equal({"nein", "ja"}, f2.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(6).Text))
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()
            Assert.Equal("Export abgeschlossen", Exportstand)
            Assert.Contains("SetType=""5""", File.ReadAllText(AnlagenOrdner() & "PEX_Wende_Neu.anl3"))   ' the reversal contact
            ZeileAnlegen(f2, "9", "5")                      ' all trains from the reversed row's target
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()
            ' Row 3 starts at signal 9, the target of reversed row 2, and both apply to all
            ' trains. That is why 2 is listed as contradicting 3.
            Assert.Equal({"2,Alle Züge,3,Alle Züge"}, Widersprueche)
            ' The contradiction stops this second export before it finishes.
            Assert.NotEqual("Export abgeschlossen", Exportstand)
            Assert.Contains("LuaSlot=0001,Status=P,Objekt=D,", File.ReadAllText(PexOrdner() & "PEX_Wende.pex", Text.Encoding.Default))
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Auch_die_letzte_Zeile_in_ein_Stumpfgleis_fragt_F_E00_P1218()
        Using d As New Dialoge
            d.Antwort("F-E00-P1218") = 5
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Wende")
            ' The rows are created in reverse order compared with the previous test, so the row
            ' into the reversal track comes last.
            ZeileAnlegen(f2, "4", "9", Umkehr:=True)
            ZeileAnlegen(f2, "1", "3")                      ' the last row, into the reversal track
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()
            Assert.Equal("Export abgeschlossen", Exportstand)
            Assert.Contains("F-E00-P1218", d.Codes)
            f2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Export_der_geladenen_PlanEx_Anlage_meldet_auf_demselben_Gleis_an()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Strecke")
            ZeileAnlegen(f2, "1", "2")
            f2.Button8.PerformClick()
            f2.Button5.PerformClick()
            ' The contact is read before the reload and its export, since that export writes
            ' Kontakte.txt again.
            Dim Anmeldung = Anmeldekontakt()
            f2.Close()
            ' Unlike Hauptfenster, this neither starts Form1 again nor resets the dialogs. The
            ' layout therefore comes only from the .pex loaded through Button7.
            f2 = PEX100.My.MyProject.Forms.Form2
            f2.Show()
            d.Dateien.Enqueue(PexOrdner() & "PEX_Strecke.pex")
            f2.Button7.PerformClick()                       ' PlanEx-Anlage laden
            f2.Button5.PerformClick()
            Assert.Equal("Export abgeschlossen", Exportstand)
            Assert.Equal(Anmeldung, Anmeldekontakt())
            f2.Close()
        End Using
    End Sub

    ''' <summary>The registration contact of the last export, as Kontakte.txt holds it.</summary>
    Private Shared Function Anmeldekontakt() As String
        ' Single fails unless exactly one line contains "Art=Anm".
        Return File.ReadAllLines(Pfad_PlanEx.Replace("\", "/") & "TempFile/Kontakte.txt").Single(Function(z) z.Contains("Art=Anm"))
    End Function

    ''' <summary>Lua's own compiler checks the syntax (luac -p).</summary>
    Private Shared Function LuaGueltig(Datei As String) As Boolean
        ' With -p luac only parses the file, and ExitCode is read only after WaitForExit.
        Dim p = Process.Start(New ProcessStartInfo("luac5.4", "-p """ & Datei & """") With {.UseShellExecute = False})
        p.WaitForExit()
        Return p.ExitCode = 0
    End Function

    <Fact>
    Public Sub Export_nach_Aenderung_der_Anlage_endet_mit_A_E00_C0301()
        Using d As New Dialoge
            Dim f2 = Hauptfenster(d)
            Importieren(d, f2, "PEX_Weiche")
            ZeileAnlegen(f2, "1", "3")
            f2.Button8.PerformClick()
            Dim Anl = AnlagenOrdner() & "PEX_Weiche.anl3"
            Dim Alt = File.ReadAllText(Anl)
            ' Appending a comment changes the layout file after it was imported.
            File.AppendAllText(Anl, "<!-- in EEP geändert -->")
            ' Finally restores the layout even if the export throws, so later tests read the
            ' original file.
            Try
                f2.Button5.PerformClick()
            Finally
                File.WriteAllText(Anl, Alt)
            End Try
            ' The change is reported only after the first message, as the second code.
            Assert.Equal({"H-E02-P3401", "A-E00-C0301"}, d.Codes)
            Assert.False(File.Exists(AnlagenOrdner() & "PEX_Weiche_Neu.anl3"))
            f2.Close()
        End Using
    End Sub

End Class

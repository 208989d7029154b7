' Runs a full export when the form is first shown, stepping a progress bar and status label
' through each stage. P01_Main saves the layout and duty plan, builds and evaluates the switch,
' crossing and target tables, and checks the duty plan for contradictions. If no contradictions
' are found, it generates each group of contacts and saves it, then saves the Lua scripts. It sets
' KzAlleMain only on full completion, which lets Form10_Shown continue with C3.P01_Main and report
' the export as finished. Every path ends with Button3 enabled so the user can close the form.
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button

    Private KzFehler As Boolean
    Private KzAlleMain As Boolean

    ' A name that is not a global is run as Lua code, so a contact's Lua function field can hold a
    ' call with arguments such as PlxZugAnmeld("001").
    Private Const Lua_FuGes As String = "setmetatable(_ENV, {__index = function(t, n) return load(n) end})"

    ''' <summary>
    ''' The export runs on the UI thread after the form first appears, so painting is blocked during
    ''' the work; the explicit Refresh calls throughout keep the progress bar and label current.
    ''' </summary>
    Private Sub Form10_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        P01_Main()
        ' KzAlleMain is True only when P01_Main reached its last step, so an error exit or a
        ' contradiction skips the follow-up run and leaves the progress below 100.
        If KzAlleMain Then
            C3.P01_Main()                       '   Automatisierung: neue Anlage mit den Kontakten
            If Not C1.KzFehler Then
                ProgressBar1.Value = 100
                Label5.Text = "Export abgeschlossen"
            End If
        End If
        ' Reached on every path out of P01_Main, including early exits, so the close button is
        ' always enabled once the work stops.
        Me.Cursor = Cursors.Default
        Button3.Enabled = True
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black
        Button3.Cursor = Cursors.Hand
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub P01_Main()
        ProgressBar1.Value = 5
        ProgressBar1.Refresh()
        Label1.BackColor = Color.White
        Label2.BackColor = Color.White
        Label5.Text = "Export wird vorbereitet"
        Me.Refresh()
        ' Cleared at the start so that a stale True from an earlier run cannot trigger the
        ' follow-up step.
        KzAlleMain = False

        KzMeldung = False

        P32_AnlageSpeichern("Form10")
        P34_DienstPlanSpeichern(False)

        ProgressBar1.Value = 20
        ProgressBar1.Refresh()

        P71_GenerierteKontakteEntfernen()
        System.IO.File.Delete(Pfad_PlanEx & "TempFile\Kontakte.txt")    ' P68 collects this export's contacts anew

        ' Reset before the table and management steps so that the check after P48 reflects only
        ' errors raised in this run.
        C1.KzFehler = False

        P35_DAZeileFuerZuegeErmitteln()
        P46_GK3SignalIdZuordnen()

        P39_ErmittelnAnzahlZiele()

        Label5.Text = "Weichen-, Kreuzungs-, Ziel-Tabellen aufbauen"
        Me.Refresh()

        P51_WeichenTabelleAufbauen()
        P53_WeichenVerwendungFeststellen()
        P55_KreuzungsTabelleAufbauen()
        P57_KreuzungsVerwendungFeststellen()
        P59_WeichenRelevanzUndGrundtstellung()
        P60_KreuzungsRelevanz()
        P61_ElseEigenschaftFeststellen()
        P64_PaZielTabelleAufbauen()
        P66_PaZielVerwendungFeststellen()

        ProgressBar1.Value = 25
        ProgressBar1.Refresh()

        Label5.Text = "Weichen, Kreuzungen, Ziel, Passiv-Ziele verwalten"
        Me.Refresh()

        P10_WeichenVerwalten()
        P14_GleicheWeichenVerwendungAllerDAZeilen()

        P15_KreuzungenVerwalten()
        P19_GleicheKreuzungsVerwendungAllerDAZeilen()
        P20_PassivZieleVerwalten()
        P24_GleichePaZielVerwendungAllerDAZeilen()

        P48_SlotManagementTabelleErstellen()

        ' Stops before the contradiction check and contact generation, leaving KzAlleMain False.
        If C1.KzFehler = True Then

            Button3.Enabled = True
            Button3.BackColor = Color.Lime
            Button3.ForeColor = Color.Black
            Button3.Cursor = Cursors.Hand
            Exit Sub

        End If

        ' The result is read back through KzWiderspruch. With contradictions and DiWid_Index
        ' nonzero, Form23 is shown and nothing is generated.
        P12_DienstplanWiderspruechePruefen(KzWiderspruch)
        If KzWiderspruch = True And DiWid_Index <> 0 Then

            Beep()
            Form23.ShowDialog()

        Else

            ' Here contradictions were flagged but DiWid_Index is 0, so the run ends without a
            ' dialog and without generating anything.
            If KzWiderspruch = True Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            ProgressBar1.Value = 30

            ' The contact index starts from zero before the first generator runs.
            Kontakt_Ind = 0

            ' Competing rows are only looked for when DiPla_Index is above 1; otherwise this step
            ' is skipped.
            If DiPla_Index > 1 Then

                Label5.Text = "Konkurrierende Ablaufplan-Zeilen ermitteln"
                Me.Refresh()

                P69_KonkurrierendeDienstplanZeilenErmitteln()

            End If

            ProgressBar1.Value = 32
            Label5.Text = "Lua-Skripte erstellen"
            Me.Refresh()

            ' The scripts built here are written to disk only at the end, after every contact
            ' group has been generated and saved.
            P02_LuaSkriptErstellen()

            'Generierte Kontakte
            ProgressBar1.Value = 32
            Label5.Text = "Anmelde-Kontakte erstellen"
            Me.Refresh()
            P50_AnmeldeKontakteGenerieren()

            ProgressBar1.Value = 34
            Label5.Text = "Anmelde-Kontakte speichern"
            Me.Refresh()
            ' Each generator is followed by P68_KontakteSpeichern, so contacts are saved group by
            ' group in the order they are generated.
            P68_KontakteSpeichern()

            ProgressBar1.Value = 36
            Label5.Text = "Zielfreigabe-Kontakte erstellen"
            Me.Refresh()
            P51_ZielFreigabeKontakteGenerieren()

            ProgressBar1.Value = 38
            Label5.Text = "Zielfreigabe-Kontakte speichern"
            Me.Refresh()
            P68_KontakteSpeichern()

            ProgressBar1.Value = 40
            Label5.Text = "Weichenfreigabe-Kontakte vorbereiten"
            Me.Refresh()
            ' Preparation has to run before P53 and P53A, which generate from what it sets up;
            ' crossings follow the same prepare-then-generate order below.
            P52_WeichenFreigabeKontakteVorbereiten()

            ProgressBar1.Value = 42
            Label5.Text = "Weichenfreigabe-Kontakte erstellen"
            Me.Refresh()
            'Normale Weichenfreigabe-Kontakte
            P53_WeichenFreigabeKontakteGenerieren()
            'Kontakte für GK3DKW
            P53A_GK3DKWFreigabeKontakteGenerieren()

            ProgressBar1.Value = 44
            Label5.Text = "Weichenfreigabe-Kontakte speichern"
            Me.Refresh()
            P68_KontakteSpeichern()

            ProgressBar1.Value = 46
            Label5.Text = "Kreuzungsfreigabe-Kontakte vorbereiten"
            Me.Refresh()
            P54_KreuzungsFreigabeKontakteVorbereiten()

            ProgressBar1.Value = 48
            Label5.Text = "Kreuzungsfreigabe-Kontakte erstellen"
            Me.Refresh()

            P55_KreuzungsFreigabeKontakteGenerieren()

            ProgressBar1.Value = 50
            Label5.Text = "Kreuzungsfreigabe-Kontakte speichern"
            Me.Refresh()
            P68_KontakteSpeichern()

            ProgressBar1.Value = 52
            Label5.Text = "Richtungs-Umkehr generieren"
            Me.Refresh()
            P60_KontakteRichtungsumkehr()

            ProgressBar1.Value = 54
            Label5.Text = "Umkehr-Kontakte speichern"
            Me.Refresh()
            P68_KontakteSpeichern()

            ProgressBar1.Value = 56
            Label5.Text = "Signal-Reset-Kontakte erstellen"
            Me.Refresh()
            P71_ResetDerSignaleGenerieren()

            ProgressBar1.Value = 60
            Label5.Text = "Signal-Reset-Kontakte speichern"
            Me.Refresh()
            P68_KontakteSpeichern()

            ProgressBar1.Value = 62
            Label5.Text = "Syncronisation Wiederaufsatz-Möglichkeit"
            Me.Refresh()
            ' Runs after all contact groups have been saved and before the scripts are written.
            P47_SlotUpdateWiederaufsatz()

            ProgressBar1.Value = 64
            Label5.Text = "Lua-Skripte speichern"
            Me.Refresh()
            P06_EdiSkriptSpeichern()
            P07_VorSkriptSpeichern()
            P08_AnmSkriptSpeichern()
            P09_DipSkriptSpeichern()

            ' The remaining range up to 100 covers C3.P01_Main, which Form10_Shown runs after this
            ' method returns.
            ProgressBar1.Value = 66

            ' Set only here, at the end of the successful path, which is the condition
            ' Form10_Shown checks before continuing.
            KzAlleMain = True

        End If

    End Sub

End Class

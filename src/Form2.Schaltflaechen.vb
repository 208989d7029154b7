Imports System.Drawing.Printing
Imports ClassLibrary

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "Button_Click Ereignisse"

    '***************************************************************************************************************
    '* B1_Button - Button "Routenauswahl" anklicken
    '***************************************************************************************************************
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Auswahl_Art records the selection kind and is read in Button26_Click: R route, A all
        ' trains, E all other trains, Z start time.
        Auswahl_Art = "R"c      'Routenauswahl initialisieren 
        ComboBox1.Enabled = True                                        'Dropdown-Feld "Routenauswahl" initialisieren
        ComboBox1.BackColor = Color.White
        ComboBox1.ForeColor = Color.Blue
        ComboBox1.Cursor = Cursors.Hand
        B02_Button(False)                                               'Button "Routenauswahl" deaktivieren
        B04_Button(False)                                               'Button "Fahrplan bearbeiten" deaktivieren
        P20_RoutenBereitstellen()                                       'Routen im Dropdown-Feld bereitstellen
        ' KzAendSperre is set by all four selection buttons. It is released in Button7_Click,
        ' Button10_Click and Button26_Click.
        KzAendSperre = True
    End Sub 'Button1_Click

    '***************************************************************************************************************
    '* B2_Button - Button "Alle Züge" anklicken
    '***************************************************************************************************************
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Auswahl_Art = "A"c      'Auswahlart "Alle Züge" initialisieren 
        Label3.Text = "Alle Züge"                                       'Text "Alle Züge" im Auswahlfeld anzeigen
        ' Auswahl_Key holds fixed keys for the "all" selections ("Alle" here, "ELSE" in
        ' Button3_Click). For route and start-time selections it holds the trimmed combo text.
        Auswahl_Key = "Alle"                                            'Key für "Alle Züge" initialisieren
        B01_Button(False)                                               'Button "Zugauswahl" deaktivieren
        B04_Button(False)                                               'Button "Fahrplan bearbeiten" deaktivieren
        B06_Button(True)                                                'Button "Auswahl bestätigen" aktivieren
        Button6.Visible = True
        KzAendSperre = True
    End Sub 'Button2_Click

    '***************************************************************************************************************
    '* B3_Button - Button "Alle anderen Züge" anklicken
    '***************************************************************************************************************
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Auswahl_Art = "E"c      'Auswahlart "Alle anderen Züge" initialisieren 
        Label3.Text = "Alle anderen Züge"                               'Text "Alle anderen Züge" im Auswahlfeld anzeigen
        Auswahl_Key = "ELSE"                                            'Key für "Alle anderen Züge" initialisieren
        ' Button3 disables itself, so the same selection cannot be made twice in a row.
        B03_Button(False)                                               'Button "Alle anderen Züge" desaktivieren
        B06_Button(True)                                                'Button "Auswahl bestätigen" aktivieren
        Button6.Visible = True
        KzAendSperre = True
    End Sub 'Button3_Click

    '***************************************************************************************************************
    '* B4_Button - Button "Auswahl nach Startzeit" anklicken
    '***************************************************************************************************************
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Auswahl_Art = "Z"c      'Auswahlart "Auswahl nach Startzeit" initialisieren
        ComboBox1.Enabled = True                                        'Dropdown-Feld "Zugauswahl" initialisieren
        ComboBox1.BackColor = Color.White
        ComboBox1.ForeColor = Color.Blue
        ComboBox1.Cursor = Cursors.Hand
        B01_Button(False)                                               'Button "Zugauswahl" deaktivieren 
        B02_Button(False)                                               'Button "Routenauswahl" deaktivieren 
        P21_ZuegeBereitstellen()                                        'Zugselektionen im Dropdown-Feld bereitstellen
        KzAendSperre = True
    End Sub 'Button4_Click

    '**************************************************************************************************************
    '* B5_Button - Button "Programmende" anklicken
    '**************************************************************************************************************
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click

        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False                'Kreuzungsdarstellung deaktivieren
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzAnz = False

        B05_Button(False)                                                   'Programm-Ende deaktivieren
        P02_GroupBox1Grundstellen()
        ' Form10 is modal, so the flags below are reset only after it closes.
        Form10.ShowDialog()
        Form10.Dispose()                                                    'nächster Export mit neuer Form10 (leere Arbeitstabellen)
        KzVeraendert = False
        KzStart = True
        B06_Button(False)
        Button6.Visible = False

    End Sub 'Button5_Click

    '***************************************************************************************************************
    '* B6_Button - Fahrplan-Auswahl bestätigen
    '***************************************************************************************************************
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' After the selection is confirmed, route determination and correction become available
        ' and the crossing display is locked.
        P02_GroupBox1Grundstellen()                                         'GroupBox1 grundstellen
        B25_Button(True)                                                    'Button "Streckenbestimmung" aktivieren
        B26_Button(True)                                                    'Button "Auswahl korrigieren" aktivieren
        B07_Button(False)
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False                'Kreuzungsdarstellung deaktivieren
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        AblaufplanLöschenToolStripMenuItem.Enabled = False                  'Ablaufplan löschen deaktivieren
        Button6.Visible = False
    End Sub 'Button6_Click

    '***************************************************************************************************************
    '* B7_Button - Button "Bildschirm löschen"
    '***************************************************************************************************************
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Re-reading the layout clears KzVeraendert, so Button9_Click no longer asks about unsaved
        ' changes afterwards.
        P14_AnlageEinlesen()                                                'Anlage einlesen
        ZoomStufe = 2                                                       'Anzeigefaktor setzen
        KzVerlVorh = False
        KzVeraendert = False
        KzAendSperre = False
        KzSigKontr = False                                                  'Kz Signalkontrolle in Dll löschen
        KzStart = True
        Button6.BackColor = Color.Lime
        Button6.ForeColor = Color.Black
        Button6.Visible = False
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = True                 'Kreuzungsdarstellung aktivieren
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = True
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzAnz = False
    End Sub 'Button7_Click

    '***************************************************************************************************************
    '* B8_Button - Dienstplan speichern
    '***************************************************************************************************************
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' KzMeldung is set before both save calls. The layout is saved first with the caller tag
        ' "Form02", then the service plan.
        KzMeldung = True
        P32_AnlageSpeichern("Form02")                                                       'Anlage speichern 
        P34_DienstPlanSpeichern(True)                                                    'Dienstplan speichern
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False                'Kreuzungsdarstellung deaktivieren
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        AblaufplanLöschenToolStripMenuItem.Enabled = False
        KreuzAnz = False
        KzStart = True
        Button6.Visible = False
        B06_Button(False)
        B07_Button(True)
        B08_Button(False)
        ' After saving, KzVeraendert is cleared so closing no longer asks.
        KzVeraendert = False
    End Sub 'Button8_Click

    '***************************************************************************************************************
    '* B9_Button - EEP starten
    '***************************************************************************************************************
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click

        EEPAnlageBestimmenToolStripMenuItem.Enabled = True                  'EEP-Anlage bestimmen aktivieren
        KzStart = True
        B06_Button(False)                                                 'Button "Auswahl bestätigen" deaktivieren
        ' With unsaved changes, P99 asks with the options Ja and Nein, with EEPAnl_Name inserted
        ' into message F-E02-BU091.
        If KzVeraendert Then
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "F"c
            Fehl_Code = "F-E02-BU091"
            Fehl_Inserts(0) = EEPAnl_Name
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            ' The second option keeps the form open and re-enables saving. Any other answer falls
            ' through, clears the service plan and closes the form.
            If Fehl_RetOpt2 Then
                B08_Button(True)
                Return
            End If
        End If
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False                    'Kreuzungsdarstellung deaktivieren
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzAnz = False
        ' The service plan is cleared before the form closes, whether it was saved or not.
        P33_DienstPlanLoeschen(0)                                               'Dienstplan löschen
        Me.Close()                                                              'Form2 "Grundeinstellungen" beenden
    End Sub 'Button9_Click

    '***************************************************************************************************************
    '* B10_Button - Zeile in Fahrplan übernehmen
    '***************************************************************************************************************
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim KzZugAdd As Boolean

        KzStart = True

        ' There are two paths. With KzAendAktiv set, an existing row is changed through P54.
        ' Otherwise a new row is taken over through P30 with code B.
        If KzAendAktiv Then
            P54_ZeilenAenderungDurchfuehren(KzZugAdd)                           'Zeilenänderung durchführen
            ' P54 reports through KzZugAdd. Only when it is False is the change finished:
            ' AbPla_Ind advances, details are redrawn, buttons 1 to 4 are restored and KzAendAktiv
            ' is cleared. When it is True, KzAendAktiv stays set, so the next click goes through
            ' P54 again.
            If Not KzZugAdd Then
                AbPla_Ind = Next_AbPla_Index
                KzVeraendert = True
                B05_Button(True)                                                    'Button "Programm-Ende" aktivieren
                B08_Button(True)                                                    'Button "Dienstplan speichern" aktivieren
                P42_DetailsAnzeigen()
                GroupBox1.BackColor = Color.Yellow
                P90_StatusButtons1234wiederHerstellen()
                KzAendAktiv = False
            End If

            ' These lines run whether or not the change was finished, so every click on this path
            ' unlocks the list and locks the input groups again.
            ListView1.Enabled = True
            B10_Button(False)                                                   'Button "Zeile in Fahrplan übernehmen" desaktivieren
            GroupBox2.Enabled = False                                           'nach Zugauswahl deaktivieren
            GroupBox7.Enabled = False
            GroupBox8.Enabled = False
            GroupBox7.BackColor = Color.Silver
            GroupBox8.BackColor = Color.Silver
            GroupBox7.ForeColor = Color.DimGray
            GroupBox8.ForeColor = Color.DimGray
            TextBox6.Enabled = False
            TextBox7.Enabled = False

        Else
            P30_DienstplanZeileUebernehmen("B"c)                                'Dienstplanzeile übernehmen
            ' A positive Bu30RC stops the step before any button or group is reset. Button10 stays
            ' enabled and the inputs keep their content for correction.
            If Bu30RC > 0 Then Return

            B05_Button(True)                                                    'Button "Programm-Ende" aktivieren
            B08_Button(True)                                                     'Button "Dienstplan speichern" aktivieren
            B10_Button(False)                                                    'Button "Zeile in Fahrplan übernehmen" desaktivieren
            B26_Button(True)
            PlanExAnlageSpeichernToolStripMenuItem.Enabled = True               'Menu "Plan- und Ex-Zugliste Speichern" aktivieren
            ExportUndAutomatikToolStripMenuItem.Enabled = True                  'Export und Automatik aktivieren
            P05_GroupBox5Grundstellen()
            P03_GroupBox2Grundstellen()
            P07_AnlageAnzeigen()
            P08_AnlageZeichnen(False)
            ' KzVeraendert marks unsaved changes; Button9_Click asks before closing while it is
            ' set. KzAendSperre, set by the four selection buttons, is released here.
            KzVeraendert = True
            KzAendSperre = False

        End If

    End Sub 'Button10_Click

    '***************************************************************************************************************
    '* B11_Button - Button "Enter Signalname Start" anklicken
    '***************************************************************************************************************
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' KzStaZi tells a symbol pick which field it fills: 1 start, 2 target, 3 first
        ' alternative, 4 second alternative, and 0 none. It is set only while KzSymbolWahl is
        ' True.
        B11_Button(False)                                                   'B11_Button - Button "Enter Signalname Start" desaktivieren
        TextBox1.Visible = True
        TextBox1.Enabled = True
        TextBox1.Cursor = Cursors.Hand
        Label1.Visible = True
        Button17.Visible = True
        B13_Button(True)                                                    'Button "Standard-Zielsignal" initialisieren
        B17_Button(False)                                                   'Button"Auswahl bestätigen" desaktivieren 
        B26_Button(False)
        ' The mode is decided anew for every start entry, after P24 runs in Button17_Click.
        KzStdWeg = False
        ' ZoomStufe is set to 2 before each P07/P08 redraw in this form, so every redraw starts at
        ' the same zoom.
        ZoomStufe = 2
        P07_AnlageAnzeigen()                                                'Anlage anzeigen
        P08_AnlageZeichnen(False)                                           'Anlage zeichnen ohne Fahrstraßen
        If KzSymbolWahl Then KzStaZi = 1                                    'nur wenn keine Kreuzung markiert ist

    End Sub 'Button11_Click

    '***************************************************************************************************************
    '* B12_Button - Button "Enter Signalname Ziel" anklicken
    '***************************************************************************************************************
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' TextBox3 keeps a copy of the start signal ID. TextBox1 is locked so the start cannot
        ' change while the target is entered.
        TextBox3.Text = TextBox1.Text
        TextBox3.Visible = True
        TextBox1.Enabled = False
        B18_Button(False)                                                   'Button "Auswahl bestätigen Ziel" desaktivieren
        Button18.Visible = True
        ' In standard mode the target comes from ComboBox2, filled by P25, instead of being typed
        ' into TextBox2.
        If KzStdWeg Then
            KzStaZi = 0
            P25_StandardVerbindungenBereitstellen()
        Else 'Kz_Std_Weg
            TextBox2.Enabled = True
            TextBox2.Cursor = Cursors.Hand
            TextBox2.Visible = True
            If KzSymbolWahl Then KzStaZi = 2                                'nur wenn keine Kreuzung markiert ist
        End If  'Kz_Std_Weg

    End Sub 'Button12_Click

    '***************************************************************************************************************
    '* B13_Button ist Button "Standard-Zielsignal" anklicken
    '***************************************************************************************************************
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        P04_GroupBox4Grundstellen(True)
        P11_StartUndZielBestimmung()
        B26_Button(True)
        KzStaZi = 0
        KzStart = True
        ZoomStufe = 2
        P07_AnlageAnzeigen()
        P08_AnlageZeichnen(False)
    End Sub 'Button13_Click

    '***************************************************************************************************************
    '* B15_Button - Button "Enter Signalname Alternativzielsignal Versuch 1" anklicken
    '***************************************************************************************************************
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.Click
        TextBox4.Visible = True
        TextBox2.Enabled = False
        TextBox4.Enabled = True
        TextBox4.Cursor = Cursors.Hand
        TextBox4.Visible = True
        B20_Button(False)
        Button20.Visible = True
        B23_Button(False)
        If KzSymbolWahl Then KzStaZi = 3                                    'nur wenn keine Kreuzung markiert ist
    End Sub 'Button15_Click

    '***************************************************************************************************************
    '* B16_Button - Button "Enter Signalname Alternativzielsignal Versuch 2" anklicken
    '***************************************************************************************************************
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.Click
        TextBox5.Visible = True
        TextBox4.Enabled = False
        TextBox5.Enabled = True
        TextBox5.Cursor = Cursors.Hand
        TextBox5.Visible = True
        B21_Button(False)
        Button21.Visible = True
        B23_Button(False)
        If KzSymbolWahl Then KzStaZi = 4                                    'nur wenn keine Kreuzung markiert ist

    End Sub 'Button16_Click

    '***************************************************************************************************************
    '* B17_Button - Button "Auswahl bestätigen Start" anklicken
    '***************************************************************************************************************
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim KzWiderspruch As Boolean

        ' In Visual Basic an empty string compares equal to Nothing, so an empty field is caught
        ' here but a field holding only blanks is not.
        If TextBox1.Text = Nothing Then                                     'Eingabe ist leer
            Beep()
            Exit Sub
        End If
        ' P31 checks the start signal against the service plan. On a conflict nothing is marked
        ' and the buttons stay as they are.
        P31_DienstplanWiderspruecheTeil1(TextBox1.Text, Sind, KzWiderspruch)   'DienstPlan auf führende Widersprüche prüfen
        If KzWiderspruch Then Return                                        'wenn Fehler aufgetreten
        P18_EinzelneSignaleMarkieren(Sind, "P"c)                              'Eingabesignal durch Umranden in blau markieren 
        P24_StandardStreckeErmitteln()                                        'wenn keine Alternativehn oder keine Details angefordert
        ' KzStdWeg is read after P24 has run, so this branch follows whatever P24 leaves in it.
        ' Button11_Click clears it before each new start entry.
        If KzStdWeg Then

            ' In standard-route mode the three route-choice pictures are hidden and locked.
            ' Button12 is relabelled "Stand.Verb." because the target is then picked from the
            ' standard connections.
            PictureBox2.Cursor = Cursors.No
            PictureBox3.Cursor = Cursors.No
            PictureBox8.Cursor = Cursors.No
            PictureBox2.Enabled = False
            PictureBox3.Enabled = False
            PictureBox8.Enabled = False
            PictureBox2.Visible = False
            PictureBox3.Visible = False
            PictureBox8.Visible = False
            B12_Button(True)                                                'Button "Enter Signalname Ziel" aktivieren
            Button12.BackColor = Color.BlueViolet
            Button12.ForeColor = Color.Yellow
            Button12.Text = "Stand.Verb."

        Else

            PictureBox2.Image = WegAus_L_Akt
            PictureBox3.Image = WegAus_R_Akt
            PictureBox8.Image = WegAus_M_Aus
            PictureBox2.Cursor = Cursors.Hand
            PictureBox3.Cursor = Cursors.Hand
            PictureBox8.Cursor = Cursors.Hand
            PictureBox2.Enabled = True
            PictureBox3.Enabled = True
            PictureBox8.Enabled = True
            PictureBox2.Visible = True
            PictureBox3.Visible = True
            PictureBox8.Visible = True

            B12_Button(True)                                                    'Button "Enter Signalname Ziel" aktivieren
            B17_Button(False)                                                   'Button "Auswahl bestätigen Start" desaktivieren
            ' The route-choice defaults are middle on, left and right off. Button23_Click copies
            ' these into slot 0.
            Temp_KzWWL = False
            Temp_KzWWM = True
            Temp_KzWWR = False

        End If
        ' KzStaZi returns to 0 on both branches, which ends the symbol pick for the start signal.
        KzStaZi = 0

    End Sub 'Button17_Click

    '***************************************************************************************************************
    '* B18_Button - Button "Auswahl bestätigen Ziel" anklicken
    '***************************************************************************************************************
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim KzZaehlFehler As String = Nothing

        If TextBox2.Text = Nothing Then                                     'Eingabe ist leer
            Beep()
            Exit Sub
        End If
        ' The target is looked up again here instead of relying on TextBox2_Validating, because
        ' that handler exits in standard mode and ComboBox2 only writes the text.
        SigID = Trim(TextBox2.Text)
        SigZiel_Ind = 0
        P23_SignalSuchen(SigID, SigZielInd)                                 'Signalindex ermitteln
        ' Start and target may not be the same signal. Error E-E02-BU181 is shown, and Button18
        ' stays disabled until a new target is validated.
        If SigStartInd = SigZielInd Then                                    'Startsignal = Zielsignal
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU181"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B18_Button(False)                                               'Button "Auswahl bestätigen Ziel" desaktivieren
            Return
        End If
        B12_Button(False)                                                   'Button "Enter Signername Ziel" desaktivieren
        B18_Button(False)                                                   'Button "Auswahl bestätigen Ziel" desaktivieren
        B23_Button(True)                                                    'Button "Sprung zum Dienstplan" aktivieren
        ' TextBox1 is emptied only after the target has been accepted.
        TextBox1.Text = Nothing
        ' Standard mode copies the stored switch routes between start and target through P26.
        ' Otherwise P20 works out the route to ZielSignalInd(0) and the row is taken over with
        ' code T.
        If KzStdWeg Then
            ComboBox2.Visible = False
            ComboBox2.Enabled = False
            TextBox8.Text = Trim(TextBox2.Text)
            TextBox8.Visible = True
            TextBox2.Text = Nothing
            TextBox2.Visible = True
            P26_StandardWeichenstrasseHerstellen(SigStartInd, SigZielInd)  'Standard-Weichenstraßen in temporären Bereich kopieren
        Else    'Kz_Std_Weg = FALSE
            B15_Button(True)                                            'Button "Enter Signalname Alternativlauf Versuch 1" aktivieren
            TextBox8.Visible = True
            TextBox8.Text = TextBox2.Text
            TextBox2.Text = Nothing
            TextBox2.Enabled = False
            TextBox2.Cursor = Cursors.No
            Call P20_WeichenStrasseErmitteln("F02", ZielSignalInd(0), True, RC, KzZaehlFehler)   'Weichenstraße ermitteln

            ' KzFehler or RC = 9 from P20 stops the step before any row is taken over, and
            ' disables the target, first alternative and jump buttons. Or evaluates both sides.
            If KzFehler Or RC = 9 Then
                B18_Button(False)                                           'Button "Auswahl bestätigen Ziel" desaktivieren
                B15_Button(False)                                           'Button "Enter Signalnamen Alternativlauf Versuch 1" desaktivieren
                B23_Button(False)                                           'Button "Sprung zum Dienstplan" desaktivieren
                Return
            End If

            P30_DienstplanZeileUebernehmen("T"c)                             'Dienstplanzeile übernehmen
        End If  'KzStdWeg

        ZoomStufe = 2
        P07_AnlageAnzeigen()                                                'Anlage anzeigen
        P08_AnlageZeichnen(True)                                            'Anlage zeichnen temp_Kz = Startalt   
        P18_EinzelneSignaleMarkieren(Sind, "P"c)                              'Startsignal grün umranden
        P18_EinzelneSignaleMarkieren(SigZielInd, "L"c)                      'Zielsignal gelb umranden
        KzStaZi = 0
    End Sub 'Button18_Click

    '***************************************************************************************************************
    '* B20_Button - Button "Auswahl bestätigen Alternativ1" anklicken
    '***************************************************************************************************************
    Private Sub Button20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim KzZaehlFehler As String = Nothing

        If TextBox4.Text = Nothing Then                                     'Eingabe ist leer
            Beep()
            Exit Sub
        End If
        ' SigAlt1Ind comes from TextBox4_Validating and must differ from start (BU201) and from
        ' target (BU202).
        If SigStartInd = SigAlt1Ind Then                                    'SigStartind=SigAlt1Ind
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU201"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B20_Button(False)                                                   'Button "Auswahl bestätigen Alternativ1" desaktivieren
            Return
        End If
        If SigZielInd = SigAlt1Ind Then                                     'SigZielind=SigAlt1Ind
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU202"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B20_Button(False)                                               'Button "Auswahl bestätigen Alternativ1" desaktivieren
            Return
        End If
        ' SigZiel_Ind numbers the attempt: 0 target, 1 first alternative, 2 second alternative.
        SigZiel_Ind = 1                                                     'Signalindex-Variable setzen
        B15_Button(False)                                                   'Button "Enter Signalname Alternativlauf Versuch 1" desaktivieren
        B20_Button(False)                                                   'Button "Auswahl bestätigen Alternativ1" desaktivieren
        B23_Button(True)                                                    'Button "Sprung zum Dienstplan" initialisieren
        ' A second alternative can be entered only after the first has been confirmed.
        B16_Button(True)                                                    'Button "Enter Signalname Alternativlauf Versuch 2" initialisieren
        TextBox9.Visible = True
        TextBox9.Text = TextBox4.Text
        TextBox4.Text = Nothing
        TextBox4.Enabled = False
        TextBox4.Cursor = Cursors.No
        ' ZielSignalInd(1) is the slot written by TextBox4_Validating.
        Call P20_WeichenStrasseErmitteln("F02", ZielSignalInd(1), True, RC, KzZaehlFehler)  'Standard-Weichenstraße ermitteln

        If KzFehler Or RC = 9 Then
            B18_Button(False)                                               'Button "Auswahl bestätigen Ziel" desaktivieren
            B15_Button(False)                                               'Button "Enter Signalnamen Alternativlauf Versuch 1" desaktivieren
            B23_Button(False)                                               'Button "Sprung zum Dienstplan" desaktivieren
            Return
        End If

        'Dienstplanzeile übernehmen und Anlage anzeigen

        P30_DienstplanZeileUebernehmen("T"c)                                 'Dienstplanzeile übernehmen
        ZoomStufe = 2
        P07_AnlageAnzeigen()                                                'Anlage anzeigen
        P08_AnlageZeichnen(True)                                            'Anlage zeichnen temp_Kz = Startalt
        P18_EinzelneSignaleMarkieren(Sind, "P"c)                              'zulässige Startsignale grün umranden
        P18_EinzelneSignaleMarkieren(SigZielInd, "L"c)                      'Zielsignal gelb umranden
        P18_EinzelneSignaleMarkieren(SigAlt1Ind, "L"c)                      'zulässige Alternativsignal1 grau umranden
        KzStaZi = 0
    End Sub 'Button20_Click

    '***************************************************************************************************************
    '* B21_Button - Button "Auswahl bestätigen Alternativ2" anklicken
    '***************************************************************************************************************
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim KzZaehlFehler As String = Nothing

        If TextBox5.Text = Nothing Then                                     'Eingabe ist leer
            Beep()
            Exit Sub
        End If
        ' The second alternative must differ from start (BU211), target (BU212) and first
        ' alternative (BU213). Each clash returns before anything is changed.
        If SigStartInd = SigAlt2Ind Then                                    'SigStartind=SigAlt2Ind
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU211"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B20_Button(False)                                                   'Button "Auswahl bestätigen Alternativ1" desaktivieren
            Return
        End If
        If SigZielInd = SigAlt2Ind Then                                     'SigZielind=SigAlt2Ind
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU212"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B20_Button(False)                                                   'Button "Auswahl bestätigen Alternativ1" desaktivieren
            Return
        End If
        If SigAlt1Ind = SigAlt2Ind Then                                     'SigAlt1Ind=SigAlt2Ind
            P98_FehlerBehandlungGrundstellen()                                    ' Fehlerbehandlung grundstellen
            Fehl_Art = "E"c
            Fehl_Code = "E-E02-BU213"
            Fehl_Detail = False
            P99_FehlerBehandlung()                                                'Fehlerbehandlung durchführen
            B20_Button(False)                                                   'Button "Auswahl bestätigen Alternativ1" desaktivieren
            Return
        End If

        'mit Alternativsignal 2 ist der 3. Versuch, die Zielstraße zu erreichen

        SigZiel_Ind = 2                                                     'Signalindex-Variable setzen
        B16_Button(False)
        B21_Button(False)
        B23_Button(True)
        TextBox16.Visible = True
        TextBox16.Text = TextBox5.Text
        TextBox5.Text = Nothing
        TextBox5.Enabled = False
        TextBox5.Cursor = Cursors.No
        ' ZielSignalInd(2) is the slot written by TextBox5_Validating.
        Call P20_WeichenStrasseErmitteln("F02", ZielSignalInd(2), True, RC, KzZaehlFehler)  'Standard-Weichenstraße ermitteln

        If KzFehler Or RC = 9 Then
            B18_Button(False)                                               'Button "Auswahl bestätigen Ziel" desaktivieren
            B15_Button(False)                                               'Button "Enter Signalnamen Alternativlauf Versuch 1" desaktivieren
            B23_Button(False)                                               'Button "Sprung zum Dienstplan" desaktivieren
            Return
        End If

        'Dienstplanzeile übernehmen und Anlage anzeigen

        P30_DienstplanZeileUebernehmen("T"c)                                     'Dienstplanzeile übernehmen
        ZoomStufe = 2
        P07_AnlageAnzeigen()                                                'Anlage anzeigen
        P08_AnlageZeichnen(True)                                            'Anlage zeichnen temp_Kz = Startalt
        P18_EinzelneSignaleMarkieren(Sind, "P"c)                              'zulässige Startsignale grün umranden
        P18_EinzelneSignaleMarkieren(SigZielInd, "L"c)                      'Zielsignal gelb umranden
        P18_EinzelneSignaleMarkieren(SigAlt1Ind, "L"c)                      'zulässige Alternativsignal1 grau umranden
        P18_EinzelneSignaleMarkieren(SigAlt2Ind, "L"c)                      'zulässige Alternativsignal2 grau umranden
        KzStaZi = 0
    End Sub 'Button21_Click

    '***************************************************************************************************************
    '* B23_Button - Button "Sprung zum Dienstplan" anklicken
    '***************************************************************************************************************
    Private Sub Button23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button23.Click
        Dim TempSig1 As Short
        Dim TempAlt1 As Short
        Dim TempAlt2 As Short
        Dim TempZiel1 As Short

        ' The Temp_KzWW flags set in Button17_Click reach slot 0 of KzWWR, KzWWL and KzWWM only
        ' here, when the user jumps to the service plan.
        KzWWR(0) = Temp_KzWWR
        KzWWL(0) = Temp_KzWWL
        KzWWM(0) = Temp_KzWWM
        TempSig1 = StartSignalInd
        ' Int16.MaxValue (32767) marks an alternative slot as unused. TempAlt1 and TempAlt2 keep
        ' this marker unless the matching ZielSignalInd slot holds another value. For example,
        ' with ZielSignalInd(1) = 32767 and ZielSignalInd(2) = 32767, P12 receives 32767 for both
        ' alternatives.
        TempAlt1 = System.Int16.MaxValue
        TempAlt2 = System.Int16.MaxValue
        ' The literal 32767 here equals the Int16.MaxValue used above, so both must change
        ' together if the marker value ever changes.
        If ZielSignalInd(1) <> 32767 Then TempAlt1 = ZielSignalInd(1)
        If ZielSignalInd(2) <> 32767 Then TempAlt2 = ZielSignalInd(2)
        TempZiel1 = ZielSignalInd(0)
        ' In standard-route mode, when KzErstVerw is False, only direction, delay, priority and
        ' speed are refilled from the first service plan row. The group boxes are not unlocked and
        ' P12 is not called.
        If KzStdWeg And Not KzErstVerw Then
            ' RadioButton1 stands for DiPla_RichtUmkehr = True and RadioButton2 for False. Both
            ' are set explicitly so exactly one is checked.
            If DiPla_RichtUmkehr(ErsteDiPlaZeile) Then
                RadioButton1.Checked = True
                RadioButton2.Checked = False
            Else
                RadioButton1.Checked = False
                RadioButton2.Checked = True
            End If
            ' These assignments raise TextChanged on TextBox6, TextBox7 and TextBox12. The
            ' handlers enable Button10 only while KzStart is False.
            TextBox6.Text = DiPla_Verzoegerung(ErsteDiPlaZeile).ToString
            TextBox7.Text = DiPla_Prioritaet(ErsteDiPlaZeile).ToString
            TextBox12.Text = DiPla_Sigkmh(ErsteDiPlaZeile).ToString
        Else
            GroupBox2.BackColor = Color.Yellow
            GroupBox2.ForeColor = Color.Blue
            GroupBox5.BackColor = Color.Yellow
            GroupBox5.ForeColor = Color.Blue
            GroupBox2.Enabled = True                                            'Gruppen4 aktivieren
            GroupBox5.Enabled = True                                            'Gruppen 5 aktivieren
            GroupBox6.Enabled = True
            GroupBox6.ForeColor = Color.Blue
            GroupBox7.Enabled = True
            GroupBox7.ForeColor = Color.Blue
            GroupBox8.Enabled = True
            GroupBox8.ForeColor = Color.Blue
            If Not KzStdWeg Then
                Label6.ForeColor = Color.Blue
                Label7.ForeColor = Color.Blue
            End If
            Label11.ForeColor = Color.Blue
            Label12.ForeColor = Color.Blue
            Label17.ForeColor = Color.Blue
            Label18.ForeColor = Color.Blue
            Label19.ForeColor = Color.Blue
            Label20.ForeColor = Color.Blue
            Label21.ForeColor = Color.Blue
            Label22.ForeColor = Color.Blue
            RadioButton1.Enabled = True
            RadioButton1.ForeColor = Color.Blue
            RadioButton2.Enabled = True
            RadioButton2.ForeColor = Color.Blue
            TextBox6.Enabled = True
            TextBox7.Enabled = True
            P12_SignalOptionenErmitteln(TempSig1, TempAlt1, TempAlt2, TempZiel1)  'Optionen ermitteln je nach Signal
        End If

        B25_Button(True)                                                    'Button "Streckenbestimmung" aktivieren
        B10_Button(True)                                                    'Button "Zeile in Fahrplan übernehmen" initialisieren
        ' KzStart is cleared only after the delay, priority and speed fields have been filled.
        ' Their TextChanged handlers therefore treat the fill above as no edit, while later user
        ' changes enable Button10. Clearing it earlier would let the programmatic fill count as an
        ' edit.
        KzStart = False

        P04_GroupBox4Grundstellen(False)

        If Not KzStdWeg Then
            ' The service plan is redimensioned with TempDipInd only for routes entered signal by
            ' signal. The standard-route path never calls it here.
            P95_DienstplanDimensionieren(TempDipInd, True)
        End If

    End Sub 'Button23_Click

    '***************************************************************************************************************
    '* B25_Button - Button "Streckenbestimmung" anklicken
    '***************************************************************************************************************
    Private Sub Button25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.Click
        KzCursor = "S"c                                                     'Cursor-Signal initialisieren
        B25_Button(False)
        B26_Button(True)
        P04_GroupBox4Grundstellen(False)
        P05_GroupBox5Grundstellen()
        P03_GroupBox2Grundstellen()
        P11_StartUndZielBestimmung()                                                     'Start- und Zielsignal initialisieren
        KzStaZi = 0
    End Sub 'Button25_Click

    '***************************************************************************************************************
    '* B26_Button - Button "Auswahl korrigieren" anklicken
    '***************************************************************************************************************
    Private Sub Button26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button26.Click
        P04_GroupBox4Grundstellen(False)                                    'Gruppe 4 grundstellen
        P05_GroupBox5Grundstellen()                                         'Gruppe 5 grundstellen
        P03_GroupBox2Grundstellen()                                         'Gruppe 2 grundstellen
        B25_Button(False)                                                   'Button "Streckenbestimmung" desaktivieren
        B26_Button(False)                                                   'Button "Auswahl korrigieren" desaktivieren
        B07_Button(True)
        ' Auswahl_Art is a Char compared with one-letter strings. "Alle anderen Züge" is offered
        ' again only after a route or start-time selection; after "A" or "E" its state is left
        ' unchanged.
        If Auswahl_Art = "Z" Or Auswahl_Art = "R" Then                      'Zugauswahl- oder Routenauswahl?
            B03_Button(True)                                                'Button "alles anderen Züge" initialisieren
        End If
        P10_ZugAuswahl()                                                    'Zug auswählen
        KzAendSperre = False
    End Sub 'Button26_Click

#End Region

#Region "ComboBox_SelectedIndexChanged Ereignisse"

    '***************************************************************************************************************
    '* CB1_ComboBox -ComboBox für Startzeit, die gewünschte Zeit auswählen
    '***************************************************************************************************************
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' SelectedIndex is -1 when the list has no selection, for example after clearing; the
        ' handler then does nothing.
        If ComboBox1.SelectedIndex < 0 Then Exit Sub
        Label3.Text = ComboBox1.Items(ComboBox1.SelectedIndex)             'ausgewählte Route in Textfld 3 ausgeben
        ' The trimmed label text becomes the key for both route and start-time selections.
        Auswahl_Key = Trim(Label3.Text)                                     'Key der ausgewählten Zeile bestimmen (Startzeit)
        B06_Button(True)                                                    'Button "Auswahl bestätigen" aktivieren
        Button6.Visible = True
    End Sub 'ComboBox1_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB2_ComboBox - ComboBox für die verfügbaren Standard-Zielsignale, das gewünschte Zielsignal auswählen
    '***************************************************************************************************************
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim IDSignal As Short
        If ComboBox2.SelectedIndex < 0 Then Exit Sub
        ' The list item is converted to Short implicitly. An item that cannot be read as a number
        ' raises an exception here.
        IDSignal = ComboBox2.Items(ComboBox2.SelectedIndex)                 'Signal-ID ermitteln
        ' Format "0000" pads to at least four digits, e.g. 42 becomes "0042" and 12345 stays
        ' "12345".
        TextBox2.Text = IDSignal.ToString("0000")                            'Signal-ID ausgeben
        Button18.Visible = True
        B18_Button(True)                                                    'Button "Auswahl bestätigen Ziel" initialisieren
    End Sub 'ComboBox2_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB4_ComboBox - ComboBox für die verfügbaren Standard-Zügeliste aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' While KzStart is True a change does not enable Button10. Button23_Click clears it after
        ' filling the fields; Button10_Click and others set it again.
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox4_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB5_ComboBox - ComboBox für die verfügbaren Standard-Zügeliste aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox5_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB6_ComboBox - ComboBox für die verfügbaren Standard-Zielsignal aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox6_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB7_ComboBox - ComboBox für die verfügbaren Standard-Zielsignale aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox7_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB8_ComboBox - ComboBox für die verfügbaren Standard-Zielsignale aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox8_SelectedIndexChanged

    '***************************************************************************************************************
    '* CB9_ComboBox - ComboBox für die verfügbaren Standard-Zielsignale aktivieren
    '***************************************************************************************************************
    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'ComboBox9_SelectedIndexChanged

#End Region

#Region "TextBox_ Ereignisse"

    '***************************************************************************************************************
    '* TB1/2/4/5_TextBox - Eingabefeld Signal-ID betreten
    '***************************************************************************************************************
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter, TextBox4.Enter, TextBox5.Enter
        Dim txB As TextBox = CType(sender, TextBox)
        txB.CausesValidation = True ' Validierung Textbox wird erzwungen
    End Sub 'TextBox1_Enter

    ' Mono validates every field whose CausesValidation is True when the window closes: a field
    ' checked on leaving it is not checked again then.
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated, TextBox4.Validated, TextBox5.Validated
        CType(sender, TextBox).CausesValidation = False
    End Sub 'TextBox1_Validated

    '***************************************************************************************************************
    '* TB1_TextBox - Eingabefeld Startsignal-ID anklicken
    '***************************************************************************************************************
    Private Sub TextBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick

        ' Clicking the start field hides the route-choice pictures and disables the confirm button
        ' until Validating succeeds again.
        PictureBox2.Visible = False
        PictureBox3.Visible = False
        PictureBox8.Visible = False
        B17_Button(False)                                                   'Button "Auswahl bestätigen Start" desaktivieren

    End Sub 'TextBox1_MouseClick

    '***************************************************************************************************************
    '* TB1_TextBox - Eingabefeld Startsignal-ID verlassen
    '***************************************************************************************************************
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating

        ' e.Cancel is never set, so focus leaves the field even when P23 finds no signal. Then
        ' Button17 only stays disabled.
        SigID = Trim(TextBox1.Text)                                         'Eingabe Startsignalname von Blanks bereinigen
        Call P23_SignalSuchen(SigID, SigStartInd)                               'Indexvariable des Startsignals bestimmen
        ' On KzFehler nothing below runs, so StartSignalInd keeps its previous value.
        If KzFehler Then Exit Sub
        B17_Button(True)                                                    'Button "Auswahl bestätigen Start" aktivieren
        PictureBox2.Visible = False
        PictureBox3.Visible = False
        PictureBox8.Visible = False
        KzNeuWeg = True
        ' StaZi_GleisIndex maps the signal index to a track index. That track's position and ID go
        ' to the track display through Gleis_PosX, Gleis_PosY and GleisAnz_ID.
        PosX = EEP_Pos_X(StaZi_GleisIndex(SigStartInd))                       'X-Koordinate des Startsignals bestimmen
        PosY = EEP_Pos_Y(StaZi_GleisIndex(SigStartInd))                      'Y-Koordinate des Startsignals bestimmen
        GleisID = EEP_GleisId(StaZi_GleisIndex(SigStartInd))                      'Gleis-Id des Startsignals bestimmen
        Gleis_PosX = PosX                                                       'X-Koordinate an Gleisanzeige weitergeben
        Gleis_PosY = PosY                                                       'Y-Koordinate an Gleisanzeige weitergeben
        GleisAnz_ID = GleisID                                           'ID für Gleisanzeige weitergeben
        ' Button23_Click reads StartSignalInd later.
        StartSignalInd = SigStartInd                                        'Index des Startsignals weitergeben

    End Sub 'TextBox1_Validating

    '***************************************************************************************************************
    '* TB2_TextBox - Eingabefeld Zielsignal-ID anklicken
    '***************************************************************************************************************
    Private Sub TextBox2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseClick

        PictureBox2.Visible = False
        PictureBox3.Visible = False
        PictureBox8.Visible = False
        B17_Button(False)

    End Sub 'TextBox2_MouseClick

    '***************************************************************************************************************
    '* TB2_TextBox - Eingabefeld Zielsignal-ID verlassen
    '***************************************************************************************************************
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

        ' In standard mode ComboBox2 already enables Button18, and Button18_Click looks the signal
        ' up itself.
        If KzStdWeg Then Exit Sub
        SigID = Trim(TextBox2.Text)                                         'Eingabe Zielsignalname von Blanks bereinigen
        Call P23_SignalSuchen(SigID, SigZielInd)                               'Indexvariable des Zielsignals bestimmen
        If KzFehler Then Exit Sub
        B18_Button(True)                                                    'Button "Auswahl bestätigen Ziel" aktivieren
        Button18.Visible = True
        KzNeuWeg = True
        PosX = EEP_Pos_X(StaZi_GleisIndex(SigZielInd))                       'X-Koordinate des Zielsignals bestimmen
        PosY = EEP_Pos_Y(StaZi_GleisIndex(SigZielInd))                      'Y-Koordinate des Zielsignals bestimmen
        GleisID = EEP_GleisId(StaZi_GleisIndex(SigZielInd))                      'Gleis-Id des Zielsignals bestimmen
        Gleis_PosX = PosX                                                       'X-Koordinate an Gleisanzeige weitergeben
        Gleis_PosY = PosY                                                       'Y-Koordinate an Gleisanzeige weitergeben
        GleisAnz_ID = GleisID                                           'ID für Gleisanzeige weitergeben
        ' ZielSignalInd(0) is the slot Button18_Click routes to. Slots 1 and 2 are filled by
        ' TextBox4 and TextBox5.
        ZielSignalInd(0) = SigZielInd                                        'Index des Zielsignals weitergeben

    End Sub 'TextBox2_Validating

    '****************************************************************************************************************
    '* TB4_TextBox - Eingabefeld Alternativ1-Zielsignal-ID verlassen
    '*****************************************************************************************************************
    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating

        SigID = Trim(TextBox4.Text)                                         'Eingabe Zielsignalname von Blanks bereinigen
        Call P23_SignalSuchen(SigID, SigAlt1Ind)                               'Indexvariable des Zielsignals bestimmen
        If KzFehler Then Exit Sub
        B20_Button(True)                                                'Button "Auswahl bestätigen Alternativziel1" aktivieren
        Button20.Visible = True
        PosX = EEP_Pos_X(StaZi_GleisIndex(SigAlt1Ind))                       'X-Koordinate Alternativ1-Signals bestimmen
        PosY = EEP_Pos_Y(StaZi_GleisIndex(SigAlt1Ind))                       'Y-Koordinate Alternativ1-Signals bestimmen
        GleisID = EEP_GleisId(StaZi_GleisIndex(SigAlt1Ind))                      'Gleis-Id des Alternativ1-Signals bestimmen
        Gleis_PosX = PosX                                           'X-Koordinate an Gleisanzeige weitergeben
        Gleis_PosY = PosY                                           'Y-Koordinate an Gleisanzeige weitergeben
        GleisAnz_ID = GleisID                                           'ID für Gleisanzeige weitergeben
        ' Button23_Click treats this slot as an entered alternative once it no longer holds 32767.
        ZielSignalInd(1) = SigAlt1Ind

    End Sub 'TextBox4_Validating

    '****************************************************************************************************************
    '* TB5_TextBox - Eingabefeld Alternativ2-Zielsignal-ID verlassen
    '*****************************************************************************************************************
    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating

        SigID = Trim(TextBox5.Text)                                         'Eingabe Zielsignalname von Blanks bereinigen
        Call P23_SignalSuchen(SigID, SigAlt2Ind)                               'Indexvariable des Zielsignals bestimmen
        If KzFehler Then Exit Sub

        B21_Button(True)                                                    'Button "Auswahl bestätigen Alternativziel2" aktivieren
        Button21.Visible = True
        PosX = EEP_Pos_X(StaZi_GleisIndex(SigAlt2Ind))                       'X-Koordinate Alternativ2-Signals bestimmen
        PosY = EEP_Pos_Y(StaZi_GleisIndex(SigAlt2Ind))                       'Y-Koordinate Alternativ2-Signals bestimmen
        GleisID = EEP_GleisId(StaZi_GleisIndex(SigAlt2Ind))                      'Gleis-Id des Alternativ2-Signals bestimmen
        Gleis_PosX = PosX                                           'X-Koordinate an Gleisanzeige weitergeben
        Gleis_PosY = PosY                                           'Y-Koordinate an Gleisanzeige weitergeben
        GleisAnz_ID = GleisID                                           'ID für Gleisanzeige weitergeben
        ZielSignalInd(2) = SigAlt2Ind

    End Sub 'TextBox5_Validating

    '***************************************************************************************************************
    '* TB6_TextBox - Eingabefeld "Verzögerung bis zur Freigabe" verändert
    '***************************************************************************************************************
    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        ' This is the same KzStart guard as in the combo handlers: only user edits after
        ' Button23_Click enable Button10.
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'TextBox6_TextChanged

    '***************************************************************************************************************
    '* TB7_TextBox - Eingabefeld "Priorität" verändert
    '***************************************************************************************************************
    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'TextBox7_TextChanged

    '***************************************************************************************************************
    '* TB12_TextBox - Eingabefeld "Durchschnittsgeschwindigkeit des Zuges zwischen zwei Signalen verändert
    '***************************************************************************************************************
    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'TextBox12_TextChanged

    '***************************************************************************************************************
    '* TB14_TextBox - Eingabefeld "Gewünschter Lesen-Zug verändert
    '***************************************************************************************************************
    Private Sub TextBox14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'TextBox14_TextChanged

    '***************************************************************************************************************
    '* TB15_TextBox - Eingabefeld "Gewünschter Lesen-Zug verändert
    '***************************************************************************************************************
    Private Sub TextBox15_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged
        If KzStart Then Exit Sub
        B10_Button(True)
    End Sub 'TextBox15_TextChanged

#End Region

End Class   'End Form

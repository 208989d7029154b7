''' <summary>
''' Settings dialog that shows shared program flags and values, lets the user change them, and hands
''' them back for saving. On load, P03 enables the version radio buttons for the installed versions,
''' P04_ParameterLesen runs, and P01 copies the shared variables into the controls. Most
''' CheckedChanged and click handlers write straight back to those shared variables, so a change to
''' a control takes effect at once, not on save. The save button checks four numeric text boxes with
''' P02 and P96, copies them into the Vor_ variables and calls P94_ParameterSpeichern. The reset
''' button puts the controls back to fixed defaults and offers to delete two exclusion files. Errors
''' are reported by calling P98_FehlerBehandlungGrundstellen, setting the Fehl_ variables and then
''' calling P99_FehlerBehandlung.
''' </summary>
Public Class Form8

    Dim KzStart As Boolean = True
    ''' <summary>
    ''' Holds one combo box entry while P01 builds the list: the current installation-folder path
    ''' followed by one user folder name.
    ''' </summary>
    Dim UserOrdner As String = Nothing
    ''' <summary>
    ''' Full path of the exclusion file that Button3_Click is checking for deletion; it is reused
    ''' for both files in turn.
    ''' </summary>
    Dim DSNAusschl As String = Nothing
    '----------------------
    'Form-: Frm-8: Sonstige Einstellungen
    'Datum: 18.03.10
    '----------------------

    '*******************************************************************************************************
    '-------------------------------- Form-Start mit Vorbelegung der Parameter ----------------------------
    '*******************************************************************************************************

    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' All three buttons are enabled and styled the same way on every load, and nothing in this
        ' form disables them later.
        Button1.Enabled = True ' Speichern-Button
        Button1.Cursor = Cursors.Hand
        Button1.BackColor = Color.Lime
        Button1.ForeColor = Color.Black


        Button2.Enabled = True ' Abbrechen-Button
        Button2.Cursor = Cursors.Hand
        Button2.BackColor = Color.Lime
        Button2.ForeColor = Color.Black


        Button3.Enabled = True ' Grundstellung Button
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black

        ' Order matters: the version radio buttons get their enabled state first, then
        ' P04_ParameterLesen runs, and only then does P01 copy the shared variables into the
        ' controls, so the controls show whatever those variables hold at that point.
        P03_GrundstellungEEPInstallationen() '           EEP-Version
        '
        P04_ParameterLesen()
        '
        P01_FormFelderFuellen() '                    Formular laden und Felder vorbelegen ...
        '
        Show()
        '
        KzStart = False

    End Sub

    '*******************************************************************************************************
    '-------------------------------------------------- Buttons -------------------------------------------
    '*******************************************************************************************************

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Sticky error flag: P02 and P96 receive it ByRef, and P02 returns at once when it is
        ' already True, so after the first failure the later P02 calls do nothing.
        Dim KzFehl As Boolean = False
        '
        P02_Validierung(TextBox15.Text, 3, KzFehl) '  Signal-Reset auf Halt: Distanz Meter
        ' The second argument is the maximum number of characters: 3 allows "100" but rejects
        ' "1000". Text is passed to a ByRef parameter, so VB writes the possibly changed string
        ' back, and a comma typed in the box shows as a dot afterwards.
        P02_Validierung(TextBox4.Text, 2, KzFehl) '  Weichen/Kreuzungen : Freig. nach sek.
        P02_Validierung(TextBox18.Text, 2, KzFehl) 'Sig-Verzögerung: Freig. nach sekunden
        P02_Validierung(TextBox16.Text, 3, KzFehl) 'Sig.-Verzögerung: Halte-Abstand in meter
        '
        If KzFehl = True Then
            ' Format errors end here with code E-E08-BT100; nothing is stored and the dialog stays
            ' open.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-E08-BT100"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            Exit Sub
        End If
        '
        P96_GrenzwertPruefung(TextBox15.Text, 0, 100, KzFehl) '     Sig-Reset auf Halt:Entfernung
        ' P96 gets a lower and an upper bound for each box: 0 to 100 for the two metre distances
        ' and 0 to 10 for the two second values.
        P96_GrenzwertPruefung(TextBox4.Text, 0, 10, KzFehl) '       Weichen/Kreuzungen: Freig. nach sekunden
        P96_GrenzwertPruefung(TextBox18.Text, 0, 10, KzFehl) '      Sig-Verzögerung: Freig. nach sekunden
        P96_GrenzwertPruefung(TextBox16.Text, 0, 100, KzFehl) '     Sig-Verzögerung: Halte-Abstand in meter
        '
        If KzFehl = True Then
            ' Range errors use E-E08-BT101, again leaving the Vor_ values unchanged and the form
            ' open.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-E08-BT101"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            Exit Sub
        End If
        '
        Vor_FreigVerz = TextBox4.Text '             Weichen/Kreuzungen: Freig. nach sekunden
        ' The text is converted implicitly and then multiplied, so an input of "2" metres is
        ' stored as 200; P01 divides by 100 again the next time it fills the form.
        Vor_SigAbst = TextBox16.Text * 100 '         Sig-Verzögerung: Halte-Abstand (wird in meter abgefragt aber in Dezimeter gespeichert!!
        Vor_SigVerz = TextBox18.Text '               Sig-Verzögerung: Freig. nach sekunden
        Vor_SigResetDistanz = TextBox15.Text '       Signal-Reset: Entfernung in Meter
        ' The PDF reader path is taken as typed, because none of the checks above look at
        ' TextBox20.
        Pfad_PDF = TextBox20.Text '                  Pfad zum PDF-Reader
        ' Saving happens only on this path, after both checks have passed; flags changed through
        ' the check boxes and radio buttons were already written to the shared variables by their
        ' handlers.
        P94_ParameterSpeichern()
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Closes without calling P94_ParameterSpeichern and without restoring anything, so shared
        ' variables already changed by the CheckedChanged and click handlers keep their new
        ' values.
        Me.Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Resets the enabled state of the version buttons from the installation flags; which
        ' version is selected stays as it was.
        P03_GrundstellungEEPInstallationen() ' EEP-Version

        '---- Signal-Reset auf Halt ----
        RadioButton45.Checked = False
        ' Each assignment fires the control's CheckedChanged handler when the value changes, so
        ' the shared flags follow: checking RadioButton46 sets KzSigStoppAnf to False and greys
        ' out TextBox15.
        RadioButton46.Checked = True
        RadioButton47.Checked = False
        RadioButton48.Checked = True

        ' Text defaults are strings in the units the user sees; the 2 metres in TextBox16 become
        ' 200 only when Button1 saves.
        TextBox15.Text = "0"
        '---- Weichen/Kreuzungen ----
        TextBox4.Text = "2"
        '---- Signalverzögerung ----
        TextBox18.Text = "2"
        TextBox16.Text = "2"
        '---- sonstiges ----
        CheckBox10.Checked = True
        CheckBox19.Checked = False
        CheckBox20.Checked = False
        CheckBox21.Checked = False

        ' If CheckBox22 was unchecked, checking it here lets its handler switch the trace choice
        ' to RadioButton47, overriding the RadioButton48 default set above. If it was already
        ' checked, no handler runs and RadioButton48 stays selected.
        CheckBox22.Checked = True
        ' If CheckBox23 changes to checked, its handler enables RadioButton1 and RadioButton2 and
        ' selects the mandatory option.
        CheckBox23.Checked = True

        CheckBox19.Checked = False
        ' Set explicitly because CheckBox19 may already have been unchecked; in that case its
        ' handler does not run and would not reset the folder path.
        KzEEPAnlOrdner = False
        ComboBox1.Enabled = False
        ComboBox1.Cursor = Cursors.No
        Pfad_EEP_Anlagen_Akt = Pfad_EEP_Anlagen_Reg
        ComboBox1.Text = Pfad_EEP_Anlagen_Akt
        '
        'Form-Auschlüsse noch physisch löschen!'
        DSNAusschl = Pfad_PlanEx & "StilAuschl.txt"
        ' Deletion is offered only when the file exists. The user is asked through P99 with two
        ' answers, and the file is removed only when Fehl_RetOpt1 comes back True.
        If System.IO.File.Exists(DSNAusschl) Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E08-BU301"
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 = True Then
                My.Computer.FileSystem.DeleteFile(DSNAusschl)
            End If
        End If
        'Signaltyp-Auschlüsse noch physisch löschen'
        DSNAusschl = Pfad_PlanEx & "SignalTypAuschl.txt"
        ' Same question flow for the second exclusion file, with its own code F-E08-BU302.
        If System.IO.File.Exists(DSNAusschl) Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-E08-BU302"
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 = True Then
                My.Computer.FileSystem.DeleteFile(DSNAusschl)
            End If
        End If

    End Sub

    '*******************************************************************************************************
    '------------------------------------------------ Schalter --------------------------------------------
    '*******************************************************************************************************

    '---------------------------------------------------------------------
    '-----  Weichen/Kreuzungen: Anfahrt / Vorbeifahrt Standard-Weg  ------
    '---------------------------------------------------------------------
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged  ' Obligatorisch

        ' Only the newly checked button acts, because the unchecked partner's event leaves the
        ' flags alone; this handler always sets KzStdWegObli and KzStdWegNach as a pair.
        If RadioButton1.Checked = True Then
            KzStdWegObli = True
            KzStdWegNach = False
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged  ' Nach Rückfrage

        If RadioButton2.Checked = True Then
            KzStdWegObli = False
            KzStdWegNach = True
        End If

    End Sub

    '---------------------------------------------------------------------
    '----------------------  Erfassung von Kreuzungen --------------------
    '---------------------------------------------------------------------

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged ' Automatisch

        ' RadioButton3 and RadioButton4 set each other. Checking 3 unchecks 4, whose handler takes
        ' its Else branch, sets 3 checked (already so, so no further event) and sets KzKrzErm to
        ' "A". Both handlers then agree and the chain stops after one step.
        If RadioButton3.Checked = True Then
            RadioButton4.Checked = False
            KzKrzErm = "A"
        Else
            RadioButton4.Checked = True
            KzKrzErm = "I"
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the RadioButton3 handler: KzKrzErm is "I" when this button is checked and "A"
    ''' otherwise.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged  ' Individuell

        If RadioButton4.Checked = True Then
            RadioButton3.Checked = False
            KzKrzErm = "I"
        Else
            RadioButton3.Checked = True
            KzKrzErm = "A"
        End If

    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged  ' EEP 15

        ' Each version flag follows only its own button; clearing the other versions' flags
        ' depends on those buttons raising their own unchecked events.
        If RadioButton5.Checked = True Then
            VoreinEEP15 = True
        Else
            VoreinEEP15 = False
        End If

    End Sub

    Private Sub RadioButton41_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton41.CheckedChanged  ' EEP 14

        If RadioButton41.Checked = True Then
            VoreinEEP14 = True
        Else
            VoreinEEP14 = False
        End If

    End Sub

    Private Sub RadioButton42_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton42.CheckedChanged  ' EEP 13

        If RadioButton42.Checked = True Then
            VoreinEEP13 = True
        Else
            VoreinEEP13 = False
        End If

    End Sub

    Private Sub RadioButton43_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton43.CheckedChanged  ' EEP 12

        If RadioButton43.Checked = True Then
            VoreinEEP12 = True
        Else
            VoreinEEP12 = False
        End If

    End Sub


    Private Sub RadioButton44_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton44.CheckedChanged  ' EEP 11

        If RadioButton44.Checked = True Then
            VoreinEEP11 = True
        Else
            VoreinEEP11 = False
        End If

    End Sub
    '---------------------------------------------------------------------
    '---------------------- Signal auf Stopp (Reset), sobald Distanz erreicht ---------
    '---------------------------------------------------------------------
    Private Sub RadioButton45_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton45.CheckedChanged  ' Bei Zuganfang

        ' Checking fills the distance box from SigResetDistanz formatted with "##0", so 25 gives
        ' "25". Unchecking greys the box and forces "0", which is what Button1 then saves as the
        ' reset distance.
        If RadioButton45.Checked = True Then
            KzSigStoppAnf = True
            Label17.ForeColor = Color.Black
            TextBox15.BackColor = Color.White
            TextBox15.Enabled = True
            TextBox15.Cursor = Cursors.Hand
            TextBox15.Text = SigResetDistanz.ToString("##0")
        Else
            KzSigStoppAnf = False
            Label17.ForeColor = Color.Gray
            TextBox15.BackColor = Color.Gray
            TextBox15.Enabled = False
            TextBox15.Cursor = Cursors.No
            TextBox15.Text = "0"
        End If

    End Sub

    Private Sub RadioButton46_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton46.CheckedChanged  ' Bei Zugschluss

        ' Inverse of the RadioButton45 handler, so whichever of the two events fires last leaves
        ' TextBox15 in a matching state.
        If RadioButton46.Checked = True Then
            KzSigStoppAnf = False
            Label17.ForeColor = Color.Gray
            TextBox15.BackColor = Color.Gray
            TextBox15.Enabled = False
            TextBox15.Cursor = Cursors.No
            TextBox15.Text = "0"
        Else
            KzSigStoppAnf = True
            Label17.ForeColor = Color.Black
            TextBox15.BackColor = Color.White
            TextBox15.Enabled = True
            TextBox15.Cursor = Cursors.Hand
            TextBox15.Text = SigResetDistanz.ToString("##0")
        End If

    End Sub
    '---------------------------------------------------------------------
    '------------------------------- PlanEx-Trace ------------------------
    '---------------------------------------------------------------------
    Private Sub RadioButton47_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton47.CheckedChanged  ' Gründe für fehlende Freigabe

        ' Only the checked side writes. When CheckBox22 clears both buttons, neither handler acts
        ' on the uncheck, which is why that handler clears the flags itself.
        If RadioButton47.Checked = True Then
            KzLuaTraceNormal = False
            KzLuaTraceVerweig = True
        End If

    End Sub

    Private Sub RadioButton48_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton48.CheckedChanged  ' PlanEx-Ablauf-Trace

        If RadioButton48.Checked = True Then
            KzLuaTraceNormal = True
            KzLuaTraceVerweig = False
        End If

    End Sub


    '---------------------------------------------------------------------
    '------------------------------- Sonstiges ---------------------------
    '---------------------------------------------------------------------
    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged  ' EEP-Versions-Fenster

        If CheckBox10.Checked = True Then
            KzVersFenster = True ' EEP-Versions-Fenster prüfen ... 
        Else
            KzVersFenster = False
        End If

    End Sub

    Private Sub CheckBox19_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox19.CheckedChanged  ' User-eigner EEP-Anlagen-Ordner

        ' Checking only unlocks ComboBox1; the active path changes when an entry is selected.
        If CheckBox19.Checked = True Then
            KzEEPAnlOrdner = True
            ComboBox1.Enabled = True
            ComboBox1.Cursor = Cursors.Hand


        Else
            ' Unchecking falls back to Pfad_EEP_Anlagen_Reg in both the box text and
            ' Pfad_EEP_Anlagen_Akt.
            KzEEPAnlOrdner = False '                 Default-Ordner ...
            ComboBox1.Enabled = False
            ComboBox1.Cursor = Cursors.No
            ComboBox1.Text = Pfad_EEP_Anlagen_Reg
            Pfad_EEP_Anlagen_Akt = Pfad_EEP_Anlagen_Reg
        End If

    End Sub


    Private Sub CheckBox20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox20.CheckedChanged  ' Meldungs-Ausschluss

        If CheckBox20.Checked = True Then
            KzMeldAus = True
        Else
            KzMeldAus = False
        End If

    End Sub

    Private Sub CheckBox21_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox21.CheckedChanged  ' Bei jedem Programm-Start auf verfügbares Update prüfen

        If CheckBox21.Checked = True Then
            KzCheckUpdate = True
        Else
            KzCheckUpdate = False
        End If

    End Sub

    ''----- Lua-Trace ----
    Private Sub CheckBox22_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox22.CheckedChanged
        ' If RadioButton47 was unchecked, checking it here runs its handler, which sets
        ' KzLuaTraceVerweig True and KzLuaTraceNormal False, undoing the KzLuaTraceNormal
        ' assignment just made.
        If CheckBox22.Checked = True Then
            KzLuaTrace = True
            KzLuaTraceNormal = True
            RadioButton47.Enabled = True
            RadioButton48.Enabled = True
            RadioButton47.Checked = True
            RadioButton48.Checked = False
            RadioButton47.Cursor = Cursors.Hand
            RadioButton48.Cursor = Cursors.Hand
        Else
            ' All three trace flags are cleared directly, because unchecking the radio buttons
            ' fires handlers that do nothing on an uncheck.
            KzLuaTrace = False
            KzLuaTraceNormal = False
            KzLuaTraceVerweig = False
            RadioButton47.Enabled = False
            RadioButton48.Enabled = False
            RadioButton47.Checked = False
            RadioButton48.Checked = False
            RadioButton47.Cursor = Cursors.No
            RadioButton48.Cursor = Cursors.No
        End If
    End Sub

    Private Sub CheckBox23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox23.CheckedChanged  ' Standard-Strecken

        ' Checking selects RadioButton1, so KzStdWegObli ends up True both from here and from the
        ' RadioButton1 handler.
        If CheckBox23.Checked = True Then
            KzStdWeg = True
            KzStdWegObli = True
            KzStdWegNach = False
            RadioButton1.Enabled = True 'Obligatorisch
            RadioButton2.Enabled = True 'Nach Rückfrage
            RadioButton1.Checked = True 'Obligatorisch
            RadioButton2.Checked = False 'Nach Rückfrage
            RadioButton1.Cursor = Cursors.Hand 'Obligatorisch
            RadioButton2.Cursor = Cursors.Hand 'Nach Rückfrage
        Else
            ' Both radio buttons are unchecked, and their handlers ignore unchecks, so the two
            ' flags are cleared here.
            KzStdWeg = False
            KzStdWegObli = False
            KzStdWegNach = False
            RadioButton1.Enabled = False 'Obligatorisch
            RadioButton2.Enabled = False 'Nach Rückfrage
            RadioButton1.Checked = False 'Obligatorisch
            RadioButton2.Checked = False 'Nach Rückfrage
            RadioButton1.Cursor = Cursors.No 'Obligatorisch
            RadioButton2.Cursor = Cursors.No 'Nach Rückfrage
        End If

    End Sub

    '************************************************************************************************
    '----------------------------- Anpassung des EEP-AnlagenOrdners ---------------------------------
    '************************************************************************************************
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' P01_FormFelderFuellen adds the items in the order of UserAnlOrdner from index 0, so
        ' SelectedIndex picks the matching entry. The chosen folder is appended to
        ' Pfad_EEP_Anlagen_Reg with a trailing backslash and kept in Pfad_EEP_Anlagen_Akt.
        Pfad_EEP_Anlagen_Akt = Pfad_EEP_Anlagen_Reg & _
             UserAnlOrdner(ComboBox1.SelectedIndex) & "\"

    End Sub

    '************************************************************************************************
    '------------------------------------ Optionen --------------------------------------------------
    '************************************************************************************************
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Each click cycles the value 1 → 2 → 3 → 1 and shows the matching Easy_SoOpt image; any
        ' other value matches no case and the click has no effect.
        Select Case KzOpt_Haken
            Case 1
                KzOpt_Haken = 2
                PictureBox1.Image = Easy_SoOpt2
            Case 2
                KzOpt_Haken = 3
                PictureBox1.Image = Easy_SoOpt3
            Case 3
                KzOpt_Haken = 1
                PictureBox1.Image = Easy_SoOpt1
        End Select
    End Sub
    ''' <summary>
    ''' Same three-step cycle as PictureBox1, applied to KzOpt_Rauch.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Select Case KzOpt_Rauch
            Case 1
                KzOpt_Rauch = 2
                PictureBox2.Image = Easy_SoOpt2
            Case 2
                KzOpt_Rauch = 3
                PictureBox2.Image = Easy_SoOpt3
            Case 3
                KzOpt_Rauch = 1
                PictureBox2.Image = Easy_SoOpt1
        End Select
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' This one cycles only between 1 and 2. A value of 3, which P01 can still display, matches
        ' no case here, so clicking leaves it at 3.
        Select Case KzOpt_Warnsig
            Case 1
                KzOpt_Warnsig = 2
                PictureBox3.Image = Easy_SoOpt2
            Case 2
                KzOpt_Warnsig = 1
                PictureBox3.Image = Easy_SoOpt1
        End Select
    End Sub
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        ' Same three-step cycle as PictureBox1, applied to KzOpt_BlinkLi.
        Select Case KzOpt_BlinkLi
            Case 1
                KzOpt_BlinkLi = 2
                PictureBox4.Image = Easy_SoOpt2
            Case 2
                KzOpt_BlinkLi = 3
                PictureBox4.Image = Easy_SoOpt3
            Case 3
                KzOpt_BlinkLi = 1
                PictureBox4.Image = Easy_SoOpt1
        End Select
    End Sub

    ''' <summary>
    ''' Same three-step cycle, applied to KzOpt_BlinkRe.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Select Case KzOpt_BlinkRe
            Case 1
                KzOpt_BlinkRe = 2
                PictureBox5.Image = Easy_SoOpt2
            Case 2
                KzOpt_BlinkRe = 3
                PictureBox5.Image = Easy_SoOpt3
            Case 3
                KzOpt_BlinkRe = 1
                PictureBox5.Image = Easy_SoOpt1
        End Select
    End Sub
    ''' <summary>
    ''' Same three-step cycle, applied to KzOpt_Licht.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        Select Case KzOpt_Licht
            Case 1
                KzOpt_Licht = 2
                PictureBox6.Image = Easy_SoOpt2
            Case 2
                KzOpt_Licht = 3
                PictureBox6.Image = Easy_SoOpt3
            Case 3
                KzOpt_Licht = 1
                PictureBox6.Image = Easy_SoOpt1
        End Select
    End Sub
    ''' <summary>
    ''' Same three-step cycle, applied to KzOpt_Wirbel.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        Select Case KzOpt_Wirbel
            Case 1
                KzOpt_Wirbel = 2
                PictureBox7.Image = Easy_SoOpt2
            Case 2
                KzOpt_Wirbel = 3
                PictureBox7.Image = Easy_SoOpt3
            Case 3
                KzOpt_Wirbel = 1
                PictureBox7.Image = Easy_SoOpt1
        End Select
    End Sub

    '********************************************************************************************************
    '------------------------------------ Prozeduren  --------------------------------------------------
    '*******************************************************************************************************
    '-------------- Formularfelder mit Vorbelegungswerten füllen -----------
    Private Sub P01_FormFelderFuellen()

        ' Any KzKrzErm value other than "A" selects the individual option.
        If KzKrzErm = "A" Then
            RadioButton3.Checked = True ' automatisch ...
            RadioButton4.Checked = False ' Individuel ...
        Else
            RadioButton3.Checked = False ' automatisch ...
            RadioButton4.Checked = True ' Individuel ...
        End If

        ' Setting these fires the version handlers, which write the same flag values back.
        If VoreinEEP11 = True Then
            RadioButton44.Checked = True ' EEP 11
        Else
            RadioButton44.Checked = False ' EEP 11
        End If

        If VoreinEEP12 = True Then
            RadioButton43.Checked = True ' EEP 12
        Else
            RadioButton43.Checked = False ' EEP 12
        End If

        If VoreinEEP13 = True Then
            RadioButton42.Checked = True ' EEP 13
        Else
            RadioButton42.Checked = False ' EEP 13
        End If

        If VoreinEEP14 = True Then
            RadioButton41.Checked = True ' EEP 14
        Else
            RadioButton41.Checked = False ' EEP 14
        End If

        If VoreinEEP15 = True Then
            RadioButton5.Checked = True ' EEP 15
        Else
            RadioButton5.Checked = False ' EEP 15
        End If

        ' Checking RadioButton45 makes its handler write SigResetDistanz into TextBox15; the
        ' assignment below then replaces it with Vor_SigResetDistanz.
        If KzSigStoppAnf = True Then ' Bei Zuganfang' auf Halt setzen
            RadioButton45.Checked = True
            RadioButton46.Checked = False ' Bei Zugschluss
            TextBox15.Text = Vor_SigResetDistanz.ToString("##0") ' Reset-Dietanz in Metern ...
        Else
            RadioButton46.Checked = True ' Bei Zugschluss
            RadioButton45.Checked = False 'Bei Zuganfang
            TextBox15.Text = "0" 'Signal-Reset deaktiviert
        End If

        ' These settings fire handlers that can rewrite shared flags. If CheckBox23 later changes
        ' to checked, it forces RadioButton1, and if CheckBox22 changes to checked, it forces
        ' RadioButton47, overriding the values assigned here.
        RadioButton1.Checked = KzStdWegObli ' obligatorisch ..
        RadioButton2.Checked = KzStdWegNach ' nach-Rückfrage

        RadioButton48.Checked = KzLuaTraceNormal ' PlanEx-Ablauf-Trace
        RadioButton47.Checked = KzLuaTraceVerweig ' Gründe für fehlende Freigabe

        TextBox4.Text = Vor_FreigVerz.ToString("##0")
        ' Turns the stored decimetre value back into metres and rounds it with "##0", so 200 gives
        ' "2" and 230 also gives "2".
        TextBox16.Text = (Vor_SigAbst / 100).ToString("##0")
        ' Like "##0", the "#0" format always shows at least one digit, so a zero displays as "0".
        TextBox18.Text = Vor_SigVerz.ToString("#0")
        TextBox20.Text = Pfad_PDF
        CheckBox10.Checked = KzVersFenster
        CheckBox20.Checked = KzMeldAus
        CheckBox21.Checked = KzCheckUpdate
        CheckBox23.Checked = KzStdWeg


        '---- User-eigner EEP-Anlagen Ordner ----
        If KzEEPOrdnerVorh = True Then
            ' The check box becomes usable, and the folder list is filled, only when
            ' KzEEPOrdnerVorh is True.
            CheckBox19.Checked = KzEEPAnlOrdner
            CheckBox19.Enabled = True
            CheckBox19.Cursor = Cursors.Hand
            ' BeginUpdate and EndUpdate keep the combo box from repainting while the entries are
            ' added.
            ComboBox1.BeginUpdate()
            Dim i As Int16
            ' The loop is inclusive, so UserAnlOrdnerAnz is the last index: a value of 2 adds
            ' three entries, 0 to 2, which line up with the SelectedIndex lookup in
            ' ComboBox1_SelectedIndexChanged. Each entry is shown prefixed with
            ' Pfad_EEP_Anlagen_Akt.
            For i = 0 To UserAnlOrdnerAnz Step 1
                UserOrdner = Pfad_EEP_Anlagen_Akt & UserAnlOrdner(i)
                ComboBox1.Items.Add(UserOrdner)
            Next i
            ComboBox1.EndUpdate()
        Else
            CheckBox19.Enabled = False ' KzEEPOrdner nicht vorhanden'
            CheckBox19.Checked = False
            CheckBox19.Cursor = Cursors.No

        End If

        ' Set after the list is filled, so the box shows the current path text rather than a list
        ' entry.
        ComboBox1.Text = Pfad_EEP_Anlagen_Akt

        ' The enabled state is set explicitly, because assigning CheckBox19.Checked above runs its
        ' handler only when the value changes.
        If CheckBox19.Checked = True Then
            ComboBox1.Enabled = True
            ComboBox1.Cursor = Cursors.Hand
        Else
            ComboBox1.Enabled = False
            ComboBox1.Cursor = Cursors.No

        End If

        ' Set after the trace radio buttons, so whenever this changes the check state its handler
        ' decides which trace option ends up selected.
        CheckBox22.Checked = KzLuaTrace

        '----------------------------------------------------
        ' Easy-Opti holen
        '----------------------------------------------------

        Select Case KzOpt_Haken
            ' A value outside 1 to 3 matches no case and leaves the picture box image as it was.
            Case 1 : PictureBox1.Image = Easy_SoOpt1
            Case 2 : PictureBox1.Image = Easy_SoOpt2
            Case 3 : PictureBox1.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_Rauch
            Case 1 : PictureBox2.Image = Easy_SoOpt1
            Case 2 : PictureBox2.Image = Easy_SoOpt2
            Case 3 : PictureBox2.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_Warnsig
            Case 1 : PictureBox3.Image = Easy_SoOpt1
            Case 2 : PictureBox3.Image = Easy_SoOpt2
            Case 3 : PictureBox3.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_BlinkLi
            Case 1 : PictureBox4.Image = Easy_SoOpt1
            Case 2 : PictureBox4.Image = Easy_SoOpt2
            Case 3 : PictureBox4.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_BlinkRe
            Case 1 : PictureBox5.Image = Easy_SoOpt1
            Case 2 : PictureBox5.Image = Easy_SoOpt2
            Case 3 : PictureBox5.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_Licht
            Case 1 : PictureBox6.Image = Easy_SoOpt1
            Case 2 : PictureBox6.Image = Easy_SoOpt2
            Case 3 : PictureBox6.Image = Easy_SoOpt3
        End Select

        Select Case KzOpt_Wirbel
            Case 1 : PictureBox7.Image = Easy_SoOpt1
            Case 2 : PictureBox7.Image = Easy_SoOpt2
            Case 3 : PictureBox7.Image = Easy_SoOpt3
        End Select

    End Sub

    '------------------ Validierung der eingetragenen Werte... -------------
    Private Sub P02_Validierung(ByRef a As String, ByRef l As Byte, ByRef KzFehl As Boolean)

        Dim i As Int16 'Index

        ' Returns at once if an earlier call already failed, so the first failure is kept through
        ' the whole sequence of checks.
        If KzFehl = True Then Exit Sub
        KzFehl = False

        ' l is the maximum length. An empty string passes here and in the loop below, because the
        ' loop never runs.
        If Len(a) > l Then ' zu viele Stellen...
            KzFehl = True
            Exit Sub
        End If

        ' The check looks only at single characters, not at number syntax: digits, dots and minus
        ' signs may appear anywhere, so "1-2" passes while "1a" fails at the "a".
        For i = 1 To Len(a) Step 1

            ' The Mid statement writes into a, so each comma becomes a dot, both for the check
            ' below and in the caller's text.
            If Mid(a, i, 1) = "," Then Mid(a, i, 1) = "."
            If (Mid(a, i, 1) < "0" Or _
                     Mid(a, i, 1) > "9") And _
                     Mid(a, i, 1) <> "." And _
                     Mid(a, i, 1) <> "-" Then ' keine gültige Zahl...
                KzFehl = True
                Exit Sub
            End If

        Next

    End Sub

    Private Sub P03_GrundstellungEEPInstallationen() ' Grundstellung der EEP-Installationen

        ' All five buttons are disabled first, so a repeat call from Button3 matches the current
        ' EEP11 to EEP15 flags rather than leftover state.
        RadioButton44.Enabled = False ' EEP 11
        RadioButton44.Cursor = Cursors.No ' EEP 11
        RadioButton43.Enabled = False ' EEP 12
        RadioButton43.Cursor = Cursors.No ' EEP12
        RadioButton42.Enabled = False ' EEP 13
        RadioButton42.Cursor = Cursors.No ' EEP13
        RadioButton41.Enabled = False ' EEP 14
        RadioButton41.Cursor = Cursors.No ' EEP14
        RadioButton5.Enabled = False ' EEP 15
        RadioButton5.Cursor = Cursors.No ' EEP 15

        ' Each installed-version flag re-enables only its own button, and checked states are not
        ' touched.
        If EEP11 = True Then
            RadioButton44.Enabled = True
            RadioButton44.Cursor = Cursors.Hand
        End If

        If EEP12 = True Then
            RadioButton43.Enabled = True
            RadioButton43.Cursor = Cursors.Hand
        End If

        If EEP13 = True Then
            RadioButton42.Enabled = True
            RadioButton42.Cursor = Cursors.Hand
        End If

        If EEP14 = True Then
            RadioButton41.Enabled = True
            RadioButton41.Cursor = Cursors.Hand
        End If

        If EEP15 = True Then
            RadioButton5.Enabled = True
            RadioButton5.Cursor = Cursors.Hand
        End If

    End Sub

End Class

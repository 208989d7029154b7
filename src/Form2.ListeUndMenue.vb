' Handles the main form's list, layout picture, direction pictures and menu commands, and holds
' the routines that put its group boxes and buttons back into a base state. These handlers share
' state such as KzCursor, KzFehler, KzVeraendert, WegeWahl and the AbPla index values. KzCursor
' "K" makes clicks and moves on PictureBox1 work on crossing symbols, and any other value makes
' them work on signal symbols. Several handlers open a modal form (Form15, Form19, Form20, Form21)
' and only read its flags or return codes after it closes. Choosing an EEP layout is a fixed
' chain: P06 picks the file, P06A asks before going on when a PEX file with that name exists,
' Form21 reads the data, and only then P73 and drawing run, with KzFehler checked between steps.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the row action dialog for the clicked plan row and then carries out the chosen action:
    ''' edit, add/insert or remove. While editing is locked (KzAendSperre), it only beeps and
    ''' refreshes the details.
    ''' </summary>
    Private Sub ListView1_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        '******************************************************

        If KzAendSperre = True Then
            ' The locked case returns before the list is disabled or any button state is saved, so
            ' nothing needs restoring here.
            Beep()
            P42_DetailsAnzeigen()
            Exit Sub
        End If

        '--------------------------------------------------------------- Eintrag im Dienstplan auswählen

        ListView1.Enabled = False
        ' The list is disabled first so a second click can't start another action while the
        ' dialogs are open. The focused row index is kept in Markzeile and is later used as the
        ' plan index and the row to remove.
        Markzeile = CShort(ListView1.FocusedItem.Index)
        GroupBox1.BackColor = Color.Gainsboro
        GroupBox1.ForeColor = Color.DimGray
        '------------------------------------------------- Statuswerte der Buttons sichern
        Bu1Stat = Button1.Enabled
        ' Each button's enabled state is saved before all of them are switched off, so the earlier
        ' state can be brought back when the action ends.
        Bu2Stat = Button2.Enabled
        Bu3Stat = Button3.Enabled
        Bu4Stat = Button4.Enabled
        Bu5Stat = Button5.Enabled
        Bu7Stat = Button7.Enabled
        Bu8Stat = Button8.Enabled
        Bu9Stat = Button9.Enabled
        Bu25Stat = Button25.Enabled
        Bu26Stat = Button26.Enabled
        '-------------------------------------------------
        B01_Button(False)
        ' All ten buttons are switched off so nothing else can be started while Form20 is open.
        B02_Button(False)
        B03_Button(False)
        B04_Button(False)
        B05_Button(False)
        B07_Button(False)
        B08_Button(False)
        B09_Button(False)
        B25_Button(False)
        B26_Button(False)
        '------------------------------------- Bildschirmmaske aufbauen
        Form20.ShowDialog()
        '------------------------------------- Bildschirmmaske abbauen
        B03_Button(False)
        ' Next_AbPla_Index starts as the current plan index. Cases 2 and 3 copy it back into
        ' AbPla_Ind afterward, so it has a defined value even if the called code does not change
        ' it.
        Next_AbPla_Index = AbPla_Ind

        '------------------------------------- Listview gehalten ?
        If F20Funkt > 0 Then
            ' Any chosen action (F20Funkt > 0) makes the clicked row the current plan index. With
            ' 0 the index stays as it was, and the code falls through to the restore steps below.
            AbPla_Ind = Markzeile
        End If


        ' F20Funkt is read only after Form20's modal dialog has returned.
        Select Case F20Funkt

            '------------------------------------------ Aktion verändern
            Case 1
                '-----------------------------


                KzAendAktiv = True

                ' Case 1 returns early. The list stays disabled, GroupBox1 stays grey and the
                ' buttons stay off, because edit mode (KzAendAktiv) continues beyond this handler.
                B10_Button(True)

                P53_AblaufplanZeileAendern()
                Exit Sub

                '-----------------------------

            '------------------------------------------ hinzufügen / einfügen
            Case 2
                '-----------------------------
                Aktu_AbPla_Index = AbPla_Ind
                ' Aktu_AbPla_Index holds the current index while Form19 runs. Afterward AbPla_Ind
                ' takes Next_AbPla_Index, so the position Form19 leaves there becomes current.
                Form19.ShowDialog()
                AbPla_Ind = Next_AbPla_Index

                KzVeraendert = True
                B08_Button(True)
                '-----------------------------

            '------------------------------------------ entfernen
            Case 3
                '-----------------------------
                P50_AblaufplanZeileEntfernen(Markzeile)
                ' If removing the row sets KzFehler, the whole form closes and no restore step
                ' runs.
                If KzFehler = True Then
                    Close()
                    Exit Sub
                End If
                AbPla_Ind = Next_AbPla_Index
                KzVeraendert = True
                B05_Button(True)

                B08_Button(True)


        End Select

        '--------------------------------------------------------------- Eintrag im Dienstplan auswählen

        P42_DetailsAnzeigen()
        ' The normal end of the handler: GroupBox1 turns yellow again, the buttons are restored
        ' and the list is enabled again for the next click.
        GroupBox1.BackColor = Color.Yellow
        P90_StatusButtons1234wiederHerstellen()
        ListView1.Enabled = True
    End Sub


    ''' <summary>
    ''' In crossing mode (KzCursor "K"), a click picks a crossing and lets the user exclude it. In
    ''' any other mode, it tries to pick a route target signal.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        '********************************************************
        '  Mit dem Mauszeiger auf das Anlagenbild zeigen und die 
        '  linke Maustaste betätigen

        '  a) Kreuzungsmodus:    
        '         Kreuzung wählen und den Kreuzungsausschluss 
        '         durchführen

        '  b) Fahrstrassen-Zielmodus:
        '         Fahrstrassen-Ziel wählen         
        '*----------------------------------- Kreuzungsausschluss wählen
        If KzCursor = "K" Then
            ' RC comes back non-zero when no crossing is found at the click. That case only beeps.
            P45_KreuzungErmitteln(RC)
            If Not RC = 0 Then
                Beep()
            Else
                ' The crossing is marked first. Form15 then asks about it, and its answer is read
                ' from Krz_Ausschluss once the dialog closes.
                P46_GleisKreuzeMarkieren()
                Form15.ShowDialog()
                Refresh()

                If Krz_Ausschluss = True Then
                    ' The wait cursor is shown during the exclusion and the redraw, then the
                    ' default cursor comes back. The crosses are redrawn with True after an
                    ' exclusion and with False otherwise.
                    Cursor = Cursors.WaitCursor
                    P47_KreuzungsAusschluss()
                    P43_GleisKreuzeZeichnen(True)
                    Cursor = Cursors.Default
                Else
                    P43_GleisKreuzeZeichnen(False)
                End If
            End If
            ' Crossing mode never falls through to signal picking.
            Exit Sub
        End If

        '*------------------------------------ Fahrstrassen-Ziel wählen
        P13_SignalErmitteln(RC)
        ' A miss (non-zero RC) beeps only when KzStaZi is non-zero. With KzStaZi zero the click is
        ' ignored silently.
        If Not RC = 0 Then
            If Not KzStaZi = 0 Then
                Beep()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives cursor feedback by hit-testing the mouse position against the symbol rectangles of the
    ''' current mode. The first rectangle that contains the point decides the cursor.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        '***************************************************
        Dim SigInd As Short
        Dim SigInd1 As Short

        If Not KzCursor = "K" Then

            '*---------------------------------------- Wegbereich für Gleissperre ?
            If KzStaZi = 0 Then
                ' With KzStaZi zero, there are no symbols to pick in signal mode, so the No cursor
                ' is shown.
                PictureBox1.Cursor = Cursors.No
                Exit Sub
            End If

            '*-------------------------- Fahrstrassen ? Staumelder ?
            PictureBox1.Cursor = Cursors.Default

            ' Mauszeiger
            CuPosX = e.X
            ' The position is stored in CuPosX/CuPosY as well as tested here.
            CuPosY = e.Y

            ' Rectangle bounds are inclusive on both sides. With StaZi_Ind = 0 the bound is -1 and
            ' the loop runs zero times. Example: bounds X 10..20 and Y 5..15 with the mouse at
            ' (20, 5) counts as a hit.
            For SigInd = 0 To CShort(StaZi_Ind - 1)
                If CuPosX >= StaZi_SymPosLOX(SigInd) And CuPosX <= StaZi_SymPosRUX(SigInd) And _
                   CuPosY >= StaZi_SymPosLOY(SigInd) And CuPosY <= StaZi_SymPosRUY(SigInd) Then

                    '*------------------------------------------------ mögliches Staumelder-Symbol gefunden 
                    If KzStdWeg = True Then
                        ' A hit still shows the No cursor while KzStdWeg is set. Otherwise it
                        ' shows the Hand cursor.
                        PictureBox1.Cursor = Cursors.No
                    Else
                        PictureBox1.Cursor = Cursors.Hand
                    End If
                    Exit Sub
                End If
            Next
            Exit Sub

        End If

        '*-------------------------------------------------- Kreuzungsbereich ?
        If Kreuz_Ind = 0 Then
            ' In crossing mode with no crossings (Kreuz_Ind = 0), the No cursor is shown.
            PictureBox1.Cursor = Cursors.No
            Exit Sub
        End If

        '*----------------------------------- Kreuzungsausschluss wählen
        PictureBox1.Cursor = Cursors.Default

        ' Mauszeiger
        CuPosX = e.X
        CuPosY = e.Y

        ' The same inclusive test is run over the crossing symbol rectangles. A hit shows the Help
        ' cursor, and a miss leaves the Default cursor set above.
        For SigInd1 = 0 To CShort(Kreuz_Ind - 1)
            If CuPosX >= Kreuz_SymPosLOX(SigInd1) And CuPosX <= Kreuz_SymPosRUX(SigInd1) And _
               CuPosY >= Kreuz_SymPosLOY(SigInd1) And CuPosY <= Kreuz_SymPosRUY(SigInd1) Then

                '*------------------------------------------------ mögliches Kreuzungs-Symbol gefunden
                PictureBox1.Cursor = Cursors.Help
                Exit Sub
            End If
        Next
 
    End Sub

    ''' <summary>
    ''' Clicking the left direction picture moves WegeWahl from L to M, or from anything else to L.
    ''' Exactly one of the three Temp_Kz flags ends up True and matches the new WegeWahl.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        '********************************************************

        Temp_KzWWL = False
        ' All three flags are cleared first, so the one set below is the only True flag.
        Temp_KzWWR = False
        Temp_KzWWM = False

        '  Linke Weiche
        Select Case WegeWahl

            ' The selected direction always shows its "_Aus" image and the other two show "_Akt".
            ' For WegeWahl M that is L_Akt, M_Aus, R_Akt.
            Case "L"c
                WegeWahl = "M"c

                PictureBox2.Image = WegAus_L_Akt
                PictureBox8.Image = WegAus_M_Aus
                PictureBox3.Image = WegAus_R_Akt

                Temp_KzWWM = True

            Case Else
                WegeWahl = "L"c

                PictureBox2.Image = WegAus_L_Aus
                PictureBox8.Image = WegAus_M_Akt
                PictureBox3.Image = WegAus_R_Akt

                Temp_KzWWL = True

        End Select


    End Sub

    ''' <summary>
    ''' Clicking the right picture moves WegeWahl from R to L, or from anything else to R. Clicking
    ''' it again while R is selected therefore moves on to L.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        '********************************************************

        Temp_KzWWL = False
        Temp_KzWWR = False
        Temp_KzWWM = False

        '  Rechte Weiche
        Select Case WegeWahl

            Case "R"c
                WegeWahl = "L"c

                PictureBox2.Image = WegAus_L_Aus
                PictureBox8.Image = WegAus_M_Akt
                PictureBox3.Image = WegAus_R_Akt

                Temp_KzWWL = True

            Case Else
                WegeWahl = "R"c

                PictureBox2.Image = WegAus_L_Akt
                PictureBox8.Image = WegAus_M_Akt
                PictureBox3.Image = WegAus_R_Aus

                Temp_KzWWR = True

        End Select

    End Sub


    ''' <summary>
    ''' Clicking the middle picture moves WegeWahl from M to R, or from anything else to M. The
    ''' image and flag rules match the two handlers above.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click

        Temp_KzWWL = False
        Temp_KzWWR = False
        Temp_KzWWM = False

        '  Mittlere Weiche
        Select Case WegeWahl

            Case "M"c
                WegeWahl = "R"c

                PictureBox2.Image = WegAus_L_Akt
                PictureBox8.Image = WegAus_M_Akt
                PictureBox3.Image = WegAus_R_Aus

                Temp_KzWWR = True

            Case Else
                WegeWahl = "M"c

                PictureBox2.Image = WegAus_L_Akt
                PictureBox8.Image = WegAus_M_Aus
                PictureBox3.Image = WegAus_R_Akt

                Temp_KzWWM = True

        End Select

    End Sub

    ''' <summary>
    ''' Resets the form and all layout data, lets the user choose an EEP layout file and reads it in
    ''' through Form21. It then builds the start/target table and either draws the EEP layout or
    ''' enables loading the PlanEx layout.
    ''' </summary>
    Private Sub EEPAnlageBestimmenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPAnlageBestimmenToolStripMenuItem.Click
        '*****************************************************
        '-------------------------------------------------------------- EEP-Anlage bestimmen

        '* -- alle Dateien, Tabellen und Arrays neuinitiieren
        EEP_Ind = 0
        ' Everything is reset before the file dialog opens, so a cancelled choice leaves an empty
        ' form, not the old layout.
        P01_FormGrundstellen()
        P30_AnlageGrundstellen()               ' alle ANLAGENdaten initiieren

        P42_DetailsAnzeigen()

        ' ReDim to 0 leaves one element in each list, and both counters go back to zero.
        ReDim SigFehlID(0)
        ReDim SigFehlName(0)

        SigFehlInd = 0
        SigFehlDim = 0

        '*-------------------------------------------------- Fahrstrassen-Hinweise löschen
        B07_Button(False)
        B09_Button(False)

        '*------------------------------------------------------------- Kreuzungsanzeige löschen
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False

        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Aus

        KreuzAnz = False
        KzSigKontr = False

        '*---------------------------------------------- EEP-Anlagen-Namen bestimmen
        P06_EEPAnlageWaehlen()
        ' KzFehler set by P06 (for example, the file dialog was cancelled) ends the handler here,
        ' with the form left in its reset state.
        If KzFehler = True Then Exit Sub
        '*-------------------------------------------- Kontrolle, ob zu EEP-Anlage eine PEX-Datei vorhanden ist
        Dim KzExist As Boolean
        ' KzExist is False only when a PEX file with this name exists and the user did not pick
        ' the first option of the prompt.
        P06A_CheckPEXVorhanden(KzExist)
        If KzExist = False Then Exit Sub

        '*------------------------------------------------------------- EEP-Daten einlesen und Lageplan einlesen
        Form21.ShowDialog()                      'EEP-Liste einlesen und Schnittstelle lesen

        ' Form21 is modal, so KzFehler and Form14RC reflect its run once this line is reached.
        If KzFehler = True Then
            Close()
            Exit Sub
        End If

        ' Form14RC = 4 restores the plan and marks the data as changed. FuForm14 is cleared first.
        If Form14RC = 4 Then
            FuForm14 = False
            P55_AblaufplanwiederHerstellen()

            B05_Button(True)
            B08_Button(True)

            KzVeraendert = True
        End If

        If KzFehler = True Then
            Close()
        End If

        ' P73 has to run after Form21, so that its reading step has already happened.
        P73_StartZielTabelleAnlegen()   ' Ermittlung der Fahrstrassen-Vorbed., welche von 
        '                               ' jedem Start-Signal aus möglich sind
        ' wird hier aufgerufen, da bei Formload die Ziel-Signale noch nicht vorhanden sind

        If KzFehler = True Then
            ' Unlike the check just above, this one also exits, so nothing is drawn after a
            ' failure in P73.
            Close()
            Exit Sub
        End If


        '*-------------------------------------------- Anlage zeichnen

        '*------------------------------------------------------------- Kreuzungsanzeige einblenden
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = True
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = True

        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein

        KreuzAnz = False
        '*---------------------------------------------------------------

        If Form14RC = 0 Then
            ' P01 re-enables EEPAnlageBestimmen, but the last line of this handler disables it
            ' again.
            P01_FormGrundstellen()
        End If

        B09_Button(True)
        SchließenToolStripMenuItem.Enabled = True
        '-------------------------------------------------- Fahrstrassenmenüs freigeben
        Select Case Form21.fc

            ' fc 4 or 0 means there is no PlanEx layout to load. Then the EEP layout is drawn at
            ' zoom level 2 and the PlanEx load item is disabled. Any other value enables that item
            ' instead.
            Case 4, 0

                ' Planex-Anlagen-Datei existiert nicht ( Form21.fc = 4 )
                ' oder EEP-Anlage hat keine Gleise

                B07_Button(False)
                PlanExAnlageLadenToolStripMenuItem.Enabled = False


                ZoomStufe = 2

                ' Grundbild von EEP-Anlage aufbauen und zeichnen
                P07_AnlageAnzeigen()

                P08_AnlageZeichnen(False)

                P10_ZugAuswahl()

            Case Else

                B07_Button(False)
                PlanExAnlageLadenToolStripMenuItem.Enabled = True

        End Select

        ' The item stays disabled until P01_FormGrundstellen enables it again.
        EEPAnlageBestimmenToolStripMenuItem.Enabled = False

    End Sub

    Private Sub PlanExAnlageLadenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanExAnlageLadenToolStripMenuItem.Click
        '***********************************************************
        P14_AnlageEinlesen()

        ' After loading, the zoom goes back to level 2 and both change flags are cleared, so the
        ' freshly loaded layout counts as unchanged.
        ZoomStufe = 2

        KzVerlVorh = False

        KzVeraendert = False

    End Sub

    Private Sub PlanExAnlageSpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanExAnlageSpeichernToolStripMenuItem.Click
        '*******************************************************************

        KzMeldung = True

        ' KzMeldung is set before saving, and True is passed to P34. After saving, the crossing
        ' display is switched off and the data counts as unchanged.
        P34_DienstPlanSpeichern(True)


        ' Kreuzungsanzeige ausblenden
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False
        ' Both crossing-display items are disabled, and the "Aus" item shows the active image,
        ' matching KzAnz = False.
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False

        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        '
        KreuzAnz = False

        B07_Button(True)

        KzVeraendert = False

    End Sub

    Private Sub ExportUndAutomatikToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportUndAutomatikToolStripMenuItem.Click
        '*************************************************************


        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False

        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        '
        KreuzAnz = False
        ' Export reuses Button5's handler with the same sender and event args, after the crossing
        ' display has been switched off.
        Button5_Click(sender, e)                                            'Export wie Button "Export"

    End Sub


    Private Sub SchließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchließenToolStripMenuItem.Click
        '************************************************************
        ' Kreuzungsanzeige ausblenden
        KreuzungsAnzeigeEinToolStripMenuItem.Enabled = False
        KreuzungsAnzeigeAusToolStripMenuItem.Enabled = False

        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzAnz = False
        ' The crossing display is switched off before the form closes.
        Close()

    End Sub

    Private Sub KreuzungsAnzeigeEinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KreuzungsAnzeigeEinToolStripMenuItem.Click
        '*********************************************************************************************
        KreuzAnz = True
        ' Switching the crossing display on swaps the two item images.
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Aus
        ' Undo is enabled only when at least one exclusion exists (Krz_Ausschl_Ind > 0).
        If Krz_Ausschl_Ind > 0 Then
            KreuzungsAusschlussRückgängigToolStripMenuItem.Enabled = True
        End If
        ' KzCursor "K" switches PictureBox1's click and move handlers to crossing mode.
        KzCursor = "K"c

        ' The crosses are drawn on top of the current picture.
        P43_GleisKreuzeZeichnen(True)  ' Kreuzungsanzeige zeichnen
    End Sub

    Private Sub KreuzungsAnzeigeAusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KreuzungsAnzeigeAusToolStripMenuItem.Click
        '*********************************************************************************************
        KreuzAnz = False
        ' Switching off disables undo, and KzCursor "S" returns the mouse handlers to signal mode.
        KreuzungsAnzeigeEinToolStripMenuItem.Image = KreuzAnz_Aus
        KreuzungsAnzeigeAusToolStripMenuItem.Image = KreuzAnz_Ein
        KreuzungsAusschlussRückgängigToolStripMenuItem.Enabled = False

        KzCursor = "S"c

        ' The layout is rebuilt and redrawn so the crosses disappear.
        P07_AnlageAnzeigen()

        P08_AnlageZeichnen(False)


    End Sub

    Private Sub AblaufplanLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AblaufplanLöschenToolStripMenuItem.Click
        '*************************************************************
        P98_FehlerBehandlungGrundstellen()
        ' A two-option prompt goes through P98 (reset) and P99 (show). Option 2 ("Nein") cancels,
        ' and the plan is deleted only otherwise.
        Fehl_Art = "F"c
        Fehl_Code = "F-E02-ME001"
        Fehl_KzOpt1 = True
        Fehl_TextOpt1 = "Ja"
        Fehl_KzOpt2 = True
        Fehl_TextOpt2 = "Nein"
        P99_FehlerBehandlung()

        If Fehl_RetOpt2 = True Then Exit Sub

        ' P33 is called with 0, then the details are refreshed and the data is marked as changed.
        P33_DienstPlanLoeschen(0)
        P42_DetailsAnzeigen()

        KzVeraendert = True

    End Sub

    Private Sub MeldungsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeldungsToolStripMenuItem.Click
        '******************************************************************

        Dim MeldeDatei As String
        ' Pfad_PlanEx is joined to the name without a separator, so it must already end in one.
        MeldeDatei = Pfad_PlanEx & "MeldAusschl.txt"

        If System.IO.File.Exists(MeldeDatei) Then
            ' The file is deleted only when it exists, so a second click does nothing.
            My.Computer.FileSystem.DeleteFile(MeldeDatei)
        End If
    End Sub


    Private Sub KreuzungsAusschlussRückgängigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KreuzungsAusschlussRückgängigToolStripMenuItem.Click
        '*****************************************************
        P49_KreuzungsAusschRueckgaengig()

    End Sub

    ' *****************************

    Private Sub IndividuelleKreuzungenBearbeitenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndividuelleKreuzungenBearbeitenToolStripMenuItem.Click
        '*****************************************************
        P16_IndividuelleKreuzungenBearbeiten()

    End Sub

    Private Sub EinstellungenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinstellungenToolStripMenuItem1.Click
        '*********************************************************************************

        '*-------------------------------------------------------------------------------------------------------------------
        '* allgemeine Grunddaten lesen

        Me.Visible = False

        ' The main form is hidden while the modal Form8 is open and shown again after it closes.
        Form8.ShowDialog()

        Me.Visible = True

    End Sub

    Private Sub HandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandbuchToolStripMenuItem.Click
        '*********************************************************************

        If System.IO.File.Exists(Pfad_PDF) Then
            ' Pfad_PDF is started as a program, with the manual path as its argument. Backslashes
            ' in that argument become the platform's separator, so the path also works where "/"
            ' is used.
            System.Diagnostics.Process.Start(Pfad_PDF, (Pfad_PlanEx & "PlanEx_Easy10.pdf").Replace("\"c, IO.Path.DirectorySeparatorChar))
        Else
            ' P92 is called when the program at Pfad_PDF is not found.
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub ProgrammInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammInfoToolStripMenuItem.Click
        '********************************************************************
        Me.Visible = False

        ' Same hide/show pattern as for Form8.
        Form9.ShowDialog()

        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Puts the whole form back into its start state: group boxes disabled and white, every button
    ''' except B09 off, the layout picture cleared and the file menu reset.
    ''' </summary>
    Private Sub P01_FormGrundstellen()
        '********************************

        GroupBox1.Enabled = False
        GroupBox1.BackColor = Color.White

        GroupBox2.Enabled = False
        GroupBox2.BackColor = Color.White

        GroupBox4.Enabled = False
        GroupBox4.BackColor = Color.White

        GroupBox5.Enabled = False
        GroupBox5.BackColor = Color.White

        B01_Button(False)
        B02_Button(False)
        B03_Button(False)
        B04_Button(False)
        B05_Button(False)
        B07_Button(False)
        B08_Button(False)
        ' B09 is the only button left enabled.
        B09_Button(True)
        B10_Button(False)
        B11_Button(False)
        B23_Button(False)
        B25_Button(False)
        B26_Button(False)
        ' Label3 is cleared here as part of the start state.
        Label3.Text = Nothing

        '-------------------------------
        EEPAnlageBestimmenToolStripMenuItem.Enabled = True
        ' Choosing an EEP layout and loading a PlanEx layout are enabled; saving and export stay
        ' off until a layout is present.
        PlanExAnlageLadenToolStripMenuItem.Enabled = True

        PlanExAnlageSpeichernToolStripMenuItem.Enabled = False
        ExportUndAutomatikToolStripMenuItem.Enabled = False

        SchließenToolStripMenuItem.Enabled = True
        '-------------------------------

        PictureBox1.Image = Nothing

        ' False is passed, so the StaVerb usage flags are not touched during this reset.
        P04_GroupBox4Grundstellen(False)

        ' After the PEX search, KzVerlVorh is cleared.
        P91_PexAnlagenSuchen()
        KzVerlVorh = False
        '-------------------------------

    End Sub

    ''' <summary>
    ''' Resets GroupBox1: buttons 1–4 off, and ComboBox1 disabled with the No cursor and a grey
    ''' background.
    ''' </summary>
    Private Sub P02_GroupBox1Grundstellen()
        '********************************
        GroupBox1.BackColor = Color.White

        B01_Button(False)
        B02_Button(False)
        B03_Button(False)
        B04_Button(False)

        ComboBox1.Enabled = False
        ComboBox1.Cursor = Cursors.No
        ComboBox1.BackColor = Color.Silver

    End Sub

    ''' <summary>
    ''' Resets GroupBox2 and disables its three inner group boxes.
    ''' </summary>
    Private Sub P03_GroupBox2Grundstellen()
        '********************************
        GroupBox2.BackColor = Color.White

        GroupBox6.Enabled = False
        GroupBox7.Enabled = False
        GroupBox8.Enabled = False

        RadioButton1.Enabled = False
        RadioButton1.Cursor = Cursors.No
        RadioButton1.Checked = False

        RadioButton2.Enabled = False
        RadioButton2.Cursor = Cursors.No
        ' RadioButton2 is left checked, so one option stays selected while both are disabled.
        RadioButton2.Checked = True

        ' Both text boxes get the text "0".
        TextBox6.Text = "0"
        TextBox7.Text = "0"

    End Sub

    ''' <summary>
    ''' Hides and clears the GroupBox4 controls, resets the direction choice and signal indices and,
    ''' when KzVerwLoesch is True, clears the usage flag of the matching StaVerb entry.
    ''' </summary>
    Private Sub P04_GroupBox4Grundstellen(ByVal KzVerwLoesch As Boolean)
        '********************************
        Dim IInd As Short
        Dim StaVerb_XZiel As String
        ' "nnnn,nnnn" is a fixed-length template. The Mid statements below overwrite its two
        ' four-character fields and never change its length.
        StaVerb_XZiel = "nnnn,nnnn"

        GroupBox4.BackColor = Color.White

        ' The three direction pictures are hidden, and WegeWahl is reset to M further down.
        PictureBox2.Visible = False
        PictureBox3.Visible = False
        PictureBox8.Visible = False

        B11_Button(False)

        B12_Button(False)
        B13_Button(False)
        B15_Button(False)
        B16_Button(False)
        B17_Button(False)
        B18_Button(False)
        B20_Button(False)
        B21_Button(False)
        B23_Button(False)

        ' Button12 gets the caption "Ziel" back.
        Button12.Text = "Ziel"
        Button17.Visible = False
        Button18.Visible = False
        Button20.Visible = False
        Button21.Visible = False
        '
        ComboBox2.Enabled = False
        ' ComboBox2 is disabled and hidden.
        ComboBox2.Cursor = Cursors.No
        ComboBox2.Visible = False
        '

        TextBox1.Text = Nothing
        ' Each text box is cleared, hidden and given the No cursor. Most are also disabled, but
        ' TextBox3, 8, 9 and 16 only lose text and visibility.
        TextBox1.Visible = False
        TextBox1.Enabled = False
        TextBox1.Cursor = Cursors.No
        TextBox2.Text = Nothing
        TextBox2.Visible = False
        TextBox2.Enabled = False
        TextBox2.Cursor = Cursors.No
        TextBox3.Text = Nothing
        TextBox3.Visible = False
        TextBox3.Cursor = Cursors.No
        TextBox4.Text = Nothing
        TextBox4.Visible = False
        TextBox4.Enabled = False
        TextBox4.Cursor = Cursors.No
        TextBox5.Text = Nothing
        TextBox5.Visible = False
        TextBox5.Enabled = False
        TextBox5.Cursor = Cursors.No

        TextBox8.Text = Nothing
        TextBox8.Visible = False
        TextBox8.Cursor = Cursors.No

        TextBox9.Text = Nothing
        TextBox9.Visible = False
        TextBox9.Cursor = Cursors.No

        TextBox16.Text = Nothing
        TextBox16.Visible = False
        TextBox16.Cursor = Cursors.No
        '
        Label1.Visible = False
        ' Button17 is hidden along with Label1.
        Button17.Visible = False
        '
        ' Wegewahl freigeben
        WegeWahl = "M"c
        ' The images match WegeWahl M. The Temp_Kz flags are not changed here.
        PictureBox2.Image = WegAus_L_Akt
        PictureBox8.Image = WegAus_M_Aus
        PictureBox3.Image = WegAus_R_Akt
        '
        SigStartInd = 32767
        ' The four signal indices are set to 32767, the largest Short value, rather than 0, which
        ' is a valid array index.
        SigZielInd = 32767
        SigAlt1Ind = 32767
        SigAlt2Ind = 32767
        '
        ' Kz-Verwendet in defininerten Staus rücksetzen, wenn Anlagen-Eintrag gelöscht
        If KzVerwLoesch = False Then Exit Sub
        ' Mid writes at most four characters into each field. Example: StartID "0012" and ZielID
        ' "0345" give "0012,0345". A shorter ID leaves trailing "n" characters.
        Mid(StaVerb_XZiel, 1, 4) = StartID
        Mid(StaVerb_XZiel, 6, 4) = ZielID
        ' The search is linear and stops at the first match, so only one entry is reset even when
        ' there are duplicates.
        For IInd = 0 To StaVerb_Ind
            If StaVerb_Signale(IInd) = StaVerb_XZiel Then
                StaVerb_KzVerwend(IInd) = False
                Exit For
            End If
        Next


    End Sub
    Private Sub P05_GroupBox5Grundstellen()
        '********************************
        GroupBox5.BackColor = Color.White
        ' Resets GroupBox5: all six text boxes are cleared and disabled, and the six combo boxes
        ' are disabled.
        GroupBox5.ForeColor = Color.DimGray

        TextBox10.Text = Nothing
        TextBox11.Text = Nothing
        TextBox12.Text = Nothing
        TextBox13.Text = Nothing
        TextBox14.Text = Nothing
        TextBox15.Text = Nothing

        TextBox10.Enabled = False
        TextBox11.Enabled = False
        TextBox12.Enabled = False
        TextBox13.Enabled = False
        TextBox14.Enabled = False
        TextBox15.Enabled = False
        TextBox11.Cursor = Cursors.No
        TextBox12.Cursor = Cursors.No
        TextBox13.Cursor = Cursors.No
        TextBox14.Cursor = Cursors.No
        TextBox15.Cursor = Cursors.No

        ComboBox4.Enabled = False
        ComboBox5.Enabled = False
        ComboBox6.Enabled = False
        ComboBox7.Enabled = False
        ComboBox8.Enabled = False
        ComboBox9.Enabled = False
        ComboBox4.Cursor = Cursors.No
        ComboBox5.Cursor = Cursors.No
        ComboBox6.Cursor = Cursors.No
        ComboBox7.Cursor = Cursors.No
        ComboBox8.Cursor = Cursors.No
        ComboBox9.Cursor = Cursors.No

        ' All ten labels are greyed, and both radio buttons are disabled and greyed.
        Label6.ForeColor = Color.DimGray
        Label7.ForeColor = Color.DimGray
        Label11.ForeColor = Color.DimGray
        Label12.ForeColor = Color.DimGray
        Label17.ForeColor = Color.DimGray
        Label18.ForeColor = Color.DimGray
        Label19.ForeColor = Color.DimGray
        Label20.ForeColor = Color.DimGray
        Label21.ForeColor = Color.DimGray
        Label22.ForeColor = Color.DimGray

        RadioButton1.Enabled = False
        RadioButton1.ForeColor = Color.DimGray
        RadioButton2.Enabled = False
        RadioButton2.ForeColor = Color.DimGray

        ' TextBox6 and TextBox7 end up enabled here, while P03 only sets their text.
        TextBox6.Enabled = True
        TextBox7.Enabled = True


    End Sub

    '*******************************************************
    Private Sub P06_EEPAnlageWaehlen()
        '*******************************************************
        Dim IInd As Short

        '*----------------------------------------------------------- alle EEP-Anlagen auflisten  

        EEPAnl_Name = Nothing

        ' The file dialog starts in Pfad_EEP_Anlagen_Akt.
        OpenFileDialog2.InitialDirectory = Pfad_EEP_Anlagen_Akt

        If OpenFileDialog2.ShowDialog = DialogResult.OK Then

            ' "/" is changed to "\" so the name extraction below works with either separator.
            EEPAnl_PfadUndName = OpenFileDialog2.FileName.Replace("/", "\")     ' Mono gibt "/" als Trenner
            '
            For IInd = 1 To CShort(Len(EEPAnl_PfadUndName))
                ' The name is built character by character. A "\" clears it, and ".anl3" ends the
                ' scan. Example: "C:\EEP\Anl\Bahn.anl3" gives "Bahn". Without ".anl3", the whole
                ' last path segment is kept.
                If Mid(EEPAnl_PfadUndName, IInd, 5) = ".anl3" Then Exit For
                If Mid(EEPAnl_PfadUndName, IInd, 1) = "\" Then
                    EEPAnl_Name = Nothing
                Else
                    EEPAnl_Name = EEPAnl_Name & (Mid(EEPAnl_PfadUndName, IInd, 1))
                End If
            Next
            '
            KzFehler = False
        Else
            ' On cancel, KzFehler is set, B07 and B09 are enabled again, and no path is built.
            KzFehler = True
            '
            B07_Button(True)
            B09_Button(True)
            Exit Sub
        End If
        '
        '*-------------------------------------------------------- File einlesen
        EEPAnl_PexPfadUndName = Pfad_PlanEx & "Anlagen_100\" & EEPAnl_Name & ".pex"
        ' The PEX file name is the layout name plus ".pex" in the Anlagen_100 folder of
        ' Pfad_PlanEx.
        EEPAnl_PexName = EEPAnl_Name

        '*-------------------------------------------------------------- Button anpassen  
        B09_Button(False)
        ' After a choice, B09 and the close item stay disabled while the layout is read in.
        SchließenToolStripMenuItem.Enabled = False


    End Sub
    '*******************************************************
    Private Sub P06A_CheckPEXVorhanden(ByRef KzOK As Boolean)
        '*******************************************************
        Dim FileName As String
        ' Sets KzOK through ByRef: True when no PEX file of the chosen layout exists, otherwise it
        ' takes the user's answer to a Ja/Nein prompt.
        FileName = Nothing

        FileName = Pfad_PlanEx & "Anlagen_100\" & EEPAnl_Name & ".pex"

        If System.IO.File.Exists(FileName) Then

            P98_FehlerBehandlungGrundstellen()

            Fehl_Art = "F"c
            Fehl_Code = "F-E02-P0701"
            Fehl_Detail = True
            ' The layout name is passed as the first insert of the message.
            Fehl_Inserts(0) = EEPAnl_Name

            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"

            P99_FehlerBehandlung()

            ' Only option 1 ("Ja") gives True. Option 2 or any other result gives False.
            If Fehl_RetOpt1 = True Then
                KzOK = True
            Else
                KzOK = False
            End If
        Else
            ' With no existing file there is nothing to ask, so the chain goes on.
            KzOK = True
        End If

    End Sub

End Class

''' <summary>
''' Runs the software registration as a wizard of ten group boxes, moving from one to the next by
''' hiding the current box and showing another. Each Pnn_GroupBox helper hides and disables its box
''' when passed "D", and otherwise shows it, enables it and retitles the form. The typed serial
''' number becomes SN, and then AN through FNA_x32 or FNA_X64. AN is sent to the reservation server
''' as the rc parameter, and the typed code is checked by FNB_x32 or FNB_x64. Finishing XOR-encodes
''' that code as hex into RegDSN. Every exit sets the shared KzRegAbbr: True when cancelled, False
''' when completed.
''' </summary>
Public Class Form60

    ''' <summary>
    ''' KzEnde is filled by P99_FormSchliessen before each close. KzFehler is reset to False at the
    ''' start of every serial check and set True when that check fails.
    ''' </summary>
    Private KzEnde, KzFehler As Boolean
    ''' <summary>
    ''' SN is built only after all five blocks pass the length test. AN starts as a copy of SN and
    ''' keeps whatever the generator leaves in it; it is later copied to the clipboard and sent to
    ''' the server.
    ''' </summary>
    Private SN As String = Nothing                  ' Serien-Nr. (inkl. Trennzeichen) 
    Private AN As String = Nothing                  ' Aktivierungs-Nr. (inkl. Trennzeichen)
    ''' <summary>
    ''' SNK holds the generator's Boolean result; True means AN is split into four blocks.
    ''' </summary>
    Private SNK, btn_Reg As Boolean
    ''' <summary>
    ''' Filled from TextBox1–5 in P01_CheckSchritt0, where each block has exactly four characters.
    ''' </summary>
    Private SN1 As String = Nothing                 ' 5 Blöcke für die Serien-Nr.
    Private SN2 As String = Nothing
    Private SN3 As String = Nothing
    Private SN4 As String = Nothing
    Private SN5 As String = Nothing
    ''' <summary>
    ''' Filled by splitting AN on "-" and shown in TextBox6–9.
    ''' </summary>
    Private AN1 As String = Nothing                 ' 4 Blöcke für die Aktivierungs-Nr.
    Private AN2 As String = Nothing
    Private AN3 As String = Nothing
    Private AN4 As String = Nothing

    ''' <summary>
    ''' Shared, so other code can read the URL last opened in Button11_Click: Pfad_Reg, then
    ''' "/PlanEx300/?rc=", then AN.
    ''' </summary>
    Public Shared ServerParm As String = Nothing     ' Öffnen Web-Site des Reservierungs-Server

    Private Sub Form60_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
    End Sub

    ''' <summary>
    ''' Closing by the title bar counts as cancelling: KzRegAbbr becomes True, as with the cancel
    ''' buttons.
    ''' </summary>
    Private Sub Form19_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' P99 sets KzEnde to True unconditionally, so the branch below always runs.
        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            KzRegAbbr = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Moves from the intro to serial-number entry.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' --- Ausblendung Gruppe 1 + Einblendung Gruppe 2
        P11_GroupBox1("D")
        P12_GroupBox2("A")

    End Sub

    ''' <summary>
    ''' P01_CheckSchritt0 decides the next group: 3 on success, 5 for a wrong block length, 4 when
    ''' the generator fails.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' --- Prüfung Eingabe Serien-Nr. + Generierung Aktivierungs-Nr.
        P01_CheckSchritt0()

    End Sub

    ''' <summary>
    ''' Button3, Button6, Button7 and Button13 are the cancel paths from groups 2, 4, 5 and 9. Each
    ''' one sets KzRegAbbr True so callers see the registration as abandoned.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' --- Registrierung abbrechen
        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            KzRegAbbr = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Goes back from the generator-failure panel to serial entry; the typed blocks stay in
    ''' TextBox1–5.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' --- Ausblendung Gruppe 4 + Einblendung Gruppe 2
        P14_GroupBox4("D")
        P12_GroupBox2("A")

    End Sub

    ''' <summary>
    ''' AN goes to the clipboard with its dashes, as it was built, so it can be pasted elsewhere
    ''' before the wizard moves to group 6.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' --- Aktivierungs-Nr. in Windows-Zwischenablage übernehmen
        My.Computer.Clipboard.SetText(AN)

        ' --- Ausblendung Gruppe 3 + Einblendung Gruppe 6
        P13_GroupBox3("D")
        P16_GroupBox6("A")

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' --- Registrierung abbrechen
        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            KzRegAbbr = True
            Me.Close()
        End If

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' --- Registrierung abbrechen
        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            KzRegAbbr = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Goes back from the length-error panel to serial entry.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        ' --- Ausblendung Gruppe 5 + Einblendung Gruppe 2
        P15_GroupBox5("D")
        P12_GroupBox2("A")

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' --- Ausblendung Gruppe 6 + Einblendung Gruppe 7
        P16_GroupBox6("D")
        P17_GroupBox7("A")

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        ' --- Ausblendung Gruppe 7 + Einblendung Gruppe 8
        P17_GroupBox7("D")
        P18_GroupBox8("A")

    End Sub

    ''' <summary>
    ''' Opens the server URL carrying AN, then reveals code entry. On Unix the URL is handed to
    ''' xdg-open; elsewhere Process.Start passes it to the shell's default handler. The message box
    ''' blocks until it is dismissed.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        ' --- Ausblendung Gruppe 8 
        P18_GroupBox8("D")

        ' --- Shop konfigurieren + Server mit A/N + Serial-Nr. aufrufen
        ServerParm = Pfad_Reg & "/PlanEx300/" & "?rc=" & AN     ' Parameter für Reservierungs-Server
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", ServerParm) Else Process.Start(ServerParm)
        MessageBox.Show("Process finished.")

        ' --- Einblendung Gruppe 9
        P19_GroupBox9("A")

        ' --- Liegt Eingabe des Registrierungs-Codes vor?
        If Trim(TextBox10.Text) = Nothing Then

            ' --- Keine Eingabe
            P19_GroupBox9("D")
            P20_GroupBox10("A")

        Else

            ' --- Prüfung Eingabe Registrierungs-Code
            Dim RG32, RG64 As Boolean
            Dim ANEingabe As String = Mid(Trim(TextBox10.Text), 1, 5) & _
                                  "-" & Mid(Mid(Trim(TextBox11.Text), 1, 5), 6, 5) & _
                                  "-" & Mid(Mid(Trim(TextBox12.Text), 1, 5), 11, 5) & _
                                  "-" & Mid(Mid(Trim(TextBox13.Text), 1, 5), 16, 5)
            ' Any Win_Version other than "32" selects the 64-bit checker. True keeps group 9, with
            ' Button12 to finish; False swaps it for panel 10.
            If Win_Version = "32" Then

                ' --- Auswahl 32-Bit Version
                RG32 = FNB_x32(ANEingabe)
                If RG32 = True Then
                    P19_GroupBox9("A")
                Else
                    P19_GroupBox9("D")
                    P20_GroupBox10("A")
                End If

            Else

                ' --- Auswahl 64-Bit Version
                RG64 = FNB_x64(ANEingabe)
                If RG64 = True Then
                    P19_GroupBox9("A")
                Else
                    P19_GroupBox9("D")
                    P20_GroupBox10("A")
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Group 9 is hidden before P02 deletes, encodes and writes the registration file.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        ' --- Ausblendung Gruppe 9 + Registrierung abschließen
        P19_GroupBox9("D")
        P02_RegistrierungAbschließen()

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        ' --- Ausblendung Gruppe 9 
        P19_GroupBox9("D")

        ' --- Registrierung abbrechen
        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            KzRegAbbr = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Splits pasted serial numbers. The 24-character limit fits five 4-character blocks joined by
    ''' four dashes, e.g. "ABCD-EFGH-IJKL-MNOP-QRST".
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        Dim Fa As String = Nothing
        Dim ZC As Byte
        Dim Text() As String

        If Len(TextBox1.Text) > 24 Then

            ' --- Länge Eingabe > 24: Restzeichen abschneiden
            Fa = Mid(TextBox1.Text, 1, 24)
            TextBox1.Text = Fa

        End If

        ' Shorter text has its dashes blanked, so a partly typed dash never reaches the split
        ' below.
        If Len(TextBox1.Text) < 24 Then

            ' --- Länge Eingabe < 24: Eingabe - Trennzeichen durch Blank-Zeichen ersetzen
            For ZC = 1 To Len(TextBox1.Text)
                If Mid(TextBox1.Text, ZC, 1) = "-" Then Mid(TextBox1.Text, ZC, 1) = " "
            Next

        End If

        ' Only full-length text with a dash at position 5 is split. The five parts are spread over
        ' TextBox1–5.
        If Mid(TextBox1.Text, 5, 1) <> "-" Or Len(TextBox1.Text) < 24 Then
            Exit Sub
        Else

            ' --- Zerlegung der Eingabe (5 Felder)
            Text = Split(TextBox1.Text, "-")
            ' Setting TextBox1.Text raises this handler again. The re-entry sees four characters
            ' and leaves at the length test.
            TextBox1.Text = Text(0)
            TextBox2.Text = Text(1)
            TextBox3.Text = Text(2)
            TextBox4.Text = Text(3)
            TextBox5.Text = Text(4)

        End If

    End Sub

    ''' <summary>
    ''' Does the same for the registration code: 23 characters are four 5-character blocks and three
    ''' dashes, with the first dash at position 6.
    ''' </summary>
    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged

        ' --- Zerlegung und Test der Eingabe des Registrierungs-Codes

        Dim ZC As Byte
        Dim Text() As String

        ' A blank TextBox10, including one cleared by the user, closes the form as a cancellation.
        If Trim(TextBox10.Text) = Nothing Then
            KzRegAbbr = True
            Me.Close()
            Exit Sub
        End If

        If Len(TextBox10.Text) < 23 Then

            ' --- Längen Eingabe < 23: Eingabe - Trennzeichen durch Blank-Zeichen ersetzen
            For ZC = 1 To Len(TextBox10.Text)
                If Mid(TextBox10.Text, ZC, 1) = "-" Then Mid(TextBox10.Text, ZC, 1) = " "
            Next

        End If

        If Mid(TextBox10.Text, 6, 1) <> "-" Or Len(TextBox10.Text) < 23 Then
            Exit Sub
        Else

            ' --- Zerlegung der Eingabe (4 Blöcke)
            Text = Split(TextBox10.Text, "-")
            ' Setting TextBox10.Text re-enters this handler with five characters, which leaves at
            ' the length test.
            TextBox10.Text = Text(0)
            TextBox11.Text = Text(1)
            TextBox12.Text = Text(2)
            TextBox13.Text = Text(3)

        End If

    End Sub

    ''' <summary>
    ''' The blocks are checked in order, and the first that is not exactly four characters long
    ''' hides group 2, shows error group 5 and jumps to Anzeige. Otherwise SN is joined with dashes,
    ''' AN is seeded with SN, and the generator matching Win_Version runs.
    ''' </summary>
    Private Sub P01_CheckSchritt0()

        ' --- Serien-Nr. übergeben und Prüfung Serien-Nr. + Generierung Aktivierungs-Nr. (4-Felder)

        Dim Text() As String                    ' Array - Generierung Aktivierungs-Nr.

        ' --- Fehler-Kennzeichen
        '            False = K E I N E Fehler.
        '            True  = F E H L E R

        KzFehler = False

        If Len(TextBox1.Text) <> 4 Then
            KzFehler = True
            P12_GroupBox2("D")
            P15_GroupBox5("A")
            GoTo Anzeige
        End If
        If Len(TextBox2.Text) <> 4 Then
            KzFehler = True
            P12_GroupBox2("D")
            P15_GroupBox5("A")
            GoTo Anzeige
        End If
        If Len(TextBox3.Text) <> 4 Then
            KzFehler = True
            P12_GroupBox2("D")
            P15_GroupBox5("A")
            GoTo Anzeige
        End If
        If Len(TextBox4.Text) <> 4 Then
            KzFehler = True
            P12_GroupBox2("D")
            P15_GroupBox5("A")
            GoTo Anzeige
        End If
        If Len(TextBox5.Text) <> 4 Then
            KzFehler = True
            P12_GroupBox2("D")
            P15_GroupBox5("A")
            GoTo Anzeige
        End If

        SN1 = TextBox1.Text         ' Serien-Nr., Block 1
        SN2 = TextBox2.Text         ' Serien-Nr., Block 2
        SN3 = TextBox3.Text         ' Serien-Nr., Block 3
        SN4 = TextBox4.Text         ' Serien-Nr., Block 4
        SN5 = TextBox5.Text         ' Serien-Nr., Block 5
        SN = SN1 & "-" & SN2 & "-" & SN3 & "-" & SN4 & "-" & SN5    ' 5 Blöcke, zusammenhängend

        ' --- Generierung Aktivierungs-Nr. auf Basis der Serien-Nr. 
        AN = SN

        ' Any Win_Version other than "32" uses the 64-bit generator.
        If Win_Version = "32" Then
            SNK = FNA_x32(SN, AN)
        Else
            SNK = FNA_X64(SN, AN)
        End If

        ' Text(3) needs AN to hold at least three dashes whenever SNK is True, or indexing throws;
        ' parts after the fourth are ignored.
        If SNK = True Then

            ' --- Zerlegung Aktivierungs-Nr.
            Text = Split(AN, "-")                   ' Aktivierungs-Nr. in 4 Teile zerlegen (Trennzeichen = "-")
            AN1 = Text(0)                           ' Aktivierungs-Nr., Block 1
            AN2 = Text(1)                           ' Aktivierungs-Nr., Block 2
            AN3 = Text(2)                           ' Aktivierungs-Nr., Block 3
            AN4 = Text(3)                           ' Aktivierungs-Nr., Block 4

        Else

            ' --- Fehler - Kennzeichen
            KzFehler = True
            P12_GroupBox2("D")
            P14_GroupBox4("A")
            GoTo Anzeige

        End If

        ' On success the serial entry is hidden, the AN blocks fill TextBox6–9, and group 3 is
        ' shown.
        P12_GroupBox2("D")
        TextBox6.Text = AN1             ' Aktivierungs-Nr., Block 1
        TextBox7.Text = AN2             ' Aktivierungs-Nr., Block 2
        TextBox8.Text = AN3             ' Aktivierungs-Nr., Block 3
        TextBox9.Text = AN4             ' Aktivierungs-Nr., Block 4
        P13_GroupBox3("A")

' All three outcomes meet here to repaint the form and raise it.
Anzeige:
        Me.Refresh()
        Me.BringToFront()
        Me.Show()
        Me.GetTopLevel()

    End Sub

    ''' <summary>
    ''' P90 must delete the old file first. P92 opens with OpenOrCreate, which does not truncate, so
    ''' a shorter record written over an existing file would leave old bytes after it. The four code
    ''' boxes are joined without dashes before encoding.
    ''' </summary>
    Private Sub P02_RegistrierungAbschließen()

        ' --- Registrierung abgeschlossen: - Registrierungs-Datei löschen
        '                                  - Registrierungs-Code verschlüsseln + speichern

        Dim RSatz As String = Nothing                   ' unverschlüsselter Registrierungs-Code
        Dim RSatz1 As String = Nothing                  ' verschlüsselter Registrierungs-Code

        ' --- Registrierungs-Datei löschen
        P90_RegistrierungLoeschen()

        ' --- Registrierungs-Code verschlüsseln
        RSatz = TextBox10.Text & TextBox11.Text & TextBox12.Text & TextBox13.Text
        P91_RegistrierungVerschlusseln(RSatz, RSatz1)

        ' --- Registrierungs-Code speichern
        P92_RegistrierungSpeichern(RSatz1)

        P99_FormSchliessen(KzEnde)
        If KzEnde = True Then
            ' KzRegAbbr False is the only success signal the form sets.
            KzRegAbbr = False
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fu "D" hides and disables; any other character shows the group. The title suffix G01 to G10
    ''' names the active group.
    ''' </summary>
    Private Sub P11_GroupBox1(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 1

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G01)"

        GroupBox1.Enabled = True
        GroupBox1.Visible = True

        Label1.Visible = True
        Label2.Visible = True
        Label3.Visible = True

        Exit Sub

Deaktivierung:

        GroupBox1.Visible = False
        GroupBox1.Enabled = False

        Button1.Visible = False
        Button1.Enabled = False

        Label1.Visible = False
        Label2.Visible = False
        Label3.Visible = False

    End Sub

    ''' <summary>
    ''' Showing group 2 also enables Button2 (check) and Button3 (cancel); hiding it disables them.
    ''' </summary>
    Private Sub P12_GroupBox2(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 2

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G02)"

        GroupBox2.Visible = True
        GroupBox2.Enabled = True

        Label4.Visible = True
        Label5.Visible = True
        Label6.Visible = True
        Label7.Visible = True

        Label4.Enabled = True
        Label5.Enabled = True
        Label6.Enabled = True
        Label7.Enabled = True

        TextBox1.Visible = True
        TextBox2.Visible = True
        TextBox3.Visible = True
        TextBox4.Visible = True
        TextBox5.Visible = True

        TextBox1.Enabled = True
        TextBox2.Enabled = True
        TextBox3.Enabled = True
        TextBox4.Enabled = True
        TextBox5.Enabled = True

        Button2.Visible = True
        Button3.Visible = True
        Button2.Enabled = True
        Button3.Enabled = True
        Me.Refresh()

        Exit Sub

Deaktivierung:
        GroupBox2.Visible = False
        GroupBox2.Enabled = False

        Label4.Visible = False
        Label5.Visible = False
        Label6.Visible = False
        Label7.Visible = False

        Label4.Enabled = False
        Label5.Enabled = False
        Label6.Enabled = False
        Label7.Enabled = False

        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        TextBox4.Visible = False
        TextBox5.Visible = False

        TextBox1.Enabled = False
        TextBox2.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        TextBox5.Enabled = False

        Button2.Visible = False
        Button3.Visible = False
        Button2.Enabled = False
        Button3.Enabled = False
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Group 3 shows the activation-number blocks and Button5, which copies AN and moves on.
    ''' </summary>
    Private Sub P13_GroupBox3(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 3

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G03)"

        GroupBox3.Visible = True
        GroupBox3.Enabled = True

        Label8.Visible = True
        Label9.Visible = True
        Label10.Visible = True

        Label8.Enabled = True
        Label9.Enabled = True
        Label10.Enabled = True


        TextBox6.Enabled = True
        TextBox7.Enabled = True
        TextBox8.Enabled = True
        TextBox9.Enabled = True

        TextBox6.Visible = True
        TextBox7.Visible = True
        TextBox8.Visible = True
        TextBox9.Visible = True

        Button5.Visible = True
        Button5.Enabled = True
        Me.Refresh()

        Exit Sub

Deaktivierung:

        GroupBox3.Visible = False
        GroupBox3.Enabled = False

        Label8.Visible = False
        Label9.Visible = False
        Label10.Visible = False

        Label8.Enabled = False
        Label9.Enabled = False
        Label10.Enabled = False

        TextBox6.Enabled = False
        TextBox7.Enabled = False
        TextBox8.Enabled = False
        TextBox9.Enabled = False

        TextBox6.Visible = False
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox9.Visible = False

        Button5.Visible = False
        Button5.Enabled = False
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Group 4 is the generator-failure panel, with Button4 (back) and Button6 (cancel).
    ''' </summary>
    Private Sub P14_GroupBox4(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 4

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G04)"

        GroupBox4.Visible = True
        GroupBox4.Enabled = True

        Button4.Visible = True
        Button4.Enabled = True
        Button6.Visible = True
        Button6.Enabled = True

        Label11.Enabled = True
        Label12.Enabled = True
        Label11.Visible = True
        Label12.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox4.Visible = False
        GroupBox4.Enabled = False

        Button4.Visible = False
        Button4.Enabled = False
        Button6.Visible = False
        Button6.Enabled = False

        Label11.Enabled = False
        Label12.Enabled = False
        Label11.Visible = False
        Label12.Visible = False

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Group 5 is the block-length error panel, with Button8 (back) and Button7 (cancel).
    ''' </summary>
    Private Sub P15_GroupBox5(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 5

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G05)"

        GroupBox5.Visible = True
        GroupBox5.Enabled = True

        Button7.Visible = True
        Button7.Enabled = True
        Button8.Visible = True
        Button8.Enabled = True

        Label13.Enabled = True
        Label14.Enabled = True

        Label13.Visible = True
        Label14.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:
        GroupBox5.Visible = False
        GroupBox5.Enabled = False

        Button7.Visible = False
        Button7.Enabled = False
        Button8.Visible = False
        Button8.Enabled = False

        Label13.Enabled = False
        Label14.Enabled = False

        Label13.Visible = False
        Label14.Visible = False

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Groups 6, 7 and 8 are plain steps, each with one button to move on; group 8's button opens
    ''' the server.
    ''' </summary>
    Private Sub P16_GroupBox6(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 6

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G06)"

        GroupBox6.Visible = True
        GroupBox6.Enabled = True

        Button9.Visible = True
        Button9.Enabled = True

        Label15.Enabled = True
        Label15.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox6.Visible = False
        GroupBox6.Enabled = False

        Button9.Visible = False
        Button9.Enabled = False
        Label15.Enabled = False
        Label15.Visible = False

        Me.Refresh()

    End Sub

    Private Sub P17_GroupBox7(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 7

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G07)"

        GroupBox7.Visible = True
        GroupBox7.Enabled = True

        Button10.Visible = True
        Button10.Enabled = True

        Label16.Enabled = True
        Label16.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox7.Visible = False
        GroupBox7.Enabled = False

        Button10.Visible = False
        Button10.Enabled = False

        Label16.Enabled = False
        Label16.Visible = False

        Me.Refresh()

    End Sub

    Private Sub P18_GroupBox8(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 8

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G08)"

        GroupBox8.Visible = True
        GroupBox8.Enabled = True

        Button11.Visible = True
        Button11.Enabled = True

        Label17.Enabled = True
        Label18.Enabled = True
        Label19.Enabled = True
        Label20.Enabled = True

        Label17.Visible = True
        Label18.Visible = True
        Label19.Visible = True
        Label20.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox8.Visible = False
        GroupBox8.Enabled = False

        Button11.Visible = False
        Button11.Enabled = False

        Label17.Enabled = False
        Label18.Enabled = False
        Label19.Enabled = False
        Label20.Enabled = False

        Label17.Visible = False
        Label18.Visible = False
        Label19.Visible = False
        Label20.Visible = False

    End Sub

    ''' <summary>
    ''' Group 9 holds the four code boxes TextBox10–13 and Button12 to finish.
    ''' </summary>
    Private Sub P19_GroupBox9(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 9

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G09)"

        GroupBox9.Visible = True
        GroupBox9.Enabled = True

        Button12.Visible = True
        Button12.Enabled = True

        Label21.Enabled = True
        Label22.Enabled = True

        Label21.Visible = True
        Label22.Visible = True

        TextBox10.Enabled = True
        TextBox11.Enabled = True
        TextBox12.Enabled = True
        TextBox13.Enabled = True

        TextBox10.Visible = True
        TextBox11.Visible = True
        TextBox12.Visible = True
        TextBox13.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox9.Visible = False
        GroupBox9.Enabled = False

        Button12.Visible = False
        Button12.Enabled = False

        Label21.Enabled = False
        Label22.Enabled = False

        Label21.Visible = False
        Label22.Visible = False

        TextBox10.Enabled = False
        TextBox11.Enabled = False
        TextBox12.Enabled = False
        TextBox13.Enabled = False

        TextBox10.Visible = False
        TextBox11.Visible = False
        TextBox12.Visible = False
        TextBox13.Visible = False

    End Sub

    ''' <summary>
    ''' Group 10 is the code failure panel; its only button, Button13, cancels.
    ''' </summary>
    Private Sub P20_GroupBox10(ByVal Fu As Char)

        ' --- Einblendung/Ausblendung Gruppe 10

        If Fu = "D" Then GoTo Deaktivierung

        Me.Text = "Registrierung (Frm-60-G10)"

        GroupBox10.Visible = True
        GroupBox10.Enabled = True

        Button13.Visible = True
        Button13.Enabled = True

        Label23.Enabled = True
        Label24.Enabled = True

        Label23.Visible = True
        Label24.Visible = True

        Me.Refresh()
        Exit Sub

Deaktivierung:

        GroupBox10.Visible = False
        GroupBox10.Enabled = False

        Button13.Visible = False
        Button13.Enabled = False

        Label23.Enabled = False
        Label24.Enabled = False

        Label23.Visible = False
        Label24.Visible = False

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Shared and uses no form state; if RegDSN does not exist, nothing happens.
    ''' </summary>
    Public Shared Sub P90_RegistrierungLoeschen()

        ' --- Registrierung löschen -> REG.DSN löschen 

        If System.IO.File.Exists(RegDSN) = True Then
            My.Computer.FileSystem.DeleteFile(RegDSN)
        End If

    End Sub

    ''' <summary>
    ''' Each character of Q is XORed with the next character of the six-character key SZ, and each
    ''' result byte is written as two uppercase hex digits. Example: "A" (65) against the first key
    ''' character "2" (50) gives 115, written "73". The output is twice as long as Q. An empty Q
    ''' leaves Z as Nothing, so P92 then writes nothing.
    ''' </summary>
    Public Shared Sub P91_RegistrierungVerschlusseln(ByVal Q As String, ByRef Z As String)

        ' --- Verschlüsselung Registrierungs-Code

        ' --- Funktionsaufruf:  Q    = Eingabe:             unverschlüsselter Registrierungs-Code
        '                       Z    = Rückgabe:            verschlüsselter Registrierungs-Code

        Dim ZA1, ZA2, Ch1, Ch2, SZ As String               ' Hilfsarrays + -variablen für Konvertierung
        Dim C1, C2 As Byte                                    ' Hilfsvariablen
        Dim ZC, ZC1, ZC2 As Short
        Dim KZ As Byte = 1

        ZA1 = Nothing                       ' unverschlüsselter Registrierungs-Code (Hex-Werte)
        ZA2 = Nothing                       ' verschlüsselter Registrierungs-Code (Hex-Werte)
        SZ = "291243"                                   ' Schlüsselzahl
        Z = Nothing

        ' --- Verschlüsselung Registrierungs-Code

        For ZC1 = 1 To Len(Q)
            C1 = Asc(Mid(Q, ZC1, 1))
            C2 = Asc(Mid(SZ, KZ, 1))
            C1 = C1 Xor C2
            ZA1 = ZA1 & Chr(C1)
            KZ = KZ + 1
            ' Wrapping keeps KZ in 1..6, so Mid always reads one key character, cycling every six
            ' input characters.
            If KZ > 6 Then KZ = 1

        Next

        ' --- Konvertierung Hexwerte
        For ZC2 = 1 To Len(ZA1)
            C1 = Asc(Mid(ZA1, ZC2, 1))
            Ch2 = Hex(C1)
            ' Pads single digits, e.g. 10 becomes "0A", so every byte takes exactly two characters
            ' and the string splits cleanly into pairs.
            If Len(Ch2) < 2 Then Ch2 = "0" & Ch2
            Z = Z & Ch2                             ' verschlüsselter Lizenz-Satz
        Next

    End Sub

    ''' <summary>
    ''' In VB, comparing a String to Nothing is also True for "", so an empty record exits before
    ''' the file is opened.
    ''' </summary>
    Public Shared Sub P92_RegistrierungSpeichern(ByVal RSatz As String)

        ' --- Registrierungs-Code speichern

        ' --- Funktionsaufruf:  RSatz       = Eingabe:             verschlüsselter Registrierungs-Code

        If RSatz = Nothing Then Exit Sub

        ' --- Registrierungs-Code speichern
        Dim FS As New System.IO.FileStream(RegDSN, IO.FileMode.OpenOrCreate)
        Dim SW = New System.IO.StreamWriter(FS)
        SW.WriteLine(RSatz)
        ' Closing the writer flushes it and closes FS as well.
        SW.Close()

    End Sub

    ''' <summary>
    ''' Sets the ByRef flag to True with no condition, so every caller's "If KzEnde" branch runs and
    ''' closes the form.
    ''' </summary>
    Public Shared Sub P99_FormSchliessen(ByRef KzEnde As Boolean)

        ' --- Form schließen

        KzEnde = True

    End Sub

End Class

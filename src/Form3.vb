Public Class Form3
    Dim FText As String
    ''' <summary>
    ''' Index of the FTab entry found by P02 and read by P03.
    ''' </summary>
    Dim Find As Int16
    Dim Einf As String
    Dim KzAusschluss As Boolean = False			'1 Meldungs-Nummern-Ausschluss in Ausrüstung
    Dim Bu4Vis As Boolean
    Dim Bu5Vis As Boolean
    Dim Bu6Vis As Boolean
    ''' <summary>
    ''' Set by P99, so FormClosing does not run it a second time.
    ''' </summary>
    Dim KzProgrammEnde As Boolean = False
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If KzMeldAus = False Then
            GoTo N05
        End If
        ' No exclusion is offered when an option must be chosen or the message kind is A, E or F.
        If Fehl_KzOpt1 Or Fehl_KzOpt2 Or Fehl_KzOpt3 Or Fehl_Art = "A" Or Fehl_Art = "E" Or Fehl_Art = "F" Then		'1 Kein Ausschluss vorsehen, da Optionen erforderlich
            GoTo N05
        End If

        ' P05 runs before the option buttons are set below, so it records their designer
        ' visibility. The code below never touches Button7, so the exclusion button stays as P05
        ' left it.
        Call P05_MeldungsAusschlussPruefen()					'1 ja - man soll Ausschluss anbieten, aber erst im Fehlerfalle
N05:
        'Texte und Buttons einstellen


        '#########################################################################################
        'Hier im PEX100 abgeändert: Weiteres Programm-Ablaufen verbinden mit Darstellung der Fehler und Hinweise
        'Deshalb nicht weitermachen, bevor nicht OK-Button (jetzt Button2) gedrückt wurde!

        Button3.Enabled = False    'CurBut   TotBut   Zurück
        Button3.BackColor = Color.Silver
        Button3.ForeColor = Color.Gray

        ' With mandatory options (Fehl_OptKann False), Schließen is disabled, so the dialog can
        ' only be left through an option button.
        If (Fehl_KzOpt1 Or Fehl_KzOpt2 Or Fehl_KzOpt3) And (Fehl_OptKann = False) Then
            'Ohne CancelBuytton -> Kann nicht abgebrochen werden
            Button2.Enabled = False
            Button2.Cursor = System.Windows.Forms.Cursors.No  '.Default
            Button2.BackColor = Color.Silver
            Button2.ForeColor = Color.Gray
        Else
            Button2.Enabled = True
            Button2.Cursor = System.Windows.Forms.Cursors.Hand
            Button2.BackColor = Color.Lime
            Button2.ForeColor = Color.Black
        End If

        If Fehl_KzOpt1 Then
            Button4.Enabled = True
            Button4.Visible = True
            Button4.Text = Fehl_TextOpt1
            Button4.Cursor = System.Windows.Forms.Cursors.Hand
            Button4.BackColor = Color.Lime
            Button4.ForeColor = Color.Black
        Else
            Button4.Enabled = False
            Button4.Visible = False
            Button4.BackColor = Color.Silver
            Button4.ForeColor = Color.Gray
            Button4.Cursor = System.Windows.Forms.Cursors.No
        End If
        If Fehl_KzOpt2 Then
            Button5.Enabled = True
            Button5.Visible = True
            Button5.Text = Fehl_TextOpt2
            Button5.BackColor = Color.Lime
            Button5.ForeColor = Color.Black
            Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Else
            Button5.Enabled = False
            Button5.Visible = False
            Button5.BackColor = Color.Silver
            Button5.ForeColor = Color.Gray
            Button5.Cursor = System.Windows.Forms.Cursors.No
        End If

        If Fehl_KzOpt3 Then
            Button6.Enabled = True
            Button6.Visible = True
            Button6.Text = Fehl_TextOpt3
            Button6.BackColor = Color.Lime
            Button6.ForeColor = Color.Black
            Button6.Cursor = System.Windows.Forms.Cursors.Hand
        Else
            Button6.Enabled = False
            Button6.Visible = False
            Button6.BackColor = Color.Silver
            Button6.ForeColor = Color.Gray
            Button6.Cursor = System.Windows.Forms.Cursors.No
        End If
        ' Any other Fehl_Art leaves the picture empty. Image.FromFile throws if the symbol file is
        ' missing.
        Select Case Fehl_Art
            Case "A"c
                PictureBox1.Image = Image.FromFile(Pfad_PlanEx + "Symbole\Sym_Fehl_A.png")
            Case "E"c
                PictureBox1.Image = Image.FromFile(Pfad_PlanEx + "Symbole\Sym_Fehl_E.png")
            Case "F"c
                PictureBox1.Image = Image.FromFile(Pfad_PlanEx + "Symbole\Sym_Fehl_F.png")
            Case "H"c
                PictureBox1.Image = Image.FromFile(Pfad_PlanEx + "Symbole\Sym_Fehl_H.png")
            Case "W"c
                PictureBox1.Image = Image.FromFile(Pfad_PlanEx + "Symbole\Sym_Fehl_W.png")
	End Select

        TextBox1.Text = Fehl_Code

        ' The option results are cleared before showing, so a choice left from an earlier message
        ' is not read as this one's.
        Fehl_RetOpt1 = False
        Fehl_RetOpt2 = False
        Fehl_RetOpt3 = False

        Call P01_FehlerAnzeige()				'Programm-Hinweise und Fehlerbehandlung
        Me.Refresh()

    End Sub

    Private Sub Form2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' P99 runs only once, because Button2 may already have run it before Close.
        If KzProgrammEnde = True Then
            Exit Sub
        End If
        e.Cancel = False
        Call P99_ProgrammEnde()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call P04_DetailsAnzeigen()					'1 Details anzeigen
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' KzProgrammEnde is set first, so the FormClosing handler raised by Close skips its own
        ' call.
        Call P99_ProgrammEnde()
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        '	'1 Zurück vom Detail Context
        Fehl_Detail = False
        Call P01_FehlerAnzeige()				'Programm-Hinweise und Fehlerbehandlung
        Button1.Enabled = True
        Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Button1.BackColor = Color.Lime
        Button1.ForeColor = Color.Black
        ' With mandatory options Schließen stays disabled and the dialog stays open, so an option
        ' must still be chosen.
        Dim Pflicht As Boolean = (Fehl_KzOpt1 Or Fehl_KzOpt2 Or Fehl_KzOpt3) And (Fehl_OptKann = False)
        If Not Pflicht Then
            Button2.Enabled = True
            Button2.Cursor = System.Windows.Forms.Cursors.Hand
            Button2.BackColor = Color.Lime
            Button2.ForeColor = Color.Black
        End If
        Button3.Enabled = False
        Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Button3.BackColor = Color.Silver
        Button3.ForeColor = Color.Gray
        ' Closing here ends the dialog after returning from details.
        If Not Pflicht Then Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        '   	'1 Option 1
        Fehl_RetOpt1 = True
        Me.Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        '	'1 Option 2
        Fehl_RetOpt2 = True
        Me.Close()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        '	'1 Option 3
        Fehl_RetOpt3 = True
        Me.Close()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        '   	'1 Ausschluss durchführen und in Datei ablegen
        Call P06_MeldungsAusschlussDurchfuehren()
        Button4.Visible = Bu4Vis
        Button5.Visible = Bu5Vis
        Button6.Visible = Bu6Vis
        Button7.Visible = False
        Me.Refresh()
    End Sub

    Private Sub P01_FehlerAnzeige()
        '#Name-P01-Call:		Call P01_Fehleranzeige
        '#Name-P01:			Programm-Hinweise und Fehlerbehandlung
        '#UP:P01				Programm-Hinweise und Fehlerbehandlung
        '#AUFG:		harte Fehler anzeigen und dem Benutzer signalisieren oder Programm-Hinweise anzeigen
        '#EIN:	Fehler_Code
        '		Fehler_Art
        '		Fehler_Detail = False  Fehler-Kurz-Text
        '		Fehler_Detail = True   Fehler-Detail-Text
        '#AUS:	keine Rück-Meldung
        '#VOR:	nach Projekt-Grund-Initialisierung
        '#ERM:	Programm-Hinweise für Warnungen anzeigen und bestätigen
        '#ERM:              harte Fehler anzeigen und beenden
        '#PAR:		P02_Fehlertextsuchen
        '		P03_Textersetzungen
        '#GIN:
        '#AEN:	K10001  	Fehlercode
        '#GUI:		Form3Show
        'Hier im PEX100 abgeändert: Weiteres Programm-Ablaufen verbinden mit Darstellung der Fehler und Hinweis
        'Deshalb nicht weitermachen, bevor nicht OK-Button (jetzt Button2) gedrückt wurde!
        '########################################################################################################

        Call P02_FehlerTextSuchen()				'gewünschten Datensatz 
        Call P03_TextEinfügungen()				'Suchen und Eintragen

        ' Details is offered only when Fehl_Detail is True.
        If Fehl_Detail = False Then	'Kurztext
            Button1.Enabled = False
            Button1.Cursor = System.Windows.Forms.Cursors.No
            Button1.BackColor = Color.Silver
            Button1.ForeColor = Color.Gray
        Else
            Button1.Enabled = True
            Button1.Cursor = System.Windows.Forms.Cursors.Hand
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
        End If

        Beep()

        TextBox2.Text = FText
        TextBox2.Refresh()
    End Sub

    Private Sub P02_FehlerTextSuchen()
        '#Name-P02-Call:		Call P02_FehlerTextSuchen
        '#Name-P02:			Suche Fehler-Text in Tabellen-Eintrag
        '#UP:P02			
        '#AUFG:		den passenden Datensatz aus der Hinweis-Tabelle suchen
        '#EIN:	Fehler_Code
        '		
        '#AUS:	Find = Nummer des gefundenen Tabellen-Eintrags
        '		gefunden
        '#VOR:	FTab
        '#ERM:	
        '#PAR:		
        '#GIN:		
        '#AEN:	K10001 	
        '#GUI:		
        Dim Zeile As Int16

        ' Codes sit in the first 11 characters of each FTab entry, and only entries 0 to 150 are
        ' searched.
        For Zeile = 0 To 150

            If Fehl_Code = Mid(FTab(Zeile), 1, 11) Then
                Find = Zeile						'1 Zeiger-Übergabe für Folgefunktion P03_
                Exit Sub
            End If

        Next Zeile
        ' An unknown code falls back to entry 0, so that entry's text is shown.
        Find = 0
    End Sub

    Private Sub P03_TextEinfügungen()
        '#Name-P03-Call:		Call P03_TextEinfügungen
        '#Name-P03:			Vorhandene Platzhalter ersetzen
        '#UP:P03				
        '#AUFG:		Abweichungen ersetzen
        '#EIN:	Find
        '		FTab
        '#AUS:	FText
        '		
        '#VOR:	keine
        '#ERM:	
        '#PAR:		
        '#GIN:		
        '#AEN:	K10001 	Fehlercode
        '#GUI:		
        Dim Inde As Int16
        Dim Txtpos As Int16
        Dim IptPos As Byte

        FText = Nothing							'1 Tabellen-Rumpftext für Einfügungen aufbereiten
        Txtpos = Len(FTab(Find))				'1 einfügenden Text wegnehmen

        ' Text starts at character 13, after the 11-character code and one separator. Each "&"
        ' takes the next Fehl_Inserts entry, right-trimmed, in brackets with a space on each side.
        ' For example, "Datei & fehlt" with insert "abc  " becomes "Datei  [abc]  fehlt". IptPos
        ' starts at 0 on every call, and an entry shorter than 13 characters leaves FText as
        ' Nothing.
        For Inde = 13 To Txtpos					'1 worteweise abarbeiten und Rest einfügen

            If Mid(FTab(Find), Inde, 1) = "&" Then
                Einf = RTrim(Fehl_Inserts(IptPos))	'1 einzufügender Text
                FText = FText & (" [")
                FText = FText & (Einf)
                FText = FText & ("] ")
                IptPos = IptPos + 1
                Continue For
            End If

            FText = FText & (Mid(FTab(Find), Inde, 1))

        Next Inde

    End Sub

    Private Sub P04_DetailsAnzeigen()
        '#Name-P04-Call:		Call P04_DetailsAnzeigen
        '#Name-P04:			Details anzeigen
        '#UP:P04				
        '#AUFG:		Details mit Formatierung vorbereiten und im Textfeld anzeigen
        '#EIN:	Fehl_Code
        '		Detailsätze (Einstellungen\HinwDetails_100.txt)
        '#AUS:	TextBox2 (Detail-Hinweis)
        '		
        '#VOR:	keine
        '#ERM:	
        '#PAR:		
        '#GIN:		
        '#AEN:	K10001 	Fehlercode
        '#GUI:		
        Dim Txt As String = ""
        Dim Det2 As String
        Dim Laenge As Integer						'1 Textlänge
        Dim KzDet As Boolean = False
        Dim DetPfad As String

        Det2 = ""								'1 evtl. Sekundär-Detail-Eintrag

        ' Without a path from the ini, a fixed install path is used.
        If Pfad_PlanEx = Nothing Or Pfad_PlanEx = "" Then	'1 keine Ini ?
            DetPfad = "C:\Programme\PlanEx\Einstellungen\HinwDetails_100.txt"
        Else
            DetPfad = Pfad_PlanEx & "Einstellungen\HinwDetails_100.txt"
        End If

        ' StreamReader throws if the detail file does not exist. Encoding.Default reads the file
        ' in the system ANSI code page.
        Dim Detailn As New System.IO.StreamReader(DetPfad, System.Text.Encoding.Default)
        '		'1 Detailsätze
        Dim DTab As String
        Do While (Detailn.Peek > -1)				'1 lesen solange es Zeilen gibt
            DTab = Detailn.ReadLine()
            ' Consecutive lines carrying this code in their first 11 characters are joined. The
            ' first non-matching line after a match ends the search.
            If Fehl_Code = Mid(DTab, 1, 11) Then	'1 gefunden Details ?

                ' A ">" at character 13 points to the code in characters 14 to 24. That code's
                ' lines are read in a second pass and appended to any text already collected.
                If Mid(DTab, 13, 1) = ">" Then	'1 Nach Comma--Programm des Details suchen
                    Det2 = Mid(DTab, 14, 11)
                    Exit Do
                End If
                ' Laenge is one more than the text length after position 12, and Mid cuts it to
                ' the line end. For example, a trimmed length of 30 gives 19, which returns
                ' characters 13 to 30.
                Laenge = Len(RTrim(DTab)) - 11
                Txt = Txt + Mid(DTab, 13, Laenge)
                KzDet = True
                Continue Do
            End If

            If KzDet = True Then				'2 ja, zu Ende
                Exit Do
            End If

        Loop

        Detailn.Close()

        If Det2 = "" Then						'1 Kein Sekundär-Eintrag ?
            GoTo N10
        End If

        'Erst den Sekundär-Eintrag vorsehen
        KzDet = False

        Dim Det2n As New System.IO.StreamReader(DetPfad, System.Text.Encoding.Default)
        '		'1 Detailsätze
        Do While (Det2n.Peek > -1)				'1 lesen solange es Zeilen gibt
            DTab = Det2n.ReadLine()
            If Det2 = Mid(DTab, 1, 11) Then		'1 gefunden Details ?
                Laenge = Len(RTrim(DTab)) - 11
                Txt = Txt + Mid(DTab, 13, Laenge)
                KzDet = True
                Continue Do
            End If

            If KzDet = True Then				'2 ja, zu Ende
                Exit Do
            End If

        Loop

        Det2n.Close()

N10:
        Beep()

        TextBox2.Text = Txt
        TextBox1.Refresh()

        ' In detail view Details is disabled and Zurück is enabled, and Button3_Click reverses
        ' this.
        Button1.Enabled = False
        Button1.Cursor = System.Windows.Forms.Cursors.No  '.Default
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray
        Button3.Enabled = True
        Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black

    End Sub

    Private Sub P05_MeldungsAusschlussPruefen()
        '#Name-P05-Call:		Call P05_MeldungsAusschlussPruefen
        '#Name-P05:			Meldungs-Ausschlusss-Prüfung
        '#UP:P05				
        '#AUFG:		Wenn anders als Ok-ind.,so bietet man die Möglichkeit an, diese Meldung nicht mehr anzuzeigen
        '#EIN:	Find
        '		
        '#AUS:	
        '		
        '#VOR:	
        '#ERM:	
        '#PAR:		
        '#GIN:		
        '#AEN:	K10001 	
        '#GUI:		
        Bu4Vis = Button4.Visible
        Bu5Vis = Button5.Visible
        Bu6Vis = Button6.Visible

        Button4.Visible = False
        Button5.Visible = False
        Button6.Visible = False
        Button7.Visible = True

        Button7.Enabled = True
        Button7.BackColor = Color.Lime
        Button7.ForeColor = Color.Black

    End Sub

    Private Sub P06_MeldungsAusschlussDurchfuehren()
        '#Name-P06-Call:		Call P06_MeldungsAusschlussDurchfuehren
        '#Name-P06:			Meldungs-Auschlusss-Ablage
        '#UP:P06				
        '#AUFG:		Wenn angefordert, so Ablage des Meldungscodes in einer Datei (MeldAusschl.txt)
        '#EIN:	Fehler_Code
        '#AUS:	keine Rückmeldung
        '		
        '#VOR:	keine
        '#ERM:	
        '#PAR:		
        '#GIN:		
        '#AEN:	K10001 	
        '#GUI:		
        AusCod(AusInd) = Fehl_Code				'1 neue Verweiglung eintragen

        AusInd = AusInd + 1
        If AusInd > AusDim Then
            AusDim = AusDim + 1
            ReDim Preserve AusCod(AusDim)
        End If

        Dim DatPfad As String = Pfad_PlanEx & "MeldAusschl.txt"
        ' The whole list up to AusInd is written again, one code per line. OpenOrCreate opens an
        ' existing file without emptying it first.
        Dim fs As New System.IO.FileStream(DatPfad, System.IO.FileMode.OpenOrCreate)
        Dim sr As Object = New System.IO.StreamWriter(fs)

        Dim Ind As Int16
        Dim SatzTxt As String = Nothing
        For Ind = 0 To AusInd - 1
            SatzTxt = AusCod(Ind)
            sr.WriteLine(SatzTxt)
        Next
        sr.Close()

    End Sub

    Private Sub P99_ProgrammEnde()
        '#Name-P99-Call:	nicht vorhanden
        '#Name-P99:			Programm-Ende
        '#UP:P99				
        '#AUFG:		 		
        '#EIN: 
        '		keine                      	
        '#AUS: 
        '		keine 		 	
        '###
        '#AEN:				    		
        '	K10001

        KzProgrammEnde = True
    End Sub

End Class

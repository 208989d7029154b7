Option Strict Off
Option Explicit On

''' <summary>
''' Dialog for entry signals only. The user confirms or re-enters function codes per unchecked
''' SigKon entry, then saves or cancels with an error.
''' </summary>
Public Class Form18

    '   Beschreibung:           Frm-18 zur Unterstützung der Kontrolle und Zuordnung der
    '                           Signal-FunktionsCodes (nur für Einfahrten!)


    '***********************************************************************************
    '   Modulvariable
    '***********************************************************************************

    '   Nachrichtenaufbereitung
    Dim KzOK As Boolean             '   Kz: Prüfung ohne Fehler
    ''' <summary>
    ''' True from P01 until every signal is checked; while set, Button3 cancels.
    ''' </summary>
    Dim KzAbbr As Boolean           '   Kz: Abbruch 
    Dim KzAend As Boolean           '   Kz: Eingabe von neuen Funktions-Codes und Texten läuft
    ''' <summary>
    ''' Set only by a ListView2 selection whose name matches SigKon_Name.
    ''' </summary>
    Dim AktSig As Short             '   Index von neuem Sig-TypFkt (für SigKon_Liste(,)

    '   Fehlerbehandlung
    Dim KzFehler As Boolean         '   Kz: Ja = Fehler festgestellt
    ''' <summary>
    ''' Set only in Form18_FormClosing.
    ''' </summary>
    Dim KzClosed As Boolean         '   Kz: Formular ist bereits geschlossen

    ' neuer Signal-Name
    Dim SigName As String           '   def im Ereignis ListView2_SelectedIndexChanged

    ' Parameter neuer FunktionsCodes
    Dim TempCode As Short           '   neuer FunktionsCode in Überprüfung
    Dim TempText As String          '   neuer Text zum FunktionsCodes
    ''' <summary>
    ''' Rule: NeuerCodeDim &gt;= NeuerCodeInd, and index 0 holds the Halt entry once a new coding is
    ''' stored.
    ''' </summary>
    Dim NeuerCode(0) As Short       '   Array
    Dim NeuerText(0) As String      '   Array
    Dim NeuerCodeInd As Short = 0   '   Anzahl der Eingaben durch Anwender
    Dim NeuerCodeDim As Short = 0   '   DimNr für NeuerCode()

    '   ListView2 (Hist Sig-Typen)
    Dim Spalte_Lfd(0) As String     '   laufende Nummer (Anzeige)
    Dim Spalte_Signal(0) As String  '   Signal-Typ
    ''' <summary>
    ''' Byte counters, so the list holds at most 255 unchecked signals. Byte arithmetic past that
    ''' raises an OverflowException.
    ''' </summary>
    Dim Spalte_Ind As Byte = 0      '   BelegtIndex 
    Dim Spalte_Dim As Byte = 0      '   DimNr dazu



    '***********************************************************************************
    '   Feldereignisse
    '***********************************************************************************

    Private Sub Form18_Load(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

        '   Formular als 1. Ereignis, wird bei Show geladen

        '   Elemente des Bildes vorbereiten
        P01_BildGrundstellen()

        '   Parameter Listview1 festlegen und anzeigen
        P20_ListView1Vorbereiten()

        '   Liste der Hist.-Signale ohne Klärung vorbereiten
        P22_ListView2Vorbereiten()

        '   Hist.-Signale anzeigen
        P23_ListView2Anzeigen(Nothing)

        Me.Show()
        ' With no signals to check, the form closes right after showing. P24 would report KzOK
        ' True for an empty list.
        If SigKon_Ind = 0 Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub Form18_FormClosing(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing

        '   Abbrechen durch X in Form
        If KzClosed = False Then
            ' KzClosed is set only here. The first close from any path, including Load and
            ' Button3, re-enters Close; a close while the check is still open (KzAbbr) stops the
            ' caller's import as Abbrechen does. That second pass finds KzClosed True and lets the
            ' close go ahead.
            If KzAbbr Then C1.KzFehler = True
            KzClosed = True
            Me.Close()
            Exit Sub
        End If

    End Sub

    '***********************************************************************************
    '   Steuerelemente
    '***********************************************************************************

    Private Sub Button1_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles Button1.Click

        '   Verarbeitung der Anzeige: Annahme ist korrekt

        '   PlanEx nimmt folgende Codierung an ist ok
        SigKon_KzGeprueft(AktSig) = True

        '   US_Button fertigstellen
        Button1.Enabled = False
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.DimGray
        Button1.Cursor = Cursors.No
        Button1.Enabled = False
        Button2.BackColor = Color.Silver                                ' Neue Zuordnung
        Button2.ForeColor = Color.DimGray
        Button2.Cursor = Cursors.No

        '   GroupBox 1: Signal-Liste mit Klärungsbedarf
        '   GroupBox 2: Older Code und Descript.
        '   GroupBox 3: neue Code und Descriptionsvorgabe
        GroupBox1.Enabled = True
        GroupBox1.BackColor = Color.Yellow
        ListView2.Enabled = True
        ListView2.Cursor = Cursors.Hand
        GroupBox2.Enabled = False
        GroupBox2.BackColor = Color.LightBlue
        ListView1.Enabled = True
        ListView1.Cursor = Cursors.Hand

        '   Prüfung, ob alle Signale bearbeitet
        P24_PruefungKontrolleVollstaendig()
        ' All signals are checked, so the list is locked and Button3 becomes the save button.
        If KzOK = True Then
            Button1.Enabled = False                                     ' Annahme ok
            Button1.BackColor = Color.Silver
            Button1.ForeColor = Color.DimGray
            Button1.Cursor = Cursors.No
            Button3.Enabled = True                                      ' Speichern und beenden
            Button3.BackColor = Color.Lime
            Button3.ForeColor = Color.Black
            Button3.Cursor = Cursors.Hand
            Button3.Text = "Speichern und beenden"
            GroupBox1.Enabled = False
            GroupBox1.BackColor = Color.LightBlue
            KzAbbr = False
        End If

        '   Elemente des Bildes neu
        P20_ListView1Vorbereiten()
        ' P22 clears ListView2 and P23 rebuilds it with only the signals still unchecked.
        P22_ListView2Vorbereiten()
        P23_ListView2Anzeigen(Nothing)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles Button2.Click

        '   neue Zuordnung der  FunktionsCodes

        '   bisherige Zuordnung nicht anwenden = false
        Button1.Enabled = False                                         ' Annahme stimmt
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.DimGray
        Button1.Cursor = Cursors.No

        '   Neue Zuordnung
        If Button2.Text = "Zuordnung fertig" Then
            ' Button2's caption is the state. Button4 sets "Zuordnung fertig", so a second click
            ' ends the entry instead of starting a new one.
            GoTo Solve_Label1

        Else
            '   Parameter Neuer Codierung
            ReDim NeuerCode(0)                                          ' FunktionsCodes 
            ReDim NeuerText(0)                                          ' Text/FunktionsCode
            NeuerCodeInd = 0                                            ' Anzahl der Parameter
            NeuerCodeDim = 0                                            ' Dimension für Array-Feld

            ' Button2 stays off until Button4 has taken at least one entry.
            Button2.Enabled = False                                     ' Neue Zuordnung
            Button2.BackColor = Color.Silver
            Button2.ForeColor = Color.DimGray
            Button2.Cursor = Cursors.No

            Button3.Enabled = False                                     ' Speichern und beenden
            Button3.BackColor = Color.Silver
            Button3.ForeColor = Color.DimGray
            Button3.Cursor = Cursors.No

            '   GroupBox 1: Signal-Liste mit Klärungsbedarf
            '   GroupBox 2: Older Code und Descript.
            '   GroupBox 3: neue Code und Descriptionsvorgabe
            GroupBox2.Enabled = False
            GroupBox2.BackColor = Color.LightBlue
            GroupBox2.Text = "Liste der neuen Codierung"
            ListView1.Enabled = False
            GroupBox3.Enabled = True
            GroupBox3.BackColor = Color.Yellow

            ' Clears the default coding from view. Button4 refills the list from NeuerCode after
            ' each accepted entry.
            P20_ListView1Vorbereiten()
            TextBox1.Enabled = True
            TextBox2.Enabled = True
            TextBox1.Cursor = Cursors.IBeam
            TextBox2.Cursor = Cursors.IBeam
            KzAend = True                                             ' Zuordnung läuft
            Exit Sub
        End If
Solve_Label1:

        '   Zuordnung fertig
        Button2.Enabled = False
        Button2.BackColor = Color.Silver                             ' Neue Zuordnung
        Button2.ForeColor = Color.DimGray
        Button2.Cursor = Cursors.No
        Button2.Text = "Neue Zuordnung"                              ' Wortbild umgekehrt

        '   Neue Zuordnung Code-Plausi-Prüfung
        P10_PlausibilitaetPruefen(AktSig)
        If KzFehler = True Then
            ' Validation runs before anything is written to the SigKon arrays, so on failure the
            ' signal keeps its old codes and stays unchecked.
            C1.KzFehler = True
            Me.Close()
            Exit Sub
        End If

        '   Eingabeparameter in Struct übertragen
        SigKon_SigFunHalt(AktSig) = NeuerCode(0)                 ' FktrCode "Halt"
        SigKon_SigFunHaName(AktSig) = NeuerText(0)               ' Text "Halt"
        ' Entry 0 becomes the Halt code; entries 1..NeuerCodeInd-1 fill the Fahrt slots from 0.
        ' Example: entries 1,3,5 give SigFunHalt = 1, SigFunFahrt(0) = 3, SigFunFahrt(1) = 5.
        For j As Byte = 1 To NeuerCodeInd - 1
            SigKon_SigFunFahrt(j - 1, AktSig) = NeuerCode(j)    ' FktrCodes "Fahrt"
            SigKon_SigFunFaName(j - 1, AktSig) = NeuerText(j)   ' Texte "Fahrt"
        Next j
        ' "N" marks a signal whose coding was entered here. Button1 marks a signal checked without
        ' touching SigKon_BauArt.
        SigKon_BauArt(AktSig) = "N"c                            ' neue Codierung übernehmen
        SigKon_KzGeprueft(AktSig) = True                        ' Neue Codierung ist geprüft

        '   Fortschreibunsanzeige bestimmen
        P24_PruefungKontrolleVollstaendig()
        ' Signals remain, so the user returns to picking from ListView2.
        If KzOK = False Then

            '   Hist.-Signal-Liste mit Klärungsbedarf ist noch nicht leer

            '   GroupBox 3: neue Code und Descriptionsvorgabe 
            GroupBox3.Enabled = False
            GroupBox3.BackColor = Color.LightBlue
            TextBox1.Enabled = False
            TextBox1.Cursor = Cursors.No
            TextBox1.Text = Nothing
            TextBox2.Enabled = False
            TextBox2.Cursor = Cursors.No
            TextBox2.Text = Nothing
            Button4.Enabled = False
            Button4.BackColor = Color.Silver
            Button4.ForeColor = Color.DimGray
            Button4.Cursor = Cursors.No

            '   GroupBox 1: Signal-Liste mit Klärungsbedarf 
            '   GroupBox 2: Older Code und Descript.
            GroupBox1.Enabled = True
            GroupBox1.BackColor = Color.Yellow
            GroupBox2.Text = "PlanEx nimmt folgende Codierung an"
            ListView2.Enabled = True
            ListView2.Cursor = Cursors.Hand
        Else

            '   Hist.-Signal-Liste mit Klärungsbedarf ist leer

            '   Parameter Neuer Codierung
            ReDim NeuerCode(0)                                          ' FunktionsCodes 
            ReDim NeuerText(0)                                          ' Text/FunktionsCode
            NeuerCodeInd = 0                                            ' Anzahl der Parameter
            NeuerCodeDim = 0                                            ' Dimension für Array-Feld

            Button3.Enabled = True                                      ' Speichern und fertig
            Button3.BackColor = Color.Lime
            Button3.ForeColor = Color.Black
            Button3.Cursor = Cursors.Hand
            Button3.Text = "Speichern und beenden"                      ' Wortbild umgekehrt
            GroupBox1.Enabled = False
            GroupBox1.BackColor = Color.LightBlue
            '   GroupBox 2: Older Code und Descript.
            GroupBox2.Enabled = False
            GroupBox2.BackColor = Color.LightBlue
            '   GroupBox 3: neue Code und Descriptionsvorgabe 
            GroupBox3.Enabled = False
            GroupBox3.BackColor = Color.LightBlue
            ' Clearing KzAbbr switches Button3 from cancel to save.
            KzAbbr = False

        End If

        '   Elemente des Bildes neu
        P20_ListView1Vorbereiten()
        P22_ListView2Vorbereiten()
        P23_ListView2Anzeigen(Nothing)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles Button3.Click

        '   Abbruch oder Anwendung der neuen FunktionsCodes

        If KzAbbr = True Then
            '   Abbrechen
            P90_Abbruch()
            C1.KzFehler = True
            Me.Close()
            Exit Sub

        ElseIf KzOK = True Then

            '   OK
            P46_SignalKontrolleSpeichern()
            ' Reached only when KzAbbr is False. KzAbbr is cleared only where P24 has just set
            ' KzOK True.
            Me.Close()
            Exit Sub

        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles Button4.Click

        '   OK: neuer Code und TextBeschr.

        '   in Code/Beschreibungen übernehmen
        NeuerCode(NeuerCodeInd) = TempCode
        NeuerText(NeuerCodeInd) = TempText
        NeuerCodeInd = NeuerCodeInd + 1
        ' Keeps one spare slot: after the write, the array bound equals the count. Example: Ind 0,
        ' Dim 0, write slot 0, then Ind 1, so Dim becomes 1 and the array holds 2.
        If NeuerCodeInd > NeuerCodeDim Then
            NeuerCodeDim = NeuerCodeDim + 1
            ReDim Preserve NeuerCode(NeuerCodeDim)
            ReDim Preserve NeuerText(NeuerCodeDim)
        End If
        '   GroupBox1: Ändern der Liste der Funktionscodes
        '   GroupBox3: neue Code und Descriptionsvorgabe 
        TextBox1.Enabled = True
        TextBox1.Cursor = Cursors.IBeam
        TextBox1.Text = Nothing
        TextBox2.Enabled = False
        TextBox2.Text = Nothing
        Button2.Enabled = True                                      ' "Zuordnung fertig"
        Button2.BackColor = Color.Lime
        Button2.ForeColor = Color.Black
        Button2.Cursor = Cursors.Hand
        Button2.Text = "Zuordnung fertig"                           ' Wortbild umgekehrt
        Button4.Enabled = False
        Button4.BackColor = Color.Silver
        Button4.Cursor = Cursors.No
        ListView1.Enabled = True

        P20_ListView1Vorbereiten()

        '   GroupBox2: Older Code und Descript.
        GroupBox2.BackColor = Color.LightBlue
        ' P21 also enables Button1. Button1 is disabled again right after, so during entry only
        ' Button2 ("Zuordnung fertig") can end it.
        P21_ListView1Anzeigen()                                     ' OK! neuer Code
        ' US_Button fertigstellen
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.DimGray

    End Sub

    Private Sub TextBox1_Validating(ByVal sender As System.Object, _
                ByVal e As System.ComponentModel.CancelEventArgs) _
                Handles TextBox1.Validating

        '   neue FunktionsCodes

        Dim zx As Byte                                              ' temporärer FunktionsCodes
        If Len(Trim(TextBox1.Text)) < 1 Then                        ' leer?
            Beep()
            Exit Sub

        Else                                                        '   Umwandeln in Byte
            ' Option Strict Off converts the text to Byte. Non-numeric text or values outside
            ' 0..255 throw and are only beeped. e.Cancel is never set, so focus still leaves the
            ' box.
            Try
                zx = Trim(TextBox1.Text)
            Catch excep As Exception
                Beep()
                Exit Sub
            End Try

            ' Accepted codes are 1..100. MaxLength 2 on TextBox1 already limits input to two
            ' characters.
            If zx < 1 Or zx > 100 Then                              '   codeCheck1
                Beep()
                Exit Sub

            Else                                                    ' Zustimmung, ausgabe!
                ' A rejected value leaves TempCode unchanged and Button2 in its current state.
                TempCode = zx
                TextBox2.Enabled = True
                TextBox2.Cursor = Cursors.IBeam
                TextBox2.Text = Nothing
                Button2.Enabled = False                             ' "Zuordnung fertig"
                Button2.BackColor = Color.Silver
                Button2.ForeColor = Color.DimGray
                Button2.Cursor = Cursors.No
            End If
        End If

    End Sub

    Private Sub TextBox2_Validating(ByVal sender As System.Object, _
                        ByVal e As System.ComponentModel.CancelEventArgs) _
                        Handles TextBox2.Validating

        If Len(Trim(TextBox2.Text)) < 1 Then
            Beep()
            Exit Sub

        Else
            Button4.Enabled = True
            Button4.BackColor = Color.Lime
            Button4.ForeColor = Color.Black
            Button4.Cursor = Cursors.Hand
            ' Button4 is enabled only after a non-empty, trimmed text is present.
            TempText = Trim(TextBox2.Text)
        End If

    End Sub


    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged

        '   Selektierte Hist.-Pos. aus Klärungsliste anzeigen
        If ListView2.FocusedItem Is Nothing Then Exit Sub       ' raised again while P22 clears the list
        ReDim NeuerCode(2)                                      ' FunktionsCodes 
        ReDim NeuerText(2)                                      ' Text/FunktionsCode
        NeuerCodeInd = 2                                        ' Anzahl der Parameter
        NeuerCodeDim = 2                                        ' Dimension für Array-Feld

        ' selektierte Hist.-Step ermitteln
        Dim ax As Short = CShort(ListView2.FocusedItem.Index)
        SigName = Spalte_Signal(ax)

        ' aktuelles SigKon-Struct bestimmen, zu Hist.-Typ 
        For i As Short = 0 To SigKon_Ind - 1
            If SigName = SigKon_Name(i) Then
                AktSig = i                                      ' Index von neuem Sig-TypFkt 
                ' Option Strict Off converts these strings to Short. With KzAend set, P21 shows
                ' NeuerCode, so this preload keeps the display at the 1/2 defaults.
                NeuerCode(0) = "1"
                NeuerText(0) = "Fahrt"
                NeuerCode(1) = "2"
                NeuerText(1) = "Halt"
                Exit For
            End If
        Next i

        ' Listen-Anzeige bestimmen
        GroupBox2.BackColor = Color.Yellow
        GroupBox2.Text = "PlanEx nimmt folgende Codierung an"
        P21_ListView1Anzeigen()
        P22_ListView2Vorbereiten()
        P23_ListView2Anzeigen(SigName)


    End Sub

    '***********************************************************************************
    '   Unterprogramme  
    '***********************************************************************************

    Private Sub P01_BildGrundstellen()

        '   Elemente des Bildes vorbereiten 
        '   GroupBox 1: Signal-Liste mit Klärungsbedarf
        '   GroupBox 2: Older Code und Descript.
        '   GroupBox 3: neue Code und Descriptionsvorgabe
        GroupBox1.Enabled = True
        GroupBox1.BackColor = Color.Yellow
        ListView2.Enabled = True
        ListView2.Cursor = Cursors.Hand
        GroupBox2.Enabled = False
        GroupBox2.BackColor = Color.LightBlue
        ListView1.Enabled = True
        ListView1.Cursor = Cursors.Hand
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.DimGray
        Button2.Enabled = False
        Button2.Cursor = Cursors.No
        Button2.BackColor = Color.Silver
        Button2.ForeColor = Color.DimGray
        Button3.Enabled = True
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black
        Button3.Text = "Abbrechen"
        Button4.Enabled = False
        Button4.Cursor = Cursors.No
        Button4.BackColor = Color.Silver
        Button4.ForeColor = Color.DimGray

        KzOK = False                                            ' keine Zuordnung und Abspeicherung
        ' Button3 starts as cancel. Only P24 finding all signals checked switches it to save.
        KzAbbr = True                                           ' sofort Abbruch
        TextBox2.Enabled = False
        TextBox1.Enabled = False

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: Halt text of entry 0 (P1001),
    ''' duplicates (P1002), order (P1003), first code equals 1 (P1004), at least two entries
    ''' (P1005).
    ''' </summary>
    Private Sub P10_PlausibilitaetPruefen(ByVal AktSig As Short)

        '   Prüfung einer neuen Code/Text Zuordnung im Array NeuerCode/NeuerText('x), NeuerCodeInd (max)

        '   Prüfung Bereich, Haltstell., FahrStell., Reihenfolge
        KzFehler = False
        Dim ProbeErg As Boolean
        ' Entry 0's text must pass the Halt check, since Button2_Click stores entry 0 as the Halt
        ' code.
        P77A_AbfrageHaltStellungen(NeuerText(0), ProbeErg)

        '   Fehler-Ausgabe 
        If ProbeErg = False Then
            '   Fehler ausgeben
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E18-P1001"
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        '   Prüfung der neuen Codes            
        Dim i As Short
        Dim j As Byte
        ' The nested loops compare every adjacent pair (i, i+1) plus some wider pairs, so passing
        ' means strictly ascending codes. Example: 1,3,5 passes; 1,3,3 gives P1002; 1,5,3 gives
        ' P1003.
        i = 0
        Do
            j = i + 1
            Do
                '   Sind Codes gleich?
                If NeuerCode(i) = NeuerCode(j) Then
                    '   Fehler ausgeben
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"c
                    Fehl_Code = "A-E18-P1002"                                   ' FunktionsCodes mehrfach vorhanden
                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                End If

                '   Codes in Reihenfolge vorhanden? Codes dürfen nur aufsteigend sein!
                If NeuerCode(i) > NeuerCode(j) Then
                    '   Fehler ausgeben
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"c
                    Fehl_Code = "A-E18-P1003"                                   ' FunktionsCodes nicht in Reihenfolge
                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                End If
                j = j + 1
            Loop While j < NeuerCodeInd - 1
            i = i + 1
        Loop While j < NeuerCodeInd

        '   Ist 1 vorhanden ? (Annahme)
        If NeuerCode(0) <> "1" Then
            '   Fehler ausgeben
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E18-P1004"                                           ' FunktionsCode 1 nicht vorhanden
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        '   Sind mind.2 FunktionsCodes eingegeben?
        If NeuerCodeInd < 2 Then
            '   Fehler ausgeben
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E18-P1005"                                           ' weniger als 2 Codes vorliegend
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If
    End Sub

    Private Sub P20_ListView1Vorbereiten()

        '   Listview1, Spalten bestimmen: Code, Text
        With ListView1
            ' Clear removes columns as well as items, so the columns are added again on every
            ' call.
            .Clear()
            .Columns.Add("Code", 60, HorizontalAlignment.Center)
            .Columns.Add("Text", 268, HorizontalAlignment.Left)
        End With
        Refresh()

    End Sub

    Private Sub P21_ListView1Anzeigen()

        '   Listview1 anzeigen: Liste der Funktionscodes                               

        Dim Spalte_Code(1) As String                                ' Code
        Dim Spalte_Code_Dim As Byte                                 ' DimNr
        Dim Spalte_Text(1) As String                                ' lesbarer Text
        Dim Spalte_Text_Dim As Byte                                 ' DimNr
        Dim i As Byte
        Dim j As Short
        Dim li As ListViewItem

        ' Vorbereitung der Anzeige
        Spalte_Code_Dim = 0
        Spalte_Text_Dim = 0

        '   Datenaufbereitung (neuer Funktionscode wird behandelt wie ein bestehender)
        If KzAend = True Then
            '   Eingegebene Codes/Texte
            For i = 0 To NeuerCodeInd - 1
                Spalte_Code(Spalte_Code_Dim) = (NeuerCode(i))
                Spalte_Text(Spalte_Code_Dim) = NeuerText(i)
                Spalte_Code_Dim = Spalte_Code_Dim + 1
                ' Same one-spare-slot growth as NeuerCode. Spalte_Code_Dim is the count,
                ' Spalte_Text_Dim the array bound.
                If Spalte_Code_Dim > Spalte_Text_Dim Then
                    Spalte_Text_Dim = Spalte_Text_Dim + 1
                    ReDim Preserve Spalte_Code(Spalte_Text_Dim)
                    ReDim Preserve Spalte_Text(Spalte_Text_Dim)
                End If
            Next i
        Else
            ' Normalfall: 1 = Fahrt, 2 = Halt
            Spalte_Code(0) = "1"
            ' Default branch writes slots 0 and 1 of the arrays declared with bound 1.
            Spalte_Text(0) = "Fahrt"
            Spalte_Code(1) = "2"
            Spalte_Text(1) = "Halt"
            Spalte_Code_Dim = 2
        End If

        '   Signal-Liste aufstellen
        For j = 0 To Spalte_Code_Dim - 1
            li = New ListViewItem(Spalte_Code(j))
            li.SubItems.Add(CStr(Spalte_Text(j)))
            ListView1.Items.Add(li)
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Next j

        ' Any display of a coding enables both Button1 and Button2, so callers that need them off
        ' must disable them afterwards.
        GroupBox2.Enabled = True
        ListView2.Cursor = Cursors.No
        GroupBox1.BackColor = Color.LightBlue
        ListView1.Enabled = True
        ListView1.Cursor = Cursors.No
        Button1.Enabled = True
        Button1.Cursor = Cursors.Hand
        Button1.BackColor = Color.Lime
        Button1.ForeColor = Color.Black
        Button2.Enabled = True
        Button2.Cursor = Cursors.Hand
        Button2.BackColor = Color.Lime
        Button2.ForeColor = Color.Black
    End Sub

    Private Sub P22_ListView2Vorbereiten()

        '   Listview2, bestimmen; Spalte Laufende Nummer, Signal-Typ

        ReDim Spalte_Lfd(0)                                     ' Lfd Nr. Signal
        ReDim Spalte_Signal(0)                                  ' Sig-Typen 
        Spalte_Ind = 0                                          ' Liste enthält alle
        Spalte_Dim = 0

        With ListView2                                          ' Liste Klärungsbedarf
            .Clear()
            .Columns.Add("Lfd.Nr.", 60, HorizontalAlignment.Center)
            .Columns.Add("Signal-Typ", 268, HorizontalAlignment.Left)
        End With
        Refresh()

    End Sub

    ''' <summary>
    ''' Rows whose name equals SigName are red, the others blue. Pass Nothing when no row should be
    ''' marked.
    ''' </summary>
    Private Sub P23_ListView2Anzeigen(ByVal SigName As String)

        '   Listview2, mit Signal-Typen 

        ReDim Spalte_Lfd(0)                                     ' Lfd Nr. Signal
        ReDim Spalte_Signal(0)                                  ' Sig-Typen 
        Spalte_Ind = 0                                          ' Liste enthält alle
        Spalte_Dim = 0
        Dim li As ListViewItem


        '   nicht geprüfte Signale suchen
        For i As Short = 0 To SigKon_Ind - 1
            If SigKon_KzGeprueft(i) = False Then
                ' Lfd is the 1-based position in the SigKon list, not the row number. Example:
                ' with signal index 1 already checked, rows show 1, 3, 4.
                Spalte_Lfd(Spalte_Ind) = (i + 1).ToString
                Spalte_Signal(Spalte_Ind) = SigKon_Name(i)
                Spalte_Ind = Spalte_Ind + 1
                If Spalte_Ind > Spalte_Dim Then
                    Spalte_Dim = Spalte_Dim + 1
                    ReDim Preserve Spalte_Lfd(Spalte_Dim)
                    ReDim Preserve Spalte_Signal(Spalte_Dim)
                End If
            End If
        Next i

        '   Bereitstellung aller hist. Signaldaten
        For i As Short = 0 To Spalte_Ind - 1
            li = New ListViewItem(Spalte_Lfd(i))
            li.SubItems.Add(CStr(Spalte_Signal(i)))
            If Spalte_Signal(i) = SigName Then
                li.ForeColor = Color.Red
            Else
                li.ForeColor = Color.Blue
            End If
            ListView2.Items.Add(li)
            ListView2.Items(ListView2.Items.Count - 1).EnsureVisible()
        Next i
        ListView2.Refresh()

    End Sub

    ''' <summary>
    ''' Sets KzOK True only when every SigKon_KzGeprueft entry is True. An empty list also gives
    ''' True.
    ''' </summary>
    Private Sub P24_PruefungKontrolleVollstaendig()

        '   Prüfung, auf Fertigstellung der Signal-Kontrolle

        KzOK = True
        For i As Short = 0 To SigKon_Ind - 1
            If SigKon_KzGeprueft(i) = False Then
                KzOK = False
                Exit Sub
            End If
        Next i

    End Sub

    ''' <summary>
    ''' The only error raised here with Fehl_Detail set.
    ''' </summary>
    Private Sub P90_Abbruch()

        '   Abbruch aller Bearbeitungen und Lesen 
        '   Ausgabe eines Fehlers

        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"c
        Fehl_Code = "A-E18-P9001"                               ' Abbruch
        Fehl_Detail = True
        P99_FehlerBehandlung()
        C1.KzFehler = True
    End Sub

End Class

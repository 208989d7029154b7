' Main start window: it prepares the whole session during Load, then waits for the user to start,
' stop or open one of the settings dialogs. Form1_Load works in a fixed order. It finds the
' program folder, reads parameters, detects installed EEP versions in the registry and picks one,
' stamps Anlage_Version, and fills the message table FTab. It then checks the decimal separator,
' loads symbol images, sizes and places the controls, checks the Sounds folder, reads layouts and
' signal settings, resets the slot tables and may check online for an update. A failing check
' reports through P98_FehlerBehandlungGrundstellen and P99_FehlerBehandlung, then closes the form
' before it is ever shown. State is shared with other forms mostly through the globals of C1.
Imports System.IO
Imports Microsoft.Win32
Imports PEX100.C1           '   Common agieren lassen

Public Class Form1

    ''' <summary>
    ''' Always returns False, and as a side effect also sets the shared KzWeiter to False. Since
    ''' Form1_Load copies the result into KzWeiter, Win_Version always ends up as "32".
    ''' </summary>
    Shared ReadOnly Property Is64BitOperatingSystem() As Boolean
        Get
            KzWeiter = False
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Set only from Is64BitOperatingSystem in Form1_Load; it decides which value Win_Version gets.
    ''' </summary>
    Public Shared KzWeiter As Boolean = False         '   Kz 64-bit Windows
    ''' <summary>
    ''' Shared and never cleared here; P02_VersionsUpdate sets it when the update page cannot be
    ''' read or has no version marker, and Form1_Load then skips the rest of the update handling.
    ''' </summary>
    Public Shared INetFehl As Boolean
    ''' <summary>
    ''' This field shadows the module-level KzFehler, so checks on the module flag in this class
    ''' have to be written as C1.KzFehler.
    ''' </summary>
    Dim KzFehler As Boolean
    Dim MyDir As String
    Dim MyFiles As String
    Dim AnzReads As Integer
    Dim AnlKontrZahl As Long = 0
    Dim WinkelNeu As Single
    Dim LageNeu As String

    Dim EEP_GleisSystemId As String = ""      '  Elemente aus dem Gleis-Tabellen-Kopf
    Dim EEP_GleisId As String = ""
    Dim EEP_ClsId As String = ""
    Dim EEP_Data As String = ""
    Dim EEP_KeyId As String = ""
    Dim EEP_GK3KeyId As String = ""
    Dim EEP_Pos_X As String = ""
    Dim EEP_Pos_Y As String = ""
    Dim EEP_Dir_X As String = ""
    Dim EEP_Dir_Y As String = ""
    Dim EEP_Nor_X As String = ""
    Dim EEP_Nor_Y As String = ""
    Dim EEP_Z As String = ""
    Dim EEP_Vektor As String = ""
    Dim EEP_Kruemmung As String = ""
    Dim EEP_Laenge As String = ""
    Dim EEP_Asch_GleisId1 As String = ""
    Dim EEP_Asch_Anschluss1 As String = ""
    Dim EEP_Asch_GleisId2 As String = ""
    Dim EEP_Asch_Anschluss2 As String = ""
    ''' <summary>
    ''' Reused for every registry probe in P01_EEPVersionenFeststellen; it holds whichever key was
    ''' opened last.
    ''' </summary>
    Dim Reg As RegistryKey
    ''' <summary>
    ''' Counts the EEP versions found in the registry. P01_EEPVersionenFeststellen adds one for each
    ''' version found, at most five, and Form1_Load uses the count to choose between no version, the
    ''' only version, or a preset or dialog.
    ''' </summary>
    Dim AnzVers As Byte = 0
    '   ---------------------------------------------------------------------------------  
    '
    Private Function inetReadFile(ByVal sURL As String) As String
        '   -----------------------------------------------            
        Dim inReader As System.Net.WebRequest
        ' Downloads a page as text with a plain GET. Any exception while getting or reading the
        ' response makes the function return Nothing instead of text.
        inReader = System.Net.WebRequest.Create(sURL)
        inReader.Method = "GET"
        Try
            Dim respGetResponse As System.Net.WebResponse
            Dim readStream As IO.StreamReader

            ' GetResponse blocks until the server answers. A network failure or an HTTP error
            ' status raises an exception here and goes to the Catch.
            respGetResponse = inReader.GetResponse
            'Response stream in normalen StreamReader konvertieren
            readStream = New IO.StreamReader(respGetResponse.GetResponseStream)
            'Den gesamten Text lesen
            inetReadFile = readStream.ReadToEnd
            'Streams schließen
            readStream.Close()
            respGetResponse.Close()
        Catch exc As Exception
            ' Callers must handle Nothing. P02_VersionsUpdate does so because Len(Nothing) is 0,
            ' so its search loop never runs.
            inetReadFile = Nothing
        End Try

    End Function
    '   ---------------------------------------------------------------------------------  
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   ------------------------------------------------------------------------
        '   -----------------------------------------------------------------------------------            
        '
        Dim RegKzAbbrechen As Boolean
        '   Teste, ob 32-Bit- oder 64-Bit-Windows

        '   64-bit Windows ?
        KzWeiter = Is64BitOperatingSystem()

        '   Fensterverwaltung aufsetzen
        Module1.Manifest() '   Fenster-Verwaltung

        ' Win_Version is the text form of the bitness flag. It is always "32" here, because
        ' Is64BitOperatingSystem returns False.
        If KzWeiter Then
            Win_Version = "64"
        Else
            Win_Version = "32"
        End If

        '   Programmpfad ermitteln und Pfad_PlanEx festlegen
        Dim StartPfad As String

        StartPfad = Application.StartupPath
        ' A startup path that begins with this fixed prefix is treated as a test run. KzTest is
        ' set and the program folder is forced to a fixed install location instead of the real
        ' startup folder.
        If Mid(StartPfad, 1, 16) = "C:\Dokumente und" Then
            KzTest = True
            Pfad_PlanEx = "C:\Programme\PlanEx\"
        Else
            ' Pfad_PlanEx always ends with a backslash. Every later path built from it, such as
            ' "Symbole\..." and "Anlagen_100\", relies on this.
            Pfad_PlanEx = StartPfad & "\"
        End If

        ' The window stays hidden during the whole load sequence. Only the last line of this
        ' handler shows it, so a load that ends early with Me.Close never flashes the window.
        Visible = False
        P04_ParameterLesen()
        Me.Visible = False

        '   Assozierung zwischen Pfad_PlanEx und Pfad_EEPEXP vorher herstellen
        P01_EEPVersionenFeststellen()

        ' Choosing the version: with none found EEP_AktVers is 0; with exactly one, the single
        ' flag set by P01_EEPVersionenFeststellen gives the number; with several, a stored preset
        ' or the Form5 dialog decides.
        If AnzVers = 0 Then
            EEP_AktVers = 0
        ElseIf AnzVers = 1 Then
            ' Only one of these flags can be True when AnzVers is 1, so exactly one assignment
            ' takes effect.
            If EEP11 Then EEP_AktVers = 11
            If EEP12 Then EEP_AktVers = 12
            If EEP13 Then EEP_AktVers = 13
            If EEP14 Then EEP_AktVers = 14
            If EEP15 Then EEP_AktVers = 15
        Else

            ' With KzVersFenster off, the stored preset flags are used without asking the user.
            If Not KzVersFenster Then ' letzte version verwenden voreinstellung
                '   10. 6. 2012  Vorein_EEP hat Voreinstellung, sie wird neu gesetzt, wenn
                '           1. zuletzt eine Anlage einer anderen EEP_Version verwendet 
                'wurde. Das ist einfach festzustellen: Die EEP_Version der verwendeten 
                'Anlage wird gegen die eingestellte EEP_Version verglichen und nur bei 
                'Ungleichheit wird die Voreinstellung zurück gesetzt.

                If VoreinEEP11 Then EEP_AktVers = 11
                ' The checks run in rising order, so if several preset flags are True the highest
                ' version wins. If none is True, EEP_AktVers keeps the value it had before.
                If VoreinEEP12 Then EEP_AktVers = 12
                If VoreinEEP13 Then EEP_AktVers = 13
                If VoreinEEP14 Then EEP_AktVers = 14
                If VoreinEEP15 Then EEP_AktVers = 15

            Else
                ' With KzVersFenster on, the user picks the version in a modal dialog. If the
                ' dialog leaves EEP_Auswahl False, the program ends here, before anything else is
                ' loaded.
                Dim Frm5 As New Form5
                Frm5.ShowDialog()
                If Not EEP_Auswahl Then
                    Me.Close()
                    Exit Sub
                End If
            End If
        End If
        '   --------------------------------------------------------------------------------

        Mid(Anlage_Version, 28, 12) = "ME"                  ' Version PlanEx-Easy
        ' The Mid statement overwrites in place and never lengthens the string. It replaces at
        ' most the shorter of the given length and the replacement's length, so "ME" only changes
        ' characters 28 and 29, and the date takes up to 10 characters from 31. Anlage_Version
        ' must already be at least 61 characters long.
        Mid(Anlage_Version, 31, 10) = Date.Now.ToShortDateString
        Mid(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString
        Mid(Anlage_Version, 51, 2) = "00"
        Mid(Anlage_Version, 54, 2) = "00"
        Mid(Anlage_Version, 57, 2) = "00"
        Mid(Anlage_Version, 60, 2) = "00"

        ' Builds the version label from fixed positions in Pgm_Version: 7 characters from position
        ' 9 and 10 characters from position 17.
        Label9.Text = "V. " + Mid(Pgm_Version, 9, 7) + " - " + Mid(Pgm_Version, 17, 10)

        '   Fehlermeldungen laden
        '   ----------------------------------------------------------------------
        '                                 
        '   89-0 bis 89-99 für Experten, Buchstaben C und K   14.02.2014
        '    Regel: 1 Fehler-Code, Text auf 1 Zeile, Inserts auf max. 3 begrenzt 

        FTab(0) = " "                                                        '   0-
        ' The message table is indexed from 0. Each text starts with a code of the form
        ' letter-area-number followed by a colon and the message. The Fehl_Code values set in this
        ' file, such as "E-E01-FL002", match these code prefixes. The leading letter matches the
        ' Fehl_Art set alongside, such as "E", "A" or "H".
        FTab(1) = "A-E00-P0105:PlanEx erfordert als Basis-Sytem EEP 11 oder höher!"

        '                ------------------------------------------------------------------- 01 - 99
        '                C-E00-P9101 bis C-E00P9499
        FTab(2) = "E-E00-P9200:Reader für die PlanEx_Easy-Dokumentation fehlt! Gesucht wird in: &"
        FTab(3) = "A-E01-FL001:Unverträgliche Einstellung des Länder-Kennzeichens! "
        ' Each & marks a place for an insert. For this entry, Form1_Load puts the measured width
        ' into Fehl_Inserts(0) and the height into Fehl_Inserts(1), in that order.
        FTab(4) = "E-E01-FL002:'Die Mindest-Bildschirmauflösung für diese Anwendung beträgt 1024 x 768! Vorgefunden wird & x & ! "

        FTab(5) = "E-E00-P4201:PlanEx findet über den Pfad & keinen Ordner!"
        FTab(6) = "E-E00-P4202:Ordner & ohne Inhalt!"

        FTab(7) = "A-E21-P1806:Konflikte bei Kreuzungs-Ermittlung X: & Y: & mit X: & Y: & xq: & xz: & ! "
        FTab(8) = "E-E19-P0101:Hier muss eine numerische Eingabe erfolgen!"
        FTab(9) = "A-E21-P2101:Der Weichen-Typ ist nicht zu ermitteln X: & Y: & Gleis-ID: & !"
        '                ------------------------------------------------------------------- 03 - 99
        FTab(10) = "F-E02-BU091:Die Anlage & wurde vor dem letzten Sichern verändert. Soll PlanEx ohne Speicherung der Anlage verlassen werden?"""

        FTab(11) = "H-E21-P1204:& Signal- Weichen- oder Fahzeugkontakte werden möglicherweise entfernt!"
        FTab(12) = "A-E21-P1205:Die EEP-Anlage & enthält interne Fehler in den Gleis-Verbindungen!"

        FTab(13) = "A-E21-P1401:Unzulässige Krümmung, nämlich & Grad. Anschluss x &, Anschluss y &, Gleis-ID &!"
        FTab(14) = "A-E21-P1901:Interner Zuordnungsfehler GleisID & mit Lfd.Gleis-Nr & !"

        FTab(15) = "E-E00-P2004:Ziel-Signal steht in Gegenrichtung zum Start-Signal!"
        FTab(16) = "E-E21-P4500:Unbekanntes Signal, Signal-Name: & !"

        FTab(17) = "E-E00-P2002:Das Ziel ist vom Start-Signal aus nicht erreichbar. Letztes Signal: & !"
        FTab(18) = "E-E00-P2003:Weg-Suche hat zum Start-Signal zurückgeführt - Endlos-Schleife ! "
        FTab(19) = "A-E21-P1206:Die ausgewählte EEP-Anlage enthält keine Gleise!"
        '                ------------------------------------------------------------------- 04 - 99

        FTab(20) = "E-E08-BT100:Unerlaubte, nicht numerischen Feldinhalte !"
        FTab(21) = "E-E08-BT101:Unerlaubte, ungültige Feldinhalte !"
        '                ------------------------------------------------------------------- 06 - 99
        FTab(22) = "A-E00-P2201:Wege-Suche befindet sich in einer Endlos-Schleife!"
        FTab(23) = "A-E00-P1701:Interner Fehler in den Gleisverbindungen GleisID. A & GleisID B &!"

        FTab(24) = "H-E02-P3401:Gleis-Anlage wurde inklusive Ablaufplan gespeichert"
        FTab(25) = "F-E02-ME001:Sind Sie sicher, dass Sie den gesamten Ablaufplan löschen wollen?"
        '                ------------------------------------------------------------------- 10 - 99

        FTab(26) = "E-E00-P5001:Das Signal & befindet sich außerhalb des ausgewählten Anlagenbereichs"
        FTab(27) = "A-E21-P1807:Interner Fehler im Zusammenhang mit gekrümmten Gleisanschlüssen. Anschluss x &, Anschluss y &!"

        FTab(28) = "E-E01-FL008:PlanEx findet über den Pfad & nicht den Ordner '...\Sounds'"
        FTab(29) = "E-E01-FL009:Ordner & '...\Sounds\' ohne Inhalt!"

        '                ------------------------------------------------------------------- 12 - 99

        FTab(30) = "E-E10-P9101:Keine LUA-Datei vorhanden im Pfad: & !"
        FTab(31) = "H-E00-C0302:Kontakt-Adresse im Gleis angepasst Gleis-Id: & Gleis-Länge: & " & _
                                "Alte Adr: & Neue Adr: &!"
        FTab(32) = "A-E00-P7101:Ausgewählte EEP-Anlage nicht auffindbar ! "
        FTab(33) = "E-E10-P9102:Kein LUA-Ordner vorhanden!"
        '                ------------------------------------------------------------------- 16 - 99

        FTab(34) = "E-E02-P3005:Entscheidung ob Richtungs-Umkehr oder nicht fehlt!"
        FTab(35) = "H-E02-P0801:Orientierung zum Gleisplan nur über die EEP-2D-Ansicht möglich! "
        FTab(36) = "A-E21-P2801:Gleisfolge unterbrochen, Signal-ID: & "

        FTab(37) = "F-E00-P2006:Steht das Ziel-Signal & in Gegenrichtung ? ! "
        FTab(38) = "F-E00-P2000:Richtung des Start-Signals & unklar! Bitte angeben!"
        FTab(39) = "E-E00-P2005:Ohne Richtungs-Angabe keine Fortsetzung!  "

        FTab(40) = "E-E14-P0399:Wiederherstellung nicht möglich; siehe Details!"

        FTab(41) = "E-E00-P4301:PlanEx findet den Ordner & nicht!'"
        FTab(42) = "E-E21-P3803:PlanEx befindet sich in einer Endlosschleife. " & _
                            "Wahrscheinliche Ursache: siehe Details.  Signal-ID: &"

        FTab(43) = "W-E10-P6001:Bedenkliche Position des Vorsignals zu &!"
        '                ------------------------------------------------------------------- 20 - 99

        FTab(44) = "A-E01-FL000:Für PlanEx_Easy 1.x fehlt eine gültige Registrierung! "

        FTab(45) = "A-E21-P3001:Signal auf Weichen-Antrieb ist unzulässig!"

        FTab(46) = "F-E00-P2007:Steht das Ziel-Signal & in Gegenrichtung ? ! "

        '                ------------------------------------------------------------------- 22 - 99

        FTab(47) = "E-E02-P2302:Signal & nicht bekannt!"
        FTab(48) = "E-E02-P2301:Signal-ID muss numerisch sein!"
        FTab(49) = "W-E21-P1808:Gleise mit mehr als zwei Kreuzungen X: & Y: & mit X: & Y: & Gleis-ID1: & Gleis-ID2 & ! "

        FTab(50) = "H-E10-P9301:Anzahl der Lua-Slopts größer 900. Export kann aber fortgesetzt werdeb!"
        FTab(51) = "W-E10-P9302;Anzahl der Lua-Slopts größer 990. Export kann aber fortgesetzt werdeb!"
        FTab(52) = "A-E10-P9303:Kapazität der Lua-Slopts (1000) erschöpft! Export ist nicht möglich!"

        FTab(53) = "E-E06-P0600:PlanEx_Easy findet in den EEP-Resourcen nicht den Ordner & !"""

        FTab(54) = "E-E06-BU101:Der Gleisstil & - & ist bereits ausgeschlossen!"
        FTab(55) = "F-E08-BU301:Sollen die Einträge für Gleisstil-Ausschlüsse gelöscht werden?"
        '                ------------------------------------------------------------------- 25 - 99
        FTab(56) = "W-E21-P1202:DK3-Weiche-Id & ohne Zuordnung zu einer GK3-DKW!"

        FTab(57) = "H-E01-P0201:Keine Update-Möglichkeit verfügbar - siehe Details!"
        '                ------------------------------------------------------------------- 27 - 99

        FTab(58) = "E-E07-BU101:Der Signal-Typ & ist bereits ausgeschlossen!"
        FTab(59) = "E-E07-P0601:PlanEx_Easy findet über den Pfad & nicht den Ordner '...\Signale\Signale'"
        FTab(60) = "E-E07-P0602:Ordner & '...\Signale\Signale' ohne Inhalt!"
        FTab(61) = "E-E07-P0603:PlanEx_Easy findet über den Pfad & nicht den Ordner '...\Signale\Signale'"
        FTab(62) = "E-E07-P0604:Ordner & '...\Signale\Signale' ohne Inhalt!"

        FTab(63) = "F-E08-BU302:Sollen die Einträge für Signal-Typ-Ausschlüsse gelöscht werden?"
        '                ------------------------------------------------------------------- 31 - 99
        FTab(64) = "F-E02-P0701:PlanEx_Easy-Anlage & ist bereits vorhanden. Soll " & _
                        "diese neu aufgebaut werden? Details beachten!"

        '                ------------------------------------------------------------------- 34 - 99

        FTab(65) = "E-E21-P2401:Signal auf Weichen-Antrieb!"

        FTab(66) = "A-E21-P1812:Fehler in den Gleisverbindungen !"
        FTab(67) = "E-E21-P5202:Zug-Id & mit dem Namen & ist in Bewegung"

        FTab(68) = "A-E21-P1402:Signal & und Signal & befinden sich auf dem selben Gleis!"""

        FTab(69) = "E-E21-P5501:Signal & steht auf Fahrt"

        FTab(70) = "E-E21-P5203:Zug-Id & mit dem Namen & befindet sich nicht im Automatik-Modus"
        FTab(71) = "W-E21-P5301:Zug-Id & mit dem Namen & steht auf einer Weiche oder Kreuzung"

        FTab(72) = "H-E02-P0801:Wenn die Orientierung zum Gleisplan unübersichtlich wird, mit EEP-2D-Ansicht ergänzen! "
        FTab(73) = "W-E21-P5302:Zug-Id & mit dem Namen & steht auf einem Gleis ohne Signal. Zug wird ausgeschlossen! "

        FTab(74) = "H-E02-P0802:Wenn die Orientierung zum Gleisplan unübersichtlich wird, mit EEP-2D-Ansicht ergänzen! "
        FTab(75) = "E-E02-BU181:Start- und Ziel-Signal müssen unterschiedlich sein """

        FTab(76) = "E-E02-BU201:Start- und Alternativ-Ziel-Signal 1 müssen unterschiedlich sein """
        FTab(77) = "E-E02-BU202:Ziel- und Alternativ-Ziel-Signal 1 müssen unterschiedlich sein "
        FTab(78) = "E-E02-BU211:Start- und Alternativ-Ziel-Signal 2 müssen unterschiedlich sein """
        FTab(79) = "E-E02-BU212:Ziel- und Alternativ-Ziel-Signal 2 müssen unterschiedlich sein """
        FTab(80) = "E-E02-BU213:Alternativ-Ziel-Signal 1 und Alternativ-Ziel-Signal 2 müssen unterschiedlich sein "

        FTab(81) = "H-E02-PB011:Signalwahl in PlanEx_Easy nur über Direkt-Eingabe der Signal-Id! "
        FTab(82) = "E-E02-P3101:Start-Signal für Zug & bereits in Zeile & vorhanden! "
        FTab(83) = "E-E02-P3102:Zug & gehört zur Route &, diese ist bereits bereits in Zeile & ausgewählt! "
        FTab(84) = "E-E02-P3103:Start-Signal für Route & bereits in Zeile & vorhanden!"
        FTab(85) = "E-E02-P3104:In der Route & ist der Zug & enthalten, dieser ist bereits " & _
                        "bereits in Zeile & ausgewählt!"
        FTab(86) = "E-E02-P3105:Start-Signal ist bereits in Zeile & mit der Auswahl & enthalten! "
        FTab(87) = "E-E02-P3106:Eine Zugauswahl darf nicht mit 'Alle anderen' beginnen!"
        FTab(88) = "E-E02-P3107:Die Auswahl 'Alle anderen' darf keiner Zeile mit der " & _
                        "Auswahl 'Alle' folgen!"

        FTab(89) = "E-E02-P3006:Ungültige Angabe zur Verzögerungs-Zeit"
        FTab(90) = "H-E02-P3007:Signal & wird mehrbegriffig (neue Bauart) interpretiert!"
        FTab(91) = "E-E02-P3002:Die Auswahl einer Signal-Stellung ist unzulässig! Signal: &"
        FTab(92) = "E-E02-P3003:Ungültige Angabe zur Geschwindigkeit"
        FTab(93) = "E-E02-P3004:Geschwindigkeit höher als 400 kmh ist ungültig"
        FTab(94) = "E-E02-P3005:Entscheidung ob Richtungs-Umkehr oder nicht fehlt!"
        FTab(95) = "W-E02-P3008:Signal & mit widersürüchlicher Interpretation der Bauart!"
        FTab(96) = "E-E02-P3009:Ungültiges Prioritäts-Kennzeichen. Gültig sind 0, 1 und 2! "
        FTab(97) = "H-E02-P3007:Signal & wird mehrbegriffig (neue Bauart) interpretiert!"
        FTab(98) = "E-E02-P3010:Verzögerungs-Zeit länger als 3600 Sekunden ist ungültig"
        FTab(99) = "E-E02-P3011:Gültige Prioritäts-Kennzeichen sind 0, 1 und 2! "
        FTab(100) = "E-E02-P3012:Ungültiges Prioritäts-Kennzeichen. Gültig sind 0, 1 und 2! "
        FTab(101) = "E-E02-P31A1:Start-Signal & ist nicht mehr wählbar - siehe Details!"
        '                ------------------------------------------------------------------- 49 - 99
        FTab(102) = "H-E02-P4301:Orientierung zum Gleisplan nur über die EEP-2D-Ansicht möglich!"
        FTab(103) = "W-E02-P1401:Unbekannte Signale, siehe Liste!"
        '                ------------------------------------------------------------------- 51 - 99
        FTab(104) = "F-E21-BU021:Für diese Anlage lag bereits ein Ablaufplan vor. " & _
                      "Soll dieser wieder hergestellt werden?"""
        FTab(105) = "E-E16-TB011:Bitte geben Sie die Gleis-Id für das Gleis ein"

        FTab(106) = "E-E16-TB012:'Die Eingabe der Gleis-Id muss numerisch sein!"

        FTab(107) = "E-E16-TB013:Die eingegebene Gleis-Id befindet sich nicht in " & _
                       "der EEP-Anlage!"

        FTab(108) = "E-E16-P1001:Eine Kreuzung mit diesen Gleisen ist bereits definiert!"

        FTab(109) = "E-E16-TB014:Das zweite Gleis darf nicht identisch mit dem ersten sein !"

        '                ------------------------------------------------------------------- 55 - 99

        FTab(110) = "E-E02-P5401'Gültige Prioritäts-Kennzeichen sind 0, 1 und 2! "
        FTab(111) = "E-E02-P5402'Ungültiges Prioritäts-Kennzeichen. Gültig sind 0, 1 und 2! "
        FTab(112) = "E-E02-P5403_Verzögerungs-Zeit länger als 3600 Sekunden ist ungültig"
        FTab(113) = "E-E02-P5404:Ungültige Angabe zur Verzögerungs-Zeit"
        FTab(114) = "F-E02-P2401:Mögliche Standard-Verbindungen verwenden, ja oder nein?"
        FTab(115) = "E-E02-P3108:Start-Signal für Zug & steht in Widerspruch zu 'alle Züge' in Zeile & ! "
        FTab(116) = "E-E02-P3109:Start-Signal für Route & steht in Widerspruch zu 'alle Züge' in Zeile & ! "
        FTab(117) = "W-E02-P5502:Unbekannte Signale, siehe Liste!"
        FTab(118) = "E-E02-P1401:Diese Anlage enthält keine Signale !"
        FTab(119) = "E-E02-P5501:Diese Anlage enthält keine Signale !"

        '                ------------------------------------------------------------------- 65 - 99

        FTab(120) = "F-E00-P1218:Zeile & : Gefahr der Zug-Verriegelung. Export abbrechen (Ja/Nein)?"
        FTab(121) = "W-E00-P1217:Zeile & Auf die Gefahr einer Zugverriegelung überprüfen. Export wird fortgesetzt!"
        FTab(122) = "E-E00-P1219:Nach User-Entscheid wird Export abgebrochen !"

        '                ------------------------------------------------------------------- 67 - 99
        FTab(123) = "H-E00-P1213:Verzögerung der Zeile(n) & auf & Sekungen angepasst!"
        FTab(124) = "A-E00-P1701:Interner Fehler in den Gleisverbindungen GleisID. A & GleisID B &! "
        FTab(125) = "A-E00-C0301:Die EEP-Anlage wurde zwischen dem Einlesen in EEP und dieser " & _
                            "Automatisierung geändert! Verglichen werden & !"
        FTab(126) = "A-E21-P1403:Gleis & Posx & Pos y & mit unzulässiger Länge & kleiner 1,1 Meter"

        FTab(127) = "A-E00-P7102:Fehler in der Anlagen-Datei ! "
        FTab(128) = "E-E00-P7503:PlanEx befindet sich in einer Endlosschleife!'"
        '                ------------------------------------------------------------------- 73 - 99
        FTab(129) = "A-E02-P5201:Interner Fehler, Widerspruch in den Standard-Verbindungen! """

        FTab(130) = "E-E19-FL001:Eine einzelne Ablaufplan-Zeile kann nicht verschoben werden!"""
        FTab(131) = "E-E19-BU101:Ablaufplan-Zeile kann nicht hinter sich selbst verschoben werden!"""
        FTab(132) = "E-E19-TB102:Zeilen-Nr. liegt außerhalb des Ablaufplans!"""
        FTab(133) = "E-E19-P0101:Hier muss eine numerische Eingabe erfolgen!"

        '                ------------------------------------------------------------------- 77 - 99

        FTab(134) = "E-E02-P3110:Vom Signal eines Kopfgleises aus ist kein Start möglich! "

        FTab(135) = "A-E18-P9001:Signal-Kontrolle muss für jedes undefinierte Signal einmal durchgeführt werden!"
        FTab(136) = "W-E18-TB401:Eine sinnvoller Text für 'Halt' wird dringend empfohlen"
        FTab(137) = "A-E18-P1001:Der erste Code-Text entspricht keinem geläufigen Ausdruck für 'Halt'!"
        FTab(138) = "A-E18-P1002:Gleiche Codes dürfen nicht mehrfach vorkommen!"
        FTab(139) = "A-E18-P1003:Code-Reihenfolge muss aufsteigend sein!"
        FTab(140) = "A-E18-P1004:Die Code-Aufzählung muss mit '1' beginnen!"
        FTab(141) = "A-E18-P1005:Die Codierung eines Signals muss aus mindestens 2 Codes bestehen!"

        '                ------------------------------------------------------------------- 

        FTab(142) = "A-E00-P7302:Diese Anlage enthält keine Signale !"
        FTab(143) = "E-E21-P2501:Signal-Konflikt mit Vorsignal eines anderen Gleises!"""

        FTab(144) = "E-E16-P1002:Gleis & hat bereits zwei Kreuzungen!"
        FTab(145) = "A-E00-P1001:Interner Fehler in den Gleisverbindungen GleisID. A & GleisID B &!"
        FTab(146) = "E-E00-P7301:Zwei Signale verweisen auf dasselbe Partner-Signal &!"
        ' Entries 147 to 150 are set to empty strings.
        FTab(147) = ""
        FTab(148) = ""
        FTab(149) = ""
        FTab(150) = ""

        ' Only this one status text is set here.
        Sys_Mess(9) = "Standard-Verb. - bitte warten"

        '   Dezimaltrenner ermitteln  
        Dim A1 As Single = 1.5                   ' Einfachster Formenwert für Dezimalformat
        ' Finds the decimal separator of the current culture by turning 1.5 into text and looking
        ' for the first "." or ",". Under a German culture, "1,5" has "," at position 2, so
        ' DezTrenn becomes ",".
        Dim A2 As String = A1.ToString          '   String des Zahlenwertes
        ' The Single A1 is reused as the character index; Mid accepts it as a whole-number
        ' position, 1 to Len(A2).
        For A1 = 1 To Len(A2)
            If Mid(A2, A1, 1) = "." Or Mid(A2, A1, 1) = "," Then

                ' If neither character occurs, the loop ends without assigning, and DezTrenn keeps
                ' whatever value it had before.
                DezTrenn = Mid(A2, A1, 1)      '  Substring als Dezimaltrennzeichen (Char-Wert)
                Exit For
            End If
        Next

        ' The program only runs with a comma as decimal separator. A point gives the "A-E01-FL001"
        ' error and the form closes before any images or settings are loaded.
        If DezTrenn = "." Then
            '   -----------------------------------------------------------------------
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-E01-FL001"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            '   -----------------------------------------------------------------------
            Me.Close()
            Exit Sub
        End If

        '   -----------------------------------------------------------------------
        P01_RegistryEintraege(RegKzAbbrechen, Me)
        ' If P01_RegistryEintraege leaves RegKzAbbrechen True, loading stops here and the window
        ' closes.
        If RegKzAbbrechen Then
            Me.Close()
            Exit Sub
        End If
        '   -----------------------------------------------------------------------
        Me.Text = "PlanEx_Easy " + Mid(Pgm_Version, 9, 7)

        '   ---------------------------------- Bitmaps laden --------------------------------------

        PictureBox1.Image = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Easy_Start.jpg")
        ' All image paths are relative to Pfad_PlanEx, so the Symbole folder must sit directly
        ' under the program folder. The images go into shared variables for use by other forms.
        PictureBox2.Image = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Easy_Stopp.jpg")
        PictureBox5.Image = Image.FromFile(Pfad_PlanEx & "Symbole\PlanEx_Easy_Titel.jpg")

        '   Standard-Signale laden
        SigPfeil33_000 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_000.bmp")
        ' The arrow symbols come in three sizes (33, 36, 42) for each of eight directions in
        ' 45-degree steps, from 000 to 315, which makes 24 images.
        SigPfeil36_000 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_000.bmp")
        SigPfeil42_000 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_000.bmp")

        SigPfeil33_045 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_045.bmp")
        SigPfeil36_045 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_045.bmp")
        SigPfeil42_045 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_045.bmp")

        SigPfeil33_090 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_090.bmp")
        SigPfeil36_090 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_090.bmp")
        SigPfeil42_090 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_090.bmp")

        SigPfeil33_135 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_135.bmp")
        SigPfeil36_135 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_135.bmp")
        SigPfeil42_135 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_135.bmp")

        SigPfeil33_180 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_180.bmp")
        SigPfeil36_180 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_180.bmp")
        SigPfeil42_180 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_180.bmp")

        SigPfeil33_225 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_225.bmp")
        SigPfeil36_225 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_225.bmp")
        SigPfeil42_225 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_225.bmp")

        SigPfeil33_270 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_270.bmp")
        SigPfeil36_270 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_270.bmp")
        SigPfeil42_270 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_270.bmp")

        SigPfeil33_315 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_33_315.bmp")
        SigPfeil36_315 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_36_315.bmp")
        SigPfeil42_315 = Image.FromFile(Pfad_PlanEx & "Symbole\Sym_Pfeil_42_315.bmp")

        '   Gleis-Symbole laden         04.09.2013

        Easy_SoOpt1 = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_SoOpt1.png")
        ' Three option symbols, loaded from png files, unlike the bmp files around them.
        Easy_SoOpt2 = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_SoOpt2.png")
        Easy_SoOpt3 = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_SoOpt3.png")

        '   Faller-Wege-Symbole laden    05.10.2013

        WegAus_L_Akt = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAkt_L.bmp")
        ' Each L, R and M symbol is loaded twice, once as the Akt image and once as the Aus image.
        WegAus_R_Akt = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAkt_R.bmp")
        WegAus_M_Akt = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAkt_M.bmp")
        WegAus_L_Aus = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAus_L.bmp")
        WegAus_R_Aus = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAus_R.bmp")
        WegAus_M_Aus = Image.FromFile(Pfad_PlanEx & "Symbole\Easy_FaStrAus_M.bmp")
        '                                                   '  Kreuzungs-Symbole laden      08.07.2013

        KreuzAnz_Ein = Image.FromFile(Pfad_PlanEx & "Symbole\Haken_Ein.bmp")
        ' The pair KreuzAnz_Ein and KreuzAnz_Aus are the on and off images for the crossing
        ' display.
        KreuzAnz_Aus = Image.FromFile(Pfad_PlanEx & "Symbole\Haken_Aus.bmp")


        '   ------------------------------- Fehlermeldungen lesen 16.02.2014 ----------------------

        P02_HandbuchReader(RegKzAbbrechen, Me)

        '   -------------------------------------------------------------------------------------------------    
        Dim AnzBilder As Byte = 1
        Dim MyDir As String = ""

        ' Sets BildBreite, BildHöhe and BSAufl, which the Select below reads.
        P06_BildschirmAufloesung()

        ' BSAufl "0" keeps the measured screen size but rejects anything under 1024 x 700. Other
        ' settings ("1", "2" and any other value) replace the size with a fixed window size.
        Select Case BSAufl
            Case "0"
                ' Uses Or, so a screen that is too narrow or too low is enough to report
                ' "E-E01-FL002" with the measured width and height, and to close the form.
                If BildBreite < 1024 Or BildHöhe < 700 Then

                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-E01-FL002"
                    Fehl_Detail = False
                    Fehl_Inserts(0) = BildBreite.ToString
                    Fehl_Inserts(1) = BildHöhe.ToString
                    P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End If
            Case "1"
                ' Setting "1" keeps width 1024. The height becomes 768 only if the screen is
                ' taller than 768, otherwise 738. On a 1024 x 768 screen that gives 738.
                BildBreite = 1024
                If BildHöhe > 768 Then
                    BildHöhe = 768
                Else
                    BildHöhe = 738
                End If
            Case "2"
                ' Setting "2" gives a fixed window of 1152 x 836.
                BildBreite = 1152
                BildHöhe = 836

            Case Else
                ' Any other BSAufl value, not only "3", gives 1280 x 996.
                BildBreite = 1280
                BildHöhe = 996
        End Select

        '   ----------------------------------------------------------------------------------
        DiffBreite = CShort((BildBreite - 1024) / 2)
        ' DiffBreite and DiffHöhe are half the extra space beyond the 1024 x 768 base layout. For
        ' 1280 x 996 they are (1280-1024)/2 = 128 and (996-768)/2 = 114. With height 738 the
        ' height offset is -15, so controls move up. CShort rounds a half to the nearest even
        ' number, so 0.5 becomes 0.
        DiffHöhe = CShort((BildHöhe - 768) / 2)
        ' Each control keeps its base position from the 1024 x 768 layout plus the offsets.
        ' PictureBox1 at 1280 x 996 lands at (32+128, 45+114) = (160, 159).
        PictureBox1.Location = New System.Drawing.Point(32 + DiffBreite, 45 + DiffHöhe)
        PictureBox2.Location = New System.Drawing.Point(32 + DiffBreite, 395 + DiffHöhe)
        PictureBox5.Location = New System.Drawing.Point(368 + DiffBreite, 45 + DiffHöhe)
        Label9.Location = New System.Drawing.Point(470 + DiffBreite, 589 + DiffHöhe)
        Label11.Location = New System.Drawing.Point(800 + DiffBreite, 525 + DiffHöhe)

        '   ----------------------- 26.03.2013   Test, ob EEP-Sounds vorhanden und Pfad stimmt 


        Dim MyOrdner As New System.IO.DirectoryInfo(Pfad_EEP + "Sounds\")
        ' Pfad_EEP + "Sounds\" must name an existing folder with at least one subfolder; otherwise
        ' loading stops with FL008 or FL009 and the form closes.
        Dim MyPfade As System.IO.DirectoryInfo()
        Dim AnzPfade As Short = 0

        Try
            ' GetDirectories throws if the folder does not exist or cannot be read. The bare Catch
            ' turns any such exception into error "E-E01-FL008" with Pfad_EEP as the insert.
            MyPfade = MyOrdner.GetDirectories()

        Catch
            '   -----------------------------------------------------------------------
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-E01-FL008"
            Fehl_Inserts(0) = Pfad_EEP
            Fehl_Detail = False
            P99_FehlerBehandlung()
            '   -----------------------------------------------------------------------
            Me.Close()
            Exit Sub
        End Try

        ' The folder exists but has no subfolders, which is reported separately as "E-E01-FL009".
        If MyPfade.Length = 0 Then
            '   -----------------------------------------------------------------------
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-E01-FL009"
            Fehl_Detail = False
            Fehl_Inserts(0) = Pfad_EEP
            P99_FehlerBehandlung()
            '   -----------------------------------------------------------------------
            Me.Close()
            Exit Sub
        End If

        '   ---------------------------------------------------------------------------
        P43_UserEEPAnlagen()
        ' P43_UserEEPAnlagen reports failure through the module flag C1.KzFehler, not through the
        ' KzFehler field of this class.
        If C1.KzFehler Then
            Me.Close()
            Exit Sub
        End If

        ' Runs only after every earlier check has passed.
        P45_SignalKontrolleEinlesen()

        Dim k As Short
        ' Resets all 1001 slot entries, indexes 0 to 1000 inclusive, to their start values: status
        ' "U", object type "X" and key "X".
        For k = 0 To 1000
            ' The slot arrays must have an upper bound of at least 1000, or this loop throws on
            ' the last index.
            Slo_Sta(k) = "U"                    '   Statuswert  21.10.2013
            Slo_Obj(k) = "X"                    '   Objekttyp
            Slo_Key(k) = "X"                    '   InterneSignalID
        Next

        '   ----------------------------------- Update verfügbar 04.04.2014 --------------------

        If KzCheckUpdate Then
            ' The online check only runs when KzCheckUpdate is set. It can leave INetFehl set, or
            ' lead to a Form4 dialog that may set KzUpdateAktiv.
            P02_VersionsUpdate()
            ' When the page cannot be used, the GoTo skips the KzUpdateAktiv test and the
            ' WeiSt_Ind reset and goes straight to showing the window.
            If INetFehl Then
                GoTo Str_300                    '   kein Internet-Zugriff
            End If
            ' If an update was started through Form4, the program closes instead of showing its
            ' window.
            If KzUpdateAktiv Then
                Me.Close()
                Exit Sub
            End If
        End If


        '   --------------------------------------------------------------------------------
        For k = 0 To 2
            ' Clears the three WeiSt_Ind entries, indexes 0 to 2. This line runs only on the
            ' normal path, without an internet failure.
            WeiSt_Ind(k) = 0
        Next

' Jump target for the update branch; everything before it has already passed its checks.
Str_300:

        ' The only place the window is shown. Every failed check above ends with Me.Close and Exit
        ' Sub before reaching it.
        Me.Visible = True

    End Sub
    '   ---------------------------------------------------------------------------------  
    '   -----------------------------------------------------------------------------------------
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        '   herzustellen, wenn das Formular geladen wird.            
        With OpenFileDialog1
            ' Einzustellen, den EEP-Anlagen-Pfad des zu öffnenden Formulars.
            .DefaultExt = "anl3"
            ' The filter only offers *.anl3 files, and CheckFileExists makes the dialog refuse
            ' names of files that do not exist.
            .Filter = "EEP-Anlage (*.anl3)|*.anl3"
            .CheckFileExists = True                ' Checks that the file to be opened must exist.
            ' Form1_Load runs inside MyBase.OnLoad at the end of this override. These directories
            ' therefore use Pfad_EEP_Anlagen_Akt and Pfad_PlanEx as they stand before Form1_Load
            ' sets them.
            .InitialDirectory = Pfad_EEP_Anlagen_Akt
            .Title = "EEP-Anlage auswählen"
        End With
        With OpenFileDialog2
            ' Einzustellen, den EEP-Anlagen-Pfad des zu öffnenden Formulars.
            .DefaultExt = "prx"
            ' The filter offers only *.pex files, whatever DefaultExt says.
            .Filter = "PlanEx_Easy-Anlage (*.pex)|*.pex"
            .CheckFileExists = True                ' Checks that the file to be opened must exist.
            ' Start folder is the Anlagen_100 subfolder of the program folder.
            .InitialDirectory = Pfad_PlanEx & "Anlagen_100\"
            .Title = "PlanEx_Easy-Anlage auswählen"
        End With
        ' Throw our Formulars„ OnLoad event.
        MyBase.OnLoad(e)
    End Sub '   OnLoad


    '   ---------------------------------------------------------------------------------  
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        '   ----------------------------------------------------------------------------------
        P02_Start()
    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        '   ----------------------------------------------------------------------------------
        P03_Stopp()
    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        '   ----------------------------------------------------------------------------------
        P02_Start()
    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub StoppToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoppToolStripMenuItem.Click
        '   ----------------------------------------------------------------------------------
        P03_Stopp()
    End Sub


    '   ---------------------------------------------------------------------------------  
    Private Sub SignaleAusschließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignaleAusschließenToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------------   
        '   Submenu Signale ausschließen 
        Me.Visible = False
        ' Form7 is shown modally through its default instance while the main window is hidden. The
        ' main window comes back once the dialog closes.
        Form7.ShowDialog()
        Me.Visible = True       '    Kz -- Signal-Typ-Ausschlüsse lesen, ja oder nein

        ' Form7 can set the module flag C1.KzFehler, and then the whole program closes.
        If C1.KzFehler Then
            Me.Close()
            Exit Sub
        End If

    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub GleisSplinesAusschließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GleisSplinesAusschließenToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------------   
        '   Submenu Gleise ausschließen
        Me.Visible = False
        ' Same hide, modal dialog and show pattern as the other settings menus, without an error
        ' check afterwards.
        Form6.ShowDialog()
        Me.Visible = True

    End Sub

    '   ---------------------------------------------------------------------------------  
    Private Sub SonstigeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SonstigeToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------------   
        '   Submenu Sonstige
        '   7.8.2013 --> Settings, Retouren, Umbau
        Me.Visible = False
        ' Modal dialog with the main window hidden; no result is read here.
        Form8.ShowDialog()
        Me.Visible = True
    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub LorvivansHomepageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LorvivansHomepageToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------
        '   Aufruf    22.07.2013
        ' Mono's runtime does not start xdg-open for a web address itself
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", Pfad_FM) Else System.Diagnostics.Process.Start(Pfad_FM)

    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub HandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandbuchToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------
        If System.IO.File.Exists(Pfad_PDF) Then

            ' Pfad_PDF is started as a program, with the full path of PlanEx_Easy10.pdf as its
            ' argument. The backslashes in that path are replaced by the separator of the current
            ' platform.
            System.Diagnostics.Process.Start(Pfad_PDF, (Pfad_PlanEx & "PlanEx_Easy10.pdf").Replace("\"c, IO.Path.DirectorySeparatorChar))
        Else
            ' When the program at Pfad_PDF does not exist, C1.P92_TextHandbuchReaderFehlt handles
            ' the report instead.
            C1.P92_TextHandbuchReaderFehlt()
        End If
    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub InfoZumProgrammToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoZumProgrammToolStripMenuItem.Click
        '   -----------------------------------------------------------------------------------   
        '   Aufruf der Registrierungs-Info  13.8.2013

        Me.Visible = False
        ' Shows the information dialog modally while the main window is hidden.
        Form9.ShowDialog()
        Me.Visible = True

    End Sub

    ' ------------------------------------------------------------------------------------------------
    Friend Sub P00_Registrierung()
        '   04.04.2014
        Form60.ShowDialog()
        If KzRegAbbr Then
            '   Registierung durch den User abgebrochen
        Else
            '   Benutzer registriert
        End If

    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub P01_EEPVersionenFeststellen()
        '   ----------------------------------------
        Dim Version As Double
        ' Each version from 11 to 15 is probed the same way: first the plain key under Software,
        ' then the same key under Wow6432Node. A hit sets the EEPxx flag and adds one to AnzVers,
        ' so each version counts at most once.
        Try
            Reg = Registry.LocalMachine.OpenSubKey(
            "Software\Trend\EEP 11.00\EEXP", False)
            ' If OpenSubKey finds no key it returns Nothing, and GetValue then throws, which leads
            ' to the second try. A key without a VERSION value still counts as found, since
            ' CType(Nothing, Double) gives 0 without an exception.
            Version = CType(Reg.GetValue("VERSION"), Double)
            EEP11 = True
            ' Reached only after the key opened. AnzVers grows by one per version found, so it
            ' ends between 0 and 5.
            AnzVers += 1
        Catch
            Try
                ' The Wow6432Node copy of the key is where a 32-bit install writes its entries on
                ' 64-bit Windows.
                Reg = Registry.LocalMachine.OpenSubKey(
                 "Software\Wow6432Node\Trend\EEP 11.00\EEXP", False)
                Version = CType(Reg.GetValue("VERSION"), Double)
                EEP11 = True
                AnzVers += 1
            Catch ex As Exception
                ' Only here, when both probes failed, is the flag set to False.
                EEP11 = False
            End Try
        End Try
        '   12.00
        Try                                                 '   EEP Version 12.00
            Reg = Registry.LocalMachine.OpenSubKey(
                "Software\Trend\EEP 12.00\EEXP", False)
            Version = CType(Reg.GetValue("VERSION"), Double)
            EEP12 = True
            AnzVers += 1
        Catch
            Try
                Reg = Registry.LocalMachine.OpenSubKey(
                        "Software\Wow6432Node\Trend\EEP 12.00\EEXP", False)
                Version = CType(Reg.GetValue("VERSION"), Double)
                EEP12 = True
                AnzVers += 1
            Catch ex As Exception
                EEP12 = False
            End Try
        End Try
        '   13.00
        Try                                                 '   EEP Version 13.00
            Reg = Registry.LocalMachine.OpenSubKey(
                "Software\Trend\EEP 13.00\EEXP", False)
            Version = CType(Reg.GetValue("VERSION"), Double)
            EEP13 = True
            AnzVers += 1
        Catch
            Try
                Reg = Registry.LocalMachine.OpenSubKey(
                      "Software\Wow6432Node\Trend\EEP 13.00\EEXP", False)
                Version = CType(Reg.GetValue("VERSION"), Double)
                EEP13 = True
                AnzVers += 1
            Catch ex As Exception
                EEP13 = False
            End Try
        End Try
        '   14.00
        Try                                                 '   EEP Version 14.00
            Reg = Registry.LocalMachine.OpenSubKey(
                "Software\Trend\EEP 14.00\EEXP", False)
            Version = CType(Reg.GetValue("VERSION"), Double)
            EEP14 = True
            AnzVers += 1
        Catch
            Try
                Reg = Registry.LocalMachine.OpenSubKey(
                       "Software\Wow6432Node\Trend\EEP 14.00\EEXP", False)
                Version = CType(Reg.GetValue("VERSION"), Double)
                EEP14 = True
                AnzVers += 1
            Catch ex As Exception
                EEP14 = False
            End Try
        End Try
        '   15.00
        Try                                                         '   EEP Version 15.00
            Reg = Registry.LocalMachine.OpenSubKey(
                "Software\Trend\EEP 15.00\EEXP", False)
            Version = CType(Reg.GetValue("VERSION"), Double)
            EEP15 = True
            AnzVers += 1
        Catch
            Try
                Reg = Registry.LocalMachine.OpenSubKey(
                     "Software\Wow6432Node\Trend\EEP 15.00\EEXP", False)
                Version = CType(Reg.GetValue("VERSION"), Double)
                EEP15 = True
                AnzVers += 1
            Catch ex As Exception
                EEP15 = False
            End Try
        End Try

    End Sub
    '   ------------------------------------------------------------------------------------------------
    Private Sub P02_VersionsUpdate()
        '   04.04.2014 --- Update auf neuere Version prüfen und anbieten

        Dim VersNr As String = Nothing
        Dim AktSeite As String = Nothing
        Dim MyZaehler As Integer

        ' Reads the online version page. On any failure inetReadFile returns Nothing, which the
        ' search below treats as a page without a marker.
        AktSeite = inetReadFile("http://www.modellbahn-tools.example/41124.html")

        ' Cleared first so that a failed search leaves no stale version behind.
        AktVers = Nothing
        ' Scans the page one character at a time for the 23-character marker. Exit For leaves
        ' MyZaehler at the hit, otherwise the loop ends with MyZaehler = Len(AktSeite) + 1.
        For MyZaehler = 1 To Len(AktSeite)
            If Mid(AktSeite, MyZaehler, 23) = "(interne Kennung PEX100" Then
                ' The marker text "(interne Kennung " is 17 characters long, so MyZaehler + 17
                ' starts at "PEX100". The next 15 characters are taken as the published version.
                AktVers = Mid(AktSeite, MyZaehler + 17, 15)
                Exit For
            End If
        Next
        ' True only when no marker was found, including the empty-page case: Len(Nothing) is 0,
        ' the loop does not run and MyZaehler is 1, which is greater than 0. The hint
        ' "H-E01-P0201" is shown and INetFehl is set.
        If MyZaehler > Len(AktSeite) Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"
            Fehl_Code = "H-E01-P0201"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            ' -------------------------------------------------------
            INetFehl = True
            Exit Sub
        Else
            ' Only the local value is upper-cased, so the comparison with AktVers is
            ' case-sensitive in the case of the page text.
            VersNr = UCase(Mid(Pgm_Version, 1, 15))
            ' Equal version strings mean the installed program is current, and nothing more
            ' happens.
            If VersNr = AktVers Then
                '   OK 
                ' --- Verarbeitung abschließen
                Exit Sub
            Else
                ' Any difference, older or newer, opens the update dialog Form4, which may set
                ' KzUpdateAktiv for Form1_Load.
                Form4.ShowDialog()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Start from either the picture or the menu entry opens Form2 modally; the main window stays
    ''' visible under it.
    ''' </summary>
    Private Sub P02_Start()
        '   ------------------------------------------------------------------------------

        Form2.ShowDialog()

    End Sub
    '   ---------------------------------------------------------------------------------  
    Private Sub P03_Stopp()
        '   -------------------------------------------------------------------------
        Me.Close()

    End Sub
    '   --------------------------------------------------------------------------------- 

End Class
'   -----------------------------------------------------------------------------------------
'   --------------------------------------------------------------------------------- Ende  

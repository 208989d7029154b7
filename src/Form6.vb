Imports System.IO

''' <summary>
''' Dialog that edits the exclusion list. Available styles live in the shared GleisStile and
''' GleisStileId arrays, excluded ones in TabStilId and TabStilName. Only Button3 writes them to
''' DSNAusschl.
''' </summary>
Public Class Form6

    ''' <summary>
    ''' Selection from whichever list was clicked last. Button1 and Button2 act on it.
    ''' </summary>
    Dim AusStilId As String = Nothing
    Dim AusStilName As String = Nothing
    Dim DSNAusschl As String = Nothing
    Dim TabStilId(0) As String   ' Array für ausgeschlossene Gleis-Stile, Ind + Dim für Gleis-StilId
    Dim TabStilName(0) As String ' Array für ausgeschlossene Gleis-Stile, Text
    ''' <summary>
    ''' Number of used entries, which is also the index of the next free slot.
    ''' </summary>
    Dim TabStil_Ind As Short     ' Ausschlussliste, Indizes 
    ''' <summary>
    ''' Upper bound of TabStilId and TabStilName. P12 keeps TabStil_Ind &lt;= TabStil_Dim.
    ''' </summary>
    Dim TabStil_Dim As Short     ' Ausschlussliste, Dimensionierung
    Dim TempStilId(0) As String  ' temp. Array für ausgeschlossene Gleis-Stile, Ind + Dim für Gleis-StilId
    Dim TempStilName(0) As String ' temp. Array für ausgeschlossene Gleis-Stile, Text


    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Pfad_PlanEx must end with a path separator, since the file name is appended directly. It
        ' is set first because P10 and P13 read DSNAusschl.
        DSNAusschl = Pfad_PlanEx & "StilAuschl.txt"   ' festlegen der Dateispezifikation um Ablauf abzukürzen

        ' Speicherbutton ausblenden
        Button3.Enabled = False
        ' Save stays disabled until an exclusion is added or removed.
        Button3.Cursor = Cursors.No
        Button3.BackColor = Color.Silver
        Button3.ForeColor = Color.Gray

        P05_ListView1Vorbereiten()
        P06_GleisStileEinlesen()
        P08_GleisstileAnzeigen()

        P09_ListView2Vorbereiten()
        ' Must run before P11, which displays the TabStil arrays this fills.
        P10_AusgeschlGleisstileEinlesen()
        P11_AusgeschlGleisstileAnzeigen()

        ' Formularanzeigen
        Me.Show()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Gleis-Stil ausschließen

        ' prüfen ob Gleis-Stil schon in der Ausschlussliste enthalten ist
        For Tabind As Short = 0 To (TabStil_Ind - 1)             ' In "TabStilId" suchen

            ' IDs read from the file keep their 5-column padding, so they are trimmed before
            ' comparing with the ID taken from GleisStileId.
            If AusStilId = Trim(TabStilId(Tabind)) Then
                ' Fehlerbehandlung -> Gleis-Stil ist bereits in der Ausschlussliste enthalten
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"c
                Fehl_Code = "E-E06-BU101"
                Fehl_Inserts(0) = AusStilId
                Fehl_Inserts(1) = AusStilName
                P99_FehlerBehandlung()

                ' A duplicate is reported and nothing is added, but this path still runs through
                ' M10, so Save becomes enabled.
                GoTo M10

            End If
        Next

        ' Gleis-Stil NICHT in Liste -> in Liste eintragen 
        TabStilId(TabStil_Ind) = AusStilId
        TabStilName(TabStil_Ind) = AusStilName
        P12_TabStilIndErhoehen()

        ' Gleis-Stile anzeigen
        P11_AusgeschlGleisstileAnzeigen()

M10:

        ' Ausschlussbutton ausblenden
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray

        ' Speicherbutton einblenden
        Button3.Enabled = True
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Gleis-Stil aus Ausschlussliste entfernen
        ' Array ohne ausgeschlossenen Gleis-Stil neu schreiben

        Dim X As Short      ' Summand
        ' Array TempStil neu dimensionieren
        TempStilId = New String(TabStil_Dim) {}
        ' Same size as the TabStil arrays, so every kept entry fits.
        TempStilName = New String(TabStil_Dim) {}
        X = 0

        For Tabind As Short = 0 To (TabStil_Ind - 1)
            If AusStilId <> TabStilId(Tabind) Then
                TempStilId(X) = TabStilId(Tabind)
                TempStilName(X) = TabStilName(Tabind)
                X = X + 1
            End If
        Next

        For Tempind As Short = 0 To (X - 1)
            TabStilId(Tempind) = TempStilId(Tempind)
            TabStilName(Tempind) = TempStilName(Tempind)
        Next

        ' X counts the kept entries, one less than before when AusStilId matched and all of them
        ' when it did not. TabStil_Dim stays unchanged, so the free slot remains.
        TabStil_Ind = X


        ' Gleis-Stile-Ausschlussliste anzeigen (neu)
        P11_AusgeschlGleisstileAnzeigen()

        Button2.Enabled = False
        Button2.Cursor = Cursors.No
        Button2.BackColor = Color.Silver
        Button2.ForeColor = Color.Gray

        ' Speicherbutton einblenden
        Button3.Enabled = True
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Ausschlussliste speichern

        P13_GleisStilAusschlussSpeichern()
        Me.Close()


    End Sub

    ''' <summary>
    ''' Closing without Button3 discards changes, which exist only in the TabStil arrays until P13
    ''' writes them.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Overzicht schliessen
        Me.Close()
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' Alle im ÜbersichtsFenster gelisteten "GleisStile" enthalten:
        ' ---> Adressierung in Variablen: "GleisStileId", "GleisStile"
        Dim i As Short  ' loop zähler für anzeige

        ' The row index equals the array index because P08 adds rows in array order starting at 0.
        i = ListView1.FocusedItem.Index    ' Zeilennummer des angeklickten "Items""
        AusStilId = GleisStileId(i)
        AusStilName = GleisStile(i)

        ' Gleis-Stil für Ausschluss markiert-> 
        ' neuen Button zur Bestätigung einschalten vorbereitung Ausschließung im Indexarray
        Button1.Enabled = True
        Button1.Cursor = Cursors.Hand
        Button1.BackColor = Color.Lime
        Button1.ForeColor = Color.Black


    End Sub

    Private Sub ListView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Click
        ' Im aktuellen "Ident." Array (ausgeschlossene Gleis-Stile) nach der durch Anklicken des "ListView2" 
        ' Overzichtsfenster (ausgeschlossene Gleis-Stile) markierten "GleisStilId" suchen
        Dim i As Short  ' loop zähler für anzeige

        ' The row index matches the TabStil arrays because P11 rebuilds ListView2 from them after
        ' every change.
        i = ListView2.FocusedItem.Index
        AusStilId = TabStilId(i)
        AusStilName = TabStilName(i)

        ' Gleis-Stil aus aktueller Ausschlussliste angeklickt -> 
        ' neuen Button zur Bestätigung einschalten vorbereitung Ausschließung im Indexarray
        Button2.Enabled = True
        Button2.Cursor = Cursors.Hand
        Button2.BackColor = Color.Lime
        Button2.ForeColor = Color.Black


    End Sub

    Private Sub P05_ListView1Vorbereiten()
        ' Massnahmen um im Fenster "ListView1Vorbereiten" jeweils die Inhalte von einem "StilId" Feld und einem "Stilart" Feld
        ' anzuzeigen

        ' ListView löschen                                          
        With ListView1

            'Horizontale Spaltenüberschrift anfügen
            .Clear()
            .Columns.Add("Lfd.Nr.", 60, HorizontalAlignment.Center)  ' Laufende Nummer
            .Columns.Add("Stil", 60, HorizontalAlignment.Left)       ' Gleis-StilId
            .Columns.Add("GSB-Name (verfügbar)", 323, HorizontalAlignment.Left) ' Gleis-Stil- Name

        End With

    End Sub

    Private Sub P06_GleisStileEinlesen()
        ' Die Gleis-Stile aus den Verzeichnissen "\Gleisstile\Gleise" (unpacked und packed) lesen:
        ' in den "*.ini" Dateien die Namen "...=" (Name_GER) und in den "*.3dm" Dateien (Binary !!!) die StilId suchen

        Dim FCount As Short        ' Zähler für Lauf-Index
        Dim Index As Short      ' Lfd.Nr.
        Dim Mopp As String = "   "       ' Vielzweck-String
        Dim Fileyp As String    ' Dateityp
        Dim StilName As String  ' GleisStilName
        Dim StilNummer As String = "      "      ' Id des betrachteten Gleisstils
        Dim ByteNr As Short     ' Zähler für die gelesenen Header-Bytes
        Dim Laenge1 As Short    ' niederwertiges Byte der StilId
        Dim Laenge2 As Short    ' höherwertiges Byte der StilId

        ' Pfad_EEP_Unp and Pfad_EEP must end with a path separator, since the subfolder is
        ' appended directly.
        Dim dirInfoEEP_Unp As New DirectoryInfo(Pfad_EEP_Unp & "Gleisstile\Gleise")     ' Directory-Information EEP unpacked
        Dim dirInfoEEP As New DirectoryInfo(Pfad_EEP & "Gleisstile\Gleise")             ' Directory-Information EEP

        Dim fileArrayEEP_Unp() As System.IO.FileInfo = Nothing  'File im Verzeichnis EEP_Unp
        Dim fileArrayEEP() As System.IO.FileInfo = Nothing    'File im Verzeichnis EEP
        '
        Dim E_P_ExistsU As Boolean = True ' Existenz-Prüfung Pfad EEP unpacked
        Dim E_P_ExistsO As Boolean = True ' Existenz-Prüfung Pfad EEP
        Dim Pfad_Gesamt As String   ' Pfad um die gesamte DateiSpezifikation anzugeben
        Dim Byte1 As Short          ' Uses to Read Input File
        '
        ' **************************************************************

        ' Gleisstile-Array neu dimensionieren
        ReDim GleisStile(0)
        ReDim GleisStileId(0)
        ReDim GleisStilFile(0)
        GleisStileAnz = 0

        ' Gleisstile-files in Array einlesen ist nur möglich wenn das EEP-Verzeichnis physikalisch vorhanden ist
        ' Prüfung auf Existenz des EEP Verzeichnisses 
        ' 1. Durchgang unpacked
        Try
            'Put the directory contents into the array fileArray().
            fileArrayEEP_Unp = dirInfoEEP_Unp.GetFiles()
        Catch           '  <-----Exception
            ' A missing unpacked folder is tolerated and its passes are skipped. Only a missing
            ' packed folder is reported as an error.
            E_P_ExistsU = False
        End Try

        ' 2. Durchgang EEP
        Try
            'Put the directory contents into the array fileArray().
            fileArrayEEP = dirInfoEEP.GetFiles()
        Catch           '  <-----Exception

            ' Fehlerbehandlung
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-E06-P0600"
            Fehl_Inserts(0) = Pfad_EEP & "Gleisstile\Gleise\"
            P99_FehlerBehandlung()

            KzFehler = True
            Me.Close()

            Exit Sub

        End Try

        ' Delcaration Arraygrösse (variabel für unpacked und packed)
        If E_P_ExistsU = False Then
            ' The upper bound comes from the raw file counts of both folders, which include every
            ' file type, so it overestimates. The arrays are trimmed to the real count at the end.
            ' Example: 10 unpacked and 8 packed files give 9 + 7 = 16, i.e. 17 slots.
            GleisStileAnz = fileArrayEEP.Length - 1
        Else
            If fileArrayEEP.Length = 0 Then
                GleisStileAnz = fileArrayEEP_Unp.Length - 1
            Else
                GleisStileAnz = fileArrayEEP_Unp.Length - 1 + fileArrayEEP.Length - 1
            End If
        End If

        ReDim GleisStile(GleisStileAnz)
        ReDim GleisStileId(GleisStileAnz)
        ReDim GleisStilFile(GleisStileAnz)
        '
        '******************************************************************************************
        ' Namen und IDs aus Datei 1(*.ini unpacked ) einlesen (sofern vorhanden)
        '******************************************************************************************
        '
        ' SuchStreifen festlegen
        Index = 0
        '
        If E_P_ExistsU = False Then
            ' EEP Verzeichnis (unpacked) nicht vorhanden -> kein Durchgang möglich
        Else
            For FCount = 0 To fileArrayEEP_Unp.Length - 1
                Fileyp = UCase(fileArrayEEP_Unp(FCount).Extension)
                If Fileyp = ".ini" Or Fileyp = ".INI" Then  ' Nur Inhaltsdateien betrachten
                    Dim objReader As StreamReader = File.OpenText(Pfad_EEP_Unp & "Gleisstile\Gleise\" & fileArrayEEP_Unp(FCount).Name)
                    ' ---> öffnen *.ini - Datei zum Lesen
                    Do While objReader.Peek() > -1      ' -1 heisst End of File (EOF)
                        Mopp = objReader.ReadLine() & Environment.NewLine
                        If Mid(Mopp, 1, 8) = "Name_GER" Then
                            ' Preset to 60 spaces because P07 writes with the Mid$ statement,
                            ' which overwrites in place and never lengthens the string. Names
                            ' longer than 60 characters are cut at 60.
                            StilName = "                                                            "
                            P07_GleisNamenFinden(Mopp, StilName) ' die Namen werden in die Arraypositoonen   
                            GleisStile(Index) = Trim(StilName)
                        End If
                    Loop
                    ' Advanced for every .ini file, even one without a Name_GER line, whose slot
                    ' then stays empty so the pairing with the .3dm IDs is kept. If a file has
                    ' several Name_GER lines, the last one wins.
                    Index = Index + 1
                    objReader.Close()
                End If
            Next
        End If

        ' ---------------------------------------------------------------------------------------------------
        ' Namen und IDs aus Datei 1(*.ini packed ) einlesen 
        ' ---------------------------------------------------------------------------------------------------
        '
        For FCount = 0 To fileArrayEEP.Length - 1
            Fileyp = UCase(fileArrayEEP(FCount).Extension)
            If Fileyp = ".ini" Or Fileyp = ".INI" Then  ' Nur Inhaltsdateien betrachten
                Dim objReader As StreamReader = File.OpenText(Pfad_EEP & "Gleisstile\Gleise\" & fileArrayEEP(FCount).Name)
                ' ---> öffnen *.ini - Datei zum Lesen
                Do While objReader.Peek() > -1      ' -1 heisst End of File (EOF)
                    Mopp = objReader.ReadLine() & Environment.NewLine
                    If Mid(Mopp, 1, 8) = "Name_GER" Then
                        StilName = "                                                            "
                        P07_GleisNamenFinden(Mopp, StilName) ' die Namen werden in die Arraypositoonen   
                        GleisStile(Index) = StilName
                    End If
                Loop
                Index = Index + 1
                objReader.Close()
            End If
        Next


        '
        '******************************************************************************************
        ' Namen und IDs aus Datei 2(*.3dm unpacked) einlesen (sofern vorhanden)
        '******************************************************************************************
        '
        ' ---> öffnen *.3dm - Datei zum Lesen
        Index = 0
        '
        If E_P_ExistsU = False Then
            ' EEP Verzeichnis (unpacked) nicht vorhanden -> kein Durchgang möglich
        Else
            ' IDs restart at Index 0 and are matched to names by position. The nth .ini file and
            ' the nth .3dm file, unpacked before packed, must belong to the same style. A folder
            ' whose .ini and .3dm files do not match shifts every later pairing.
            For FCount = 0 To fileArrayEEP_Unp.Length - 1
                Fileyp = UCase(fileArrayEEP_Unp(FCount).Extension)
                If Fileyp = ".3dm" Or Fileyp = ".3DM" Then  ' Nur Inhaltsdateien betrachten
                    GleisStilFile(Index) = fileArrayEEP_Unp(FCount).Name
                    ' DateiSpezifikation gesamt zusammensetzen
                    Pfad_Gesamt = Pfad_EEP_Unp & "Gleisstile\Gleise\" & fileArrayEEP_Unp(FCount).Name
                    '
                    Dim Datei1 As New IO.FileStream(Pfad_Gesamt, IO.FileMode.Open, IO.FileAccess.Read)
                    ' ---> öffnen *.3dm - Datei zum Lesen
                    '
                    Dim reader2 As New IO.BinaryReader(Datei1)
                    ByteNr = 0
                    Do ' Read the Header
                        Byte1 = reader2.ReadByte()
                        Select Case ByteNr

                            Case 24
                                Laenge1 = Byte1

                            ' Bytes 24 and 25 hold the style ID as a little-endian 16-bit value,
                            ' low byte first. Example: 0x34 then 0x12 gives 52 + 18 * 256 = 4660.
                            Case 25
                                Try
                                    ' Laenge2 is a Short, so a high byte of 128 or more overflows
                                    ' (128 * 256 = 32768) and the Catch stores ID 0. The largest
                                    ' ID that gets through is 127 * 256 + 255 = 32767.
                                    Laenge2 = Byte1 * 256
                                    StilNummer = Laenge1 + Laenge2
                                    GleisStileId(Index) = StilNummer
                                Catch eX As Exception
                                    GleisStileId(Index) = 0
                                End Try
                                ' Advanced once per .3dm file, inside Case 25, so each file yields
                                ' exactly one ID slot.
                                Index = Index + 1

                            Case Else  ' nothing to do

                        End Select
                        ByteNr = ByteNr + 1
                    Loop While ByteNr <= 25 ' Read the Header
                    reader2.Close()
                End If
            Next
        End If
        '
        ' ---------------------------------------------------------------------------------------------------
        ' Namen und IDs aus Datei 2(*.3dm packed) einlesen 
        ' ---------------------------------------------------------------------------------------------------
        '
        ' ---> öffnen *.3dm - Datei zum Lesen
        For FCount = 0 To fileArrayEEP.Length - 1
            Fileyp = UCase(fileArrayEEP(FCount).Extension)
            If Fileyp = ".3dm" Or Fileyp = ".3DM" Then  ' Nur Inhaltsdateien betrachten
                GleisStilFile(Index) = fileArrayEEP(FCount).Name
                ' DateiSpezifikation gesamt zusammensetzen
                Pfad_Gesamt = Pfad_EEP & "Gleisstile\Gleise\" & fileArrayEEP(FCount).Name
                '
                Dim Datei1 As New IO.FileStream(Pfad_Gesamt, IO.FileMode.Open, IO.FileAccess.Read)
                ' ---> öffnen *.3dm - Datei zum Lesen
                '
                Dim reader2 As New IO.BinaryReader(Datei1)
                ByteNr = 0
                Do ' Read the Header
                    Byte1 = reader2.ReadByte()
                    Select Case ByteNr

                        Case 24
                            Laenge1 = Byte1

                        Case 25
                            Try
                                Laenge2 = Byte1 * 256
                                StilNummer = Laenge1 + Laenge2
                                GleisStileId(Index) = StilNummer
                            Catch eX As Exception
                                GleisStileId(Index) = 0
                            End Try
                            Index = Index + 1

                        Case Else  ' nothing to do

                    End Select
                    ByteNr = ByteNr + 1
                Loop While ByteNr <= 25 ' Read the Header
                reader2.Close()
            End If
        Next
        ' Redimensionierung der Felder
        GleisStileAnz = Index - 1
        ' The final count comes from the .3dm pass, so names beyond the last ID are dropped.
        ' GleisStileAnz is the last index, not the count. With no .3dm file it becomes -1 and the
        ' arrays end up empty.
        ReDim Preserve GleisStile(0 To GleisStileAnz)
        ReDim Preserve GleisStileId(0 To GleisStileAnz)
        ReDim Preserve GleisStilFile(0 To GleisStileAnz)

    End Sub

    ''' <summary>
    ''' Copies the text after the first "=" found from position 5 onward, up to the next double
    ''' quote (code 34). Copying starts three characters after the "=". For Name_GER = "Bogen" the
    ''' "=" is at 10, copying starts at 13 with B and stops at the closing quote. If no quote
    ''' follows, the rest of the line is copied. If there is no "=", SuchErgebnis is left unchanged.
    ''' </summary>
    Private Sub P07_GleisNamenFinden(ByVal Datensatz As String, ByRef SuchErgebnis As String)
        ' Liefert die zu suchenden Namen
        Dim IndLaNa As Short    ' Laufender Index Dateiname  (Zielstring)
        Dim IndLaDS As Short    ' Laufender Index Datensatz (Quellstring)
        Dim IndLaTx As Short    ' Laufender Index Datensatz ab dem "=" (Quellstring)
        '
        IndLaNa = 1             ' Sofort beim Aufrufen erster Durchlauf
        '
        For IndLaDS = 5 To Len(Datensatz) Step 1    ' Andere Möglichkeiten untersucht, scheinen aber nicht zu funktionieren
            ' Beginn des Textes 1. main Name sofort wegen FarbCode-Anweisungen nicht möglich
            ' Nach dem deutschen Namen weitere Bezeichnungen auch möglich und gewünscht (später)
            If Mid(Datensatz, IndLaDS, 1) = "=" Then ' Vor dem Text ein "=" 
                ' Das "=" Zeichen worauf der Anfang des Filenamens im Zielstring folgt suchen
                ' Jedes Zeichen ab dem "=" wird in den Zielstring übertragen
                ' Übertragung Zeichen für Zeichen bis zum Auftreten von "(Char)34" als letztes Zeichen des Dateinamens im Zielstring
                '
                For IndLaTx = (IndLaDS + 3) To Len(Datensatz) Step 1
                    If Asc(Mid(Datensatz, IndLaTx, 1)) = 34 Then              'Geht es los?
                        GoTo gefunden
                    Else
                        'Übertragung in Zielstring
                        Mid$(SuchErgebnis, IndLaNa, 1) = Mid(Datensatz, IndLaTx, 1)
                        IndLaNa = IndLaNa + 1
                    End If
                Next        ' Suche        
                Exit Sub
            End If
        Next        ' Mininmierte Schleife
        Exit Sub
gefunden:
        Exit Sub
    End Sub

    Private Sub P08_GleisstileAnzeigen()
        ' Die Gleis-Stile aus dem Array "GleisStile" und "GleisStileId" abholen und in der "ListView1"-Listbox anzeigen

        Dim i As Short  ' loop zähler für anzeige
        Dim values As ListViewItem   ' zeilenelemente einer Listview

        ' Ausgabe "Gleis-Stile" nur möglich wenn mindestens 1 Gleis-Stil vorhanden ist
        If GleisStileAnz = 0 Then Exit Sub

        ' GleisStileAnz is the last index, so the loop includes it.
        With ListView1  ' Übersichtsformular

            ' durchlaufen des "ÜbersichtsArray"
            For i = 0 To GleisStileAnz  ' Anzahl aller "GleisStile"

                'primären schlüssel eintragen
                values = New ListViewItem((i + 1).ToString("000"))

                ' Spalten eintragen
                values.SubItems.Add(GleisStileId(i))
                values.SubItems.Add(GleisStile(i))

                ' versenden an overzichtsfenster
                ListView1.Items.Add(values)
                ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()

            Next

        End With

    End Sub

    Private Sub P09_ListView2Vorbereiten()
        ' Massnahmen um im Fenster "Listview" jeweils die Inhalte von einem "StilId" und einem "Stilname" Feld
        ' anzuzeigen
        ' "Listview löschen                                          
        With ListView2

            'Horizontale Spaltenüberschrift anfügen
            .Clear()
            .Columns.Add("Lfd.Nr.", 60, HorizontalAlignment.Center)  ' Laufende Nummer
            .Columns.Add("Stil", 60, HorizontalAlignment.Left)       ' Gleis-StilId
            .Columns.Add("GSB-Name (ausgeschlossen)", 323, HorizontalAlignment.Left) ' Gleis-Stil- Name

        End With

    End Sub

    Private Sub P10_AusgeschlGleisstileEinlesen()
        ' Die Gleisstilliste "StilAuschl.txt" öffnen und die einzelnen Datensätze in die Ausschlussliste einlesen

        ' ist die Liste "StilAuschl.txt" überhaupt vorhanden
        TabStilId = New String(0) {}
        TabStilName = New String(0) {}
        TabStil_Ind = 0
        TabStil_Dim = 0

        ' A missing file means an empty exclusion list. P13 deletes the file when the list is
        ' empty, so both agree.
        If File.Exists(DSNAusschl) Then
        Else : Exit Sub                              ' Keine Liste da....
        End If

        Dim Quelle As String = Nothing               ' Enthält Text (eine Zeile einer *.txt-Datei)

        ' Öffnen *.txt - Datei 
        Dim ObjReader As StreamReader = File.OpenText(DSNAusschl)   ' öffnen StilAuschl.txt 

        Do While ObjReader.Peek() > -1      ' -1 heisst End of File (EOF)
            Quelle = ObjReader.ReadLine()   ' eine Zeile in Quelle einlesen

            ' The ID occupies columns 1 to 5, as P13 writes it, padding included.
            TabStilId(TabStil_Ind) = Mid(Quelle, 1, 5)      ' Text ab Pos 1 kopieren, 5 Stellen für StilId
            ' The name starts at column 7. Trim drops the trailing pad space P13 writes. For "1234
            ' Bogen " the trimmed length is 11, so 11 - 6 = 5 characters give "Bogen".
            TabStilName(TabStil_Ind) = Mid(Quelle, 7, (Len(Trim(Quelle)) - 6))  ' Text ab Pos 7 kopieren, max. bis zum Ende des Strings
            P12_TabStilIndErhoehen()
        Loop
        ObjReader.Close()   ' Datei schliessen


    End Sub

    ''' <summary>
    ''' Rebuilds ListView2 from scratch on each call, so it can follow every change without
    ''' duplicating rows.
    ''' </summary>
    Private Sub P11_AusgeschlGleisstileAnzeigen()
        ' Die ausgeschlossenen Gleis-Stile des Arrays "TabStil..." abholen und in der "ListView2"-Listbox anzeigen

        Dim i As Short  ' loop zähler für anzeige
        Dim values As ListViewItem   ' zeilenelemente einer Listview

        ' "ListView2" löschen
        P09_ListView2Vorbereiten()

        ' Ausgabe "Gleis-Stile" nur möglich wenn mindestens 1 Gleis-Stil vorhanden ist
        If TabStil_Ind = 0 Then Exit Sub

        With ListView2  ' Übersichtsformular

            ' durchlaufen des "ÜbersichtsArray"
            For i = 0 To (TabStil_Ind - 1)  ' Anzahl aller "Gleis-Stile"

                'primären schlüssel eintragen
                values = New ListViewItem((i + 1).ToString("000"))

                ' Spalten eintragen
                values.SubItems.Add(TabStilId(i))
                values.SubItems.Add(TabStilName(i))

                ' versenden an overzichtsfenster
                ListView2.Items.Add(values)
                ListView2.Items(ListView2.Items.Count - 1).EnsureVisible()

            Next

        End With

    End Sub

    ''' <summary>
    ''' Keeps one free slot beyond the used entries: after counting, if TabStil_Ind passes the upper
    ''' bound, the arrays grow by one. Example: Ind 0 / Dim 0 (one slot) becomes Ind 1 / Dim 1 (two
    ''' slots). So TabStilId(TabStil_Ind) can always be written before calling this.
    ''' </summary>
    Private Sub P12_TabStilIndErhoehen()
        ' Erhöhung der Indexes und Dimensionierung der Arrays um 1 wenn Dimension erreicht
        TabStil_Ind = TabStil_Ind + 1

        ' erhöhen
        If TabStil_Ind > TabStil_Dim Then       ' muß das Array vergrößert werden 
            TabStil_Dim = TabStil_Dim + 1
            ReDim Preserve TabStilId(0 To TabStil_Dim) ' Dimension vergrößern
            ReDim Preserve TabStilName(0 To TabStil_Dim) ' Dimension vergrößern

        End If
    End Sub

    Private Sub P13_GleisStilAusschlussSpeichern()
        ' Die Ausschlussliste speichern.
        ' Die Spalte dazwischen muß dieselben Anzahl von Leerzeichen enthalten wie beim Sortieren der "GleisStileID und GleisStilName" Felder
        '
        Dim Datensatz As String    ' Enthält Text (eine Zeile einer *txt-Datei)
        ' The old file is deleted before writing because FileMode.OpenOrCreate does not truncate,
        ' so a shorter list would otherwise leave old bytes at the end. An empty list therefore
        ' leaves no file at all.
        Dim BWF As FileStream
        ' Declared As Object, so WriteLine and Close are late-bound; this needs Option Strict Off.
        Dim [wend] As Object

        ' Falls die Name-Datei vorhanden ist, löschen (alt)
        If File.Exists(DSNAusschl) Then My.Computer.FileSystem.DeleteFile(DSNAusschl)

        ' Keine Ausschlussliste geladen und keine geändert (nichts auszuschließen) ? -> verlassen
        If TabStil_Ind < 1 Then Exit Sub

        '   neue Instanz erstellen und öffnen zum schreiben
        BWF = New FileStream(DSNAusschl, FileMode.OpenOrCreate)

        ' daten schreiben
        [wend] = New StreamWriter(BWF)

        Datensatz = Nothing

        For TabInd As Short = 0 To (TabStil_Ind - 1)

            ' Line layout: ID in columns 1 to 5, a blank at 6, name from 7, one trailing space.
            ' Mid$ only overwrites, so the line is first filled with spaces of the final length.
            ' Example: ID 1234 and name Bogen give "1234  Bogen " (12 characters).
            Datensatz = Space(Len(TabStilName(TabInd)) + 7) ' Leere Zeile 
            Mid$(Datensatz, 1, Len(TabStilId(TabInd))) = TabStilId(TabInd)
            Mid$(Datensatz, 7, Len(TabStilName(TabInd))) = TabStilName(TabInd)
            [wend].WriteLine(Datensatz)

        Next TabInd

        ' Closing the StreamWriter also closes BWF and flushes the written lines.
        [wend].Close()

    End Sub


End Class

' Rewrites a layout in four passes that run in the order P01_Main calls them. P10 copies the Lua
' file to a _Neu copy and streams the .anl3 XML into PlxTemp1.Xml. While doing so it buffers each
' Gleis element that is not inside a Kollektor, so that P12 can cut out qualifying Kontakt
' children and StopAt and Delay values can be raised. P20 streams that file into PlxTemp2.Xml and
' appends new Kontakt elements built from Kontakte.txt to the matching Gleis; P30 copies the
' result into the _Neu.anl3 file, and P32 resets DS_ status values in the Lua copy and puts it
' over the original .Lua. The buffered Gleis lives in the shared parallel Xml_ arrays, with
' KopXml_ as scratch space for deletions, while new contact attributes are staged as name/value
' pairs in Plx_Kontakte; P90 must run before any contact is built, and P95 must fill the Kontakt_
' tables before P20 runs.
Imports System.IO

Public Class C3
    ''' <summary>
    ''' Holds the two update strings joined by " mit " as the insert for error A-E00-C0301 in
    ''' P01_Main.
    ''' </summary>
    Public Shared Ftxt As String = Nothing
    Public Shared KzFehler As Boolean
    ''' <summary>
    ''' Compared in P01_Main with EEPAnl_LetzteUpdate after P84 has been called with it; any
    ''' difference stops the run.
    ''' </summary>
    Public Shared LetztUpdate As String = Nothing

    ''' <summary>
    ''' Flat list of pairs for the contacts added to the current Gleis: an even slot holds an
    ''' attribute name or one of the markers *AnfKon*, *AnfMel*, *AnfSig*, *AnfZie*, *End*, and the
    ''' odd slot after it holds the value. P20 restarts it for each Gleis and writes it out after
    ''' the buffered rows.
    ''' </summary>
    Public Shared Plx_Kontakte(30) As String
    ''' <summary>
    ''' Next free even slot in Plx_Kontakte; P93 advances it by two per pair.
    ''' </summary>
    Public Shared Plx_KontInd As Long = 0     'Index und Dimension der Tabelle Plx_Kontakte
    ''' <summary>
    ''' Upper bound of Plx_Kontakte, kept equal to the array bound by P93, which grows both by 30
    ''' together.
    ''' </summary>
    Public Shared Plx_KontDim As Long = 30    'Index und Dimension der Tabelle Plx_Kontakte

    Public Shared EEPSatzNeu As StreamWriter
    Public Shared EEP_XMLObjektName As String = ""
    Public Shared EEP_GleisSystemId As String = ""
    Public Shared EEP_GleisId As String = ""
    Public Shared EEP_KeyId As String = ""
    Public Shared EEP_GK3KeyId As String = ""
    Public Shared EEP_Vektor As String = ""
    Public Shared EEP_KontaktZiel As String = ""
    Public Shared EEP_KontaktPos As String = ""
    Public Shared EEP_KontaktParaOderAnti As String = ""
    Public Shared EEP_KontaktfireOnPara As String = ""
    Public Shared EEP_KontaktfireOnAnti As String = ""
    Public Shared EEP_X As String = ""
    Public Shared EEP_Y As String = ""
    Public Shared EEP_Z As String = ""
    Public Shared EEP_KoZiel_High As Short = 0
    Public Shared EEP_KeyId_High As Short = 0

    Public Shared EEP_RoutenAnz As Byte
    Public Shared EEP_RoutenName() As String
    ''' <summary>
    ''' Receives the route number text from P94 before P41, P42 and P44 copy it into their Route
    ''' parameter.
    ''' </summary>
    Public Shared EEP_RoutenNummer As String

    Public Shared GleisTab(10) As String    'Tabelle zwischenspeicher von Plan3-Gleisen für Bildung Route 
    Public Shared GleisTab_Dim As Integer = 10
    Public Shared GleisTab_Ind As Integer = 0
    Public Shared SigZielTab(10) As Short 'Tabelle zur Bildung der Routen-Zeile Variable SigZiel 
    Public Shared SigZielTab_Dim As Short = 10
    Public Shared SigZielTab_Ind As Short = 0

    Public Shared Plx_GleisNr As Short
    Public Shared Plx_GleisSystem As Char
    Public Shared Plx_SchaltKreis As Char
    Public Shared Plx_AnschlussGleisNr As Short
    Public Shared Plx_GleisId As String = ""
    Public Shared Plx_Pos_X As Single
    Public Shared Plx_Pos_Y As Single
    Public Shared Plx_Diff_X As Single = 0
    Public Shared Plx_Diff_Y As Single = 0
    Public Shared KzAusricht As Boolean

    Public Shared FZaehl As Short
    Public Shared BZaehl As Long
    Public Shared PZaehl As Short

    Public Shared KzZuege As Boolean   'Vorkommen Eingleisige Tunnels und Bahnhöfe: an = True

    Public Shared cBuchst1 As Char
    Public Shared cBuchst2 As Char

    Public Shared TstDSN As String = Nothing

    ''' <summary>
    ''' The parameterless UTF8Encoding constructor writes no byte order mark, so the generated XML
    ''' files carry none.
    ''' </summary>
    Public Shared XMLCodeAuswahl As New System.Text.UTF8Encoding()

    Public Shared KzFensterAnmKont As Boolean = False

    ''' <summary>
    ''' Targets of the contacts chosen for removal: P13 adds the KontaktZiel number as text, P14
    ''' adds "0". LoeKonAdr_Ind counts the entries and LoeKonAdr_Dim is the array bound, grown by
    ''' one whenever the count passes it, so the next write slot exists.
    ''' </summary>
    Public Shared LoeKonAdr(0) As String
    Public Shared LoeKonAdr_Dim As Short
    Public Shared LoeKonAdr_Ind As Short

    Public Shared EEP_SoundAnz As Byte = 0
    Public Shared EEP_SoundName() As String
    Public Shared EEP_SoundNeu() As Boolean

    ''' <summary>
    ''' One row per buffered node of the current Gleis. Xml_NodeType holds the XmlNodeType number (1
    ''' element, 2 attribute, 3 text, 15 end element, 0 for an unused slot), Xml_Name and Xml_Value
    ''' hold the reader's name and value, and Xml_KzLeer holds whether the element the row belongs
    ''' to was empty in the source. The four arrays share one index and are resized together.
    ''' </summary>
    Public Shared Xml_NodeType(10) As Byte
    Public Shared Xml_Name(10) As String
    Public Shared Xml_Value(10) As String
    Public Shared Xml_KzLeer(10) As Boolean
    ''' <summary>
    ''' Number of filled rows, which is also the next free slot; Xml_Dim is the shared upper bound
    ''' of the four arrays.
    ''' </summary>
    Public Shared Xml_Index As Long = 0
    Public Shared Xml_Dim As Long = 10

    ''' <summary>
    ''' Scratch copy used while rows are deleted from the Xml_ table; it is resized to Xml_Dim
    ''' before use, so a copy of the filled rows fits.
    ''' </summary>
    Public Shared KopXml_NodeType(10) As Byte
    Public Shared KopXml_Name(10) As String
    Public Shared KopXml_Value(10) As String
    Public Shared KopXml_KzLeer(10) As Boolean
    Public Shared KopXml_Index As Long = 0
    Public Shared KopXml_Dim As Long = 10

    ''' <summary>
    ''' Attribute names and values for a new Kontakt element, 33 pairs given defaults by P90. P41
    ''' and P42 overwrite some values per contact and copy all 33 pairs into Plx_Kontakte.
    ''' </summary>
    Public Shared KonParmName(32) As String
    Public Shared KonParmValue(32) As String
    Public Shared MelParmName(6) As String
    Public Shared MelParmValue(6) As String
    Public Shared SigParmName(1) As String
    Public Shared SigParmValue(1) As String
    ''' <summary>
    ''' The 27-pair variant used by P44 for direction-reversal contacts.
    ''' </summary>
    Public Shared UmkParmName(26) As String
    Public Shared UmkParmValue(26) As String
    Public Shared FuhParmName(1) As String
    Public Shared FuhParmValue(1) As String
    Public Shared ZvbParmName(11) As String
    Public Shared ZvbParmValue(11) As String
    Public Shared OrtParmName(3) As String
    Public Shared OrtParmValue(3) As String
    Public Shared RolParmName(15) As String
    Public Shared RolParmValue(15) As String
    Public Shared ZgmParmName(1) As String
    Public Shared ZgmParmValue(1) As String
    Public Shared MotParmName(3) As String
    Public Shared MotParmValue(3) As String
    Public Shared GtrParmName As String
    Public Shared GtrParmValue As String
    Public Shared GngParmName As String
    Public Shared GngParmValue As String
    Public Shared AchParmName(1) As String
    Public Shared AchParmValue(1) As String

    ''' <summary>
    ''' First checks that the layout's recorded update matches, then loads the contact parameters
    ''' and the contact list. It then calls the four file passes in order, each one reading what the
    ''' previous pass wrote. The progress bar moves from 80 to 95 in steps of 5 between the passes.
    ''' </summary>
    Public Shared Sub P01_Main()
        Form10.Label5.Text = "Automatisierung"

        ' LetztUpdate, as it stands after this call, is compared with EEPAnl_LetzteUpdate in the
        ' next step.
        P84_LetztesUpdateEEPAnlage(EEPAnl_PfadUndName, LetztUpdate)

        ' Any difference between the two update strings ends the run before any file is copied or
        ' written, reporting both values as a single insert.
        If EEPAnl_LetzteUpdate <> LetztUpdate Then
            Ftxt = EEPAnl_LetzteUpdate & " mit " & LetztUpdate
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E00-C0301"
            Fehl_Detail = True
            Fehl_Inserts(0) = Ftxt
            P99_FehlerBehandlung()
            C1.KzFehler = True
            Return
        End If

        ' Must come before P95 and P20. P90 runs only here, so the Kon and Umk value slots get
        ' their defaults once per run, and a slot that a contact builder leaves untouched keeps
        ' the value the previous contact gave it.
        P90_EEPKontaktParameter()

        ' Restarting the count makes P95 fill the Kontakt_ tables from slot 0.
        Kontakt_Ind = 0
        P95_KontakteEinlesen()

        Form10.Label5.Text = "Anlagen-Kopie erstellen, ggf. Kontakte entfernen"
        ' Writes PlxTemp1.Xml and the _Neu.Lua copy that P32 later rewrites.
        P10_KopieErstellenKontakteEntfernen(KzFehler)

        Form10.ProgressBar1.Value = 80
        Form10.ProgressBar1.Refresh()

        Form10.Label5.Text = "Kontakte einfügen"
        ' Reads PlxTemp1.Xml, so it depends on the previous step, and consumes the Kontakt_
        ' entries loaded by P95.
        P20_KontakteEinfügen()

        Form10.ProgressBar1.Value = 85
        Form10.ProgressBar1.Refresh()

        Form10.Label5.Text = "Sounds einfügen"
        ' Copies PlxTemp2.Xml into the _Neu.anl3 file next to the original layout.
        P30_EEPNeuErstellen()

        Form10.ProgressBar1.Value = 90
        Form10.ProgressBar1.Refresh()

        Form10.Label5.Text = "EEP-Status grundstellen"
        ' Needs the _Neu.Lua file made by P10; it ends by replacing the original .Lua with the
        ' rewritten copy.
        P32_EEPStatusGrundstellen()

        Form10.ProgressBar1.Value = 95
        Form10.ProgressBar1.Refresh()
    End Sub

    ''' <summary>
    ''' First XML pass. Every node outside a buffered Gleis is written straight to PlxTemp1.Xml as
    ''' it is read, while each Gleis not inside a Kollektor is gathered into the Xml_ table up to
    ''' its end tag and then edited and replayed in one go. Only element, end element, attribute and
    ''' text nodes are copied, so comments, whitespace and the source declaration do not reach the
    ''' output; WriteStartDocument supplies a new declaration.
    ''' </summary>
    Public Shared Sub P10_KopieErstellenKontakteEntfernen(ByRef KzFehler As Boolean)
        Dim EEPOriginalPfadUndName As String
        Dim NeuPfadUndName As String
        Dim Delay_Time As String
        Dim KzNeu As Boolean = False
        Dim KzKollektor As Boolean
        Dim Nullsigna As Boolean = False
        Dim RLeer As Boolean
        Dim StopAbst As String
        Dim StopAbstInt As Integer
        Dim ZeitVzTxt As String
        Dim ZeitVz As Short
        Dim x As Short

        KzKollektor = False
        Delay_Time = Nothing
        EEPOriginalPfadUndName = Nothing
        NeuPfadUndName = Nothing

        ' The Lua file is copied first; an existing _Neu.Lua is deleted beforehand and CopyFile
        ' overwrites as well, so no copy from an earlier run is kept.
        EEPOriginalPfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".Lua"
        NeuPfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & "_Neu.Lua"

        If System.IO.File.Exists(NeuPfadUndName) = True Then
            My.Computer.FileSystem.DeleteFile(NeuPfadUndName)
        End If
        My.Computer.FileSystem.CopyFile(EEPOriginalPfadUndName, NeuPfadUndName, True)

        ' The same variable now names the .anl3 layout that is read below.
        EEPOriginalPfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".anl3"

        '--------------------------------------------------------------
        'Instanzen eröffnen der XmlReaderKlasse und der XmlWriterKlasse
        '--------------------------------------------------------------
        Dim Reader As Xml.XmlTextReader = New System.Xml.XmlTextReader(EEPOriginalPfadUndName)
        ' With no resolver the reader does not fetch external DTDs or entities referenced by the
        ' layout.
        Reader.XmlResolver = Nothing

        Dim Writer As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter _
                     (Pfad_PlanEx & "TempFile\PlxTemp1.Xml", XMLCodeAuswahl)

        ' RLeer is refreshed on every Element node; this first value only covers nodes read before
        ' any element.
        RLeer = Reader.IsEmptyElement
        Writer.WriteStartDocument()

        'Eine Schleife Einrichten, die alle Reader-Aufrufe (move-Methoden) beinhaltet und für jeden
        'Knoten einen Wert liefert.
        'Dieses wird über eine Loop-Struktur und eine SELECT CASE Struktur verwirklicht

        '-----------------------------------------------
        ' XmlReader (Einlesen XML-Satzart) und XmlWriter
        '-----------------------------------------------  
        While Reader.Read() = True              'Xmlreader wird so lange gelesen, bis kein Read-Vorrat (false) mehr da ist 

            '------------------------------------------------------------
            'Art der XML-Zeile in Abhängigkeit vom Objekt und der Lesung
            '------------------------------------------------------------
            Select Case Reader.NodeType
                ' An end tag for a Gleis outside a Kollektor completes the buffered table:
                ' contacts are cut out, values raised and all rows replayed to the writer. Any
                ' other end tag is either buffered as a type-15 row or, outside a Gleis, closes
                ' the innermost element the writer has open.
                Case System.Xml.XmlNodeType.EndElement
                    If Reader.Name = "Gleis" And KzKollektor = False Then

                        ' Clearing KzNeu sends every node after this Gleis straight to the writer
                        ' until the next Gleis starts.
                        KzNeu = False
                        Nullsigna = False

                        ' Runs first, so the loop below only sees rows that survive the removal.
                        P12_KontaktePruefenUndEntfernen()

                        If GK3_Ind > 0 Then
                            P22_GK3WeichenVerknuepfungnenEntfernen()
                        End If

                        ' StopAt rows are cut to their whole part by P10A and raised to SigAbst
                        ' when lower, so a StopAt of "5" with SigAbst 20 is written as "20".
                        ' Values at or above SigAbst keep their original text, decimals included.
                        For x = 0 To Xml_Index - 1
                            If Xml_Name(x) = "StopAt" Then
                                StopAbst = Xml_Value(x)
                                P10A_NachkommastellenEntfernen(StopAbst)
                                StopAbstInt = CInt(StopAbst)
                                If StopAbstInt < SigAbst Then Xml_Value(x) = SigAbst.ToString()
                            End If

                            ' Delay_Time only acts as a flag here. A Key_Id row arms it; the next
                            ' Delay row is raised to SigVerz when lower and then disarms it, so a
                            ' Delay with no Key_Id since the last handled Delay is left alone.
                            ' Example: Key_Id then Delay "2" with SigVerz 5 gives "5". Delay text
                            ' whose whole part exceeds 32767 makes CShort throw.
                            If Xml_Name(x) = "Key_Id" Then
                                Delay_Time = Xml_Value(x)
                            End If
                            If Xml_Name(x) = "Delay" Then
                                If Delay_Time <> Nothing Then
                                    ZeitVzTxt = Xml_Value(x)
                                    P10A_NachkommastellenEntfernen(ZeitVzTxt)
                                    ZeitVz = CShort(ZeitVzTxt)
                                    If ZeitVz < SigVerz Then
                                        Xml_Value(x) = SigVerz.ToString()
                                    End If
                                    Delay_Time = Nothing
                                End If
                            End If

                            '---------------------------------------------------------------
                            'In Abhängigkeit vom Xml-Objekt-Typ filtern, löschen, ändern
                            '---------------------------------------------------------------
                            Select Case Xml_NodeType(x)
                                ' Rows are replayed in the order they were read; type-0 rows,
                                ' including the slot after the last row, produce no output.
                                Case 1  'XmlNodeType.Element (Open-Element)
                                    Writer.WriteStartElement(Xml_Name(x))
                                Case 2  'XmlNodeType.Attribute
                                    Writer.WriteAttributeString(Xml_Name(x), Xml_Value(x))
                                    ' An empty source element has no EndElement node, so it is
                                    ' closed here after its last attribute, detected by the next
                                    ' row not being type 2. The look-ahead at x + 1 relies on P11
                                    ' keeping one slot beyond the last row and on the table being
                                    ' cleared to 0 when the Gleis began.
                                    If Xml_NodeType(x + 1) <> 2 And Xml_KzLeer(x) = True Then Writer.WriteEndElement() 'Element leer
                                Case 3  'XmlNodeType.Text
                                    If Nullsigna = True And Xml_Name(x - 1) = "KontaktZiel" Then
                                        Writer.WriteString(EEP_KontaktZiel)
                                    Else
                                        Writer.WriteString(Xml_Value(x))
                                    End If
                                ' Nested end tags were stored as type-15 rows, so the writer's
                                ' open elements follow the source nesting.
                                Case 15  'XmlNodeType.EndElement 
                                    Writer.WriteEndElement()
                                Case Else
                            End Select
                        Next

                        ' Closes the Gleis element itself, whose end tag is not stored in the
                        ' table.
                        Writer.WriteEndElement()

                    Else    'Relevantes Gleis nicht erreicht

                        ' Inside a Gleis the end tag is buffered. Elsewhere WriteEndElement closes
                        ' whatever element the writer opened last, which lines up because empty
                        ' elements are closed as soon as they are written.
                        If KzNeu = True Then  'Gleiszeile aufgefüllt
                            Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                            Xml_Name(Xml_Index) = Reader.Name
                            Xml_Value(Xml_Index) = Reader.Value
                            Xml_KzLeer(Xml_Index) = RLeer
                            P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Else 'Direktes Schreiben von Zeilen, die nicht an der Tabelle beteiligt sind
                            Writer.WriteEndElement()
                        End If

                    End If
                    ' Checked after the Gleis handling, so a Gleis end tag inside a Kollektor has
                    ' already gone through the direct path.
                    If Reader.Name = "Kollektor" Then KzKollektor = False
                Case System.Xml.XmlNodeType.Element
                    ' IsEmptyElement is read before MoveToNextAttribute moves the reader off the
                    ' element, and the same value is stored with the element row and each of its
                    ' attribute rows.
                    RLeer = Reader.IsEmptyElement
                    ' While KzKollektor is set, a Gleis start is not buffered and passes through
                    ' like any other element.
                    If Reader.Name = "Kollektor" Then KzKollektor = True
                    If Reader.Name = "Gleis" And KzKollektor = False Then 'Einlesen Gleis-Attribute
                        KzNeu = True        'Markierung beginn Tabelle
                        ' Marking every slot as type 0 keeps rows left over from the previous
                        ' Gleis from being replayed or mistaken for attributes by the look-ahead.
                        For Xml_Index = 0 To Xml_Dim
                            Xml_NodeType(Xml_Index) = 0     'vorbesetzen der Tab_NodeType_akt 
                        Next
                        ' The clearing loop used Xml_Index as its counter, so it is reset to start
                        ' the table at row 0.
                        Xml_Index = 0
                    End If

                    ' The Gleis element becomes row 0, followed by one type-2 row per attribute;
                    ' nested elements, texts and end tags follow in reading order.
                    If KzNeu = True Then  'Gleiszeile beginnen, aufzufüllen
                        Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                        Xml_Name(Xml_Index) = Reader.Name
                        Xml_Value(Xml_Index) = Reader.Value
                        Xml_KzLeer(Xml_Index) = RLeer
                        P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        While Reader.MoveToNextAttribute() = True
                            Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                            Xml_Name(Xml_Index) = Reader.Name
                            Xml_Value(Xml_Index) = Reader.Value
                            Xml_KzLeer(Xml_Index) = RLeer
                            P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        End While
                    Else 'Direktes Schreiben von Attributen, die nicht an der Tabelle beteiligt sind

                        ' Outside a Gleis the element and its attributes are copied straight
                        ' through; an empty one is closed at once because the reader reports no
                        ' end tag for it.
                        Writer.WriteStartElement(Reader.Name)
                        While Reader.MoveToNextAttribute() = True
                            Writer.WriteAttributeString(Reader.Name, Reader.Value)
                        End While
                        If RLeer = True Then Writer.WriteEndElement()

                    End If

                ' Text rows are stored with the reader's empty name; the rows before them show
                ' which element holds the text.
                Case System.Xml.XmlNodeType.Text
                    If KzNeu = True Then 'Gleiszeile beginnen, aufzufüllen
                        Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                        Xml_Name(Xml_Index) = Reader.Name
                        Xml_Value(Xml_Index) = Reader.Value
                        Xml_KzLeer(Xml_Index) = RLeer
                        P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else ' Direktes Schreiben von Zeilen, die nicht an der Tabelle beteiligt sind
                        Writer.WriteString(Reader.Value)
                    End If

            End Select

        End While   '(Schleife) Reader.Read() 
        ' Closing the writer flushes the temporary file that P20 reads next.
        Reader.Close()  'Reader
        Writer.Close()  'Writer

    End Sub

    ''' <summary>
    ''' Cuts a number text after its first decimal separator, keeping the separator itself: "12.75"
    ''' becomes "12.", "3,5" becomes "3," and "7" stays "7". Text with no separator comes back
    ''' whole, and an empty text comes back as Nothing. Text longer than 255 characters overflows
    ''' the Byte loop counter.
    ''' </summary>
    Public Shared Sub P10A_NachkommastellenEntfernen(ByRef Wert As String)
        Dim tx As String = Nothing
        Dim j As Byte

        For j = 1 To Len(Wert)
            tx = tx & Mid(Wert, j, 1)
            If Mid(Wert, j, 1) = "." Or Mid(Wert, j, 1) = "," Then Exit For
        Next

        Wert = tx

    End Sub

    ''' <summary>
    ''' Advances a table index by one, first growing the four Xml_ arrays by 10 when the index has
    ''' reached d - 1. Afterwards x is at most d - 1, so the next write slot and the one after it
    ''' both exist. With d = 10, x = 9 grows d to 20 and returns 10. The ReDim targets the Xml_
    ''' arrays whatever variables are passed.
    ''' </summary>
    Public Shared Sub P11_NaechsterTabellenPlatz(ByRef x As Long, ByRef d As Long)

        If x = d - 1 Then
            d = d + 10
            ReDim Preserve Xml_NodeType(d), Xml_Name(d), Xml_Value(d), Xml_KzLeer(d)
        End If

        x = x + 1

    End Sub

    ''' <summary>
    ''' Walks the buffered Gleis rows and decides for each Kontakt element whether to remove it,
    ''' then deletes the chosen row ranges, each running from the Kontakt row to the first clsid row
    ''' after it. A Kontakt is a candidate when its SetType is 0, 5 or 7, when it is 3 and a
    ''' non-zero SetValue row follows, or when it is 1 and the first LuaFn row after it starts with
    ''' Plx. P13 or P14 then decide removal and record it in LoeKonAdr.
    ''' </summary>
    Public Shared Sub P12_KontaktePruefenUndEntfernen()  ' Kontakt Entfernen und Gleisrelevante Kontakte aufbereiten
        Dim x As Short
        Dim GleisId_int As Integer
        Dim KzGleisRelevant As Boolean
        Dim KzNullSig As Boolean = False
        Dim Tabelle_Ein, Tabelle_Aus As Short
        Dim i, j As Short
        Dim SetTyp As Char
        Dim Tabelle_C(0) As Short  'Tabelle mit den relevanten Kontakten
        Dim Tabelle_C_Ind As Short
        Dim Tabelle_C_Dim As Short
        Dim Tabelle_CLuee(0) As Short  'Tabelle mit den Kontakt-Enden

        KzGleisRelevant = False
        Tabelle_C_Ind = 0
        Tabelle_C_Dim = 0
        KopXml_Dim = Xml_Dim
        KopXml_Index = 0
        ReDim KopXml_NodeType(KopXml_Dim), KopXml_Name(KopXml_Dim), KopXml_Value(KopXml_Dim), KopXml_KzLeer(KopXml_Dim)

        x = 0
        While x < Xml_Index
            ' A GleisID row starts a fresh list of ranges and sets the track id passed to P14.
            If Xml_Name(x) = "GleisID" Then
                GleisId_int = CInt(Xml_Value(x))
                ReDim Tabelle_C(0), Tabelle_CLuee(0)
                Tabelle_C_Ind = 0
                Tabelle_C_Dim = 0
            ElseIf Xml_Name(x) = "Kontakt" And Xml_NodeType(x) <> 15 Then
                'Beginn Abfrage selektiert KontaktId und Kontakt-Relevanz
                KzGleisRelevant = False
                ' Both flags start clear for every Kontakt, so a decision never carries over from
                ' the previous one.
                KzNullSig = False
                ' Scans forward from the row after the Kontakt for its SetType row. If the table
                ' ends first, the method returns without deleting anything, including ranges
                ' already collected.
                i = x + 1
                Do
                    If Xml_Name(i) = "SetType" Then
                        SetTyp = Xml_Value(i)
                        Select Case SetTyp
                            Case "0"c, "5"c, "7"c
                                KzGleisRelevant = True
                            Case "3"c
                                ' For SetType 3, every SetValue row from here to the end of the
                                ' table is tested, and any one that is not "0" makes the contact a
                                ' candidate.
                                For j = i To Xml_Index - 1
                                    If Xml_Name(j) = "SetValue" Then
                                        If Xml_Value(j) <> "0" Then KzGleisRelevant = True
                                    End If
                                Next
                            Case "1"c    'Lua-Funktion
                                ' Only the first LuaFn row after SetType is checked.
                                For j = i To Xml_Index - 1
                                    If Xml_Name(j) = "LuaFn" Then
                                        If Mid(Xml_Value(j), 1, 3) = "Plx" Then
                                            KzGleisRelevant = True
                                        End If
                                        Exit For
                                    End If
                                Next
                        End Select

                        ' A candidate leaves the scan with Tabelle_Ein on the row after SetType; a
                        ' non-candidate resumes the outer walk just past its SetType row.
                        If KzGleisRelevant = True Then
                            Tabelle_Ein = i + 1 'SetType-Zeile
                            Exit Do
                        End If
                        x = i + 1
                        Continue While
                    End If
                    i = i + 1
                    If i >= Xml_Index Then Exit Sub
                Loop

                ' SetType 0 is decided by its KontaktZiel through P13; the other candidate types
                ' are decided by the track id through P14.
                Select Case SetTyp
                    Case "0"c
                        For Tabelle_Ein = i To Xml_Index - 1
                            If Xml_Name(Tabelle_Ein) = "KontaktZiel" Then
                                ' A missing or empty KontaktZiel keeps the contact, since VB
                                ' treats Nothing and "" as equal in string comparison.
                                ' Convert.ToInt16 throws on text that is not a number within the
                                ' Short range.
                                If Xml_Value(Tabelle_Ein) = Nothing Then
                                    KzNullSig = False
                                Else
                                    Tabelle_Aus = Convert.ToInt16(Xml_Value(Tabelle_Ein))
                                    P13_SignalWeicheKontaktRelevanzPruefen(GleisId_int, Tabelle_Aus, KzNullSig)
                                End If
                                Exit For
                            End If
                        Next
                        ' The For loop above used Tabelle_Ein as its counter, so it is put back on
                        ' the row after SetType.
                        Tabelle_Ein = i + 1 'SetType-Zeile
                    Case "1"c, "3"c, "5"c, "7"c
                        P14_FahrzeugKontaktRelevanzPruefen(GleisId_int, KzNullSig)
                End Select

                'Suchen clsid der relevanten Kontakte und Markierung der zu löschenden Zeilen
                For j = Tabelle_Ein To Xml_Index - 1
                    ' The first clsid row after SetType ends the contact. A contact marked for
                    ' removal adds the range from its Kontakt row x to this row, and the walk
                    ' resumes after it either way.
                    If Xml_Name(j) = "clsid" Then
                        If KzNullSig = True Then
                            Tabelle_C(Tabelle_C_Ind) = x
                            Tabelle_CLuee(Tabelle_C_Ind) = j
                            Tabelle_C_Ind = Tabelle_C_Ind + 1
                            ' Tabelle_C_Dim grows by one whenever the count passes it. This keeps
                            ' the slot at the count valid for the next entry and for the merge
                            ' step's read at i = x + 1.
                            If Tabelle_C_Ind > Tabelle_C_Dim Then
                                Tabelle_C_Dim = Tabelle_C_Dim + 1
                                ReDim Preserve Tabelle_C(Tabelle_C_Dim), Tabelle_CLuee(Tabelle_C_Dim)
                            End If
                        End If
                        x = j + 1
                        Continue While
                    End If
                Next
            End If
            x = x + 1
        End While

        'Entfernen der markierten Kontakte
        If Tabelle_C_Ind = 0 Then Exit Sub
        ' Merges ranges that touch: when the next range starts one row after the current one ends,
        ' the current range takes over the next one's end and the entries behind move down one
        ' place. With (10-20), (21-30), (40-50) this gives (10-30), (40-50).
        x = 0
        Do
            'Zusammenfassen benachbarter Kontakte
            i = x + 1
            If Tabelle_C(i) = Tabelle_CLuee(x) + 1 Then
                Tabelle_CLuee(x) = Tabelle_CLuee(i)
            ElseIf x < Tabelle_C_Ind - 1 Then
                x = x + 1
                Continue Do
            Else
                Exit Do
            End If

            For x = i + 1 To Tabelle_C_Ind - 1
                Tabelle_C(x - 1) = Tabelle_C(x)
                Tabelle_CLuee(x - 1) = Tabelle_CLuee(x)
            Next
            x = 0
            ' After each join the merge restarts from the first range; one remaining range ends
            ' it.
            If Tabelle_C_Ind <= 1 Then Exit Do
            Tabelle_C_Ind = Tabelle_C_Ind - 1
        Loop

        Dim Delta As Short

        ' Ranges are deleted one at a time from the front, so each later range is shifted down by
        ' the rows already removed. After (10-30) goes, Delta is 21 and (40-50) becomes (19-29).
        Delta = 0
        For i = 0 To Tabelle_C_Ind - 1       'Löschen in Xml-Children 
            If i <> 0 Then
                Delta = Delta + (Tabelle_CLuee(i - 1) - Tabelle_C(i - 1)) + 1
                Tabelle_CLuee(i) = Tabelle_CLuee(i) - Delta
                Tabelle_C(i) = Tabelle_C(i) - Delta
            End If

            'Selektieren von Zeilen außerhalb von C und CLuee
            KopXml_Index = 0
            ' Copies every row outside the current range to KopXml_, which was sized to Xml_Dim
            ' above and so has room for all of them.
            For x = 0 To Xml_Index - 1
                If x < Tabelle_C(i) Or x > Tabelle_CLuee(i) Then
                    KopXml_NodeType(KopXml_Index) = Xml_NodeType(x)
                    KopXml_Name(KopXml_Index) = Xml_Name(x)
                    KopXml_Value(KopXml_Index) = Xml_Value(x)
                    KopXml_KzLeer(KopXml_Index) = Xml_KzLeer(x)
                    KopXml_Index = KopXml_Index + 1
                End If
            Next

            'Zurückspeichern in XML-Children
            Xml_Index = 0
            ' Writes the kept rows back from row 0, shrinking Xml_Index by the size of the range.
            For x = 0 To KopXml_Index - 1
                Xml_NodeType(Xml_Index) = KopXml_NodeType(x)
                Xml_Name(Xml_Index) = KopXml_Name(x)
                Xml_Value(Xml_Index) = KopXml_Value(x)
                Xml_KzLeer(Xml_Index) = KopXml_KzLeer(x)
                Xml_Index = Xml_Index + 1
            Next
            ' The slot after the last kept row is set to type 0 so the attribute look-ahead during
            ' replay stops there.
            Xml_NodeType(Xml_Index) = 0     'Überschreiben stört nicht

        Next

    End Sub

    ''' <summary>
    ''' Decides removal of a SetType-0 contact by its target. The first EEP entry whose
    ''' EEP_SigWeiKontZiel equals the target settles it: the contact is removed only if P17 finds no
    ''' external signal for that entry and P18 finds the target's track on a route. A removed target
    ''' is appended as text to LoeKonAdr. With no matching entry the result stays False.
    ''' </summary>
    Public Shared Sub P13_SignalWeicheKontaktRelevanzPruefen _
(ByVal GleisID As Integer, ByVal KontaktZiel As Short, ByRef KzRelevant As Boolean)

        Dim KzNotAusSig As Boolean
        Dim Kanal2 As Boolean
        Dim i As Integer

        KzRelevant = False
        For i = 0 To EEP_Ind - 1
            If KontaktZiel = EEP_SigWeiKontZiel(i) Then

                P17_PrüfungExternesSignal(i, KzNotAusSig)
                P18_PrüfungGleisIdinEinemWeg(KontaktZiel, Kanal2)

                If KzNotAusSig = False And Kanal2 = True Then

                    KzRelevant = True
                    LoeKonAdr(LoeKonAdr_Ind) = KontaktZiel.ToString
                    LoeKonAdr_Ind = LoeKonAdr_Ind + 1
                    If LoeKonAdr_Ind > LoeKonAdr_Dim Then
                        LoeKonAdr_Dim = LoeKonAdr_Dim + 1
                        ReDim Preserve LoeKonAdr(LoeKonAdr_Dim)
                    End If

                End If
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks a contact of SetType 1, 3, 5 or 7 for removal when P15 reports a KontaktZiel for the
    ''' contact's track, and appends "0" to LoeKonAdr in that case.
    ''' </summary>
    Public Shared Sub P14_FahrzeugKontaktRelevanzPruefen _
(ByVal GleisID As Integer, ByRef KzRelevant As Boolean)
        'Ermitteln, ob SignalWeicheKontakt Wirkung hat
        KzRelevant = False
        Dim KzSigZielVorh As Boolean
        P15_SignalWeichenKontaktWirkungPruefen(GleisID, KzSigZielVorh)
        If KzSigZielVorh = True Then
            KzRelevant = True

            LoeKonAdr(LoeKonAdr_Ind) = "0"
            LoeKonAdr_Ind = LoeKonAdr_Ind + 1
            If LoeKonAdr_Ind > LoeKonAdr_Dim Then
                LoeKonAdr_Dim = LoeKonAdr_Dim + 1
                ReDim Preserve LoeKonAdr(LoeKonAdr_Dim)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets KzR from P19's answer for the track id. The local flag starts False, so an id P19 does
    ''' not find counts as having no KontaktZiel.
    ''' </summary>
    Public Shared Sub P15_SignalWeichenKontaktWirkungPruefen(ByVal GleisId As Integer, ByRef KzR As Boolean)
        KzR = False
        Dim KzSigZielVorh As Boolean
        P19_PrüfungKontaktZielVorhanden(GleisId, KzSigZielVorh)
        If KzSigZielVorh = True Then
            KzR = True
        End If

    End Sub

    ''' <summary>
    ''' Sets KzExt when the key of EEP entry x, written as S plus four digits, appears in
    ''' Ext_Signal; key 12 gives "S0012". An empty Ext_Signal list leaves it False.
    ''' </summary>
    Public Shared Sub P17_PrüfungExternesSignal(ByVal x As Short, ByRef KzExt As Boolean)
        Dim y As Short
        Dim SignalName As String = Nothing

        KzExt = False
        For y = 0 To Ext_Sig_Ind - 1
            SignalName = "S" + EEP_SignalKeyId(x).ToString("0000")
            If Ext_Signal(y) = SignalName Then
                KzExt = True
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reports whether the track of the EEP entry whose key equals the target lies on one of the
    ''' routes that P36 builds into Temp_Weg_I. Track ids are compared as five-digit text, so track
    ''' 42 is looked for as "00042". A non-zero EEP_SignalKeyId on that entry ends the check with
    ''' False. When no key matches, KeyInd stays 0 and GleisID stays Nothing.
    ''' </summary>
    Public Shared Sub P18_PrüfungGleisIdinEinemWeg(ByVal KontaktZiel As Integer, ByRef KzImWeg As Boolean)
        Dim GleisID As String = Nothing
        Dim KeyInd As Integer = 0
        Dim x As Integer
        Dim r As Byte
        Dim y As Short

        KzImWeg = False

        For x = 0 To EEP_Ind - 1
            If C1.EEP_KeyId(x) = KontaktZiel Then
                KeyInd = x
                GleisID = C1.EEP_GleisId(x).ToString("00000")
                Exit For
            End If
        Next
        If EEP_SignalKeyId(KeyInd) <> 0 Then Exit Sub

        For x = 0 To DiPla_Index - 1
            For r = 0 To 2
                ' For each DiPla entry up to three targets are tried, stopping at the first one
                ' equal to 32767.
                If DiPla_ZielSignale(r, x) = 32767 Then Exit For
                P36_TempWegeTabelleAufbauen(r, x)
                If Temp_Weg_Ind <> 0 Then
                    For y = 0 To Temp_Weg_Ind - 1
                        If Temp_Weg_I(y) = GleisID Then
                            KzImWeg = True
                            Exit Sub
                        End If
                    Next
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Finds the first EEP entry for the track id and reports whether its KontaktZiel is set; when
    ''' no entry matches, KonZieVorh keeps the value the caller passed in.
    ''' </summary>
    Public Shared Sub P19_PrüfungKontaktZielVorhanden(ByVal GleisID As Integer, ByRef KonZieVorh As Boolean)
        Dim x As Integer

        For x = 0 To EEP_Ind - 1
            If GleisID = C1.EEP_GleisId(x) Then
                If C1.EEP_KontaktZiel(x) = Nothing Then
                    KonZieVorh = False
                Else
                    KonZieVorh = True
                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Second XML pass, from PlxTemp1.Xml to PlxTemp2.Xml, buffering Gleis elements the same way as
    ''' P10. At each Gleis end tag the new contacts for that track are staged in Plx_Kontakte and
    ''' P92 checks the buffered Kontakt values. The Gleis is then written back with the new Kontakt
    ''' elements after all its existing children, just before its end tag.
    ''' </summary>
    Public Shared Sub P20_KontakteEinfügen()
        Dim PlxLuI As String
        Dim i As Long
        Dim XmlLIIndex As Long
        Dim KzGLeisSplit As Boolean
        Dim KzKollektor As Boolean

        Dim EEPNeuPfadUndName As String = ""

        Dim Reader As Xml.XmlTextReader
        Dim Writer As Xml.XmlTextWriter

        Dim RLeer As Boolean

        KzGLeisSplit = False
        KzKollektor = False

        EEPNeuPfadUndName = Pfad_PlanEx & "TempFile\PlxTemp2.Xml"
        '-----------------------------------------------------------
        'Instanzen eröffnen der XmlReaderKlasse und der XmlWriterKlasse
        '-----------------------------------------------------------
        Reader = New System.Xml.XmlTextReader(Pfad_PlanEx & "TempFile\PlxTemp1.Xml")
        Reader.XmlResolver = Nothing

        Writer = New System.Xml.XmlTextWriter(EEPNeuPfadUndName, XMLCodeAuswahl)

        RLeer = Reader.IsEmptyElement
        Writer.WriteStartDocument()

        '---------------------------------------------------------------------------------
        'In Abhängigkeit vom Xml-Objekt-Typ filtern, löschen, ändern, hinzufügen 
        '---------------------------------------------------------------------------------
        While Reader.Read() = True     'Xmlreader wird so lange gelesen, bis kein Read-Vorrat (false) mehr da ist 
            Select Case Reader.NodeType
                Case System.Xml.XmlNodeType.EndElement
                    If Reader.Name = "Gleis" And KzKollektor = False Then
                        KzGLeisSplit = False
                        ' Plx_Kontakte is reused for each Gleis; restarting at slot 0 drops the
                        ' previous track's contacts.
                        Plx_KontInd = 0 'Index der Tabelle Plx_Kontakte
                        ' Sets Plx_GleisId to the five-digit track id, which has to equal the
                        ' five-character track column from Kontakte.txt: id 42 only matches an
                        ' entry written as "00042".
                        P21_PlxGleisNummerSeparieren()  'Plx_GleisID im Gleisobjekt bestimmen
                        ' Entries already placed are marked "XXX", so each contact line is
                        ' inserted at most once even if the same track id appears on several Gleis
                        ' elements.
                        For i = 0 To Kontakt_Ind - 1    'Plx-Kontakte für das Gleis ermitteln
                            If Kontakt_Art(i) <> "XXX" Then
                                If Kontakt_GleisId(i) = Plx_GleisId Then
                                    P40_KontakteBestimmen(i)
                                    Kontakt_Art(i) = "XXX"
                                End If
                            End If
                        Next
                        ' Runs on the buffered rows only; the contacts staged in Plx_Kontakte are
                        ' not checked.
                        P92_UnverträglichkeitenPruefen()

                        For XmlLIIndex = 0 To Xml_Index - 1 'Satzende

                            Select Case Xml_NodeType(XmlLIIndex)
                                Case 1  'XmlNodeType.Element (Open-Element)
                                    Writer.WriteStartElement(Xml_Name(XmlLIIndex))
                                Case 2  'XmlNodeType.Attribute
                                    Writer.WriteAttributeString(Xml_Name(XmlLIIndex), Xml_Value(XmlLIIndex))
                                    ' Closes an empty source element after its last attribute, as
                                    ' in P10.
                                    If Xml_NodeType(XmlLIIndex + 1) <> 2 And Xml_KzLeer(XmlLIIndex) = True Then Writer.WriteEndElement() 'Element leer
                                Case 3  'XmlNodeType.Text
                                    Writer.WriteString(Xml_Value(XmlLIIndex))
                                Case 15     'XmlNodeType.EndElement 
                                    Writer.WriteEndElement()
                                Case Else
                            End Select
                        Next

                        ' Plx_KontInd is the next free even slot, so the pairs run from 0 to
                        ' Plx_KontInd - 2. One P41 contact stages 35 pairs (marker, 33 attributes,
                        ' *End*), leaving Plx_KontInd at 70.
                        For XmlLIIndex = 0 To Plx_KontInd - 2 Step 2
                            PlxLuI = Plx_Kontakte(XmlLIIndex)
                            If PlxLuI = "*AnfKon*" Then
                                Writer.WriteStartElement("Kontakt")
                            Else
                                If PlxLuI = "*AnfMel*" Then
                                    Writer.WriteStartElement("Meldung")
                                Else
                                    If PlxLuI = "*AnfSig*" Then
                                        Writer.WriteStartElement("Signal")
                                    Else
                                        If PlxLuI = "*AnfZie*" Then
                                            Writer.WriteStartElement("KontaktZiel")
                                            ' The KontaktZiel element is left open after its text;
                                            ' a later *End* pair closes it.
                                            Writer.WriteString(Plx_Kontakte(XmlLIIndex + 1))
                                        Else
                                            If PlxLuI = "*End*" Then
                                                Writer.WriteEndElement()
                                            Else
                                                ' A pair without a marker becomes an attribute of
                                                ' the element opened last; *AnfKon*, *AnfMel* and
                                                ' *AnfSig* only open elements.
                                                Writer.WriteAttributeString(Plx_Kontakte(XmlLIIndex), Plx_Kontakte(XmlLIIndex + 1))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Closes the Gleis element, whose end tag is not stored in the table.
                        Writer.WriteEndElement()

                    Else 'Gleis nicht relevant
                        ' Inside a buffered Gleis nested end tags become rows; elsewhere they
                        ' close the writer's innermost open element.
                        If KzGLeisSplit = True Then
                            Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                            Xml_Name(Xml_Index) = Reader.Name
                            Xml_Value(Xml_Index) = Reader.Value
                            Xml_KzLeer(Xml_Index) = RLeer
                            P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Else
                            Writer.WriteEndElement()
                        End If
                    End If
                    If Reader.Name = "Kollektor" Then KzKollektor = False
                Case System.Xml.XmlNodeType.Element
                    RLeer = Reader.IsEmptyElement
                    If Reader.Name = "Kollektor" Then KzKollektor = True
                    If Reader.Name = "Gleis" And KzKollektor = False Then
                        ' A Gleis outside a Kollektor starts a new table; the type reset keeps
                        ' rows of the previous Gleis from being replayed.
                        KzGLeisSplit = True
                        For Xml_Index = 0 To Xml_Dim
                            Xml_NodeType(Xml_Index) = 0     'vorbesetzen der Tab_NodeType_akt 
                        Next
                        Xml_Index = 0
                    End If

                    If KzGLeisSplit = True Then
                        Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                        Xml_Name(Xml_Index) = Reader.Name
                        Xml_Value(Xml_Index) = Reader.Value
                        Xml_KzLeer(Xml_Index) = RLeer
                        P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        While Reader.MoveToNextAttribute() = True
                            Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                            Xml_Name(Xml_Index) = Reader.Name
                            Xml_Value(Xml_Index) = Reader.Value
                            Xml_KzLeer(Xml_Index) = RLeer
                            P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        End While
                    Else
                        Writer.WriteStartElement(Reader.Name)
                        While Reader.MoveToNextAttribute() = True
                            Writer.WriteAttributeString(Reader.Name, Reader.Value)
                        End While
                        If RLeer = True Then Writer.WriteEndElement()
                    End If

                Case System.Xml.XmlNodeType.Text
                    If KzGLeisSplit = True Then
                        Xml_NodeType(Xml_Index) = Reader.NodeType 'Gleiszeilen "Tabelle" wird aufgefüllt
                        Xml_Name(Xml_Index) = Reader.Name
                        Xml_Value(Xml_Index) = Reader.Value
                        Xml_KzLeer(Xml_Index) = RLeer
                        P11_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else ' Direktes Schreiben von Zeilen, die nicht an der Tabelle beteiligt sind
                        Writer.WriteString(Reader.Value)
                    End If

            End Select

        End While

        Reader.Close()  'Reader
        Writer.Close()  'Writer

    End Sub

    ''' <summary>
    ''' Sets Plx_GleisId from the table's GleisID row as five-digit text, so "42" gives "00042".
    ''' With several GleisID rows the last one wins; with none, Plx_GleisId keeps the previous
    ''' track's value. Convert.ToInt32 throws on non-numeric text.
    ''' </summary>
    Public Shared Sub P21_PlxGleisNummerSeparieren()
        Dim GleisId As Long
        Dim i As Short

        For i = 0 To Xml_Index - 1
            If Xml_Name(i) = "GleisID" Then
                GleisId = Convert.ToInt32(Xml_Value(i))
                Plx_GleisId = GleisId.ToString("00000")
            End If
        Next

    End Sub

    Public Shared Sub P22_GK3WeichenVerknuepfungnenEntfernen()
        Dim x, z As Short
        Dim y As Byte
        Dim SigKeyId As String = Nothing

        Dim KeyId As String = Nothing
        Dim NextSigFn1 As String = Nothing
        Dim NextSigFn2 As String = Nothing
        Dim NextSigFn3 As String = Nothing
        Dim NextSigFn4 As String = Nothing
        Dim NextSigFn5 As String = Nothing
        Dim name As String

        For x = 0 To GK3_Ind - 1
            For y = 0 To 3
                If SigKeyId = GK3_Weiche(y, x) Then GoTo Gefunden
            Next
        Next
        Exit Sub     'vollständig abgearbeitet 

Gefunden:
        KopXml_Dim = Xml_Dim
        KopXml_Index = 0
        ReDim KopXml_NodeType(KopXml_Dim), KopXml_Name(KopXml_Dim), KopXml_Value(KopXml_Dim), KopXml_KzLeer(KopXml_Dim)

        For z = 0 To KopXml_Index - 1
            name = KopXml_Name(z)
            If name = "Key_Id" Then           'Key-Id-SigWeiche
                SigKeyId = Xml_Value(z)
            ElseIf name = "SignalData" Then   'Signal Configuration
                KeyId = Xml_Value(z)
            ElseIf name = "NextSigFn1" Then
                NextSigFn1 = Xml_Value(z)
            ElseIf name = "NextSigFn2" Then
                NextSigFn2 = Xml_Value(z)
            ElseIf name = "NextSigFn3" Then
                NextSigFn3 = Xml_Value(z)
            ElseIf name = "NextSigFn4" Then
                NextSigFn4 = Xml_Value(z)
            ElseIf name = "NextSigFn5" Then
                NextSigFn5 = Xml_Value(z)
            End If

            If KeyId = Nothing Or KeyId = "0" Then Exit Sub

            For x = 0 To Xml_Index - 1
                KopXml_NodeType(KopXml_Index) = Xml_NodeType(x)
                KopXml_Name(KopXml_Index) = Xml_Name(x)
                KopXml_Value(KopXml_Index) = Xml_Value(x)
                KopXml_KzLeer(KopXml_Index) = Xml_KzLeer(x)
                KopXml_Index = KopXml_Index + 1
            Next
        Next

        'zurückkopieren der Tabellen 
        Xml_Index = 0
        For x = 0 To KopXml_Index - 1   'Tabelleninhalt und Index zurückschreiben
            If Xml_Name(x) <> "SignalData" And Xml_Name(x) <> "NextSigFn1" And Xml_Name(x) <> "NextSigFn2" _
                And Xml_Name(x) <> "NextSigFn3" And Xml_Name(x) <> "NextSigFn4" And Xml_Name(x) <> "NextSigFn5" Then

                Xml_NodeType(Xml_Index) = KopXml_NodeType(x)
                Xml_Name(Xml_Index) = KopXml_Name(x)
                Xml_Value(Xml_Index) = KopXml_Value(x)
                Xml_KzLeer(Xml_Index) = KopXml_KzLeer(x)
                P23_XMLIndexErhohen()

            End If
        Next

        Xml_NodeType(Xml_Index) = 0

    End Sub

    ''' <summary>
    ''' Advances Xml_Index by one and grows the four Xml_ arrays by 6 once the index passes Xml_Dim,
    ''' so the slot at the index exists afterwards; with Xml_Dim 10, index 11 raises the bound to
    ''' 16.
    ''' </summary>
    Public Shared Sub P23_XMLIndexErhohen()

        Xml_Index = Xml_Index + 1
        If Xml_Index > Xml_Dim Then
            Xml_Dim = Xml_Dim + 6
            ReDim Preserve Xml_NodeType(Xml_Dim), Xml_Name(Xml_Dim), Xml_Value(Xml_Dim), Xml_KzLeer(Xml_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Final XML pass from PlxTemp2.Xml to the _Neu.anl3 file beside the original layout, copying
    ''' element, end element, attribute and text nodes one to one. Any other node kind, such as
    ''' comments or whitespace, is dropped.
    ''' </summary>
    Public Shared Sub P30_EEPNeuErstellen()   ' Sound-eintragen
        Dim EEPNeuPfadUndName As String = ""

        Dim Reader As Xml.XmlTextReader
        Dim Writer As Xml.XmlTextWriter
        Dim RLeer As Boolean

        EEPNeuPfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & "_Neu.anl3"

        '-----------------------------------------------------------
        'Instanzen eröffnen der XmlReaderKlasse und der XmlWriterKlasse
        '-----------------------------------------------------------
        Reader = New System.Xml.XmlTextReader(Pfad_PlanEx & "TempFile\PlxTemp2.Xml")
        Reader.XmlResolver = Nothing
        ' An existing _Neu.anl3 is truncated, as XmlTextWriter creates the file anew.
        Writer = New System.Xml.XmlTextWriter(EEPNeuPfadUndName, XMLCodeAuswahl)

        RLeer = Reader.IsEmptyElement
        Writer.WriteStartDocument()

        '-----------------------------------------------
        'XmlReader (Einlesen XML-Satzart) und XmlWriter
        '----------------------------------------------- 
        While Reader.Read() = True     'Xmlreader wird so lange gelesen, bis kein Read-Vorrat (false) mehr da ist 
            Select Case Reader.NodeType
                Case System.Xml.XmlNodeType.EndElement
                    ' End tags map directly onto the writer's open elements, since empty elements
                    ' were closed when written.
                    Writer.WriteEndElement()
                Case System.Xml.XmlNodeType.Element
                    ' Every element, Local (the local sound names) included, takes its empty flag
                    ' from the source, so an empty element is closed here.
                    RLeer = Reader.IsEmptyElement

                    Writer.WriteStartElement(Reader.Name)
                    While Reader.MoveToNextAttribute() = True
                        Writer.WriteAttributeString(Reader.Name, Reader.Value)
                    End While
                    If RLeer = True Then Writer.WriteEndElement()

                Case System.Xml.XmlNodeType.Text
                    Writer.WriteString(Reader.Value)
            End Select

        End While

        Reader.Close()  'Reader
        Writer.Close()  'Writer

    End Sub

    ''' <summary>
    ''' Copies _Neu.Lua to PlxLua.txt, deletes _Neu.Lua and writes it again line by line through
    ''' P33, then replaces the original .Lua with that copy; _Neu.Lua stays in place. KzLuaDate
    ''' starts False and is passed to every line, so once the [EEPLuaData] line has been seen, later
    ''' lines are searched for the status entry without looking for the header again.
    ''' </summary>
    Public Shared Sub P32_EEPStatusGrundstellen()
        Dim LuaPfadUndName As String = Nothing
        Dim BufferPfadUndName As String = Nothing
        Dim KzLuaDate As Boolean
        Dim LuaSatz As String = Nothing
        Dim LuaSatzNeu As String = Nothing
        Dim OislmName, AktName As String
        Dim TxtLesen As System.IO.StreamReader
        Dim TxtSchreib As Object
        Dim Bdatei As FileStream
        Dim TextZeile As String

        KzLuaDate = False
        LuaPfadUndName = Pfad_PlanEx & "TempFile\PlxLua.txt"
        BufferPfadUndName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & "_Neu.Lua"
        If System.IO.File.Exists(LuaPfadUndName) = True Then
            My.Computer.FileSystem.DeleteFile(LuaPfadUndName)
        End If
        My.Computer.FileSystem.CopyFile(BufferPfadUndName, LuaPfadUndName, True)
        If System.IO.File.Exists(BufferPfadUndName) = True Then
            My.Computer.FileSystem.DeleteFile(BufferPfadUndName)
        End If

        '=======Lua-Datei öffnen
        TxtLesen = System.IO.File.OpenText(LuaPfadUndName)
        ' OpenOrCreate does not truncate an existing file; the deletion just above makes the
        ' buffer file start empty.
        Bdatei = New System.IO.FileStream(BufferPfadUndName, IO.FileMode.OpenOrCreate)
        ' TxtSchreib is typed Object, so WriteLine and Close are bound at run time.
        TxtSchreib = New StreamWriter(Bdatei)

        TextZeile = Nothing

        ' Peek returns -1 only at end of file, so every line is passed through P33, changed or
        ' not.
        Do While TxtLesen.Peek() > -1
            LuaSatz = TxtLesen.ReadLine()
            P33_StatusSuchenUndAustauschen(LuaSatz, LuaSatzNeu, KzLuaDate)
            TextZeile = LuaSatzNeu
            TxtSchreib.WriteLine(TextZeile)
        Loop

        TxtLesen.Close()
        TxtSchreib.Close()

        '==============Kopieren der Ergebnis-Datei
        AktName = Nothing
        OislmName = Nothing

        AktName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".Lua"
        OislmName = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & "_Neu.Lua"
        If System.IO.File.Exists(AktName) = True Then
            My.Computer.FileSystem.DeleteFile(AktName)
        End If
        My.Computer.FileSystem.CopyFile(OislmName, AktName, True)

    End Sub

    ''' <summary>
    ''' Once the [EEPLuaData] header has appeared on this or an earlier line, every line containing
    ''' "DS_" plus the start slot and no further digit has the value after its next = " reset. With
    ''' slot 3, DS_3 = "1" becomes DS_3 = "0", and DS_30 is left. Lines without a match come back
    ''' unchanged.
    ''' </summary>
    Public Shared Sub P33_StatusSuchenUndAustauschen(ByVal LuaSatzAlt As String, ByRef LuaSatzNeu As String, ByRef KzLuaDate As Boolean)

        Dim Lla As Short
        Dim LaenO As Byte
        Dim NT As String = Nothing
        Dim NTE As String = Nothing
        ' Five characters (equals sign, space, quote, 0, quote) written over the matched = " and
        ' the value after it.
        Dim Lua_state As String = "= ""0"""
        Dim BPo As String = "= """

        LuaSatzNeu = LuaSatzAlt
        Lla = Len(LuaSatzNeu)
        ' With start slot 3 the search text is "DS_3", four characters long.
        NT = EEPAnl_StartSlot.ToString
        NTE = "DS_" + NT
        LaenO = Len(NTE)

        Dim e As Short
        e = 1
        ' With the header seen on an earlier line, the DS_ search starts at column 1 of this line.
        If KzLuaDate = True Then GoTo Nexte

Suche1:
        If Mid(LuaSatzNeu, e, 12) = "[EEPLuaData]" Then
            KzLuaDate = True
            ' The DS_ search starts right after the header on the same line.
            e = e + 12
        Else
            e = e + 1
            If e <= Lla Then GoTo Suche1
            Exit Sub
        End If

Nexte:
        ' Like "#" matches one digit, so DS_3 followed by 0 is passed over. Mid beyond the end
        ' returns "", which lets a match at the line's end through.
        If Mid(LuaSatzNeu, e, LaenO) = NTE And Not (Mid(LuaSatzNeu, e + LaenO, 1) Like "#") Then
            e = e + LaenO
        Else
            e = e + 1
            If e <= Lla Then GoTo Nexte
            Exit Sub
        End If

Suche4:
        ' Finds the first = " after the key; the empty Then branch just falls through to the
        ' replacement.
        If Mid(LuaSatzNeu, e, 3) = BPo Then
        Else
            e = e + 1
            If e <= Lla Then GoTo Suche4
            Exit Sub
        End If

        ' The Mid statement overwrites in place without changing the line length: DS_3 = "1"
        ' becomes DS_3 = "0". Only the first match on a line is changed.
        Mid(LuaSatzNeu, e, 5) = Lua_state

    End Sub

#Region "Vorbereitung Kontaktobjekte"

    ''' <summary>
    ''' Routes a Kontakt_ entry to the builder for its kind: eight vehicle kinds go to P41, Spe to
    ''' P42 and Umk to P44. Any other kind adds nothing to Plx_Kontakte, yet P20 still marks it XXX.
    ''' </summary>
    Public Shared Sub P40_KontakteBestimmen(ByVal x As Short)
        Dim PAKontakt As String

        ' C1.KzFehler is cleared for every contact built.
        C1.KzFehler = False

        PAKontakt = Kontakt_Art(x)
        Select Case PAKontakt
            Case "Anm", "ZiF", "WeF", "KrF", "ReS", "GlA", "UsA", "UsE"
                P41_FahrzeugKontaktAufbereiten(x)
            Case "Spe"      'Sonstige Parameter1 z.B. Kontaktgeschwindigkeit Spe110
                P42_SpeedKontaktAufbereiten(x)
            Case "Umk"
                P44_KontakteRichtungsUmkehr(x)
        End Select

    End Sub

    ''' <summary>
    ''' Fills KonParmValue for one vehicle contact and appends it to Plx_Kontakte as *AnfKon*, all
    ''' 33 name/value pairs and *End*. SetType becomes 1 with SetValue 0, the Lua call is built from
    ''' the function and parameter columns, and the VolDist and Light values come from P41A.
    ''' </summary>
    Public Shared Sub P41_FahrzeugKontaktAufbereiten(ByVal x As Long)
        Dim i As Byte
        Dim SonstigeParm As String = Nothing
        Dim LIParm As String = Nothing
        Dim SonstPara1_First As String = Nothing
        Dim SPFZiel As Short

        KonParmValue(0) = Kontakt_Pos(x)
        ' Orientation 0 sets fireOnPara only; every other value sets fireOnAnti only.
        If Kontakt_Ausrich(x) = 0 Then
            KonParmValue(2) = "1" : KonParmValue(3) = "0"
        Else
            KonParmValue(2) = "0" : KonParmValue(3) = "1"
        End If

        KonParmValue(6) = Kontakt_AnfEnde(x)
        ' An empty route text gives Route 0; otherwise P94 supplies the route's list index, which
        ' is also "0" when the name is not found.
        If Kontakt_Route(x) = "" Then
            KonParmValue(7) = "0"
        Else  'Routen-Nummer ermitteln
            P94_RoutenNummerErmitteln(Kontakt_Route(x), EEP_RoutenNummer)
            KonParmValue(7) = EEP_RoutenNummer
        End If

        KonParmValue(9) = "1"
        KonParmValue(10) = "0"
        Select Case Kontakt_Art(x)
            Case "Anm"
                ' Only part of the five-character LuaParam column is used. For "12345", Anm passes
                ' "345" as a quoted string, ReS passes 2345 and every other kind passes 345, each
                ' appended to the function column as read.
                KonParmValue(29) = Kontakt_LuaFunkt(x) + "(""" + Mid(Kontakt_LuaParam(x), 3, 3) + """)"
            Case "ReS"
                KonParmValue(29) = Kontakt_LuaFunkt(x) + "(" + Mid(Kontakt_LuaParam(x), 2, 4) + ")"
                SonstPara1_First = Mid(Kontakt_SonstPara1(x), 1, 3)
            Case Else
                KonParmValue(29) = Kontakt_LuaFunkt(x) + "(" + Mid(Kontakt_LuaParam(x), 3, 3) + ")"
        End Select
        KonParmValue(11) = Kontakt_Verzoeg(x)

        P41A_SonstigeParameterKreieren(SonstigeParm, LIParm)
        KonParmValue(20) = SonstigeParm
        KonParmValue(15) = LIParm

        If Kontakt_Filter(x) <> "" Then
            KonParmValue(25) = Kontakt_Filter(x)
        Else
            KonParmValue(25) = ""
        End If

        ' KontaktDist is set from the first three characters of SonstPara1, which only ReS fills:
        ' "050" gives 50, while "000", "XXX" and "xxx" leave the slot as it was. For other kinds
        ' SonstPara1_First is Nothing, which VB compares equal to "", so SPFZiel stays 0 and
        ' KontaktDist becomes "0". Non-numeric text makes the conversion to Short throw.
        If SonstPara1_First <> "000" And SonstPara1_First <> "XXX" And SonstPara1_First <> "xxx" Then
            If SonstPara1_First <> "" Then SPFZiel = SonstPara1_First
            KonParmValue(27) = (SPFZiel).ToString("##0")
        End If

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

        ' All 33 pairs are copied, ending with clsid, the row P12 treats as the end of a contact.
        For i = 0 To 32
            Plx_Kontakte(Plx_KontInd) = KonParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(i)
            P93_Plx_KontIndErhoehen()
        Next

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

    End Sub

    ''' <summary>
    ''' Turns the option switches into two sums returned as text. PSonst adds 1 or 2 for KzOpt_Haken
    ''' 2 or 3, 4 or 8 for KzOpt_Rauch, 32 for KzOpt_Warnsig 3 and 64 or 128 for KzOpt_Wirbel; Haken
    ''' 2, Rauch 3 and Wirbel 2 give "73". PLicht takes a base from the KzOpt_BlinkLi and
    ''' KzOpt_BlinkRe pair and adds 1 or 2 for KzOpt_Licht 2 or 3; BlinkLi 2, BlinkRe 1 and Licht 3
    ''' give 28 + 2 = "30". Option values not listed add nothing.
    ''' </summary>
    Public Shared Sub P41A_SonstigeParameterKreieren(ByRef PSonst As String, ByRef PLicht As String)
        Dim z As Short = 0

        Select Case KzOpt_Haken
            Case 2      'ein
                z = z + 1
            Case 3      'laufend
                z = z + 2
        End Select

        Select Case KzOpt_Rauch
            Case 2      'ein
                z = z + 4
            Case 3
                z = z + 8
        End Select

        Select Case KzOpt_Warnsig
            Case 3
                z = z + 32
        End Select

        Select Case KzOpt_Wirbel
            Case 2
                z = z + 64
            Case 3
                z = z + 128
        End Select
        PSonst = z.ToString()

        z = 0
        Select Case KzOpt_BlinkLi
            Case 1
                Select Case KzOpt_BlinkRe
                    Case 1
                        z = 12
                    Case 2
                        z = 44
                    Case 3
                        z = 4
                End Select
            Case 2
                Select Case KzOpt_BlinkRe
                    Case 1
                        z = 28
                    Case 2
                        z = 60
                    Case 3
                        z = 20
                End Select
            Case 3
                Select Case KzOpt_BlinkRe
                    Case 1
                        z = 8
                    Case 2
                        z = 40
                    Case 3
                        z = 0
                End Select
        End Select

        Select Case KzOpt_Licht
            Case 2
                z = z + 1
            Case 3
                z = z + 2
        End Select
        PLicht = z.ToString()

    End Sub

    ''' <summary>
    ''' Builds a speed contact: SetType 3, with SetValue taken from characters 3 to 5 of the trimmed
    ''' SonstPara1, so "xx110" gives "110". It has no Lua call and Delay 0, and orientation 0, 1 or
    ''' anything else fires para, anti or both. Light, VolDist and KontaktDist are not set here, so
    ''' they keep what the previous contact left in KonParmValue.
    ''' </summary>
    Public Shared Sub P42_SpeedKontaktAufbereiten(ByVal x As Long)

        Dim i As Byte

        KonParmValue(0) = Kontakt_Pos(x)

        Select Case Kontakt_Ausrich(x)
            Case 0
                KonParmValue(2) = "1" : KonParmValue(3) = "0"
            Case 1
                KonParmValue(2) = "0" : KonParmValue(3) = "1"
            Case Else
                KonParmValue(2) = "1" : KonParmValue(3) = "1"
        End Select

        KonParmValue(6) = Kontakt_AnfEnde(x)
        If Kontakt_Route(x) = "" Then
            KonParmValue(7) = "0"
        Else  'Routen-Nummer ermitteln
            P94_RoutenNummerErmitteln(Kontakt_Route(x), EEP_RoutenNummer)
            KonParmValue(7) = EEP_RoutenNummer
        End If

        KonParmValue(9) = "3"
        KonParmValue(10) = Mid(Kontakt_SonstPara1(x), 3, 3)
        KonParmValue(29) = ""
        KonParmValue(11) = 0

        If Kontakt_Filter(x) <> "" Then
            KonParmValue(25) = Kontakt_Filter(x)
        Else
            KonParmValue(25) = ""
        End If

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

        For i = 0 To 32
            Plx_Kontakte(Plx_KontInd) = KonParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(i)
            P93_Plx_KontIndErhoehen()
        Next

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

    End Sub

    ''' <summary>
    ''' Builds a direction-reversal contact from the 27 UmkParm pairs: SetType 5, SetValue 0, the
    ''' delay column as Delay, NameFilter cleared and SignalData 0. It uses the same orientation and
    ''' route rules as P42 and puts the P41A sums in VolDist and Light.
    ''' </summary>
    Public Shared Sub P44_KontakteRichtungsUmkehr(ByVal x As Short)

        Dim i As Byte
        Dim LiParm As String
        Dim SoParm As String = Nothing
        LiParm = Nothing

        UmkParmValue(0) = Kontakt_Pos(x)
        Select Case Kontakt_Ausrich(x)
            Case 0
                UmkParmValue(2) = "1"
                UmkParmValue(3) = "0"
            Case 1
                UmkParmValue(2) = "0"
                UmkParmValue(3) = "1"
            Case Else
                UmkParmValue(2) = "1"
                UmkParmValue(3) = "1"
        End Select

        UmkParmValue(6) = Kontakt_AnfEnde(x)
        If Kontakt_Route(x) = "" Then
            UmkParmValue(7) = "0"
        Else
            P94_RoutenNummerErmitteln(Kontakt_Route(x), EEP_RoutenNummer)
            UmkParmValue(7) = EEP_RoutenNummer
        End If
        P41A_SonstigeParameterKreieren(SoParm, LiParm)
        UmkParmValue(18) = SoParm
        UmkParmValue(13) = LiParm
        UmkParmValue(8) = "5"  'SetType immer 5
        UmkParmValue(9) = "0"
        UmkParmValue(10) = Kontakt_Verzoeg(x)
        UmkParmValue(23) = ""
        UmkParmValue(25) = 0

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

        For i = 0 To 26
            Plx_Kontakte(Plx_KontInd) = UmkParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(i)
            P93_Plx_KontIndErhoehen()
        Next

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P93_Plx_KontIndErhoehen()

    End Sub

    ''' <summary>
    ''' Fills the parameter tables with names and defaults once per run. In the Kon and Umk tables a
    ''' value of "n" marks a slot that P41, P42 or P44 overwrites before a contact is staged. clsid
    ''' comes last in both tables, which keeps it the final attribute of every inserted Kontakt.
    ''' </summary>
    Public Shared Sub P90_EEPKontaktParameter()

        KonParmName(0) = "Position"
        KonParmValue(0) = "n"
        KonParmName(1) = "ParaOderAnti"
        KonParmValue(1) = "1"
        KonParmName(2) = "fireOnPara"
        KonParmValue(2) = "n"
        KonParmName(3) = "fireOnAnti"
        KonParmValue(3) = "n"
        KonParmName(4) = "Teiler"
        KonParmValue(4) = "1"
        KonParmName(5) = "ActTeiler"
        KonParmValue(5) = "0"
        KonParmName(6) = "TrainSide"
        KonParmValue(6) = "0"
        KonParmName(7) = "Route"
        KonParmValue(7) = "n"
        KonParmName(8) = "Route2"
        KonParmValue(8) = "0"
        KonParmName(9) = "SetType"
        KonParmValue(9) = "n"
        KonParmName(10) = "SetValue"
        KonParmValue(10) = "n"
        KonParmName(11) = "Delay"
        KonParmValue(11) = "n"
        KonParmName(12) = "ActDelay"
        KonParmValue(12) = "0"
        KonParmName(13) = "TrainID"
        KonParmValue(13) = "0"
        KonParmName(14) = "TrainID2"
        KonParmValue(14) = "0"
        KonParmName(15) = "Light"
        KonParmValue(15) = "1"
        KonParmName(16) = "LastTrainID"
        KonParmValue(16) = "0"
        KonParmName(17) = "LastOfs"
        KonParmValue(17) = "0"
        KonParmName(18) = "ConnectF"
        KonParmValue(18) = "2"
        KonParmName(19) = "ConnectR"
        KonParmValue(19) = "2"
        KonParmName(20) = "VolDist"
        KonParmValue(20) = "0"
        KonParmName(21) = "zuStellung" 'nicht bekannt -> 0
        KonParmValue(21) = "0"
        KonParmName(22) = "Wartender"
        KonParmValue(22) = "0"
        KonParmName(23) = "AxisPos"
        KonParmValue(23) = "0"
        KonParmName(24) = "AxisFilter"
        KonParmValue(24) = ""
        KonParmName(25) = "NameFilter"
        KonParmValue(25) = ""
        KonParmName(26) = "TrainNewName"
        KonParmValue(26) = ""
        KonParmName(27) = "KontaktDist"
        KonParmValue(27) = "0"
        KonParmName(28) = "TrainDist"
        KonParmValue(28) = "0"
        KonParmName(29) = "LuaFn"
        KonParmValue(29) = ""
        KonParmName(30) = "Group"
        KonParmValue(30) = "0"
        KonParmName(31) = "SignalData"
        KonParmValue(31) = "0"
        KonParmName(32) = "clsid"
        KonParmValue(32) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"

        SigParmName(0) = "stellung"
        SigParmValue(0) = "n"
        SigParmName(1) = "wirkungsdistanz"
        SigParmValue(1) = "n"

        'Umkehr-Kontaktparameter
        UmkParmName(0) = "Position"
        UmkParmValue(0) = "n"
        UmkParmName(1) = "ParaOderAnti"
        UmkParmValue(1) = "1"
        UmkParmName(2) = "fireOnPara"
        UmkParmValue(2) = "n"
        UmkParmName(3) = "fireOnAnti"
        UmkParmValue(3) = "n"
        UmkParmName(4) = "Teiler"
        UmkParmValue(4) = "1"
        UmkParmName(5) = "ActTeiler"
        UmkParmValue(5) = "0"
        UmkParmName(6) = "TrainSide"
        UmkParmValue(6) = "0"
        UmkParmName(7) = "Route"
        UmkParmValue(7) = "0"
        UmkParmName(8) = "SetType"
        UmkParmValue(8) = "n"
        UmkParmName(9) = "SetValue"
        UmkParmValue(9) = "n"
        UmkParmName(10) = "Delay"
        UmkParmValue(10) = "0"
        UmkParmName(11) = "ActDelay"
        UmkParmValue(11) = "0"
        UmkParmName(12) = "TrainID"
        UmkParmValue(12) = "0"
        UmkParmName(13) = "Light"
        UmkParmValue(13) = "2"
        UmkParmName(14) = "LastTrainID"
        UmkParmValue(14) = "0"
        UmkParmName(15) = "LastOfs"
        UmkParmValue(15) = "0"
        UmkParmName(16) = "ConnectF"
        UmkParmValue(16) = "2"
        UmkParmName(17) = "ConnectR"
        UmkParmValue(17) = "2"
        UmkParmName(18) = "VolDist"
        UmkParmValue(18) = "0"
        UmkParmName(19) = "zuStellung" 'nicht bekannt -> 0
        UmkParmValue(19) = "0"
        UmkParmName(20) = "Wartender"
        UmkParmValue(20) = "0"
        UmkParmName(21) = "AxisPos"
        UmkParmValue(21) = "0"
        UmkParmName(22) = "AxisFilter"
        UmkParmValue(22) = ""
        UmkParmName(23) = "NameFilter"
        UmkParmValue(23) = ""
        UmkParmName(24) = "TrainNewName"
        UmkParmValue(24) = ""
        UmkParmName(25) = "SignalData"
        UmkParmValue(25) = "0"
        UmkParmName(26) = "clsid"
        UmkParmValue(26) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"

        'Fahrzeug-Parameter
        FuhParmName(0) = "FuhrparkID"
        FuhParmValue(0) = "1"
        FuhParmName(1) = "Clsid"
        FuhParmValue(1) = "C5A87AD3-EE1E-495D-AFED-CFA786C845AC"

        'Zug-Variablen
        ZvbParmName(0) = "ZugID"
        ZvbParmValue(0) = "n"
        ZvbParmName(1) = "Geschwindigkeit"
        ZvbParmValue(1) = "111.1111"
        ZvbParmName(2) = "autopilot"
        ZvbParmValue(2) = "1"
        ZvbParmName(3) = "sollgeschwindigkeit"
        ZvbParmValue(3) = "111.1111"
        ZvbParmName(4) = "wirkungsdistanz"
        ZvbParmValue(4) = "100"
        ZvbParmName(5) = "kupplungvorn"
        ZvbParmValue(5) = "1"
        ZvbParmName(6) = "kupplunghinten"
        ZvbParmValue(6) = "1"
        ZvbParmName(7) = "Route" : ZvbParmValue(7) = "0"
        ZvbParmName(8) = "LastDir" : ZvbParmValue(8) = "1"
        ZvbParmName(9) = "clsid" : ZvbParmValue(9) = "6FE10FB0-A974-4620-B7A5-D7D047A7903B"
        ZvbParmName(10) = "name" : ZvbParmValue(10) = "#Schaltauto_AS1"
        ZvbParmName(11) = "LightStat" : ZvbParmValue(11) = "0"

        'Ort-Variablen
        OrtParmName(0) = "gleissystemID"
        OrtParmValue(0) = "4"
        OrtParmName(1) = "gleisID"
        OrtParmValue(1) = "n"
        OrtParmName(2) = "parameter"
        OrtParmValue(2) = "100"
        OrtParmName(3) = "ausrichtung"
        OrtParmValue(3) = "1"

        'Rollmaterial-Parameter
        RolParmName(0) = "clsid"
        RolParmValue(0) = "16095510-0EAB-46AF-B294-CBB6D3516007"
        RolParmName(1) = "ausrichtung"
        RolParmValue(1) = "1"
        RolParmName(2) = "bremsung"
        RolParmValue(2) = "0"
        RolParmName(3) = "Flags"
        RolParmValue(3) = "12"
        RolParmName(4) = "Masse"
        RolParmValue(4) = "300"
        RolParmName(5) = "Reibung"
        RolParmValue(5) = "2"
        RolParmName(6) = "maxbremsung"
        RolParmValue(6) = "50"
        RolParmName(7) = "vUeberhang"
        RolParmValue(7) = "0"
        RolParmName(8) = "hUeberhang"
        RolParmValue(8) = "180"
        RolParmName(9) = "name"
        RolParmValue(9) = "SchaltAuto_As1"
        RolParmName(10) = "typ"
        RolParmValue(10) = "STRASSE\SCHALTAUTO_AS1.3dm"
        RolParmName(11) = "LightStat"
        RolParmValue(11) = "0"
        RolParmName(12) = "Hook" : RolParmValue(12) = "0"
        RolParmName(13) = "ImmoIdx" : RolParmValue(13) = "0"
        RolParmName(14) = "zuStellung"
        RolParmValue(14) = "0"
        RolParmName(15) = "Wartender"
        RolParmValue(15) = "0" ' nicht bekannt -> 0

        ZgmParmName(0) = "leistung" : ZgmParmValue(0) = "0.5"
        ZgmParmName(1) = "gang" : ZgmParmValue(1) = "4"

        MotParmName(0) = "leistung" : MotParmValue(0) = "500"
        MotParmName(1) = "u1" : MotParmValue(1) = "400"
        MotParmName(2) = "u2" : MotParmValue(2) = "4000"
        MotParmName(3) = "u3" : MotParmValue(3) = "8000"

        GtrParmName = "treibradradius" : GtrParmValue = "40"
        GngParmName = "uebersetzung" : GngParmValue = "n"

        'Containerparameter
        AchParmName(0) = "Parameter" : AchParmValue(0) = "0"
        AchParmName(1) = "Velocity" : AchParmValue(1) = "0"

    End Sub

#End Region

#Region "diverse Erleichterungen"
    ''' <summary>
    ''' Swaps decimal separators in place: KzFunkt "PtoK" turns every "." into ",", and any other
    ''' value turns every "," into ".", so "1.5" becomes "1,5" and back. The Byte counter limits the
    ''' text to 255 characters.
    ''' </summary>
    Public Shared Sub P91_PunktKommaWandlung(ByRef KzFunkt As String, ByRef S As String)

        Dim i, Laenge As Byte

        If KzFunkt = "PtoK" Then
            For i = 1 To Len(S)
                If Mid(S, i, 1) = "." Then Mid(S, i, 1) = ","
            Next
        Else
            Laenge = Len(S)
            For i = 1 To Laenge
                If Mid(S, i, 1) = "," Then Mid(S, i, 1) = "."
            Next
        End If

    End Sub

    ''' <summary>
    ''' Compares each buffered Kontakt's first attribute with the value five rows after the
    ''' Charakteristik row. The Kontakt value, treated as 1 when lower, must stay below that value;
    ''' otherwise it is rewritten as half of it with six decimals and a dot, so 10.0 and 12.5 give
    ''' "5.000000". With sTest set, error H-E00-C0302 reports the Gleis name, both texts and the new
    ''' value.
    ''' </summary>
    Public Shared Sub P92_UnverträglichkeitenPruefen()

        Dim PlaneName As String = Nothing
        Dim FSWTKopf As String = Nothing
        Dim FSWTTrenn As String = Nothing
        Dim FSWTZahlO, FSWTZahlT As Single
        Dim i1 As Short
        Dim i2 As Byte

        For i1 = 0 To Xml_Index - 1
            ' A row with an empty name ends the check; text rows carry empty names, so the check
            ' also stops at the first text row.
            If Xml_Name(i1) = "" Then
                Exit Sub
            End If
            If Xml_Name(i1) = "Gleis" Then
                ' The row after the Gleis row is its first attribute, used only as the name in the
                ' report.
                PlaneName = Xml_Value(i1 + 1)
            End If
            If Xml_Name(i1) = "Charakteristik" Then
                FSWTKopf = Xml_Value(i1 + 5)
                ' Dots are changed to commas before Convert.ToSingle, which parses with the
                ' current culture.
                For i2 = 1 To Len(FSWTKopf)
                    If Mid(FSWTKopf, i2, 1) = "." Then
                        Mid(FSWTKopf, i2, 1) = ","
                    End If
                Next
                FSWTZahlO = Convert.ToSingle(FSWTKopf)
            End If
            If Xml_Name(i1) = "Kontakt" Then
                FSWTTrenn = Xml_Value(i1 + 1)
                For i2 = 1 To Len(FSWTTrenn)
                    If Mid(FSWTTrenn, i2, 1) = "." Then
                        Mid(FSWTTrenn, i2, 1) = ","
                    End If
                Next
                FSWTZahlT = Convert.ToSingle(FSWTTrenn)
                If FSWTZahlT < 1 Then FSWTZahlT = 1
                If FSWTZahlT >= FSWTZahlO Then

                    ' The new text is formatted with the current culture and any comma is turned
                    ' back into a dot, matching the dotted form read from the file.
                    Xml_Value(i1 + 1) = (FSWTZahlO / 2).ToString("######0.000000")
                    For i2 = 1 To Len(Xml_Value(i1 + 1))
                        If Mid(Xml_Value(i1 + 1), i2, 1) = "," Then
                            Mid(Xml_Value(i1 + 1), i2, 1) = "."
                        End If
                    Next
                    If sTest Then
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "H"c
                        Fehl_Code = "H-E00-C0302"
                        Fehl_Inserts(0) = PlaneName
                        Fehl_Inserts(1) = FSWTKopf
                        Fehl_Inserts(2) = FSWTTrenn
                        Fehl_Inserts(3) = Xml_Value(i1 + 1)
                        P99_FehlerBehandlung()
                    End If

                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Advances Plx_KontInd to the next pair and grows Plx_Kontakte by 30 when fewer than three
    ''' slots would remain, so the two slots the caller writes next exist. With the bound at 30,
    ''' index 28 grows it to 60 before moving on to 30.
    ''' </summary>
    Public Shared Sub P93_Plx_KontIndErhoehen()

        If Plx_KontInd > Plx_KontDim - 3 Then
            Plx_KontDim = Plx_KontDim + 30
            ReDim Preserve Plx_Kontakte(Plx_KontDim)
        End If

        Plx_KontInd = Plx_KontInd + 2

    End Sub

    ''' <summary>
    ''' Looks up a route name in Anl_Routen from index 1 to Anl_Rou_Ind, ignoring trailing spaces on
    ''' both sides, and returns the first matching index as text, else "0"; "Nord " matching
    ''' Anl_Routen(3) "Nord" gives "3". Callers pass the shared EEP_RoutenNummer, which this
    ''' parameter of the same name shadows.
    ''' </summary>
    Public Shared Sub P94_RoutenNummerErmitteln(ByRef n As String, ByRef EEP_RoutenNummer As String)

        Dim i As Short

        For i = 1 To Anl_Rou_Ind
            If RTrim(n) = RTrim(Anl_Routen(i)) Then
                EEP_RoutenNummer = i.ToString
                Exit Sub
            End If
        Next i

        EEP_RoutenNummer = "0"

    End Sub

#End Region

    ''' <summary>
    ''' Loads Kontakte.txt into the Kontakt_ tables, one entry per line, after P97 is called on each
    ''' line with KZiel and Kontaktname. Fields come from fixed columns of Kontaktname: kind 14-16,
    ''' track id 26-30, position 43-46, orientation 57, Lua function 89-100, Lua parameter 111-115,
    ''' SonstPara1 128-157, SonstPara2 170-174, delay 184-186 and AnfEnde 196. Mid returns an empty
    ''' or shorter text where a line ends early.
    ''' </summary>
    Public Shared Sub P95_KontakteEinlesen()
        Dim Lesen As System.IO.StreamReader
        Dim TextZeile As String = Nothing
        Dim KZiel As String = Nothing
        Dim Kontaktname As String = Nothing
        Dim LuaName As String
        Dim p As Short

        LuaName = Pfad_PlanEx & "TempFile\Kontakte.txt"
        Lesen = System.IO.File.OpenText(LuaName)

        Do While Lesen.Peek() > -1
            TextZeile = Lesen.ReadLine()
            P97_ParmSeparieren(TextZeile, KZiel, Kontaktname)
            Kontakt_Art(Kontakt_Ind) = Mid(Kontaktname, 14, 3)
            Kontakt_GleisId(Kontakt_Ind) = Mid(Kontaktname, 26, 5)
            Kontakt_Pos(Kontakt_Ind) = Mid(Kontaktname, 43, 4)
            Kontakt_Ausrich(Kontakt_Ind) = Mid(Kontaktname, 57, 1)
            ' A J in column 68 reads columns 205-262 as the name filter, and a J in column 78
            ' reads the same columns as the route name; without the flag the slot is not assigned.
            If Mid(Kontaktname, 68, 1) = "J" Then
                Kontakt_Filter(Kontakt_Ind) = Mid(Kontaktname, 205, 58)
                Kontakt_Filter(Kontakt_Ind) = Trim(Kontakt_Filter(Kontakt_Ind))
            End If
            If Mid(Kontaktname, 78, 1) = "J" Then
                Kontakt_Route(Kontakt_Ind) = Mid(Kontaktname, 205, 58)
                Kontakt_Route(Kontakt_Ind) = Trim(Kontakt_Route(Kontakt_Ind))
            End If
            Kontakt_LuaFunkt(Kontakt_Ind) = Mid(Kontaktname, 89, 12)
            Kontakt_LuaParam(Kontakt_Ind) = Mid(Kontaktname, 111, 5)
            Kontakt_SonstPara1(Kontakt_Ind) = Mid(Kontaktname, 128, 30)

            ' Question marks in SonstPara1 become spaces before trimming, so "?050?" ends up as
            ' "050".
            For p = 1 To 30
                If Mid(Kontakt_SonstPara1(Kontakt_Ind), p, 1) = "?" Then Mid(Kontakt_SonstPara1(Kontakt_Ind), p, 1) = " "
            Next

            Kontakt_SonstPara1(Kontakt_Ind) = Trim(Kontakt_SonstPara1(Kontakt_Ind))
            Kontakt_SonstPara2(Kontakt_Ind) = Mid(Kontaktname, 170, 5)
            Kontakt_Verzoeg(Kontakt_Ind) = Mid(Kontaktname, 184, 3)
            Kontakt_AnfEnde(Kontakt_Ind) = Mid(Kontaktname, 196, 1)

            ' The tables grow five slots at a time once the count passes Kontakt_Dim, keeping the
            ' next write slot available.
            Kontakt_Ind = Kontakt_Ind + 1
            If Kontakt_Ind > Kontakt_Dim Then
                Kontakt_Dim = Kontakt_Dim + 5
                ReDim Preserve Kontakt_Art(Kontakt_Dim), Kontakt_GleisId(Kontakt_Dim), _
                Kontakt_Pos(Kontakt_Dim), Kontakt_Ausrich(Kontakt_Dim), Kontakt_Route(Kontakt_Dim), _
                Kontakt_Filter(Kontakt_Dim), Kontakt_LuaFunkt(Kontakt_Dim), _
                Kontakt_LuaParam(Kontakt_Dim), Kontakt_SonstPara1(Kontakt_Dim), Kontakt_SonstPara2(Kontakt_Dim), _
                Kontakt_Verzoeg(Kontakt_Dim), Kontakt_AnfEnde(Kontakt_Dim)
            End If
        Loop
        Lesen.Close()
    End Sub
End Class

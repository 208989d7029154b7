' Keeps three groups of shared tables of C1 in step: the DiPla route rows, the AbPla plan rows
' that refer to DiPla rows by row number, and the Kreuz crossing table. P34A compacts DiPla by
' dropping rows whose active flag is False. For each kept row that moves down, it calls P34B,
' which rewrites the old row number in every AbPla comma list. P34B reads DiPla_Index and
' DiPla_UrsprZeile as set by its caller, so it depends on being called at that exact point. P37
' appends crossings, and P35 writes the first Kreuz_Ind of them as fixed-width lines to a .krz
' file. P36 and P38 have identical bodies; each unpacks one DiPla route's strings into the shared
' Temp_Weg arrays.
Partial Public Class C1

    ''' <summary>
    ''' Removes rows whose DiPla_KzAktiv is False from all parallel DiPla arrays in two passes.
    ''' Active rows are gathered in the Temp_DiPla arrays, then copied back from index 0, so
    ''' DiPla_Index ends as the number of active rows. Entries at and after the new DiPla_Index keep
    ''' their old contents but are no longer counted. Example: with four rows and row 1 inactive,
    ''' old rows 0, 2 and 3 become rows 0, 1 and 2.
    ''' </summary>
    Public Shared Sub P34A_DeaktivierteDiPlaZeilenEntfernen()
        'deaktivierte Zeilen Entfernen


        '-1- Arbeitsvariablen deklarieren
        Dim CopyZeig As Short
        Dim RdZeig As Short
        ' Schalter records whether any row was inactive; without one, the tables are left as they
        ' are and no plan renumbering happens.
        Dim Schalter As Boolean

        '-2- Lesezeiger 1 auf Eingangstabelle initialisieren
        'Kopierzeiger 1 auf Ausgangstabelle initialisieren
        CopyZeig = 0
        Schalter = False

        'loop read >>>>>
        For RdZeig = 0 To DiPla_Index - 1

            '-4- Änderungstabelleneinträge Kopieren
            DiPla_UrsprZeile(RdZeig) = RdZeig

            '-5- wenn Zeile aktiv (.Value = True) 
            If DiPla_KzAktiv(RdZeig) = True Then

                ' Satz Kopieren auf Ausgabetabelle
                ' -------------------------------------
                Temp_DiPla_StartSignalInd(CopyZeig) = DiPla_StartSignalInd(RdZeig)
                ' The three-column tables are copied at z = 0 to 2, matching the first dimension
                ' of 2 they are redimensioned with below.
                For z As Short = 0 To 2 : Temp_DiPla_ZielSignale(z, CopyZeig) = DiPla_ZielSignale(z, RdZeig) : Next
                Temp_DiPla_AnzAltZielSig(CopyZeig) = DiPla_AnzAltZielSig(RdZeig)
                Temp_DiPla_Weg_R(CopyZeig) = DiPla_Weg_R(RdZeig)
                For z As Short = 0 To 2 : Temp_DiPla_Weg_I(z, CopyZeig) = DiPla_Weg_I(z, RdZeig) : Next
                For z As Short = 0 To 2 : Temp_DiPla_Weg_K(z, CopyZeig) = DiPla_Weg_K(z, RdZeig) : Next
                For z As Short = 0 To 2 : Temp_DiPla_Weg_W(z, CopyZeig) = DiPla_Weg_W(z, RdZeig) : Next
                For z As Short = 0 To 2 : Temp_DiPla_Weg_O(z, CopyZeig) = DiPla_Weg_O(z, RdZeig) : Next
                Temp_DiPla_Auswahl_Art(CopyZeig) = DiPla_Auswahl_Art(RdZeig)
                Temp_DiPla_Auswahl_Key(CopyZeig) = DiPla_Auswahl_Key(RdZeig)
                Temp_DiPla_RichtUmkehr(CopyZeig) = DiPla_RichtUmkehr(RdZeig)
                Temp_DiPla_Prioritaet(CopyZeig) = DiPla_Prioritaet(RdZeig)
                Temp_DiPla_Verzoegerung(CopyZeig) = DiPla_Verzoegerung(RdZeig)
                Temp_DiPla_SigStHalt(CopyZeig) = DiPla_SigStHalt(RdZeig)
                Temp_DiPla_SigStFahrt(CopyZeig) = DiPla_SigStFahrt(RdZeig)
                Temp_DiPla_SigA1Fahrt(CopyZeig) = DiPla_SigA1Fahrt(RdZeig)
                Temp_DiPla_SigA2Fahrt(CopyZeig) = DiPla_SigA2Fahrt(RdZeig)
                Temp_DiPla_Sigkmh(CopyZeig) = DiPla_Sigkmh(RdZeig)
                Temp_DiPla_Anmeldung(CopyZeig) = DiPla_Anmeldung(RdZeig)
                Temp_DiPla_AnmeldSlot(CopyZeig) = DiPla_AnmeldSlot(RdZeig)
                For z As Short = 0 To 2 : Temp_DiPla_WegWahlL(z, CopyZeig) = DiPla_WegWahlL(z, RdZeig) : Next
                For z As Short = 0 To 2 : Temp_DiPla_WegWahlR(z, CopyZeig) = DiPla_WegWahlR(z, RdZeig) : Next
                For z As Short = 0 To 2 : Temp_DiPla_WegWahlM(z, CopyZeig) = DiPla_WegWahlM(z, RdZeig) : Next
                Temp_DiPla_KzAktiv(CopyZeig) = DiPla_KzAktiv(RdZeig)
                ' The origin row number, just set to RdZeig for each row read, travels with the
                ' copy so the second pass can tell which kept rows moved.
                Temp_DiPla_UrsprZeile(CopyZeig) = DiPla_UrsprZeile(RdZeig)

                ' Kopierzeiger Erhöhen bis Dimensionsanpassung
                CopyZeig = CopyZeig + 1

                ' Tabellenorganisation Prüfung und anpassungen
                If CopyZeig > Temp_DiPla_Dim Then
                    'Arraygröße überschritten neu dimensionieren
                    Temp_DiPla_Dim = Temp_DiPla_Dim + 1
                    ' Ergebnisdatei
                    ReDim Preserve Temp_DiPla_StartSignalInd(Temp_DiPla_Dim)
                    ' ReDim Preserve may only change the last dimension, which is why the row
                    ' index is the second dimension of the three-column tables. Growth comes after
                    ' the increment, so a free slot always exists at CopyZeig for the next active
                    ' row, provided the Temp arrays already hold index 0 on entry.
                    ReDim Preserve Temp_DiPla_ZielSignale(2, Temp_DiPla_Dim)

                    ReDim Preserve Temp_DiPla_AnzAltZielSig(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Weg_R(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Weg_I(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Weg_K(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Weg_W(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Weg_O(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Auswahl_Art(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Auswahl_Key(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_RichtUmkehr(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Prioritaet(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Verzoegerung(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_SigStHalt(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_SigStFahrt(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_SigA1Fahrt(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_SigA2Fahrt(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Sigkmh(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_Anmeldung(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_AnmeldSlot(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_WegWahlL(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_WegWahlR(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_WegWahlM(2, Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_KzAktiv(Temp_DiPla_Dim)
                    ReDim Preserve Temp_DiPla_UrsprZeile(Temp_DiPla_Dim)
                End If
            Else
                ' wenn mindestens eine deaktivierte Zeile gefunden wurde kehrt
                ' der Schalter auf wahr!
                ' er veranlaßt später das ändern des Ablaufplans.
                Schalter = True
            End If

        Next RdZeig  '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

        ' Pointer veranlassung! und Ablaufplanstruktur reparatur!
        If Schalter = False Then
            ' Also reached when DiPla_Index is 0. DiPla_UrsprZeile has still been overwritten with
            ' each row's own number before leaving.
            Exit Sub
        End If

        '-8- Daten Übernahme und entfernen!
        DiPla_Index = 0
        ' DiPla_Index is both the write position and the value P34B reads as the new row number,
        ' so it is raised only after that call.
        For RdZeig = 0 To CopyZeig - 1
            '-9- Kopieren der gefundenen aktiven Zeile auf aktive Tabelle
            DiPla_StartSignalInd(DiPla_Index) = Temp_DiPla_StartSignalInd(RdZeig)
            For z As Short = 0 To 2 : DiPla_ZielSignale(z, DiPla_Index) = Temp_DiPla_ZielSignale(z, RdZeig) : Next
            DiPla_AnzAltZielSig(DiPla_Index) = Temp_DiPla_AnzAltZielSig(RdZeig)
            DiPla_Weg_R(DiPla_Index) = Temp_DiPla_Weg_R(RdZeig)
            For z As Short = 0 To 2 : DiPla_Weg_I(z, DiPla_Index) = Temp_DiPla_Weg_I(z, RdZeig) : Next
            For z As Short = 0 To 2 : DiPla_Weg_K(z, DiPla_Index) = Temp_DiPla_Weg_K(z, RdZeig) : Next
            For z As Short = 0 To 2 : DiPla_Weg_W(z, DiPla_Index) = Temp_DiPla_Weg_W(z, RdZeig) : Next
            For z As Short = 0 To 2 : DiPla_Weg_O(z, DiPla_Index) = Temp_DiPla_Weg_O(z, RdZeig) : Next
            DiPla_Auswahl_Art(DiPla_Index) = Temp_DiPla_Auswahl_Art(RdZeig)
            DiPla_Auswahl_Key(DiPla_Index) = Temp_DiPla_Auswahl_Key(RdZeig)
            DiPla_RichtUmkehr(DiPla_Index) = Temp_DiPla_RichtUmkehr(RdZeig)
            DiPla_Prioritaet(DiPla_Index) = Temp_DiPla_Prioritaet(RdZeig)
            DiPla_Verzoegerung(DiPla_Index) = Temp_DiPla_Verzoegerung(RdZeig)
            DiPla_SigStHalt(DiPla_Index) = Temp_DiPla_SigStHalt(RdZeig)
            DiPla_SigStFahrt(DiPla_Index) = Temp_DiPla_SigStFahrt(RdZeig)
            DiPla_SigA1Fahrt(DiPla_Index) = Temp_DiPla_SigA1Fahrt(RdZeig)
            DiPla_SigA2Fahrt(DiPla_Index) = Temp_DiPla_SigA2Fahrt(RdZeig)
            DiPla_Sigkmh(DiPla_Index) = Temp_DiPla_Sigkmh(RdZeig)
            DiPla_Anmeldung(DiPla_Index) = Temp_DiPla_Anmeldung(RdZeig)
            DiPla_AnmeldSlot(DiPla_Index) = Temp_DiPla_AnmeldSlot(RdZeig)
            For z As Short = 0 To 2 : DiPla_WegWahlL(z, DiPla_Index) = Temp_DiPla_WegWahlL(z, RdZeig) : Next
            For z As Short = 0 To 2 : DiPla_WegWahlR(z, DiPla_Index) = Temp_DiPla_WegWahlR(z, RdZeig) : Next
            For z As Short = 0 To 2 : DiPla_WegWahlM(z, DiPla_Index) = Temp_DiPla_WegWahlM(z, RdZeig) : Next
            DiPla_KzAktiv(DiPla_Index) = Temp_DiPla_KzAktiv(RdZeig)
            DiPla_UrsprZeile(DiPla_Index) = Temp_DiPla_UrsprZeile(RdZeig)

            ' Once a row has been dropped, every later kept row has an origin larger than its new
            ' index, so P34B runs for each of them. Renumbering goes in ascending order, so the
            ' number written is always smaller than the origin of any later row and is never
            ' matched again. Example: dropping old row 1 from rows 0 to 3 rewrites 2 to 1, then 3
            ' to 2.
            If DiPla_UrsprZeile(DiPla_Index) <> DiPla_Index Then   '# Ablaufplan Änderung
                P34B_AblaufPlanReotganisieren()
            End If

            ' Dipla IndexPointer erhöhen 
            DiPla_Index = DiPla_Index + 1
        Next RdZeig
    End Sub

    '########################################################################
    '#       AblaufPlan reorganisieren
    '# hier werden die neuen Zeilenbezüge im Ablaufplan vorgenommen
    '########################################################################
    Public Shared Sub P34B_AblaufPlanReotganisieren()
        ' soll die Zeile als "Ursprungs - LfNr" im Ablaufplan von der Zeile als "neue LfNr"
        ' übernommen werden.

        Dim Zeile2 As Short 'aktuell referenzierter Wert aus Ablaufzeile
        Dim ZeigAB, Zeigx As Short ' Ablaufplanzeilenzeiger, Temp_Parameter-fieldpointer

        '## Schleife über gesamte Ablaufplanzeilen

        For ZeigAB = 0 To AbPla_Ind - 1


            ' Each plan row is a comma-separated list of DiPla row numbers. After this call, the
            ' loop below reads that row's pieces from Temp_Parm1 and their count from
            ' Temp_Parm1_Ind.
            P62_TemporaereParameterlisteErstellen(True, AbPla_DiPlaZeilen(ZeigAB), 1)
            '## Such und Änderungs Schleife Innerhalb einer einzelnen Ablaufplanzeile
            For Zeigx = 0 To Temp_Parm1_Ind - 1
                Zeile2 = Temp_Parm1(Zeigx) 'Werte
                ' Zeile2 is a Short, so each piece is converted to a number before it is compared
                ' with the caller's origin row. Only exact matches are replaced with the new index
                ' as text; all other pieces pass through unchanged.
                If Zeile2 = DiPla_UrsprZeile(DiPla_Index) Then     '# Zeilenwert der Ablaufplanzeile geändert?
                    Temp_Parm1(Zeigx) = DiPla_Index.ToString()      '## Wert Angleichen
                End If
            Next Zeigx

            ' Ablaufplanzeile neu formieren und ersetzen, 
            AbPla_DiPlaZeilen(ZeigAB) = Nothing
            ' Rebuilds the row by joining the pieces with commas, even when nothing matched.
            ' Example: "4,2,7" with origin 2 and DiPla_Index 1 becomes "4,1,7".
            AbPla_DiPlaZeilen(ZeigAB) = Temp_Parm1(0)
            For Zeigx = 1 To Temp_Parm1_Ind - 1
                AbPla_DiPlaZeilen(ZeigAB) = AbPla_DiPlaZeilen(ZeigAB) & "," & Temp_Parm1(Zeigx)
            Next Zeigx
        Next ZeigAB
    End Sub
    '########################################################################
    '#       EEP_Kreuzungen_Speichern
    '########################################################################
    Public Shared Sub P35_IndividuelleKreuzungenSpeichern()

        Dim tempniederlassung As String
        Dim tempstrassenname As String
        tempniederlassung = Nothing
        tempstrassenname = Nothing

        '1 - Pfad erstellen
        '-------------------
        tempniederlassung = Pfad_PlanEx & "Anlagen_100\Krz\"

        '## Prüfen ob Pfad existiert? wenn nein anlegen
        If IO.Directory.Exists(tempniederlassung) = True Then
        Else
            ' CreateDirectory also creates missing parent folders; this path lacks the trailing
            ' backslash but names the same folder as tempniederlassung.
            IO.Directory.CreateDirectory(Pfad_PlanEx & "Anlagen_100\Krz")
        End If

        '2 - Dateiname erstellen
        '-------------------------
        tempstrassenname = tempniederlassung & EEPAnl_PexName & ".krz"

        '## Alter File Löschen und erstellen, schliessen
        '################################################################
        If IO.File.Exists(tempstrassenname) = True Then
            ' The delete matters because OpenOrCreate on an existing file would write from its
            ' start and leave any longer old tail behind.
            My.Computer.FileSystem.DeleteFile(tempstrassenname)
        End If


        ' Krz-Datei öffnen (vom Typ IO.StreamWriter)
        '################################################################
        Dim EEP_OutName As New System.IO.FileStream(tempstrassenname, System.IO.FileMode.OpenOrCreate)
        ' SteuerDatei einrichten
        Dim MyMerkDatei = New System.IO.StreamWriter(EEP_OutName)


        ' die Header-Zeile wird geschrieben
        '#####################################################
        Dim ZielString As String
        ' The template itself is never written. It serves as a 120-character buffer whose
        ' placeholder spans are overwritten in place for each crossing, so every line has the same
        ' layout and length.
        ZielString = "Kreuzung=nnn,KreuzID=xxx,GleisInd1=xxxxxx,GleisID1=xxxxxx,GleisVerw1=xxx,GleisInd2=xxxxxx,GleisID2=xxxxxx,GleisVerw2=xxx"

        ' die Kreuzung Datei wird durchlaufen und gesichert
        '#####################################################
        Dim tempind As Short
        For tempind = 0 To Kreuz_Ind - 1
            ' Mid statements use 1-based positions starting right after each "=", e.g. position 10
            ' follows the 9 characters of "Kreuzung=". A formatted value longer than its span is
            ' cut to the span width, so 1234 in a 3-wide span gives "123". Crossing 5 with ID 12
            ' starts as "Kreuzung=005,KreuzID=012,".
            Mid(ZielString, 10, 3) = tempind.ToString("000")
            Mid(ZielString, 22, 3) = Kreuz_IDNr(tempind).ToString("000")
            Mid(ZielString, 36, 6) = Kreuz_GleisInd1(tempind).ToString("000000")
            Mid(ZielString, 52, 6) = Kreuz_GleisId1(tempind).ToString("000000")
            Mid(ZielString, 70, 3) = Kreuz_AnzVerwGleis1(tempind).ToString("000")
            Mid(ZielString, 84, 6) = Kreuz_GleisInd2(tempind).ToString("000000")
            Mid(ZielString, 100, 6) = Kreuz_GleisId2(tempind).ToString("000000")
            Mid(ZielString, 118, 3) = Kreuz_AnzVerwGleis2(tempind).ToString("000")
            ' Writes one line per crossing from 0 to Kreuz_Ind - 1; with no crossings the file is
            ' created empty.
            MyMerkDatei.WriteLine(ZielString)
        Next

        ' Closing the writer flushes its buffer and closes the FileStream beneath it; without
        ' this, the last lines may never reach the file.
        MyMerkDatei.close()

    End Sub

    ' Verknüpfungstabellen werden auf Temporäre Wegetabellen umgeschrieben
    '#########################################################################
    Public Shared Sub P36_TempWegeTabelleAufbauen(ByVal y As Byte, ByVal x As Short) ' ähnlich : Addweg auf EinzelRoutenTabelle
        ' ------
        ' y:     Zielrichtung Index (0 zu D.Pl), (1 zu D.Weg Rueckweg) , (2 zu D.Weg Zugweg)
        ' x:     Index auf DiPla bzw. deren weitergehende RoutenTabellen
        ' ------
        Dim ZeigrI As Short = 1
        Dim ZeigrK As Short = 1
        Dim ZeigrO As Short = 1
        ' ----------------------------------------------------------------------

        '## Temporäre Wegetabelle aufbauen für jeden Weg
        ReDim Temp_Weg_I(0)
        ' Each call restarts the Temp_Weg arrays with one element and a count of 0, so entries
        ' from an earlier route never remain.
        ReDim Temp_Weg_K(0)
        ReDim Temp_Weg_W(0)
        ReDim Temp_Weg_O(0)
        Temp_Weg_Ind = 0
        Temp_Weg_Dim = 0

        '# alle (aktiven) Verknüpfungen abarbeiten
        Do Until ZeigrI > Len(Trim(DiPla_Weg_I(y, x)))
            ' The loop ends when ZeigrI passes the trimmed length of I, so trailing blanks add no
            ' items. Example: I "00012,00034" (11 characters) yields items at positions 1 and 7,
            ' then stops at 13.
            Temp_Weg_I(Temp_Weg_Ind) = Mid(DiPla_Weg_I(y, x), ZeigrI, 5)
            Temp_Weg_K(Temp_Weg_Ind) = Mid(DiPla_Weg_K(y, x), ZeigrK, 1)
            ' W shares ZeigrK with K, so both strings must share one layout. Mid returns an empty
            ' string when the start lies beyond the string, so a shorter K, W or O gives empty
            ' items rather than an error.
            Temp_Weg_W(Temp_Weg_Ind) = Mid(DiPla_Weg_W(y, x), ZeigrK, 1)
            Temp_Weg_O(Temp_Weg_Ind) = Mid(DiPla_Weg_O(y, x), ZeigrO, 2)
            ' Index X erhöhen
            Temp_Weg_Ind = Temp_Weg_Ind + 1

            ' Tabellenorganisation Prüfung und anpassungen
            If Temp_Weg_Ind > Temp_Weg_Dim Then
                ' After the first item, Ind 1 exceeds Dim 0, so Dim becomes 10. The arrays grow in
                ' steps of ten and always keep a slot at Temp_Weg_Ind for the next item.
                Temp_Weg_Dim = Temp_Weg_Dim + 10    'Arraygröße überschritten neu dimensionieren
                ' Ergebnistabelle 
                ReDim Preserve Temp_Weg_I(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_K(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_W(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_O(Temp_Weg_Dim)
            End If
            ZeigrI = ZeigrI + 6
            ZeigrK = ZeigrK + 2
            ZeigrO = ZeigrO + 3
        Loop
    End Sub

    ' Kreuzungen - Hinzufügen
    '########################################################################
    Public Shared Sub P37_KreuzungenHinzufügen(ByVal Knr As Short, ByVal xq As Integer, ByVal xz As Integer)
        ' Appends one crossing at Kreuz_Ind between track indices xq and xz, also storing their
        ' EEP_GleisId values. Usage counts, the relevance flag, the symbol corners and the slot
        ' start at 0 or False. Kreuz_Ind must not exceed Kreuz_Dim on entry; each earlier call
        ' keeps this true through the growth below.
        Kreuz_IDNr(Kreuz_Ind) = Knr
        Kreuz_GleisInd1(Kreuz_Ind) = xq
        Kreuz_GleisId1(Kreuz_Ind) = EEP_GleisId(xq)
        Kreuz_AnzVerwGleis1(Kreuz_Ind) = 0
        Kreuz_GleisInd2(Kreuz_Ind) = xz
        Kreuz_GleisId2(Kreuz_Ind) = EEP_GleisId(xz)
        Kreuz_AnzVerwGleis2(Kreuz_Ind) = 0
        Kreuz_KzRelevant(Kreuz_Ind) = False
        Kreuz_SymPosLOX(Kreuz_Ind) = 0
        Kreuz_SymPosLOY(Kreuz_Ind) = 0
        Kreuz_SymPosRUX(Kreuz_Ind) = 0
        Kreuz_SymPosRUY(Kreuz_Ind) = 0
        Kreuz_SlotNr(Kreuz_Ind) = 0

        ' Ergebnistabelle hochzählen und Prüfen
        Kreuz_Ind = Kreuz_Ind + 1
        '#########################################################
        If Kreuz_Ind > Kreuz_Dim Then
            ' Grows every Kreuz array by one once the count passes the top index, leaving a free
            ' slot at Kreuz_Ind. P35 writes only up to Kreuz_Ind - 1, so this spare slot never
            ' reaches the file.
            Kreuz_Dim = Kreuz_Dim + 1
            ReDim Preserve Kreuz_IDNr(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisInd1(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisId1(Kreuz_Dim)
            ReDim Preserve Kreuz_AnzVerwGleis1(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisInd2(Kreuz_Dim)
            ReDim Preserve Kreuz_GleisId2(Kreuz_Dim)
            ReDim Preserve Kreuz_AnzVerwGleis2(Kreuz_Dim)
            ReDim Preserve Kreuz_KzRelevant(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosLOX(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosLOY(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosRUX(Kreuz_Dim)
            ReDim Preserve Kreuz_SymPosRUY(Kreuz_Dim)
            ReDim Preserve Kreuz_SlotNr(Kreuz_Dim)
        End If
    End Sub

    ' Verknüpfungstabellen werden auf Temporäre Wegetabellen umgeschrieben
    '#########################################################################
    Public Shared Sub P38_TempWegeTabelleAufbauen(ByVal y As Byte, ByVal x As Short) ' ähnlich : Addweg auf EinzelRoutenTabelle
        ' ------
        ' y:     Zielrichtung Index (0 zu D.Pl), (1 zu D.Weg Rueckweg) , (2 zu D.Weg Zugweg)
        ' x:     Index auf DiPla bzw. deren weitergehende RoutenTabellen
        ' ------
        Dim ZeigrI As Short = 1
        ' Same body as P36 line for line. Both fill the same shared Temp_Weg arrays, so whichever
        ' runs last decides their contents.
        Dim ZeigrK As Short = 1
        Dim ZeigrO As Short = 1
        ' ----------------------------------------------------------------------

        '## Temporäre Wegetabelle aufbauen für jeden Weg
        ReDim Temp_Weg_I(0)
        ReDim Temp_Weg_K(0)
        ReDim Temp_Weg_W(0)
        ReDim Temp_Weg_O(0)
        Temp_Weg_Ind = 0
        Temp_Weg_Dim = 0

        '# alle (aktiven) Verknüpfungen abarbeiten
        Do Until ZeigrI > Len(Trim(DiPla_Weg_I(y, x)))
            Temp_Weg_I(Temp_Weg_Ind) = Mid(DiPla_Weg_I(y, x), ZeigrI, 5)
            Temp_Weg_K(Temp_Weg_Ind) = Mid(DiPla_Weg_K(y, x), ZeigrK, 1)
            Temp_Weg_W(Temp_Weg_Ind) = Mid(DiPla_Weg_W(y, x), ZeigrK, 1)
            ' O items are two characters wide, e.g. O "01,02" gives "01" at position 1 and "02" at
            ' position 4.
            Temp_Weg_O(Temp_Weg_Ind) = Mid(DiPla_Weg_O(y, x), ZeigrO, 2)
            ' Index X erhöhen
            Temp_Weg_Ind = Temp_Weg_Ind + 1

            ' Tabellenorganisation Prüfung und anpassungen
            If Temp_Weg_Ind > Temp_Weg_Dim Then
                ' Grows all four arrays together by ten, so Temp_Weg_I, K, W and O always share
                ' one upper bound.
                Temp_Weg_Dim = Temp_Weg_Dim + 10    'Arraygröße überschritten neu dimensionieren
                ' Ergebnistabelle 
                ReDim Preserve Temp_Weg_I(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_K(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_W(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_O(Temp_Weg_Dim)
            End If
            ZeigrI = ZeigrI + 6
            ZeigrK = ZeigrK + 2
            ZeigrO = ZeigrO + 3
        Loop
    End Sub

End Class

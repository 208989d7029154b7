' Turns one track record from an EEP track file, held in the shared EEP_* fields, into one row of
' the form's parallel track tables, and converts decimal points and commas in numeric strings.
' P14_GleisTabelleFuellen scales the start position and length, derives arc angle, start heading,
' quadrant and end point, and hands curved tracks to P07_GleisEndeAdressenErmitteln for their end
' values. It then picks the track type letter and copies contact, signal and GK3 lamp data into
' the arrays at index EEP_Ind. Callers must fill the EEP_* fields and EEP_Ind before each call.
' Records of another track system, or ones rejected with a report through P86_FehlerVerwalten,
' return before P15_EEP_Ind_Erhoehen is reached.
Partial Public Class Form21
    Inherits System.Windows.Forms.Form

#Region " Prozeduren (Paragraphen) "

#Region " Aufruf "

    ''' <summary>
    ''' Replaces every '.' with ',' when KzFunkt is "PtoK", and every ',' with '.' for any other
    ''' KzFunkt, editing S in place through ByRef; the Mid statement swaps one character at a time,
    ''' so the length never changes, e.g. "12.5" becomes "12,5". The loop counter is a Byte, so S
    ''' must stay within 255 characters.
    ''' </summary>
    Private Sub P13_PunktKommaWandlung(ByRef KzFunkt As String, ByRef S As String)

        'Wandelt die englische Zahlenschreibweise in die deutsche um und umgekehrt,
        'je nach Inhalt der Variablen KzFunkt
        'Die deutsche Schreibweise wird in der Gleis- und Kontaktdatei benötigt,
        'die englische dient zur Datenhaltung innerhalb von PEX75


        Dim i As Byte

        If KzFunkt = "PtoK" Then    'Wandlung Punkt in Komma

            For i = 1 To Len(S)
                If Mid(S, i, 1) = "." Then Mid(S, i, 1) = ","
            Next i

        Else                        'Wandlung Komma in Punkt

            For i = 1 To Len(S)
                If Mid(S, i, 1) = "," Then Mid(S, i, 1) = "."
            Next i

        End If

    End Sub

    Private Sub P14_GleisTabelleFuellen()

        'Füllt die Tabellen mit den Gleisdaten aus der EEP-Gleisdatei

        Dim S As String     'Kurzvariable
        Dim x1, y1 As Single
        Dim Z2 As Single
        Dim x2 As Single
        Dim xDif, yDif As Single
        Dim xAbst, yAbst As Single
        Dim Alpha As Single
        Dim Tan2 As Single
        Dim Wi As Single
        Dim Lage As String
        Dim SigLage As Char
        Dim SigRicht As String = ""
        Dim Radius As Single
        Dim Kruem As Single
        Dim l As Single
        Dim aTan As String
        Dim KruemNeu As Single
        Dim GleisTyp As Char
        Dim KzKruemAbweich As Boolean
        Dim xTemp As Single
        Dim TEMP As Single
        Dim AnzNullen, x As Byte
        Dim Ganzzahl As Integer
        Dim KzAlphaAbweich As Boolean
        Dim KzEingabe As Boolean
        Dim n As Short

        KzEingabe = False
        Dim ptA As Single
        Dim ptE As Single

        'Prüfen, ob Bahntyp geladen ist, hier sollten nur Gleise verarbeitet werden
        If EEP_GleisSystemId <> "1" Then Exit Sub

        ' Positions arrive in hundredths and are divided by 100, e.g. 12345 becomes 123.45, while
        ' EEP_Z is kept unscaled; EEP_Laenge below is scaled the same way.
        x1 = Convert.ToSingle(EEP_Pos_X) / 100
        S = x1.ToString("000000")
        y1 = Convert.ToSingle(EEP_Pos_Y) / 100
        S = y1.ToString("000000")
        Z2 = Convert.ToSingle(EEP_Z)
        S = Z2.ToString("000000")

        l = Convert.ToSingle(EEP_Laenge) / 100

        'Gleise mit Längen unter .5m kann es nicht geben !!!
        'Diese Gleise sind ebenfalls ein Indiz für ein falsch geladenes BS4-System
        '--------------------------------------------------------------------------
        If l < 0.5 Then

            ' The report gets id, position and length through C1.TxtEinfueg. Exiting here skips
            ' every table write below and the final P15_EEP_Ind_Erhoehen call, so the record takes
            ' no row.
            C1.TxtEinfueg(0) = EEP_GleisId.ToString
            C1.TxtEinfueg(1) = x1.ToString("####0.00")
            C1.TxtEinfueg(2) = y1.ToString("####0.00")
            C1.TxtEinfueg(3) = l.ToString("##0.00")
            P86_FehlerVerwalten(12, EEP_GleisId, " ", " ", "A-E21-P1403", False)

            Exit Sub

        End If

        'Längen generell auf 2 Nachkommastellen runden
        '(Längen von 3.14 sind sonst nicht auf Ganzzahligkeit abprüfbar ...)
        '-------------------------------------------------------------------
        TEMP = CInt(l)
        ' CInt rounds to the nearest whole number, so TEMP is the signed distance to it, between
        ' -0.5 and 0.5; e.g. l = 2.996 gives CInt 3 and TEMP -0.004, so l becomes 3, while l =
        ' 3.02 keeps its value.
        TEMP = l - TEMP

        'Längen binnen +-1cm auf Ganzzahl runden, genauer darf die
        'EEP-Gleisvermessung wohl auch nicht sein
        '-----------------------------------------------------------
        If TEMP < 0 Then
            If TEMP > -0.01 Then l = CInt(l)       'Wert muss rechts von Null liegen !!!
        Else
            If TEMP < 0.01 Then l = CInt(l)
        End If

        ' Only the string EEP_Kruemmung is reset to "0" for tiny values, and an exact 0 also
        ' passes the lower branch; Kruem itself is recomputed from the string below, so the later
        ' check for "0" treats such tracks as straight.
        Kruem = Convert.ToSingle(EEP_Kruemmung)

        'Kruemmungen ungleich Null müssen kleiner 10mm sein, ansonsten Rundungsfehler !!!
        '---------------------------------------------------------------------------------
        If Kruem < 0 Then
            If Kruem > -0.001 Then EEP_Kruemmung = "0"     'Wert muss rechts von Null liegen !!!
        Else
            If Kruem < 0.001 Then EEP_Kruemmung = "0"
        End If

        'Bogenradius ermitteln
        AnzNullen = 0
        KzAlphaAbweich = False
        KzKruemAbweich = False

        ' Counts every character after the decimal point, including an 'E', and stops at a '-'
        ' that follows counted characters, i.e. an exponent sign; a leading minus does not stop
        ' it. E.g. "0.001" counts 3, and "1.5E-05" counts 2 with KzAlphaAbweich set.
        For x = 1 To Len(Trim(EEP_Kruemmung))
            S = Mid(EEP_Kruemmung, x, 1)
            Select Case S
                Case "."
                    KzKruemAbweich = True
                Case "-"
                    If AnzNullen <> 0 Then Exit For
                Case "E" 'Nullen vor Exponenten nicht mitzählen
                    KzAlphaAbweich = True
                    If KzKruemAbweich = True Then
                        AnzNullen = AnzNullen + 1    'Nullen zählen
                    End If
                Case Else
                    If KzKruemAbweich = True Then
                        AnzNullen = AnzNullen + 1    'Nullen zählen
                    End If
            End Select
        Next x

        If EEP_Kruemmung = "0" Then
            Kruem = 0
            Radius = 0
            aTan = CStr(0)
        Else
            ' Without an exponent one is added, so "0.001" ends at 4 while "1.5E-05" stays at 2.
            If KzAlphaAbweich = False Then
                AnzNullen = AnzNullen + 1
            End If
            ' The count picks the factor applied to the reciprocal: "0.001" gives 1 / 0.001 * 10 =
            ' 10000, and "1.5E-05" gives 1 / 0.000015 * 10, about 666667. Kruem keeps the sign of
            ' EEP_Kruemmung.
            Select Case AnzNullen

                Case Is < 5     '3 Nullen rechts vom Komma
                    Kruem = (1 / CDbl(EEP_Kruemmung) * 10)

                Case Is < 6     '4 Nullen rechts vom Komma
                    Kruem = (1 / CDbl(EEP_Kruemmung) * 100)

                Case Is < 7     '5 Nullen rechts vom Komma
                    Kruem = (1 / CDbl(EEP_Kruemmung) * 1000)

                Case Else       '>= 6 Nullen rechts vom Komma
                    Kruem = (1 / CDbl(EEP_Kruemmung) * 10000)

            End Select

            ' With seven integer digits in the format, the first six are all zeros exactly when
            ' the magnitude rounds below 10, e.g. 9.5 gives "0000009.5000". Such a curvature is
            ' treated as a straight track.
            If Kruem < 0 Then
                S = (Kruem * -1).ToString("0000000.0000")
            Else
                S = (Kruem).ToString("0000000.0000")
            End If

            If Mid(S, 1, 6) = "000000" Then
                Kruem = 0
                Radius = 0
                aTan = CStr(0)
            Else
                'Kreislänge
                Radius = (Kruem * 2 * Math.PI)
                ' Radius holds 2π times Kruem, a full circle length, so aTan is the arc angle in
                ' degrees that length l covers: Kruem 100 gives 628.32, and l = 10 gives about
                ' 5.73 degrees. A negative Kruem yields a negative angle.
                aTan = CStr(360 / Radius * l)
            End If
        End If


        'Intergerzahlen als Winkelangabe auf Richtigkeit überprüfen
        If aTan <> 0 Then
            ' aTan is a string and VB converts it for the comparison and for CInt. An angle within
            ' 0.001 of a whole number is stored as that number, e.g. "44.9996" gives CInt 45 and
            ' TEMP 0.0004, so it becomes "45".
            Ganzzahl = CInt(aTan)
            TEMP = aTan - Ganzzahl
            If TEMP < 0 Then TEMP = TEMP * -1
            If TEMP < 0.001 Then aTan = CStr(Ganzzahl)
        End If

        ' The straight end point is start plus length times the direction components, e.g. start
        ' (10, 20), direction (0.6, 0.8) and l = 10 give (16, 28). S carries the Y component as
        ' text and is converted back in the multiplication. For curves the P07 result replaces
        ' this point below.
        x2 = Convert.ToSingle(EEP_Dir_X)
        S = CStr(Convert.ToSingle(EEP_Dir_Y))
        xDif = x1 + (l * x2)
        yDif = y1 + (l * S)

        'Fehler unter 1mm tolerieren
        'Das gleicht eventuelle Glättungen aus
        'Aber auch Rundungsfehler
        TEMP = x1 - xDif
        If TEMP < 0 Then TEMP = TEMP * -1
        ' An X change under 1 mm counts as none, so a vertical track falls into the west branches
        ' below.
        If TEMP < 0.001 Then xDif = x1

        xTemp = xDif       'Kopie von xDiv, um abfragen zu können

        'Kreisbögen
        If xTemp > x1 Then
            ' Lage takes O or W from whether X grows, and N when Y grows, S otherwise. TEMP = Y
            ' offset / l is the sine of the heading when the direction vector has unit length:
            ' with (0.6, 0.8) it is 0.8, so Wi = asin(0.8) = 53.13 degrees in ON. A TEMP within
            ' 0.0005 of 1 is set to exactly 90 or 270 degrees.
            xAbst = xDif - x1
            If yDif > y1 Then   'im Osten, unten
                yAbst = yDif - y1
                Lage = "ON"
                TEMP = yAbst / l
                Tan2 = 1 - TEMP
                If Tan2 < 0 Then Tan2 = Tan2 * -1  'tan2 muss immer Positive sein
                If Tan2 < 0.0005 Then
                    Wi = 90  'Grad
                Else
                    Alpha = (Math.Asin(TEMP))
                    Wi = Alpha * 180 / Math.PI
                End If
            Else                'im Osten, oben
                ' In OS the angle is the negated arcsine, e.g. TEMP 0.5 gives -30 degrees, not
                ' 330.
                yAbst = y1 - yDif
                TEMP = yAbst / l
                Tan2 = 1 - TEMP
                If Tan2 < 0 Then Tan2 = Tan2 * -1  'tan2 muss immer Positive sein
                If Tan2 < 0.0005 Then
                    Wi = 270
                    Lage = "OS"
                Else
                    Alpha = (Math.Asin(TEMP))
                    Wi = Alpha * 180 / Math.PI * -1
                    Lage = "OS"

                End If
            End If
        Else
            xAbst = x1 - xDif
            If yDif > y1 Then   'im Westen, unten
                yAbst = yDif - y1
                Lage = "WN"
                TEMP = yAbst / l
                Tan2 = 1 - TEMP
                If Tan2 < 0 Then Tan2 = Tan2 * -1  'tan2 muss immer Positive sein
                If Tan2 < 0.0005 Then
                    Wi = 90  'Grad
                Else
                    Alpha = (Math.Asin(TEMP))
                    ' West headings mirror around 180 degrees: TEMP 0.5 gives 150 in WN and 210 in
                    ' WS.
                    Wi = 180 - Alpha * 180 / Math.PI
                End If
            Else                'im Westen, oben
                yAbst = y1 - yDif
                TEMP = yAbst / l
                Tan2 = 1 - TEMP
                If Tan2 < 0 Then Tan2 = Tan2 * -1  'tan2 muss immer Positive sein
                If Tan2 < 0.0005 Then
                    Wi = 270
                    Lage = "WS"
                Else
                    Alpha = (Math.Asin(TEMP))
                    Wi = 180 + Alpha * 180 / Math.PI
                    Lage = "WS"
                End If
            End If
        End If

        'Glättungen auf Null aus einem großen Mantissenbereich
        '-----------------------------------------------------
        If (Wi < 0 And Wi > -0.1) Or (Wi >= 0 And Wi < 0.1) Then Wi = 0

        'Gleisendadressen errechnen
        If aTan <> 0 Then

            ' KruemNeu is the unsigned curvature passed to P07 and later stored as EEP_Radius. For
            ' a straight track the local keeps its initial 0.
            If Kruem < 0 Then
                KruemNeu = Kruem * -1
            Else
                KruemNeu = Kruem
            End If

            ' After the call, ptA and ptE are used as end X and Y, and WinkelNeu, GleisLage and
            ' KzFehler are read as its results. Its inputs are start point, start heading,
            ' quadrant, length, signed arc angle and unsigned curvature.
            P07_GleisEndeAdressenErmitteln(x1, y1 _
                                           , Wi, Lage _
                                           , l, CSng(aTan) _
                                           , KruemNeu, ptA, ptE _
                                           , WinkelNeu, GleisLage, KzFehler)

            ' On an error the arc angle, position and id go to the report, and the return before
            ' P15 leaves no row for this record.
            If KzFehler = True Then

                C1.TxtEinfueg(0) = aTan.ToString
                C1.TxtEinfueg(1) = x1.ToString
                C1.TxtEinfueg(2) = y1.ToString
                C1.TxtEinfueg(3) = EEP_GleisId.ToString

                P86_FehlerVerwalten(12, EEP_GleisId, " ", " ", "A-E21-P1401", True)

                Exit Sub        'Abbruch, weil Datensatz zum Absturz führt

            End If

            xDif = ptA
            yDif = ptE

        Else

            ' A straight track keeps its start heading and quadrant at the end.
            GleisLage = Lage
            WinkelNeu = Wi

        End If


        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

        S = Mid(EEP_ClsId, 1, 2)

        ' The first two characters of EEP_ClsId choose the type letter, refined by EEP_Data and an
        ' EEP_GleisStil of "5100". Any other prefix leaves GleisTyp at the default Char value.
        Select Case S

            Case "2E"

                Select Case EEP_Data

                    Case "18", "19"
                        GleisTyp = "Y"

                    Case Else
                        If EEP_GleisStil = "5100" Then
                            GleisTyp = "T"
                        Else
                            GleisTyp = "G"
                        End If
                End Select

            Case "B0"

                '=== Gleistyp Kreuzung ===

                GleisTyp = "D"

            Case "06"

                '=== Gleistyp Dreiwegeweiche ===

                GleisTyp = "K"

            Case "C8"

                Select Case EEP_Data

                    Case "18", "19"
                        GleisTyp = "X"

                    Case "2"
                        If EEP_GleisStil = "5100" Then
                            GleisTyp = "S"
                        Else
                            GleisTyp = "W"
                        End If

                    Case Else
                        GleisTyp = "W"

                End Select

            Case Else

        End Select

        ' From here on, each value goes to index EEP_Ind of the parallel arrays, some on C1 and
        ' some on the form. The DKW and GK3 links start at 0.
        C1.EEP_GleisId(EEP_Ind) = EEP_GleisId
        EEP_GleisTyp(EEP_Ind) = GleisTyp
        EEP_DKWLfdNr(EEP_Ind) = 0
        EEP_DKWID(EEP_Ind) = 0
        EEP_GK3DKWID(EEP_Ind) = 0
        C1.EEP_GK3KeyId(EEP_Ind) = 0


        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        'Kontaktdaten verarbeiten, falls welche vorhanden
        If EEP_KeyId <> Nothing Then
            ' In VB a String compared with Nothing also matches "", so empty contact fields store
            ' 0 or Nothing.
            C1.EEP_KeyId(EEP_Ind) = EEP_KeyId
        Else
            C1.EEP_KeyId(EEP_Ind) = 0
        End If

        If EEP_KontaktZiel <> Nothing Then
            C1.EEP_KontaktZiel(EEP_Ind) = Convert.ToInt16(EEP_KontaktZiel)
        Else
            C1.EEP_KontaktZiel(EEP_Ind) = 0
        End If

        If EEP_KontaktPos <> Nothing Then
            C1.EEP_KontaktPos(EEP_Ind) = EEP_KontaktPos
        Else
            C1.EEP_KontaktPos(EEP_Ind) = 0
        End If

        If EEP_KontaktParaOderAnti <> Nothing Then
            C1.EEP_KontaktParaOderAnti(EEP_Ind) = EEP_KontaktParaOderAnti
        Else
            C1.EEP_KontaktParaOderAnti(EEP_Ind) = Nothing
        End If

        If EEP_KontaktfireOnPara <> Nothing Then
            C1.EEP_KontaktfireOnPara(EEP_Ind) = EEP_KontaktfireOnPara
        Else
            C1.EEP_KontaktfireOnPara(EEP_Ind) = Nothing
        End If

        If EEP_KontaktfireOnAnti <> Nothing Then
            C1.EEP_KontaktfireOnAnti(EEP_Ind) = EEP_KontaktfireOnAnti
        Else
            C1.EEP_KontaktfireOnAnti(EEP_Ind) = Nothing
        End If

        If EEP_KontaktSetType <> Nothing Then
            C1.EEP_KontaktSetType(EEP_Ind) = EEP_KontaktSetType
        Else
            C1.EEP_KontaktSetType(EEP_Ind) = Nothing
        End If

        ' A target of "0" is handled like a missing one.
        If EEP_SigWeiKontZiel <> "0" And EEP_SigWeiKontZiel <> Nothing Then
            C1.EEP_SigWeiKontZiel(EEP_Ind) = Convert.ToInt16(EEP_SigWeiKontZiel)
        Else
            C1.EEP_SigWeiKontZiel(EEP_Ind) = 0
        End If

        C1.EEP_GleisStil(EEP_Ind) = Trim(EEP_GleisStil)
        C1.EEP_GbsName(EEP_Ind) = Trim(EEP_GBSName)


        ' Coordinates and length are stored in the scaled units. EEP_Kruemmung receives the arc
        ' angle aTan and EEP_Radius the unsigned curvature. Start and end heading and quadrant
        ' come from Wi and Lage versus WinkelNeu and GleisLage.
        C1.EEP_Pos_X(EEP_Ind) = x1
        C1.EEP_Pos_Y(EEP_Ind) = y1
        C1.EEP_Z(EEP_Ind) = Z2
        EEP_End_X(EEP_Ind) = xDif
        EEP_End_Y(EEP_Ind) = yDif
        C1.EEP_Kruemmung(EEP_Ind) = aTan
        EEP_WinkelAnfang(EEP_Ind) = Wi
        EEP_WinkelEnde(EEP_Ind) = WinkelNeu
        EEP_Radius(EEP_Ind) = KruemNeu          'Immer positiver Wert
        C1.EEP_Laenge(EEP_Ind) = l
        EEP_LageAnfang(EEP_Ind) = Lage
        EEP_LageEnde(EEP_Ind) = GleisLage

        'Vernetzungsvariable aufbauen
        EEP_VerbAnf_MitID(EEP_Ind) = 0
        EEP_VerbAnf_MitAS(EEP_Ind) = Nothing
        EEP_VerbEnde_MitID(EEP_Ind) = 0     'Die Endverknüpfung bei Weichen wird unterteilt, ob hier abzweig oder durchgehend geschaltet wird
        EEP_VerbEndA_MitID(EEP_Ind) = 0     'Endverknüpfung Abzweig
        EEP_VerbEndK_MitID(EEP_Ind) = 0     'Endverknüpfung Bleib auf Kurs

        'Weichenindizierung für spätere Verarbeitung
        EEP_WeichenTyp(EEP_Ind) = ""        'Kein Weichentyp
        EEP_AnzWeichVerw(EEP_Ind) = 0       'Keine Weichenverwaltung
        EEP_Kreuzung1Nr(EEP_Ind) = 0
        EEP_Kreuzung2Nr(EEP_Ind) = 0

        If EEP_SignalName = "DKW-Laterne_GK3" Then
            ' A GK3 lamp goes into the GK3 tables at GK3_Ind, with its four switch and track slots
            ' set to "0". The signal fields of this track row are left as they are.
            GK3_SigID(GK3_Ind) = EEP_SignalKeyId
            GK3_SigGleisID(GK3_Ind) = EEP_GleisId.ToString
            GK3_Weiche(0, GK3_Ind) = "0"      'WeichenID
            GK3_Weiche(1, GK3_Ind) = "0"      'WeichenID
            GK3_Weiche(2, GK3_Ind) = "0"      'WeichenID
            GK3_Weiche(3, GK3_Ind) = "0"      'WeichenID
            GK3_GleisInd(0, GK3_Ind) = "0"    'GleisIndex
            GK3_GleisInd(1, GK3_Ind) = "0"    'GleisIndex
            GK3_GleisInd(2, GK3_Ind) = "0"    'GleisIndex
            GK3_GleisInd(3, GK3_Ind) = "0"    'GleisIndex
            GK3_AnzVerw(GK3_Dim) = 0
            GK3_AnzAkt(GK3_Dim) = 0
            GK3_Anz1(GK3_Dim) = 0
            GK3_Anz2(GK3_Dim) = 0
            GK3_Anz3(GK3_Dim) = 0
            GK3_Anz4(GK3_Dim) = 0
            GK3_KzLetVorZiel(GK3_Dim) = False
            GK3_KzRelevant(GK3_Dim) = False
            GK3_Grundst(GK3_Dim) = "0"
            GK3_SlotNr(GK3_Dim) = 0
            ' Once GK3_Ind passes GK3_Dim, every GK3 array grows by one. ReDim Preserve keeps the
            ' existing entries, and the next lamp finds a slot at GK3_Ind.
            GK3_Ind = GK3_Ind + 1
            If GK3_Ind > GK3_Dim Then
                GK3_Dim = GK3_Dim + 1
                ReDim Preserve GK3_SigID(GK3_Dim)
                ReDim Preserve GK3_SigGleisID(GK3_Dim)
                ReDim Preserve GK3_SigWinkel(GK3_Dim)
                ReDim Preserve GK3_Weiche(3, GK3_Dim)
                ReDim Preserve GK3_GleisInd(3, GK3_Dim)
                ReDim Preserve GK3_AnzVerw(GK3_Dim)
                ReDim Preserve GK3_AnzAkt(GK3_Dim)
                ReDim Preserve GK3_Anz1(GK3_Dim)
                ReDim Preserve GK3_Anz2(GK3_Dim)
                ReDim Preserve GK3_Anz3(GK3_Dim)
                ReDim Preserve GK3_Anz4(GK3_Dim)
                ReDim Preserve GK3_KzLetVorZiel(GK3_Dim)
                ReDim Preserve GK3_KzRelevant(GK3_Dim)
                ReDim Preserve GK3_Grundst(GK3_Dim)
                ReDim Preserve GK3_SlotNr(GK3_Dim)
            End If
            ' KzGK3 is set once any GK3 lamp has been read.
            KzGK3 = True
        Else
            'Gleisdaten verarbeiten
            If EEP_SignalName = "Switch_standing" Or EEP_SignalName = "Switch_lying" Then
                ' The auto-start switch only records its key id and saves parameters through
                ' P94_ParameterSpeichern. The signal fields of this row stay unchanged.
                SigID_AutoStart = EEP_SignalKeyId
                P94_ParameterSpeichern() 'Parameter abspeichern
            Else 'Signal suchen und Daten in eine neu angelegte Zeile einfügen
                ' The row's signal fields are cleared first, so a track without a stored signal
                ' still holds defined values.
                C1.EEP_SignalKeyId(EEP_Ind) = 0
                EEP_SignalRicht(EEP_Ind) = ""
                EEP_SignalLage(EEP_Ind) = Nothing
                C1.EEP_SignalName(EEP_Ind) = ""
                C1.EEP_SignalPos(EEP_Ind) = 0
                EEP_VorSigGleisInd(EEP_Ind) = 0
                EEP_VorSigLage(EEP_Ind) = Nothing
                EEP_VorSigPos(EEP_Ind) = 0
                EEP_HauptSigGleisInd(EEP_Ind) = 0
                EEP_HauptSigLage(EEP_Ind) = Nothing
                C1.EEP_SignalStellung(EEP_Ind) = Nothing
                C1.EEP_SignalWirkDis(EEP_Ind) = 0
                C1.EEP_SignalPosKorr(EEP_Ind) = 0
                C1.EEP_SignalDelay(EEP_Ind) = 0
                C1.EEP_SignalActDelay(EEP_Ind) = 0
                EEP_SignalRiUm(EEP_Ind) = False
                EEP_KzStartGleis(EEP_Ind) = False
                EEP_KzZielSignalInd(EEP_Ind) = False

                ' P24_SignalAusschlussPruefen sets KzAusschluss from the signal name. An excluded
                ' signal keeps the cleared fields and skips the duplicate-key report.
                P24_SignalAusschlussPruefen(EEP_SignalName, KzAusschluss)
                If KzAusschluss = False Then

                    If EEP_SignalKeyId <> Nothing And _
                       EEP_SignalName <> "DKW_Signal_H60_6" And _
                       EEP_SignalName <> "DKW_Signal_Alt" Then
                        ' Only a keyed signal other than the two DKW signal names is stored.
                        ' P20_SignalRichtungErmitteln derives its side and direction from the
                        ' start quadrant Lage. The signal also counts as the distant signal on its
                        ' own track, and AnzSignale counts each stored one.
                        P20_SignalRichtungErmitteln(Lage, SigLage, SigRicht)
                        EEP_SignalRicht(EEP_Ind) = SigRicht
                        EEP_SignalLage(EEP_Ind) = SigLage
                        C1.EEP_SignalKeyId(EEP_Ind) = Convert.ToInt16(EEP_SignalKeyId)
                        C1.EEP_SignalName(EEP_Ind) = EEP_SignalName
                        C1.EEP_SignalStellung(EEP_Ind) = EEP_SignalStellung
                        C1.EEP_SignalPos(EEP_Ind) = Convert.ToSingle(EEP_SignalPos)
                        EEP_VorSigPos(EEP_Ind) = Convert.ToSingle(EEP_SignalPos)
                        C1.EEP_SignalWirkDis(EEP_Ind) = Convert.ToSingle(EEP_SignalWirkDis)
                        C1.EEP_SignalPosKorr(EEP_Ind) = 0
                        EEP_VorSigGleisInd(EEP_Ind) = EEP_Ind
                        EEP_VorSigLage(EEP_Ind) = SigLage
                        EEP_HauptSigGleisInd(EEP_Ind) = 0   'Wird im Hauptprogramm geliefert und verarbeitet
                        EEP_HauptSigLage(EEP_Ind) = " "             'Wird im Hauptprogramm geliefert und verarbeitet

                        ' A missing delay defaults to 0.
                        If EEP_SignalDelay <> Nothing Then C1.EEP_SignalDelay(EEP_Ind) = Convert.ToSingle(EEP_SignalDelay) Else C1.EEP_SignalDelay(EEP_Ind) = 0
                        If EEP_SignalActDelay <> Nothing Then C1.EEP_SignalActDelay(EEP_Ind) = Convert.ToSingle(EEP_SignalActDelay) Else C1.EEP_SignalActDelay(EEP_Ind) = 0

                        AnzSignale = AnzSignale + 1

                    End If

                    ' With more than one collected key id, each of the first Temp_SigKeyID_Ind - 1
                    ' entries is reported against this row's key, e.g. 3 gives reports for entries
                    ' 0 and 1. The row's key is 0 when no signal was stored above.
                    If Temp_SigKeyID_Ind > 1 Then '1 und 0 wird in keinem Fall als Error angesehen

                        For n = 0 To Temp_SigKeyID_Ind - 2
                            C1.TxtEinfueg(0) = C1.EEP_SignalKeyId(EEP_Ind)
                            C1.TxtEinfueg(1) = Temp_SigKeyID(n)
                            P86_FehlerVerwalten(8, C1.EEP_GleisId(EEP_Ind), " ", " ", "A-E21-P1402", True)
                        Next
                    End If

                End If
            End If

        End If

        ' Reached by every track-system "1" record that passed the length and end-point checks.
        ' Records that exited earlier never get here.
        P15_EEP_Ind_Erhoehen()


    End Sub

#End Region

#End Region

End Class

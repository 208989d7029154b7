''' <summary>
''' Rebuilds a saved run plan and its service-plan rows against the current layout. On load it reads
''' a .pes file into the Temp_ working tables, re-maps each saved start and target signal onto the
''' current start-target table by comparing "S" plus a four-digit signal key, recomputes switch
''' routes through P20_WeichenStrasseErmitteln, and copies the rows that survive into the shared
''' AbPla_ and DiPla_ tables. Every handled row adds a message to the Meld_ tables, which P02 lists
''' in ListView1 once the loop ends. Form14RC reports the user's choice: Button2, enabled only after
''' a load without KzFehler, also restores the crossing exclusions and sets 4, while Button1 empties
''' the shared plan tables and sets 12. The order P04, P73, row loop, then P89 matters, because each
''' step reads tables filled by the one before.
''' </summary>
Public Class Form14
    Dim t As Byte

    Dim Fehler_UserEvent As Boolean = False
    ''' <summary>
    ''' Set per saved row while it is rebuilt: True when its standard connection is gone, so P07
    ''' adds no run-plan line for it and writes its service-plan rows as inactive.
    ''' </summary>
    Dim KzDiplLoe As Boolean = False
    Public Shared z As Byte

    'Arbeitstabelle - EEP-Gleistabelle
    Dim Temp_EEP_GleisId(0) As Integer ' inkl. SignalId	
    ''' <summary>
    ''' Grows in steps of 10 whenever the index passes it, so the array always keeps at least one
    ''' free slot after the last stored ID.
    ''' </summary>
    Dim Temp_EEP_Dim As Integer = 0 ' Tabellen-Dimension
    Dim Temp_EEP_Ind As Integer = 0 ' Tabellen-Index 

    ''' <summary>
    ''' Filled from StaZiSignalA lines: the slot comes from columns 1-5 of the value, the name from
    ''' the five characters at column 12. P03 uses it to turn a saved start-target index back into a
    ''' signal name.
    ''' </summary>
    Dim Temp_StaZi_Signal(0) As String ' Start-Ziel-Tabelle - das Start- bzw Zielsignal
    Dim Temp_StaZi_Ind As Int16 = 0 ' Tabellen-Index der Start-Ziel-Tabelle 
    Dim Temp_StaZi_Dim As Int16 = 0 ' Tabellen-Dimension der Start-Ziel-Tabelle                  

    'Arbeitstabelle - Die Elemente des alten Ablaufplans
    Dim Temp_AbPla_Auswahl_Art(0) As Char ' 	Zusammenstellung über Auswahl von: G, S oder T
    Dim Temp_AbPla_Auswahl_Key(0) As String ' Auswahl von: exakter Zugname oder Zugtyp 
    Dim Temp_AbPla_StartSig(0) As String ' das Start-Signal
    Dim Temp_AbPla_ZielSig(0) As String ' das Ziel-Signal (oder das Ziel-Grenzsignal) 
    Dim Temp_AbPla_SigStHalt(0) As Byte ' für Haltetext in Signal-Stellung Halt 
    Dim Temp_AbPla_SigStFahrt(0) As Byte ' für Haltetext in Signal-Stellung Fahrt
    Dim Temp_AbPla_SigA1Fahrt(0) As Byte ' für Haltetext in Signal-Stellung Fahrt-Sondersignal
    Dim Temp_AbPla_SigA2Fahrt(0) As Byte ' für Haltetext in Signal-Stellung Fahrt-Geschwindigkeitsbegrenzung 
    Dim Temp_AbPla_Sigkmh(0) As Short ' für die zulässige Geschwindigkeit bei Signal-Stellung Fahrt mit Geschwindigkeitsbegrenzung 
    Dim Temp_AbPla_RichtUmkehr(0) As Boolean ' Richtungs-Umkehr des Zugs
    Dim Temp_AbPla_Verzoegerung(0) As Short ' Verzoegerung bei Annaeherung an rotes Signal 
    Dim Temp_AbPla_Prioritaet(0) As Byte ' Prioritaet (unterschiedliche Fahrtrichtung 1 = tiefer als Gleisabschnitt-Sperrung, 2 = höher als Gleisabschnitt-Sperrung)
    Dim Temp_AbPla_KzStdVerbind(0) As Boolean ' kennzeichnung Standard-Verbindung ja / nein
    Dim Temp_AbPla_TeiltartZiel(0) As String ' Namen der Teilstrecken des Ziels 
    Dim Temp_AbPla_WeichenStr(0) As String ' Namen der Weichenstraße 
    Dim Temp_AbPla_DiPlaZeilen(0) As String ' Ursprungs-Zeilen des Dienstplans
    ''' <summary>
    ''' Number of saved run-plan rows, read from the AblaufPlanNextIndex line; the restore loop in
    ''' P03 walks rows 0 up to this value minus one.
    ''' </summary>
    Dim Temp_AbPla_Ind As Int16 = 0 ' Ablaufplan-Index 
    Dim Temp_Next_AbPla_Index As Int16 ' Primär-Index neue Zeile des Ablaufplans (Temp_AbPla_Ind)
    Dim Temp_AbPla_Dim As Int16 = 0 ' Ablaufplan-Dimension 

    'Arbeitstabelle - Kreuzungs_Ausschluesse
    Dim Temp_Krz_Ausschl_G1(0) As Integer ' Ausschluss-Gruppe
    Dim Temp_Krz_Ausschl_G2(0) As Integer ' Ausschluss-Gruppe
    Dim Temp_Krz_Ausschl_KID(0) As Short ' Owner-Kreuzungs-ID
    Dim Temp_Krz_Ausschl_Ind As Short = 0 ' Kreuzungs_Ausschluesse-Index
    ''' <summary>
    ''' Grows by one whenever the index passes it, so the next write position is always inside the
    ''' arrays.
    ''' </summary>
    Dim Temp_Krz_Ausschl_Dim As Short = 0 ' Kreuzungs_Ausschluesse-Dimension  

    'Allgemeine Meldungen des VerkehrsTag
    Dim Meld_Start(0), Meld_Ziele(0), Meld_StdVerb(0) As String
    Dim Meld_Zuege(0), Meld_Bemerk(0) As String
    Dim Meld_Ind As Short = 0 ' Index der Meldungen-Tabelle
    Dim Meld_Dim As Short = 0 ' Dimension der Meldungen-Tabelle 

    ''' <summary>
    ''' Progress added per saved row: 90 percent split over the rows, because the first 10 percent
    ''' is set once the file has been read.
    ''' </summary>
    Dim ProgressTeil As Byte
    Dim ProgressStand As Byte = 0
    ''' <summary>
    ''' Error code for Button3, taken from a clicked remark or returned by P20 during the restore;
    ''' Nothing means no code is pending.
    ''' </summary>
    Dim FehlNr As String = Nothing

    ''' <summary>
    ''' Sections of the current row as "aaaa,bbbb" strings, so they can be compared directly with
    ''' StaVerb_Signale entries.
    ''' </summary>
    Dim TeilStrecke(0) As String
    Dim TeilStr_Ind As Int16 = 0 'Tabellen-Index der Teilstrecke
    Dim TeilStr_Dim As Int16 = 0 ' --------------- Dimension der Teilstrecken-Tabelle 

    ''' <summary>
    ''' Service-plan row numbers (as text) that belong to the run-plan row being rebuilt; P07 walks
    ''' them.
    ''' </summary>
    Dim DipZeile(0) As String
    Dim DipZeile_Ind As Int16 = 0 'Tabellen-Index der DiPlatabelle
    Dim DipZeile_Dim As Int16 = 0 ' --------------- Dimension der Teilstrecken-Tabelle

    ''' <summary>
    ''' Builds the list columns, runs the whole restore under a wait cursor, then either closes or
    ''' arms the accept button.
    ''' </summary>
    Private Sub Form14_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        P01_AnzeigenVorbereiten()
        Me.Cursor = Cursors.WaitCursor
        P03_WiederHerstellung()
        ' KzFehler is raised when the file cannot be read or a called step fails; the form then
        ' closes without ever offering Button2.
        If KzFehler Then
            Me.Close()
        Else
            Button2.Enabled = True
            Button2.BackColor = Color.Lime
            Button2.ForeColor = Color.Black
            Button2.Cursor = Cursors.Hand

            Me.Show()
        End If
    End Sub

    ''' <summary>
    ''' Discards the result: every shared run-plan and service-plan array is replaced by a one-slot
    ''' empty array and its counters are zeroed before closing with Form14RC = 12.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        AbPla_Auswahl_Art = New Char(0) {}
        AbPla_Auswahl_Key = New String(0) {}
        AbPla_StartSig = New String(0) {}
        AbPla_ZielSig = New String(0) {}
        AbPla_SigStHalt = New Byte(0) {}
        AbPla_SigStFahrt = New Byte(0) {}
        AbPla_SigA1Fahrt = New Byte(0) {}
        AbPla_SigA2Fahrt = New Byte(0) {}
        AbPla_Sigkmh = New Short(0) {}
        AbPla_RichtUmkehr = New Boolean(0) {}
        AbPla_Verzoegerung = New Short(0) {}
        AbPla_Prioritaet = New Byte(0) {}
        AbPla_KzStdVerbind = New Boolean(0) {}
        AbPla_TeiltartZiel = New String(0) {}
        AbPla_WeichenStr = New String(0) {}
        AbPla_DiPlaZeilen = New String(0) {}
        AbPla_Dim = 0
        AbPla_Ind = 0

        DiPla_StartSignalInd = New Short(0) {}
        ' Service-plan arrays with a first dimension of 2 hold three target alternatives (0 to 2)
        ' per row.
        DiPla_ZielSignale = New Short(2, 0) {}
        DiPla_AnzAltZielSig = New Byte(0) {}
        DiPla_Weg_R = New Char(0) {}
        DiPla_Weg_I = New String(2, 0) {}
        DiPla_Weg_K = New String(2, 0) {}
        DiPla_Weg_W = New String(2, 0) {}
        DiPla_Weg_O = New String(2, 0) {}
        DiPla_Auswahl_Art = New Char(0) {}
        DiPla_Auswahl_Key = New String(0) {}

        DiPla_RichtUmkehr = New Boolean(0) {}
        DiPla_Prioritaet = New Byte(0) {}
        DiPla_Verzoegerung = New Short(0) {}
        DiPla_SigStHalt = New Byte(0) {}
        DiPla_SigStFahrt = New Byte(0) {}
        DiPla_SigA1Fahrt = New Byte(0) {}
        DiPla_SigA2Fahrt = New Byte(0) {}
        DiPla_Sigkmh = New Short(0) {}
        DiPla_Anmeldung = New Boolean(0) {}
        DiPla_AnmeldSlot = New Short(0) {}

        DiPla_WegWahlL = New Boolean(2, 0) {}
        DiPla_WegWahlR = New Boolean(2, 0) {}
        DiPla_WegWahlM = New Boolean(2, 0) {}

        DiPla_KzAktiv = New Boolean(0) {}
        DiPla_UrsprZeile = New Short(0) {}
        DiPla_Index = 0
        DiPla_Dim = 0

        Form14RC = 12
        Close()
    End Sub

    ''' <summary>
    ''' Accepts the rebuilt tables. Run-plan and service-plan rows were already copied by P07 during
    ''' the restore; only the crossing exclusions still sit in the Temp_ arrays, so they are carried
    ''' over here before closing with Form14RC = 4.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        P08_KreuzungsAusschluesseWiederherstellen()
        Form14RC = 4
        Close()
    End Sub

    ''' <summary>
    ''' Hands the pending code to the shared error handler without detail info, then disables the
    ''' button and clears FehlNr, so it stays off until another message with a code is clicked.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"c
        Fehl_Code = FehlNr
        Fehl_Detail = False
        P99_FehlerBehandlung()
        Button3.Enabled = False
        Button3.BackColor = Color.White
        Button3.ForeColor = Color.DarkGray
        Button3.Cursor = Cursors.No
        FehlNr = Nothing
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim Infozeile As Short

        ' List position equals the Meld_ index because P02 adds items in table order starting at
        ' 0.
        Infozeile = CType(ListView1.FocusedItem.Index, Short) ' Index der Meldungstabelle:

        If Infozeile > Meld_Ind - 1 Then
            Exit Sub
        End If

        ' Codes shaped like E-E14-P0399 have "-" at position 2 and are 11 characters long, so such
        ' a remark yields its first 11 characters as the code and Button3 is armed.
        If Mid(Meld_Bemerk(Infozeile), 2, 1) = "-" Then
            Button3.Enabled = True
            Button3.BackColor = Color.Lime
            Button3.ForeColor = Color.Black
            Button3.Cursor = Cursors.Hand
            FehlNr = Mid(Meld_Bemerk(Infozeile), 1, 11)
        End If
    End Sub

    ''' <summary>
    ''' Clears the list and defines six columns: a row number followed by the five fields that P02
    ''' adds as subitems in the same order.
    ''' </summary>
    Private Sub P01_AnzeigenVorbereiten()
        ListView1.Clear()
        ListView1.Columns.Add("Zeile", 50, HorizontalAlignment.Center)
        ListView1.Columns.Add("Start-Sig", 75, HorizontalAlignment.Center)
        ListView1.Columns.Add("Ziel-Signal(e)", 150, HorizontalAlignment.Center)
        ListView1.Columns.Add("Std.-Verb", 75, HorizontalAlignment.Center)
        ListView1.Columns.Add("Züge", 150, HorizontalAlignment.Left)
        ListView1.Columns.Add("Bemerkungen", 409, HorizontalAlignment.Left)

    End Sub

    ''' <summary>
    ''' Adds one list item per message and scrolls each new item into view, so the last message
    ''' stays visible.
    ''' </summary>
    Private Sub P02_AnzeigenDurchfuehren()
        Dim Start As String = Nothing
        Dim StdVerb As String = Nothing
        Dim Ziele As String = Nothing
        Dim Zuege As String = Nothing
        Dim Bemerk As String = Nothing
        Dim i As Short
        Dim Positionsanzeige As ListViewItem

        For i = 0 To Meld_Ind - 1
            Start = Meld_Start(i)
            Ziele = Meld_Ziele(i)
            StdVerb = Meld_StdVerb(i)
            Zuege = Meld_Zuege(i)
            Bemerk = Meld_Bemerk(i)
            ' Numbers are one-based with three digits: index 0 shows as "001", index 11 as "012".
            Positionsanzeige = New ListViewItem((i + 1).ToString("000"))
            Positionsanzeige.SubItems.Add(Start)
            Positionsanzeige.SubItems.Add(Ziele)
            Positionsanzeige.SubItems.Add(StdVerb)
            Positionsanzeige.SubItems.Add(Zuege)
            Positionsanzeige.SubItems.Add(Bemerk)
            ListView1.Items.Add(Positionsanzeige)
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Next
    End Sub

    ''' <summary>
    ''' Core restore. It clears the message table, reads the file via P04, calls P73, then for each
    ''' saved run-plan row m resolves its service-plan rows and sections, checks a standard
    ''' connection or remaps signals and rebuilds routes, logs one message and, unless the row is
    ''' skipped, passes it to P07.
    ''' </summary>
    Private Sub P03_WiederHerstellung()
        Dim KzF As Boolean
        Dim FehlerNr As Byte
        Dim i As Short
        Dim j As Short
        Dim m As Short
        Dim n As Short
        Dim x As Short
        Dim y As Short
        Dim u As Short
        Dim v As Short
        Dim q As Byte
        Dim o As Short
        Dim p As String = Nothing
        Dim z As String = Nothing
        Dim Sta As Short
        Dim Ziel As Short
        Dim Start As String = Nothing
        Dim StdVerb As String = Nothing
        Dim Bemerk As String = Nothing
        Dim DPKzW As Boolean
        Dim DiSigI As Short
        Dim ArtS As String = Nothing
        Dim Art5 As String = Nothing
        Dim ZiVon As String = Nothing
        Dim ZiBis As String = Nothing
        Dim Ok As Boolean

        ' Each run starts the message table with one empty slot, so P06 can write at index 0.
        Meld_Start = New String(0) {}
        Meld_Ziele = New String(0) {}
        Meld_StdVerb = New String(0) {}
        Meld_Zuege = New String(0) {}
        Meld_Bemerk = New String(0) {}
        Meld_Ind = 0
        Meld_Dim = 0

        P04_AltenAblaufplanEinlesen(KzF)

        ' KzF is set by P04 when the file is missing or its DienstPlanNextIndex is 0; a follow-up
        ' error is reported with details and KzFehler makes Form14_Load close the form.
        If KzF Then
            'Fehlerbehandlung
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-E14-P0399"
            'E-E14-P0399 = Fehler beim Einlesen des assoziierten Ablaufplan_P/Ex - Folgefehler
            Fehl_Detail = True
            'True = Fehlermeldung inkl detaillierter Fehlerinfos (wie z.B zu Programmzeile etc.)
            P99_FehlerBehandlung()
            '-----------------------------------------
            KzFehler = True
            Exit Sub

        End If

        ' The first 10 percent stands for reading the file.
        ProgressBar1.Value = 10
        ProgressStand = 10
        ProgressBar1.Refresh()

        If Temp_AbPla_Ind > 0 Then
            ' CType rounds, so the steps may not add up exactly: 7 rows give 90 / 7 = 12.86,
            ' rounded to 13, and 10 + 7 × 13 = 101, which the cap below reduces to 100.
            ProgressTeil = CType((90 / Temp_AbPla_Ind), Byte)
        Else
            ProgressTeil = 90
        End If

        ' The matching below reads StaZi_Ind, StaZi_GleisIndex and StaZi_Dim, so P73 must run
        ' first; if it sets KzFehler the restore stops without listing any messages.
        P73_StartZielTabelleAnlegen()
        If KzFehler Then Exit Sub

        'Ablaufpläne wieder herstellen     
        m = 0
        Do ' Alle Zeilen
            ' Reset for every row, so a lost standard connection on one row does not drop the next
            ' one.
            KzDiplLoe = False

            ' Capped at 100 because the rounded step can push the sum past the bar's maximum.
            ProgressStand += ProgressTeil
            If ProgressStand > 100 Then ProgressStand = 100
            ProgressBar1.Value = ProgressStand
            ProgressBar1.Refresh()

            'Dienstplan-Zeile der Ablaufplan-Zeile suchen:
            '**********************************************''
            Form2.P29_TemporaereParameterlisteErstellen(True, Temp_AbPla_DiPlaZeilen(m), 1)	' Zeile des Dienstplans auflösen
            ' Form2.P29 splits the stored row list into Temp_Parm1 with Temp_Parm1_Ind entries;
            ' they are copied out because the second P29 call below refills Temp_Parm1.
            ReDim DipZeile(Temp_Parm1_Ind)
            DipZeile_Dim = Temp_Parm1_Ind
            DipZeile_Ind = 0
            For n = 0 To Temp_Parm1_Ind - 1
                DipZeile(DipZeile_Ind) = Temp_Parm1(n)
                DipZeile_Ind += 1
            Next n

            'Teilstrecke des Ablaufplans ins Array übertragen:
            '********************************************************''            
            Form2.P29_TemporaereParameterlisteErstellen(True, Temp_AbPla_TeiltartZiel(m), 1)
            ReDim TeilStrecke(Temp_Parm1_Ind)
            TeilStr_Dim = Temp_Parm1_Ind
            TeilStr_Ind = 0
            For n = 0 To Temp_Parm1_Ind - 1
                ' Each entry holds two four-character signal numbers back to back, e.g. "01230456"
                ' becomes "0123,0456", the form compared with StaVerb_Signale.
                TeilStrecke(TeilStr_Ind) = Mid(Temp_Parm1(n), 1, 4) & "," & Mid(Temp_Parm1(n), 5, 4)
                TeilStr_Ind += 1
            Next n

            'Test auf Standard-Verbindungen:
            '**********************************************************'''''
            If Temp_AbPla_KzStdVerbind(m) = False Then
            Else
                ' For a row flagged as a standard connection only TeilStrecke(0) is ever tested: a
                ' match keeps the row, a miss logs the lost connection and drops it. Either way
                ' control jumps to Test_Beendet, skipping signal remapping and route rebuilding.
                For x = 0 To TeilStr_Ind - 1
                    For y = 0 To StaVerb_Ind
                        If TeilStrecke(x) = StaVerb_Signale(y) Then
                            KzDiplLoe = False
                            GoTo Test_Beendet
                        End If
                    Next y
                    ' u and v drop the leading zeros: "0123,0456" gives u = 123 and v = 456, so
                    ' the remark reads "(S123 nach S456)".
                    u = CType(Mid(TeilStrecke(x), 1, 4), Short)
                    v = CType(Mid(TeilStrecke(x), 6, 4), Short)
                    Bemerk = "Standard-Verbindung nicht mehr verfügbar (S" & u.ToString & " nach S" & v.ToString & ")"
                    P06_MeldungenVerwalten(m, Bemerk)
                    ' Dropped rows still reach P07, which then writes their service-plan rows with
                    ' no start signal and as inactive.
                    KzDiplLoe = True
                    GoTo Test_Beendet
                Next x
            End If

            'Start-Ziel-Signale ermitteln:
            '************************************************************
            Sta = CType(DipZeile(0), Short)

            ' The saved start index points into the old start-target table; its name, e.g.
            ' "S0123", is then searched for among the current entries.
            DiSigI = Temp_DiPla_StartSignalInd(Sta)		'Temp
            Start = Temp_StaZi_Signal(DiSigI)			 'DIP

            For n = 0 To StaZi_Ind - 1				 'EEP
                ' Current names are built the same way: "S" plus the signal key padded to four
                ' digits, so key 45 gives "S0045".
                z = "S" + EEP_SignalKeyId(StaZi_GleisIndex(n)).ToString("0000")
                If Start = z Then
                    ' On a match the saved index is overwritten in place with the current table
                    ' position n, which the route rebuild and P07 then use.
                    Temp_DiPla_StartSignalInd(Sta) = n
                    GoTo Startsig_o
                End If
            Next n

            ' No current signal has the old name: the row is logged and skipped, so P07 is not
            ' called and nothing of it is carried over.
            P06_MeldungenVerwalten(m, "Start-Signal nicht mehr verfügbar")
            GoTo Start_Beendet


Startsig_o:
            Ok = True
            StartSignalInd = Temp_DiPla_StartSignalInd(Sta)
            ' Up to three target alternatives; Short.MaxValue marks an unused slot (as preset by
            ' P05), and such a slot is passed over.
            For q = 0 To 2
                If Temp_DiPla_ZielSignale(q, Sta) = Short.MaxValue Then	'Temp
                    'Das Ziel-Signal müsste die gleiche Fahrtrichtung haben wie das Start-Signal. oder '
                    'Standard-Verbindung wiederherstellen'
                    GoTo Zielsig_o
                End If

                ' Same lookup as for the start signal: old index to old name, then name to current
                ' position n, written back in place.
                DiSigI = Temp_DiPla_ZielSignale(q, Sta)					'Temp
                Start = Temp_StaZi_Signal(DiSigI)					  'DIP

                For n = 0 To StaZi_Ind - 1						   'EEP				
                    z = "S" + EEP_SignalKeyId(StaZi_GleisIndex(n)).ToString("0000")

                    If Start = z Then
                        Temp_DiPla_ZielSignale(q, Sta) = n
                        GoTo Zielsig_o
                    End If
                Next n

                ' A lost target skips the whole row just like a lost start signal.
                P06_MeldungenVerwalten(m, "Ziel-Signal nicht mehr verfügbar")
                GoTo Start_Beendet

Zielsig_o:
            Next q

            'Weichenstrasse wieder herstellen:
            '***********************************************''
            Ok = True
            StartSignalInd = Temp_DiPla_StartSignalInd(Sta)
            ' Unlike the check above, the first unused target slot ends this loop, so slots after
            ' it are not rebuilt.
            For q = 0 To 2
                If Temp_DiPla_ZielSignale(q, Sta) = Short.MaxValue Then
                    KzDiplLoe = False
                    Exit For
                Else
                    ' These shared values are set before P20 runs. WegeWahl takes L, R or M from
                    ' the saved route choice; if several flags are True, M (checked last) wins,
                    ' and if none is set, WegeWahl keeps its previous value.
                    SigZiel_Ind = q
                    WHS_SigZiel_Ind = q
                    Ziel = Temp_DiPla_ZielSignale(q, Sta)
                    KzWWL(q) = Temp_DiPla_WegWahlL(q, Sta)
                    KzWWR(q) = Temp_DiPla_WegWahlR(q, Sta)
                    KzWWM(q) = Temp_DiPla_WegWahlM(q, Sta)
                    If KzWWL(q) = True Then WegeWahl = "L"c
                    If KzWWR(q) = True Then WegeWahl = "R"c
                    If KzWWM(q) = True Then WegeWahl = "M"c
                    ' WeiSt_Ind(q) is zeroed so the route for slot q is counted afresh; after P20
                    ' it gives the number of steps copied below.
                    WeiSt_Ind(q) = 0

                    ' A remapped index beyond StaZi_Dim lies outside the current table and is
                    ' treated like a lost target.
                    If Ziel > StaZi_Dim Then
                        P06_MeldungenVerwalten(m, "Ziel-Signal nicht mehr verfügbar")
                        GoTo Start_Beendet
                    End If
                    ' Cleared before the call so any code afterwards comes from P20; a code means
                    ' no route was found, and the row is skipped with the code in its remark,
                    ' where ListView1_Click can pick it up again.
                    FehlNr = Nothing
                    P20_WeichenStrasseErmitteln("WHS", Ziel, Ok, FehlerNr, FehlNr)
                    ' A hard error inside P20 aborts the whole restore at once, leaving the
                    ' messages unlisted.
                    If KzFehler Then Exit Sub
                    If FehlNr <> Nothing Then
                        FehlNr &= " - Zeile ist nicht wiederherstellbar"
                        P06_MeldungenVerwalten(m, FehlNr)
                        GoTo Start_Beendet
                    End If

                    If Not Temp_DiPla_ZielSignale(q, Sta) = Short.MaxValue Then
                        'ersten Wert in die WegeIndex-Arrays einsetzen

                        Temp_DiPla_Weg_I(q, Sta) = WeiSt_Gleis(q, 0).ToString("00000")
                        Temp_DiPla_Weg_K(q, Sta) = CStr(WeiSt_KoPunkt(q, 0))
                        Temp_DiPla_Weg_W(q, Sta) = CStr(WeiSt_KzWeiWeg(q, 0))
                        Temp_DiPla_Weg_O(q, Sta) = CStr(WeiSt_KzAnOrt(q, 0))

                        'nun in einer Schleife alle weiteren Werte eintragen
                        For o = 1 To WeiSt_Ind(SigZiel_Ind) - 1
                            Temp_DiPla_Weg_I(q, Sta) = Temp_DiPla_Weg_I(q, Sta) & "," & WeiSt_Gleis(q, o).ToString("00000")
                            Temp_DiPla_Weg_K(q, Sta) = Temp_DiPla_Weg_K(q, Sta) & "," & CStr(WeiSt_KoPunkt(q, o))
                            Temp_DiPla_Weg_W(q, Sta) = Temp_DiPla_Weg_W(q, Sta) & "," & CStr(WeiSt_KzWeiWeg(q, o))
                            Temp_DiPla_Weg_O(q, Sta) = Temp_DiPla_Weg_O(q, Sta) & "," & CStr(WeiSt_KzAnOrt(q, o))
                        Next o
                    End If
                End If
            Next q

' Rows arriving here are logged as restored unless dropped above, and all of them go to P07, which
' copies them or writes their service-plan rows as inactive.
Test_Beendet:
            If Not KzDiplLoe Then P06_MeldungenVerwalten(m, "Zeile wiederhergestellt")
            P07_AblaufplanZeileUebernehmen(m)

Start_Beendet:
            m += 1
        Loop While m < Temp_AbPla_Ind 'Alle Zeilen

        ' Called once after all rows, with the highest service-plan row written, DiPla_Index - 1.
        P89_AktuelleSignalVerwendungErmitteln(CType(DiPla_Index - 1, Short))

        ProgressBar1.Value = 100
        ProgressBar1.Refresh()
        ' The list is filled only after the loop, so messages appear all at once.
        P02_AnzeigenDurchfuehren()
        Me.Cursor = Cursors.Default
        ListView1.Enabled = True
        ListView1.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Reads the .pes file twice: the first pass fills the start-target, service-plan, run-plan and
    ''' crossing-exclusion tables from key/value lines split by P97, the second collects every
    ''' GleisID value. KzF reports a missing file or a DienstPlanNextIndex of 0.
    ''' </summary>
    Private Sub P04_AltenAblaufplanEinlesen(ByRef KzF As Boolean)
        Dim a As String = ""
        Dim b As String = ""
        Dim SigInd As Short
        Dim Pfa As String
        Dim Zeiger5 As Short
        Dim n As Byte
        Dim Art5 As String
        Dim ArtS As String

        ' Zeroed so P07 can rebuild the highest used row number from scratch.
        DiPla_Index = 0
        KzF = False

        Pfa = Pfad_PlanEx & "Anlagen_100\Pes\" + EEPAnl_PexName + ".pes"
        If Not IO.File.Exists(Pfa) Then
            KzF = True
            Exit Sub
        End If

        ' Lines are handled in file order, so each Dim line must come before the indexed lines it
        ' sizes: DiPlaDim resets the Temp_DiPla arrays through P05, AbPlaDim sizes the Temp_AbPla
        ' arrays and StaZiDim sizes Temp_StaZi_Signal.
        With IO.File.OpenText(Pfa)
            Try

            Do While .Peek > -1
                Dim s As String = .ReadLine

                ' a gets the key and b the value; every Mid position below counts from the start
                ' of b.
                P97_ParmSeparieren(s, a, b)

                Select Case a

                    Case "StaZiNextInd"
                        Temp_StaZi_Ind = CType(Trim(b), Int16)

                    Case "StaZiDim"
                        Temp_StaZi_Dim = CType(Trim(b), Int16)
                        ReDim Temp_StaZi_Signal(Temp_StaZi_Dim)

                    Case "StaZiSignalA"
                        SigInd = CType((Mid(b, 1, 5)), Short)
                        Temp_StaZi_Signal(SigInd) = Mid(b, 12, 5)

                    Case "DiPlaDim"
                        Temp_DiPla_Dim = CType(Trim(b), Int16)
                        P05_DienstPlanLoeschen(CType(Temp_DiPla_Dim, Short))

                    Case "DienstPlanNextIndex"
                        Temp_Dipla_Index = CType(Trim(b), Int16)

                    Case "DienstPlan"

                        ' Row number at columns 7-11 of the value and a six-character field tag at
                        ' column 13; each tag stores one field of that service-plan row from its
                        ' own fixed column.
                        SigInd = CType(Mid(b, 7, 5), Short)
                        Art5 = Mid(b, 13, 6)

                        Select Case True
                            Case Art5 = "StartS"
                                Temp_DiPla_StartSignalInd(SigInd) = CType(Mid(b, 25, 5), Short)
                            Case Art5 = "AnzAlt"
                                Temp_DiPla_AnzAltZielSig(SigInd) = CType(Mid(b, 27, 1), Byte)
                            Case Art5 = "Richtg"
                                Temp_DiPla_Weg_R(SigInd) = CType(Mid(b, 20, 1), Char)
                            Case Art5 = "AusArt"
                                Temp_DiPla_Auswahl_Art(SigInd) = CType(Mid(b, 20, 1), Char)
                            Case Art5 = "AusKey"
                                Temp_DiPla_Auswahl_Key(SigInd) = Mid(b, 20, Len(b) - 19)
                            Case Art5 = "RichtU"
                                Temp_DiPla_RichtUmkehr(SigInd) = CType(Mid(b, 25, 5), Boolean)
                            Case Art5 = "Priori"
                                ' Older files store True/False here: False maps to 0 and True to
                                ' 2; anything else is read as a single digit.
                                If Mid(b, 24, 5) = "False" Then
                                    Temp_DiPla_Prioritaet(SigInd) = CType(0, Byte)
                                ElseIf Mid(b, 24, 4) = "True" Then
                                    Temp_DiPla_Prioritaet(SigInd) = CType(2, Byte)
                                Else
                                    Temp_DiPla_Prioritaet(SigInd) = CType(Mid(b, 24, 1), Byte)
                                End If
                            Case Art5 = "Verzoe"
                                Temp_DiPla_Verzoegerung(SigInd) = CType(Mid(b, 26, 4), Short)
                            Case Art5 = "SigStH"
                                ' The trimmed length shows whether the value has one or two
                                ' digits: a length of 23 means one digit at column 23, otherwise
                                ' two digits are read from there.
                                n = CType(Len(Trim(b)), Byte)
                                If n = 23 Then
                                    Temp_DiPla_SigStHalt(SigInd) = CType((Mid(b, 23, 1)), Byte)
                                Else
                                    Temp_DiPla_SigStHalt(SigInd) = CType((Mid(b, 23, 2)), Byte)
                                End If
                            Case Art5 = "SigStF"
                                ' Same one-or-two-digit rule, but with the value at column 24.
                                n = CType(Len(Trim(b)), Byte)
                                If n = 24 Then
                                    Temp_DiPla_SigStFahrt(SigInd) = CType((Mid(b, 24, 1)), Byte)
                                Else
                                    Temp_DiPla_SigStFahrt(SigInd) = CType((Mid(b, 24, 2)), Byte)
                                End If
                            Case Art5 = "SigA1F"
                                n = CType(Len(Trim(b)), Byte)
                                If n = 24 Then
                                    Temp_DiPla_SigA1Fahrt(SigInd) = CType((Mid(b, 24, 1)), Byte)
                                Else
                                    Temp_DiPla_SigA1Fahrt(SigInd) = CType((Mid(b, 24, 2)), Byte)
                                End If
                            Case Art5 = "SigA2F"
                                n = CType(Len(Trim(b)), Byte)
                                If n = 24 Then
                                    Temp_DiPla_SigA2Fahrt(SigInd) = CType((Mid(b, 24, 1)), Byte)
                                Else
                                    Temp_DiPla_SigA2Fahrt(SigInd) = CType((Mid(b, 24, 2)), Byte)
                                End If
                            Case Art5 = "Sigkmh"
                                Temp_DiPla_Sigkmh(SigInd) = CType(Mid(b, 20, 3), Short)
                            Case Art5 = "WegWL0"
                                ' Route choice per target slot 0-2 and side: "J" sets True,
                                ' anything else False.
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlL(0, SigInd) = True Else Temp_DiPla_WegWahlL(0, SigInd) = False
                            Case Art5 = "WegWL1"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlL(1, SigInd) = True Else Temp_DiPla_WegWahlL(1, SigInd) = False
                            Case Art5 = "WegWL2"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlL(2, SigInd) = True Else Temp_DiPla_WegWahlL(2, SigInd) = False
                            Case Art5 = "WegWR0"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlR(0, SigInd) = True Else Temp_DiPla_WegWahlR(0, SigInd) = False
                            Case Art5 = "WegWR1"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlR(1, SigInd) = True Else Temp_DiPla_WegWahlR(1, SigInd) = False
                            Case Art5 = "WegWR2"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlR(2, SigInd) = True Else Temp_DiPla_WegWahlR(2, SigInd) = False

                            Case Art5 = "WegWM0"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlM(0, SigInd) = True Else Temp_DiPla_WegWahlM(0, SigInd) = False
                            Case Art5 = "WegWM1"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlM(1, SigInd) = True Else Temp_DiPla_WegWahlM(1, SigInd) = False
                            Case Art5 = "WegWM2"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_WegWahlM(2, SigInd) = True Else Temp_DiPla_WegWahlM(2, SigInd) = False
                            Case Art5 = "ZielGl"

                                ' The slot digit at column 28 picks which of the three target
                                ' alternatives this line fills.
                                Zeiger5 = CType(Mid(b, 28, 1), Byte)
                                ArtS = Mid(b, 30, 8)

                                Select Case ArtS
                                    Case "ZielGlei"
                                        ' A ZielGlei line sets the target index and clears the
                                        ' slot's route strings, so the WegIndex lines that follow
                                        ' rebuild them from scratch.
                                        Temp_DiPla_ZielSignale(Zeiger5, SigInd) = CType(Mid(b, 40, 5), Short)
                                        Temp_DiPla_Weg_I(Zeiger5, SigInd) = Nothing
                                        Temp_DiPla_Weg_K(Zeiger5, SigInd) = Nothing
                                        Temp_DiPla_Weg_W(Zeiger5, SigInd) = Nothing
                                        Temp_DiPla_Weg_O(Zeiger5, SigInd) = Nothing

                                    Case "WegIndex"
                                        ' When the five characters at column 39 are 00000 the
                                        ' route strings start fresh; every later line appends with
                                        ' a comma, e.g. tracks 00012 then 00345 give
                                        ' "00012,00345".
                                        If Mid(b, 39, 5) = "00000" Then
                                            Temp_DiPla_Weg_I(Zeiger5, SigInd) = Mid(b, 51, 5)
                                            Temp_DiPla_Weg_K(Zeiger5, SigInd) = Mid(b, 66, 1)
                                            Temp_DiPla_Weg_W(Zeiger5, SigInd) = Mid(b, 82, 1)
                                            Temp_DiPla_Weg_O(Zeiger5, SigInd) = Mid(b, 98, 2)
                                        Else
                                            Temp_DiPla_Weg_I(Zeiger5, SigInd) = Temp_DiPla_Weg_I(Zeiger5, SigInd) & "," & Mid(b, 51, 5)
                                            Temp_DiPla_Weg_K(Zeiger5, SigInd) = Temp_DiPla_Weg_K(Zeiger5, SigInd) & "," & Mid(b, 66, 1)
                                            Temp_DiPla_Weg_W(Zeiger5, SigInd) = Temp_DiPla_Weg_W(Zeiger5, SigInd) & "," & Mid(b, 82, 1)
                                            Temp_DiPla_Weg_O(Zeiger5, SigInd) = Temp_DiPla_Weg_O(Zeiger5, SigInd) & "," & Mid(b, 98, 2)
                                        End If

                                End Select

                            Case Art5 = "KzAkti"
                                If Mid(b, 20, 1) = "J" Then Temp_DiPla_KzAktiv(SigInd) = True Else Temp_DiPla_KzAktiv(SigInd) = False

                        End Select

                    Case "AbPlaDim"
                        Temp_AbPla_Dim = CType(Trim(b), Int16)
                        ' Every Temp_AbPla array gets the same upper bound, so row numbers from
                        ' AbPla lines must not exceed it.
                        ReDim Temp_AbPla_Auswahl_Art(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_Auswahl_Key(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_StartSig(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_ZielSig(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_SigStHalt(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_SigStFahrt(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_SigA1Fahrt(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_SigA2Fahrt(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_Sigkmh(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_RichtUmkehr(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_Verzoegerung(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_Prioritaet(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_KzStdVerbind(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_TeiltartZiel(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_WeichenStr(Temp_AbPla_Dim)
                        ReDim Temp_AbPla_DiPlaZeilen(Temp_AbPla_Dim)


                    Case "AblaufPlanNextIndex"
                        Temp_AbPla_Ind = CType(Trim(b), Int16)

                    Case "AbPla"
                        ' Run-plan row number at columns 7-9 of the value and field tag at column
                        ' 11.
                        SigInd = CType(Mid(b, 7, 3), Short)
                        ArtS = Mid(b, 11, 6)

                        Select Case ArtS
                            Case "AuswAr"
                                ' An AuswAr line carries most fields of the row at fixed columns;
                                ' "J" flags become True, anything else False.
                                Temp_AbPla_Auswahl_Art(SigInd) = CType(Mid(b, 19, 1), Char)
                                Temp_AbPla_StartSig(SigInd) = Mid(b, 30, 5)
                                If Mid(b, 45, 1) = "J" Then Temp_AbPla_RichtUmkehr(SigInd) = True Else Temp_AbPla_RichtUmkehr(SigInd) = False
                                Temp_AbPla_Verzoegerung(SigInd) = CType(Mid(b, 52, 4), Short)
                                Temp_AbPla_Prioritaet(SigInd) = CType(Mid(b, 62, 1), Byte)
                                If Mid(b, 72, 1) = "J" Then
                                    Temp_AbPla_KzStdVerbind(SigInd) = True
                                Else
                                    Temp_AbPla_KzStdVerbind(SigInd) = False
                                End If
                                Temp_AbPla_SigStHalt(SigInd) = CType(Mid(b, 82, 3), Byte)
                                Temp_AbPla_SigStFahrt(SigInd) = CType(Mid(b, 97, 3), Byte)
                                Temp_AbPla_SigA1Fahrt(SigInd) = CType(Mid(b, 112, 3), Byte)
                                Temp_AbPla_SigA2Fahrt(SigInd) = CType(Mid(b, 127, 3), Byte)
                                Temp_AbPla_Sigkmh(SigInd) = CType(Mid(b, 138, 3), Short)

                            Case "AuswKe"
                                ' Takes up to 30 characters from column 19, trimmed.
                                Temp_AbPla_Auswahl_Key(SigInd) = Trim(Mid(b, 19, 30))

                            Case "ZielSi"
                                Temp_AbPla_ZielSig(SigInd) = Mid(b, 19, Len(b) - 18)

                            Case "WeiStr"
                                Temp_AbPla_WeichenStr(SigInd) = Mid(b, 18, Len(b) - 17)

                            Case "DiplZl"
                                Temp_AbPla_DiPlaZeilen(SigInd) = Mid(b, 18, Len(b) - 17)

                            Case "TeilSi"
                                Temp_AbPla_TeiltartZiel(SigInd) = Mid(b, 19, Len(b) - 18)

                        End Select

                    Case "KrzAusschl"
                        'Initialisierung der Kreuzungs_Ausschluesse-Temparrays:
                        Temp_Krz_Ausschl_G1(Temp_Krz_Ausschl_Ind) = CType((Mid(b, 12, 6)), Integer)
                        Temp_Krz_Ausschl_G2(Temp_Krz_Ausschl_Ind) = CType((Mid(b, 26, 6)), Integer)
                        Temp_Krz_Ausschl_KID(Temp_Krz_Ausschl_Ind) = CType((Mid(b, 41, 5)), Short)
                        Temp_Krz_Ausschl_Ind += 1
                        'Überlauf-Prüfung: --------------------------------------------
                        If Temp_Krz_Ausschl_Ind > Temp_Krz_Ausschl_Dim Then
                            Temp_Krz_Ausschl_Dim += 1
                            ReDim Preserve Temp_Krz_Ausschl_G1(Temp_Krz_Ausschl_Dim)
                            ReDim Preserve Temp_Krz_Ausschl_G2(Temp_Krz_Ausschl_Dim)
                            ReDim Preserve Temp_Krz_Ausschl_KID(Temp_Krz_Ausschl_Dim)
                        End If
                End Select

            Loop

            Finally
                .Close()
            End Try

            ' A file without DienstPlanNextIndex, or with 0, counts as failed and stops the
            ' restore in P03.
            If Temp_Dipla_Index = 0 Then KzF = True

        End With

        ' Second pass over the same file, needed only for the GleisID lines.
        With IO.File.OpenText(Pfa)
            Try


            Do While .Peek > -1
                Dim s As String = .ReadLine

                P97_ParmSeparieren(s, a, b)

                Select Case a

                    Case "GleisID"
                        ' Convert.ToInt32 raises an exception on a non-numeric value; Finally
                        ' still closes the reader and the exception goes up to the caller.
                        Temp_EEP_GleisId(Temp_EEP_Ind) = Convert.ToInt32(b)
                        Temp_EEP_Ind += 1
                        'Überlauf-Prüfung: --------------------------------------------
                        If Temp_EEP_Ind > Temp_EEP_Dim Then
                            Temp_EEP_Dim += 10
                            ReDim Preserve Temp_EEP_GleisId(Temp_EEP_Dim)
                        End If
                End Select

            Loop

            Finally
                .Close()
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Gives every Temp_DiPla array the upper bound d, with all values cleared, and zeroes index
    ''' and dimension. Each row's three target slots get Short.MaxValue as the unused marker that
    ''' P03 tests; only row 0 gets that marker for its start index.
    ''' </summary>
    Private Sub P05_DienstPlanLoeschen(ByVal d As Short)
        'zum manuellen Löschen des Dienstplans.

        ReDim Temp_DiPla_StartSignalInd(d)
        ReDim Temp_DiPla_ZielSignale(2, d)
        ReDim Temp_DiPla_AnzAltZielSig(d)
        ReDim Temp_DiPla_Weg_R(d)
        ReDim Temp_DiPla_Weg_I(2, d)
        ReDim Temp_DiPla_Weg_K(2, d)
        ReDim Temp_DiPla_Weg_W(2, d)
        ReDim Temp_DiPla_Weg_O(2, d)
        ReDim Temp_DiPla_Auswahl_Art(d)
        ReDim Temp_DiPla_Auswahl_Key(d)
        ReDim Temp_DiPla_RichtUmkehr(d)
        ReDim Temp_DiPla_Prioritaet(d)
        ReDim Temp_DiPla_Verzoegerung(d)
        ReDim Temp_DiPla_SigStHalt(d)
        ReDim Temp_DiPla_SigStFahrt(d)
        ReDim Temp_DiPla_SigA1Fahrt(d)
        ReDim Temp_DiPla_SigA2Fahrt(d)
        ReDim Temp_DiPla_Sigkmh(d)
        ReDim Temp_DiPla_Anmeldung(d)
        ReDim Temp_DiPla_AnmeldSlot(d)

        ReDim Temp_DiPla_WegWahlL(2, d)
        ReDim Temp_DiPla_WegWahlR(2, d)
        ReDim Temp_DiPla_WegWahlM(2, d)

        ReDim Temp_DiPla_KzAktiv(d)
        ReDim Temp_DiPla_UrsprZeile(d)

        Temp_Dipla_Index = 0
        Temp_DiPla_Dim = 0

        Temp_DiPla_StartSignalInd(0) = Short.MaxValue
        For n As Short = 0 To d
            Temp_DiPla_ZielSignale(0, n) = Short.MaxValue
            Temp_DiPla_ZielSignale(1, n) = Short.MaxValue
            Temp_DiPla_ZielSignale(2, n) = Short.MaxValue
        Next n
    End Sub

    ''' <summary>
    ''' Appends one message for saved row A: its start signal, targets, standard-connection flag as
    ''' "Ja" or "Nein", train key and remark b.
    ''' </summary>
    Private Sub P06_MeldungenVerwalten(ByVal A As Short, ByVal b As String)
        Dim StdVerb As String = Nothing

        Meld_Start(Meld_Ind) = Temp_AbPla_StartSig(A)
        Meld_Ziele(Meld_Ind) = Temp_AbPla_ZielSig(A)
        If Temp_AbPla_KzStdVerbind(A) Then
            Meld_StdVerb(Meld_Ind) = "Ja"
        Else
            Meld_StdVerb(Meld_Ind) = "Nein"
        End If
        Meld_Bemerk(Meld_Ind) = b
        Meld_Zuege(Meld_Ind) = Temp_AbPla_Auswahl_Key(A)

        Meld_Ind += 1
        ' Grows all five arrays by one when full, so the next call always has a free slot.
        If Meld_Ind > Meld_Dim Then
            Meld_Dim += 1
            ReDim Preserve Meld_Start(Meld_Dim)
            ReDim Preserve Meld_Ziele(Meld_Dim)
            ReDim Preserve Meld_StdVerb(Meld_Dim)
            ReDim Preserve Meld_Zuege(Meld_Dim)
            ReDim Preserve Meld_Bemerk(Meld_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Carries saved row A into the shared tables: unless dropped, appends it to the AbPla arrays,
    ''' then for each service-plan row listed in DipZeile copies the Temp_DiPla fields into DiPla.
    ''' </summary>
    Private Sub P07_AblaufplanZeileUebernehmen(ByVal A As Short)
        Dim k As Short
        Dim n As Byte
        Dim Sta As Short

        If Not KzDiplLoe Then
            AbPla_Auswahl_Art(AbPla_Ind) = Temp_AbPla_Auswahl_Art(A)
            AbPla_Auswahl_Key(AbPla_Ind) = Temp_AbPla_Auswahl_Key(A)
            AbPla_StartSig(AbPla_Ind) = Temp_AbPla_StartSig(A)
            AbPla_ZielSig(AbPla_Ind) = Temp_AbPla_ZielSig(A)
            AbPla_SigStHalt(AbPla_Ind) = Temp_AbPla_SigStHalt(A)
            AbPla_SigStFahrt(AbPla_Ind) = Temp_AbPla_SigStFahrt(A)
            AbPla_SigA1Fahrt(AbPla_Ind) = Temp_AbPla_SigA1Fahrt(A)
            AbPla_SigA2Fahrt(AbPla_Ind) = Temp_AbPla_SigA2Fahrt(A)
            AbPla_Sigkmh(AbPla_Ind) = Temp_AbPla_Sigkmh(A)
            AbPla_RichtUmkehr(AbPla_Ind) = Temp_AbPla_RichtUmkehr(A)
            AbPla_Verzoegerung(AbPla_Ind) = Temp_AbPla_Verzoegerung(A)
            AbPla_Prioritaet(AbPla_Ind) = Temp_AbPla_Prioritaet(A)
            AbPla_KzStdVerbind(AbPla_Ind) = Temp_AbPla_KzStdVerbind(A)
            AbPla_TeiltartZiel(AbPla_Ind) = Temp_AbPla_TeiltartZiel(A)
            AbPla_WeichenStr(AbPla_Ind) = Temp_AbPla_WeichenStr(A)
            AbPla_DiPlaZeilen(AbPla_Ind) = Temp_AbPla_DiPlaZeilen(A)

            AbPla_Ind += 1
            If AbPla_Ind > AbPla_Dim Then
                AbPla_Dim += 1
                ReDim Preserve AbPla_Auswahl_Art(AbPla_Dim)
                ReDim Preserve AbPla_Auswahl_Key(AbPla_Dim)
                ReDim Preserve AbPla_StartSig(AbPla_Dim)
                ReDim Preserve AbPla_ZielSig(AbPla_Dim)
                ReDim Preserve AbPla_SigStHalt(AbPla_Dim)
                ReDim Preserve AbPla_SigStFahrt(AbPla_Dim)
                ReDim Preserve AbPla_SigA1Fahrt(AbPla_Dim)
                ReDim Preserve AbPla_SigA2Fahrt(AbPla_Dim)
                ReDim Preserve AbPla_Sigkmh(AbPla_Dim)
                ReDim Preserve AbPla_RichtUmkehr(AbPla_Dim)
                ReDim Preserve AbPla_Verzoegerung(AbPla_Dim)
                ReDim Preserve AbPla_Prioritaet(AbPla_Dim)
                ReDim Preserve AbPla_KzStdVerbind(AbPla_Dim)
                ReDim Preserve AbPla_TeiltartZiel(AbPla_Dim)
                ReDim Preserve AbPla_WeichenStr(AbPla_Dim)
                ReDim Preserve AbPla_DiPlaZeilen(AbPla_Dim)
            End If
        End If

        For k = 0 To DipZeile_Ind - 1
            Sta = CType(DipZeile(k), Short)
            ' DiPla grows straight to the needed row number, e.g. with DiPla_Dim 3 and row 7 it
            ' becomes 7; the rows between start out empty.
            If Sta > DiPla_Dim Then
                'Dienstplan um eine Zeile erweitern
                DiPla_Dim = Sta
                ReDim Preserve DiPla_StartSignalInd(DiPla_Dim)
                ReDim Preserve DiPla_ZielSignale(2, DiPla_Dim)
                ReDim Preserve DiPla_AnzAltZielSig(DiPla_Dim)
                ReDim Preserve DiPla_Weg_R(DiPla_Dim)
                ReDim Preserve DiPla_Weg_I(2, DiPla_Dim)
                ReDim Preserve DiPla_Weg_K(2, DiPla_Dim)
                ReDim Preserve DiPla_Weg_W(2, DiPla_Dim)
                ReDim Preserve DiPla_Weg_O(2, DiPla_Dim)

                ReDim Preserve DiPla_Auswahl_Art(DiPla_Dim)
                ReDim Preserve DiPla_Auswahl_Key(DiPla_Dim)
                ReDim Preserve DiPla_RichtUmkehr(DiPla_Dim)
                ReDim Preserve DiPla_Prioritaet(DiPla_Dim)
                ReDim Preserve DiPla_Verzoegerung(DiPla_Dim)
                ReDim Preserve DiPla_SigStHalt(DiPla_Dim)
                ReDim Preserve DiPla_SigStFahrt(DiPla_Dim)
                ReDim Preserve DiPla_SigA1Fahrt(DiPla_Dim)
                ReDim Preserve DiPla_SigA2Fahrt(DiPla_Dim)
                ReDim Preserve DiPla_Sigkmh(DiPla_Dim)
                ReDim Preserve DiPla_Anmeldung(DiPla_Dim)
                ReDim Preserve DiPla_AnmeldSlot(DiPla_Dim)

                ReDim Preserve DiPla_WegWahlL(2, DiPla_Dim)
                ReDim Preserve DiPla_WegWahlR(2, DiPla_Dim)
                ReDim Preserve DiPla_WegWahlM(2, DiPla_Dim)

                ReDim Preserve DiPla_KzAktiv(DiPla_Dim)
                ReDim Preserve DiPla_UrsprZeile(DiPla_Dim)
            End If

            ' Only rows without a selection key yet are filled, so a service-plan row shared by
            ' several run-plan rows keeps the values of the first row that reaches it.
            If DiPla_Auswahl_Key(Sta) = Nothing Then
                ' A dropped row still occupies its service-plan slots but has no start signal and
                ' is inactive.
                If KzDiplLoe Then
                    DiPla_StartSignalInd(Sta) = Short.MaxValue
                    DiPla_KzAktiv(Sta) = False
                Else
                    DiPla_StartSignalInd(Sta) = Temp_DiPla_StartSignalInd(Sta)
                    DiPla_KzAktiv(Sta) = True
                End If
                For n = 0 To 2
                    DiPla_ZielSignale(n, Sta) = Temp_DiPla_ZielSignale(n, Sta)
                Next n
                DiPla_AnzAltZielSig(Sta) = Temp_DiPla_AnzAltZielSig(Sta)
                DiPla_Weg_R(Sta) = Temp_DiPla_Weg_R(Sta)
                For n = 0 To 2
                    DiPla_Weg_I(n, Sta) = Temp_DiPla_Weg_I(n, Sta)
                    DiPla_Weg_K(n, Sta) = Temp_DiPla_Weg_K(n, Sta)
                    DiPla_Weg_W(n, Sta) = Temp_DiPla_Weg_W(n, Sta)
                    DiPla_Weg_O(n, Sta) = Temp_DiPla_Weg_O(n, Sta)
                Next n
                DiPla_Auswahl_Art(Sta) = Temp_DiPla_Auswahl_Art(Sta)
                DiPla_Auswahl_Key(Sta) = Temp_DiPla_Auswahl_Key(Sta)

                DiPla_RichtUmkehr(Sta) = Temp_DiPla_RichtUmkehr(Sta)
                DiPla_Prioritaet(Sta) = Temp_DiPla_Prioritaet(Sta)
                DiPla_Verzoegerung(Sta) = Temp_DiPla_Verzoegerung(Sta)
                DiPla_SigStHalt(Sta) = Temp_DiPla_SigStHalt(Sta)
                DiPla_SigStFahrt(Sta) = Temp_DiPla_SigStFahrt(Sta)
                DiPla_SigA1Fahrt(Sta) = Temp_DiPla_SigA1Fahrt(Sta)
                DiPla_SigA2Fahrt(Sta) = Temp_DiPla_SigA2Fahrt(Sta)
                DiPla_Sigkmh(Sta) = Temp_DiPla_Sigkmh(Sta)
                DiPla_Anmeldung(Sta) = Temp_DiPla_Anmeldung(Sta)
                DiPla_AnmeldSlot(Sta) = Temp_DiPla_AnmeldSlot(Sta)

                For n = 0 To 2
                    DiPla_WegWahlL(n, Sta) = Temp_DiPla_WegWahlL(n, Sta)
                    DiPla_WegWahlR(n, Sta) = Temp_DiPla_WegWahlR(n, Sta)
                    DiPla_WegWahlM(n, Sta) = Temp_DiPla_WegWahlM(n, Sta)
                Next n

                ' DiPla_Index stays one past the highest row written, e.g. rows 2 and 5 give 6.
                If Sta > DiPla_Index - 1 Then
                    DiPla_Index = Sta + 1
                End If
            End If
        Next k
    End Sub

    ''' <summary>
    ''' Replaces the shared crossing-exclusion table with the entries read from the file; with no
    ''' entries it keeps a single unused slot and a count of 0.
    ''' </summary>
    Private Sub P08_KreuzungsAusschluesseWiederherstellen()
        Dim n As Short

        'Initialisierung der Kreuzungs_Ausschluesse-Tabelle:
        ReDim Krz_Ausschl_G1(0)
        ReDim Krz_Ausschl_G2(0)
        ReDim Krz_Ausschl_KID(0)
        Krz_Ausschl_Ind = 0
        Krz_Ausschl_Dim = 0

        'Daten in Haupt-Kreuzungs_Ausschluesse-Arrays übertragen
        For n = 0 To Temp_Krz_Ausschl_Ind - 1
            Krz_Ausschl_G1(Krz_Ausschl_Ind) = Temp_Krz_Ausschl_G1(n)
            Krz_Ausschl_G2(Krz_Ausschl_Ind) = Temp_Krz_Ausschl_G2(n)
            Krz_Ausschl_KID(Krz_Ausschl_Ind) = Temp_Krz_Ausschl_KID(n)
            Krz_Ausschl_Ind += 1
            '---------------------------------------------
            If Krz_Ausschl_Ind > Krz_Ausschl_Dim Then	'   Überlauf-Prüfung:
                Krz_Ausschl_Dim += 1
                ReDim Preserve Krz_Ausschl_G1(Krz_Ausschl_Dim)
                ReDim Preserve Krz_Ausschl_G2(Krz_Ausschl_Dim)
                ReDim Preserve Krz_Ausschl_KID(Krz_Ausschl_Dim)
            End If
        Next n

    End Sub
End Class

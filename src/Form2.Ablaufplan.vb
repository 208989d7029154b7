' Checks a planned service row for contradictions, turns an accepted row into an entry of the
' sequence plan and shows that plan in ListView1. The sequence plan is held in the parallel AbPla_
' arrays. P31 compares a new start signal and selection with the AbPla_ rows already stored, and
' P31A compares it with the DiPla_ rows. Both report through the shared Fehl_ fields, which P98
' resets and P99 raises. P40 appends one row at AbPla_Ind, so AbPla_Ind is both the row count and
' the next free slot, and P42 rebuilds the list from rows 0 to AbPla_Ind - 1. P32 and P40 both
' read the track lists that P29 leaves in Temp_Parm1, so each reads them right after its own P29
' call.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "Programmteil P31"
    ''' <summary>
    ''' Tests whether signal SigId may start a new plan row under the current Auswahl_Art and
    ''' Auswahl_Key. Sind returns the signal index found by P93. KzFehl returns True when a rule
    ''' fails, and in that case the error has already been reported through P99.
    ''' </summary>
    Private Sub P31_DienstplanWiderspruecheTeil1(ByVal SigId As String, ByRef Sind As Short, ByRef KzFehl As Boolean)
        'Unterprogramm 3/7/3 zum Prüfen der betr. Dienstplanzeile auf Widersprüche 
        'Suffix Teil1: Widerspruchsprüfung
        Dim Sid As String = Nothing 'Neue Sig-ID/ Segment-ID
        Dim IdNr As Short           'Numerischer Anteil der SignalID 
        Dim Jnn As Short            'Schleifenindizes 
        Dim Knn As Short            'Schleifenindizes
        Dim Route As String = Nothing 'Route aus F&P eines Zuges
        Dim ArtText As String
        'Ein Signal kann auf einer Fahrstr. nur einmal als Startsignal vorkommen, das momentane Startsignal darf deshalb noch nicht in irg.einer 
        'Dimensio (3für Einfahrt, Fahrstr u. Ausfahrt) auftreten. Auswahlart 'A silt für jede Zeile (Flag DiPla_KzGesperrt wird in 3/7/4 gesetzt)
        ArtText = Nothing
        KzFehl = False
        ' Error fields are cleared first so that codes and inserts from an earlier check cannot
        ' leak into this report.
        Call P98_FehlerBehandlungGrundstellen()  'Grundstellen Fehlerarten zurücksetzen 
        IdNr = CShort(SigId)
        ' Stored start signals are compared in the form S plus four digits. For example, SigId
        ' "12" gives IdNr 12 and Sid "S0012".
        Sid = "S" & IdNr.ToString("0000")
        ' Sind is filled here, and the track-type test right below depends on it.
        Call P93_BrueckeSignalIdZuSignalInd(SigId, Sind, KzFehl)  'Brückensubroutine: Umlage SigID auf Indizes Signaldimensionen; nur Vergleich
        'Kein Dienstplan für Langsamfahrstellen 
        If EEP_GleisTyp(StaZi_GleisIndex(Sind)) = "K" Then
            KzFehl = True
            Fehl_Code = "E-E02-P3110"
            Fehl_Detail = True
            GoTo Rücksprung
        End If
        ' Selection E needs at least one earlier row, so with AbPla_Ind = 0 it is refused before
        ' the loop starts.
        If Auswahl_Art = "E" AndAlso AbPla_Ind = 0 Then 'Freigabe Restliche: Prüfen ob schon Erste
            Fehl_Code = "E-E02-P3106"
            KzFehl = True
            GoTo Rücksprung
        End If
        ' Only earlier rows with the same start signal matter. Each Case below applies the rule
        ' for the current selection type against that row's type and key.
        For Jnn = 0 To AbPla_Ind - 1
            If AbPla_StartSig(Jnn) = Sid Then
                Select Case Auswahl_Art                     'Prüfung: Signal = Startsig. auf Fahrstr., Zug od. Route mehrmals
                    Case "Z"                                        'Fahrstraße / Zug 
                        ' For a train selection, the same train already at this signal or an
                        ' all-trains row there is a direct contradiction and ends the check at
                        ' once.
                        If AbPla_Auswahl_Key(Jnn) = Auswahl_Key Then
                            KzFehl = True
                            Fehl_Code = "E-E02-P3101"
                            Fehl_Inserts(0) = Auswahl_Key
                            Fehl_Inserts(1) = (Jnn + 1).ToString
                            GoTo Rücksprung
                        End If
                        If AbPla_Auswahl_Key(Jnn) = "Alle" Then
                            KzFehl = True
                            Fehl_Code = "E-E02-P3108"
                            Fehl_Inserts(0) = Auswahl_Key
                            Fehl_Inserts(1) = (Jnn + 1).ToString
                            Fehl_Detail = True
                            GoTo Rücksprung
                        End If
                        ' An earlier route row conflicts when the route of the selected train,
                        ' looked up in the FuP_ lists, equals that row's key. Exit For leaves only
                        ' the FuP_ search, so the scan of further rows continues with KzFehl
                        ' already True.
                        If AbPla_Auswahl_Art(Jnn) = "R" Then          'Besonderer Fall: Route innerhalb Zug ist Teilmenge aktuelle Route
                            For Knn = 0 To FuP_Ind - 1
                                If FuP_ZugID(Knn) = Auswahl_Key Then
                                    Route = FuP_Route(Knn)
                                    If AbPla_Auswahl_Key(Jnn) = Route Then
                                        KzFehl = True
                                        Fehl_Code = "E-E02-P3102"
                                        Fehl_Inserts(0) = Auswahl_Key
                                        Fehl_Inserts(1) = Route
                                        Fehl_Inserts(2) = (Jnn + 1).ToString
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    ' A route selection mirrors the train case: the same route or an all-trains
                    ' row at this signal ends the check.
                    Case "R"                                        'Fahrstraße / Route 
                        If AbPla_Auswahl_Key(Jnn) = Auswahl_Key Then
                            KzFehl = True
                            Fehl_Code = "E-E02-P3103"
                            Fehl_Inserts(0) = Auswahl_Key
                            Fehl_Inserts(1) = (Jnn + 1).ToString
                            GoTo Rücksprung
                        End If
                        If AbPla_Auswahl_Key(Jnn) = "Alle" Then
                            KzFehl = True
                            Fehl_Code = "E-E02-P3109"
                            Fehl_Inserts(0) = Auswahl_Key
                            Fehl_Inserts(1) = (Jnn + 1).ToString
                            Fehl_Detail = True
                            GoTo Rücksprung
                        End If
                        ' Here the lookup runs the other way. The train named in the earlier row
                        ' is found in FuP_, and its route is compared with the route now selected.
                        If AbPla_Auswahl_Art(Jnn) = "Z" Then          'Besonderer Fall: Aktuelle Route ist Str. einer akt. Fahrt eines Zuges
                            For Knn = 0 To FuP_Ind - 1
                                If FuP_ZugID(Knn) = AbPla_Auswahl_Key(Jnn) Then
                                    Route = FuP_Route(Knn)
                                    If Auswahl_Key = Route Then
                                        KzFehl = True
                                        Fehl_Code = "E-E02-P3104"
                                        Fehl_Inserts(0) = Auswahl_Key
                                        Fehl_Inserts(1) = FuP_ZugID(Knn)
                                        Fehl_Inserts(2) = (Jnn + 1).ToString
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    ' Selection A tolerates no earlier row of any type at the same start signal.
                    ' ArtText names that row's type for the message.
                    Case "A"
                        KzFehl = True
                        Select Case AbPla_Auswahl_Art(Jnn)
                            Case "Z" : ArtText = "Zug"
                            Case "R" : ArtText = "Route"
                            Case "A" : ArtText = "Alle (oder bei Standard-Verbind. explizit)"
                            Case "E" : ArtText = "Alle anderen"
                        End Select
                        Fehl_Code = "E-E02-P3105"
                        Fehl_Inserts(0) = (Jnn + 1).ToString
                        Fehl_Inserts(1) = ArtText
                        GoTo Rücksprung
                    Case "E"
                        If AbPla_Ind = 0 Then 'Freigabe Restliche: Prüfen ob schon Erste
                            Fehl_Code = "E-E02-P3106"
                            KzFehl = True
                            GoTo Rücksprung
                        End If
                        ' Selection E is refused when an A row already exists for this signal
                        ' (P3107).
                        If AbPla_Auswahl_Art(Jnn) = "A" Then 'Letzte Dienstplan-Zeile
                            Fehl_Code = "E-E02-P3107"
                            KzFehl = True
                            GoTo Rücksprung
                        End If
                End Select
            End If
        Next
' Every failure lands here, and KzFehl decides whether P99 is called with error type E.
Rücksprung:
        If Not KzFehl Then Exit Sub
        Fehl_Art = "E"
        Call P99_FehlerBehandlung() 'Unterprogramm 0: Allgemeine Programmfehlerbehandlung (Aufruf mit EndeKz)
    End Sub
    ''' <summary>
    ''' Checks the DiPla_ rows for a start signal that a row other than type A also uses. It reads
    ''' the form-level Sind, which P93 in P31 fills. The local Auswahl_Art hides the member of the
    ''' same name that P31 uses.
    ''' </summary>
    Private Sub P31A_AblaufplanWidersprueche(ByRef KzFehl As Boolean)
        'Unterprogramm 3/7/3A zum Prüfen des Ablaufplans auf Widersprüche
        'Vielfachverwendung von Startsignal in mehr als einer Dienstplan-Zeile
        Dim Auswahl_Art As Char  'Abfragefeld
        Dim Jnn As Short     'Allgemeiner Schlüssel
        KzFehl = False
        ' With no rows there is nothing to compare, and KzFehl stays False.
        If DiPla_Index < 1 Then GoTo Rücksprung
        For Jnn = 0 To DiPla_Index - 1
            Auswahl_Art = DiPla_Auswahl_Art(Jnn)
            If DiPla_StartSignalInd(Jnn) = Sind Then
                ' Only the first matching row that is not type A is reported, with its signal name
                ' as the insert.
                If Not Auswahl_Art = "A" Then
                    Call P98_FehlerBehandlungGrundstellen() 'Unterprogramm 0: Grundstellungen Fehlerarten zurücksetzen
                    Fehl_Art = "E"
                    Fehl_Code = "E-E02-P31A1"
                    Fehl_Inserts(0) = StaZi_Signal(Sind)
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung() 'Unterprogramm 0: Allgemeine Programmfehlerbehandlung (Aufruf mit EndeKz)
                    KzFehl = True
                    GoTo Rücksprung
                End If
            End If
        Next
Rücksprung:
    End Sub
#End Region   'Ende Programmteil P31
#Region "Programmteil P32"
    ''' <summary>
    ''' Collects the route tracks of every active standard-connection row in StdAktZeilen into row 0
    ''' of the WeiSt_ tables, in route order. WeiSt_Ind(0) is reset first, so each call rebuilds the
    ''' list rather than extending it.
    ''' </summary>
    Private Sub P32_WeichenstrassenZusammenfuehren()

        Dim Gleis As Integer                       'Gleisnummer aus P29
        Dim Inn As Short                           'Schleifenindex Standard-Wege
        Dim Jnn As Short                           'Schleifenindex

        WeiSt_Ind(0) = 0
        For Inn = 0 To StdAktZeilen_Ind - 1  'Steuerschleife-1 für Standard-Wege
            ' P29 resolves the route in DiPla_Weg_I(0, row) into Temp_Parm1 with Temp_Parm1_Ind
            ' entries. A route that resolves to nothing adds no tracks.
            Call P29_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(0, StdAktZeilen(Inn)), 1)   'Unterp. 3/7/2_2: Route in Einzelweg-Teilstücke auflösen
            If Temp_Parm1_Ind <> 0 Then
                For Jnn = 0 To Temp_Parm1_Ind - 1                                           'Steuerschleife-2 fuer Standardwege, Gleisindizes im Weg mit WeiSt gleichziehen
                    Gleis = Convert.ToInt32(Temp_Parm1(Jnn))
                    WeiSt_Gleis(0, WeiSt_Ind(0)) = Gleis
                    WeiSt_Ind(0) = WeiSt_Ind(0) + 1
                    ' After each append, WeiSt_Ind(0) is the next free column. Once it passes
                    ' Weist_Dim, all eleven WeiSt_ tables grow by 10 columns together and keep
                    ' their three rows. Example: with Weist_Dim 10, writing column 10 makes the
                    ' index 11, so Weist_Dim becomes 20 before the next write.
                    If WeiSt_Ind(0) > Weist_Dim Then
                        Weist_Dim = Weist_Dim + 10
                        ReDim Preserve WeiSt_Gleis(2, Weist_Dim)
                        ReDim Preserve WeiSt_KoPunkt(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiStF(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiStA(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiStK(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiSt1(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiSt2(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiSt3(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiSt4(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzWeiWeg(2, Weist_Dim)
                        ReDim Preserve WeiSt_KzAnOrt(2, Weist_Dim)
                    End If
                Next
            End If
        Next

    End Sub
#End Region   'Ende Programmteil P32
    'Subprogramm übernommen aus 3/0      ****************************************
    Private Sub P35_CheckStdVerbBereichtsAngelegt(ByVal Sid As String, ByVal Zid As String, _
            ByRef KzVorh As Boolean, ByRef I As Short)
        'Unterprogramm 3/0A zum Prüfen ob Std.-Verb.-Strecke Bereichten angelegt ist
        'Übernommen aus 00A
        Dim Key As String = "nnnn,nnnn"           'Arbeitsschlüsel
        Dim Jnn As Short                          'Allgemeiner Schlüssel
        KzVorh = False
        ' The Mid statement overwrites the placeholders in place, so Sid "0012" and Zid "0034"
        ' give "0012,0034". A shorter part replaces only as many characters as it has.
        Mid(Key, 1, 4) = Sid
        Mid(Key, 6, 4) = Zid
        For Jnn = 0 To StaVerb_Ind
            If StaVerb_Signale(Jnn) = Key Then
                I = Jnn
                If StaVerb_KzVerwend(Jnn) Then KzVorh = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies plan row ErsteDiPlaZeile into a new AbPla_ row at AbPla_Ind, then advances the index.
    ''' For a ticked standard connection it copies the chain of rows in StdAktZeilen instead.
    ''' Signals, ways and row lists are stored as comma-separated display text.
    ''' </summary>
    Private Sub P40_AblaufplanUebernehmenUndAnzeigen()
        'Unterprogramm 3/7/4P zum Übernehmen der Einzelzeile der Dienstplanung in den Ablaufplan
        Dim Gleis As Integer               'Temporäre Gleisnummer
        Dim DiPla_Ind As Short             'Dienstplan-Indize auf aktuell betr. Zeile
        Dim Jnn As Byte                    'Schleifenindex 1
        Dim Knn As Short                   'Schleifenindex 2
        Dim Widerspr As Boolean = False    'Kennzeichen bei Redundanzen
        DiPla_Ind = ErsteDiPlaZeile
        ' A standard connection is stored as type A with the Label3 text as its key, and P42 later
        ' shows that key unchanged.
        If KzStdWeg Then      'Standard-Verbindung ist angekreuzt
            AbPla_Auswahl_Art(AbPla_Ind) = "A"
            AbPla_Auswahl_Key(AbPla_Ind) = Trim(Label3.Text)
        Else
            AbPla_Auswahl_Art(AbPla_Ind) = DiPla_Auswahl_Art(DiPla_Ind)
            AbPla_Auswahl_Key(AbPla_Ind) = DiPla_Auswahl_Key(DiPla_Ind)
        End If
        AbPla_StartSig(AbPla_Ind) = StaZi_Signal(DiPla_StartSignalInd(DiPla_Ind))
        AbPla_ZielSig(AbPla_Ind) = Nothing
        If KzStdWeg Then
            ' For a standard connection, the target is the first target of the last chain row,
            ' which is where the whole chain ends.
            AbPla_ZielSig(AbPla_Ind) = StaZi_Signal(DiPla_ZielSignale(0, StdAktZeilen(StdAktZeilen_Ind - 1)))
        Else
            AbPla_ZielSig(AbPla_Ind) = StaZi_Signal(DiPla_ZielSignale(0, DiPla_Ind))
            ' Up to two further targets are appended with ", ", and 32767 in a slot means no
            ' further target follows. Example: targets S0020 and S0030 give "S0020, S0030".
            For Jnn = 1 To 2
                If DiPla_ZielSignale(Jnn, DiPla_Ind) = 32767 Then Exit For
                AbPla_ZielSig(AbPla_Ind) = AbPla_ZielSig(AbPla_Ind) & ", " & StaZi_Signal(DiPla_ZielSignale(Jnn, DiPla_Ind))
            Next
        End If
        AbPla_SigStHalt(AbPla_Ind) = DiPla_SigStHalt(DiPla_Ind)
        AbPla_SigStFahrt(AbPla_Ind) = DiPla_SigStFahrt(DiPla_Ind)
        AbPla_SigA1Fahrt(AbPla_Ind) = DiPla_SigA1Fahrt(DiPla_Ind)
        AbPla_SigA2Fahrt(AbPla_Ind) = DiPla_SigA2Fahrt(DiPla_Ind)
        AbPla_Sigkmh(AbPla_Ind) = DiPla_Sigkmh(DiPla_Ind)
        ' A reversal flag that is already True in this slot is kept. Only a False slot takes the
        ' value from the plan row.
        If Not AbPla_RichtUmkehr(AbPla_Ind) Then
            AbPla_RichtUmkehr(AbPla_Ind) = DiPla_RichtUmkehr(DiPla_Ind)
        End If
        AbPla_Verzoegerung(AbPla_Ind) = DiPla_Verzoegerung(DiPla_Ind)
        AbPla_Prioritaet(AbPla_Ind) = DiPla_Prioritaet(DiPla_Ind)
        AbPla_KzStdVerbind(AbPla_Ind) = KzStdWeg
        AbPla_WeichenStr(AbPla_Ind) = Nothing
        If KzStdWeg Then
            ' For a standard connection, the way is listed as signals: the start signal, then the
            ' first target of each chain row.
            AbPla_WeichenStr(AbPla_Ind) = StaZi_Signal(DiPla_StartSignalInd(DiPla_Ind))
            For Jnn = 0 To StdAktZeilen_Ind - 1
                AbPla_WeichenStr(AbPla_Ind) = AbPla_WeichenStr(AbPla_Ind) & "," & StaZi_Signal(DiPla_ZielSignale(0, StdAktZeilen(Jnn)))
            Next
        Else
            ' Otherwise the way is listed as track IDs. P29 resolves the route into track indices
            ' in Temp_Parm1, and each index is mapped through EEP_GleisId. The first entry is read
            ' without a count check, so the route must resolve to at least one track.
            Call P29_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(0, DiPla_Ind), 1)   'Unterp. 3/7/2_2: Route in Einzelweg-Teilstücke auflösen
            Gleis = CInt(Temp_Parm1(0))        'Str. der Einfahrt in Weichengliedern
            AbPla_WeichenStr(AbPla_Ind) = EEP_GleisId(Gleis).ToString
            For Knn = 1 To Temp_Parm1_Ind - 1
                Gleis = CInt(Temp_Parm1(Knn))
                AbPla_WeichenStr(AbPla_Ind) = AbPla_WeichenStr(AbPla_Ind) & "," & EEP_GleisId(Gleis).ToString
            Next
        End If
        AbPla_DiPlaZeilen(AbPla_Ind) = Nothing
        If KzStdWeg Then
            ' The chain's DiPla_ row numbers are recorded, comma separated; a single row stores
            ' just its own index.
            AbPla_DiPlaZeilen(AbPla_Ind) = StdAktZeilen(0).ToString
            For Jnn = 1 To StdAktZeilen_Ind - 1
                AbPla_DiPlaZeilen(AbPla_Ind) = AbPla_DiPlaZeilen(AbPla_Ind) & "," & StdAktZeilen(Jnn).ToString
            Next
        Else
            AbPla_DiPlaZeilen(AbPla_Ind) = DiPla_Ind.ToString
        End If
        AbPla_TeiltartZiel(AbPla_Ind) = Nothing
        Widerspr = False
        If KzStdWeg Then
            ' The standard way's segments are joined as start and target pairs up to the segment
            ' whose target equals the row's target signal without its first letter. That segment
            ' is still written, but later ones are skipped. Example: pairs 0010/0020 and 0020/0030
            ' with target S0020 give "00100020".
            AbPla_TeiltartZiel(AbPla_Ind) = StdWeg_Start(0) & StdWeg_Ziel(0)
            If StdWeg_Ziel(0) = Mid(AbPla_ZielSig(AbPla_Ind), 2, 4) Then Widerspr = True
            For Jnn = 1 To StdWeg_Ind - 1
                If Not Widerspr Then
                    AbPla_TeiltartZiel(AbPla_Ind) = AbPla_TeiltartZiel(AbPla_Ind) & "," & StdWeg_Start(Jnn) & StdWeg_Ziel(Jnn)
                    If StdWeg_Ziel(Jnn) = Mid(AbPla_ZielSig(AbPla_Ind), 2, 4) Then Widerspr = True
                End If
            Next
        Else
            AbPla_TeiltartZiel(AbPla_Ind) = "0000000000"    'Kein voreingestelltes Teiltarget oder Ziel
        End If
        ' The new row now counts. When the index passes AbPla_Dim, all sixteen AbPla_ arrays grow
        ' by one slot together, so the next call can write at AbPla_Ind.
        AbPla_Ind = AbPla_Ind + 1
        If AbPla_Ind > AbPla_Dim Then
            AbPla_Dim = AbPla_Dim + 1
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
    End Sub
#Region "Programmteil P41"
    ''' <summary>
    ''' Rebuilds the ten column headers of ListView1. Clear also removes every item, so rows are
    ''' added only afterwards. The last column is 100 plus DiffBreite, minus 15 when DiPla_Index is
    ''' 11 or less. Example: DiffBreite 40 gives 140 with more than 11 rows and 125 otherwise.
    ''' </summary>
    Private Sub P41_AblaufplanAnzeigeVorbereiten()
        'Unterprogramm 3/7/4P1 zum Bestücken des Headers für Listview
        Dim DiffBreite2 As Short   'Breite-Differenz der Spalten für die Anzeige

        If DiPla_Index > 11 Then
            DiffBreite2 = 100 + DiffBreite  'Mit Scrollbar, Flickering nicht vermeidbar (siehe b04-2a)
        Else
            DiffBreite2 = 100 + (DiffBreite - 15)  'siehe 1W-06-0905
        End If
        With ListView1                         'Full Row Select bleibt unberücksichtigt
            .Clear()                               'Befehl bezieht sich auf '3/7/4P1'
            .Columns.Add("Zeile", 50, HorizontalAlignment.Center)
            .Columns.Add("Art", 50, HorizontalAlignment.Center)
            .Columns.Add("Zug/Züge", 200, HorizontalAlignment.Center)
            .Columns.Add("Start-Signal", 100, HorizontalAlignment.Center)
            .Columns.Add("Ziel-Signal(e)", 140, HorizontalAlignment.Center)
            .Columns.Add("Std.-Verb.", 80, HorizontalAlignment.Center)
            .Columns.Add("Umk.", 50, HorizontalAlignment.Center)
            .Columns.Add("Verz.", 50, HorizontalAlignment.Center)
            .Columns.Add("Prio.", 50, HorizontalAlignment.Center)
            .Columns.Add("Weg-Strecke (Gleise oder Signale)", DiffBreite2, HorizontalAlignment.Left)
        End With
    End Sub
    ''' <summary>
    ''' Redraws the whole sequence plan from the AbPla_ arrays. P41 clears the list and recreates
    ''' the columns, then one item per stored row is added in the same column order.
    ''' </summary>
    Private Sub P42_DetailsAnzeigen()
        'Unterprogramm 3/7/4P2 zum Einrichten und Anzeigen der Details für Ablaufplan
        Dim Art As String                          'Auswahl-Art beim aktuellen Eintrag
        Dim Key As String                          'Auswahl-Key beim aktuellen Eintrag
        Dim Sig_Start As String                    'Startsignal
        Dim Sig_Ziel As String                     'Ziel-Signal(e) zur Anzeige, mit Komma getrennt
        Dim StdVerbind As String                   'Kennzeichen, ob akt. Eintrag Std. Verbindung
        Dim RichtUmk As String                     'Kennzeichen ob Richtungsumkehr
        Dim Verzoegerung As String                 'Verzögerung gegenüber Abfahrtzeit
        Dim Prioritaet As String                   'Priorität
        Dim WeichenStr As String                   'Weg-Strecke (Gleise oder Signale)
        Dim ZeilenEintrag As ListViewItem
        Dim AkZeile As Short                       'Aktuelle Zeilennummer, die angezeigt wird
        Art = Nothing
        Key = Nothing
        Sig_Start = Nothing
        Sig_Ziel = Nothing
        StdVerbind = Nothing
        RichtUmk = Nothing
        Verzoegerung = Nothing
        Prioritaet = Nothing
        WeichenStr = Nothing
        Call P41_AblaufplanAnzeigeVorbereiten()  'Unterp. 3/7/4P1: Header für Listview-Anzeige bestücken
        With ListView1
            For AkZeile = 0 To AbPla_Ind - 1
                Art = AbPla_Auswahl_Art(AkZeile)
                ' Standard connections show their stored key, the Label3 text. Other rows show the
                ' key for Z and R, and fixed text for A and E.
                If AbPla_KzStdVerbind(AkZeile) Then
                    Key = AbPla_Auswahl_Key(AkZeile)           'Std.-Verb., fiktiver Key = Alle
                Else
                    Select Case AbPla_Auswahl_Art(AkZeile)
                        Case "Z", "R" : Key = AbPla_Auswahl_Key(AkZeile)
                        Case "A" : Key = "Alle"
                        Case "E" : Key = "Alle anderen"
                    End Select
                End If
                Sig_Start = AbPla_StartSig(AkZeile)
                Sig_Ziel = AbPla_ZielSig(AkZeile)
                If AbPla_KzStdVerbind(AkZeile) Then StdVerbind = "ja" Else StdVerbind = "nein"
                If AbPla_RichtUmkehr(AkZeile) Then RichtUmk = "ja" Else RichtUmk = "nein"
                Verzoegerung = AbPla_Verzoegerung(AkZeile).ToString
                Prioritaet = AbPla_Prioritaet(AkZeile).ToString
                WeichenStr = AbPla_WeichenStr(AkZeile)
                ' Rows are numbered from 1 with three digits, so index 0 shows as 001.
                ZeilenEintrag = New ListViewItem(CStr((AkZeile + 1).ToString("000")))
                ZeilenEintrag.SubItems.Add(Art)
                ZeilenEintrag.SubItems.Add(Key)             'Item entspricht Spalte 2 in Listview
                ZeilenEintrag.SubItems.Add(Sig_Start)
                ZeilenEintrag.SubItems.Add(Sig_Ziel)
                ZeilenEintrag.SubItems.Add(StdVerbind)
                ZeilenEintrag.SubItems.Add(RichtUmk)
                ZeilenEintrag.SubItems.Add(Verzoegerung)
                ZeilenEintrag.SubItems.Add(Prioritaet)
                ZeilenEintrag.SubItems.Add(WeichenStr)
                ListView1.Items.Add(ZeilenEintrag)                            'Eintrag in ListView anhängen
                ' Scrolling to each newly added item leaves the last row in view when the loop
                ' ends.
                ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()    'Stellt sicher, dass das Element ganz unten sichtbar ist
            Next
        End With
        ' The list is enabled only after it has been filled.
        ListView1.Enabled = True
    End Sub
#End Region   'Ende Programmteil P41
End Class

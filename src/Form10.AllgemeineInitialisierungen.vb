' Turns the loaded planning data into script text lines for the plugin. Each line goes into
' Vor_Zeile at Vor_Ind, and P03_VorIndErhöhen advances Vor_Ind after it. P42 writes four sections
' in order: halt functions per visibility signal, start-signal tables per section, basic switch
' positions, and the switch-route tables. The switch-route entries are first gathered into the
' parallel WeiStr_ arrays, which P43 grows, while Start_WeiStr records where each section's
' entries begin. P42 reads the GK3 DKW ids that P46 stores for tracks of type S, so P46 has to run
' first for those values to be filled. P47 rewrites the plant file with only its StartSlot line
' replaced, working from a temporary copy.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class Form10
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parallel arrays with one slot per switch-route entry, all at the same index. WeiStr_Ind is
    ''' the next free slot and WeiStr_Dim the current upper bound. P43 keeps both so that every
    ''' array always has a slot at WeiStr_Ind.
    ''' </summary>
    Private WeiStr_Zeile(0) As Short
    Private WeiStr_Weg(0) As Short
    Private WeiStr_WeicheId(0) As Short
    Private WeiStr_Funktion(0) As Byte
    Private WeiStr_SignalGK3() As Short
    Private WeiStr_Ind As Short
    Private WeiStr_Dim As Short
    ''' <summary>
    ''' Start_WeiStr(k) is the first WeiStr_ index of section k, and Start_WeiStr(k+1) is one past
    ''' its last. For example, if section 0 adds 3 entries and section 1 adds 2, the array holds 0,
    ''' 3, 5.
    ''' </summary>
    Private Start_WeiStr(0) As Short

    '------------------------------------------------------------------------------------
    '   Name    :    P42_AllgemeineInitialisierungen
    '   Funktion:    Geht die Planex-Daten durch und übersetzt die Vorzugsstraßen-
    '                Einstellungen in die Grundsignal-Funktionen für den EEP-Plugin
    '                und stellt alle Weichen in ihre Grundstellung.
    '                
    '   Input   :    -
    '
    '   Output  :    - 
    '------------------------------------------------------------------------------------
    Private Sub P42_AllgemeineInitialisierungen()

        ' Vorzugstrassen übersetzen
        Vor_Zeile(Vor_Ind) = "-- "
        ' Every output line follows the same pattern: assign Vor_Zeile(Vor_Ind), then advance the
        ' index by one so the next line does not overwrite it.
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "------------------------------------------ Signal-Funktion fuer 'Halt'  ----------------"
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        Dim StaZiInd, HpSigFunktion As Short
        Dim Fah_Sig_ID As String

        Dim HpSig, I, SigInd As Short
        Dim SigFunk As Char

        ' Only entries used as S, B or Z produce a halt line, so the output can have fewer lines
        ' than StaZi_Ind.
        For StaZiInd = 0 To (StaZi_Ind - 1)
            ' sind Verwendung als Sichtbarkeitspunkt 
            If StaZi_Verwendung(StaZiInd) = "S" Or StaZi_Verwendung(StaZiInd) = "B" Or StaZi_Verwendung(StaZiInd) = "Z" Then
                ' Characters 2 to 5 of the signal name are read as the numeric signal id. A name
                ' whose digits there are 0012 gives 12, and CShort fails if those characters are
                ' not numeric.
                Fah_Sig_ID = Mid$(StaZi_Signal(StaZiInd), 2, 4)
                HpSig = CShort(Fah_Sig_ID)
                ' hier wird die Funktion des Signal erfragt 
                If StaZi_SigKzFunc(StaZiInd) = True Then
                    ' A set StaZi_SigKzFunc flag gives halt function 1, otherwise 2. For signal 12
                    ' with the flag set, the line reads Plx_SigFuHalt[12] = 1   -- fuer Signal 12.
                    HpSigFunktion = 1
                Else
                    HpSigFunktion = 2
                End If
                Vor_Zeile(Vor_Ind) = "Plx_SigFuHalt[" & CStr(HpSig) & "] = " & CStr(HpSigFunktion) & "   -- fuer Signal " & CStr(HpSig)

                Call P03_VorIndErhöhen(1)
            End If
        Next StaZiInd

        Vor_Zeile(Vor_Ind) = " "
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "------------------------------------------ Signal-Funktion fuer 'Fahrt'  ---------------"
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        ' Writes one block per section I, and every Plx_Start table uses the same index I, so the
        ' tables stay aligned by section.
        For I = 0 To (DiPla_Index - 1)
            Fah_Sig_ID = Mid$(StaZi_Signal(DiPla_StartSignalInd(I)), 2, 4)
            HpSig = CShort(Fah_Sig_ID)
            Vor_Zeile(Vor_Ind) = "Plx_StartSigId[" & CStr(I) & "] = " & CStr(HpSig)
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_StartSigFu[" & CStr(I) & "] = " & DiPla_SigStFahrt(I)
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_StartAlt1Fu[" & CStr(I) & "] = " & DiPla_SigA1Fahrt(I)
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_StartAlt2Fu[" & CStr(I) & "] = " & DiPla_SigA2Fahrt(I)
            Call P03_VorIndErhöhen(1)

            ' The follow-signal id is always written as 0 (the text 0000 converts to 0), with
            ' function 1.
            Fah_Sig_ID = "0000"
            HpSig = CShort(Fah_Sig_ID)
            Vor_Zeile(Vor_Ind) = "Plx_StartFoSigId[" & CStr(I) & "] = " & CStr(HpSig)
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_StartFoSigFu[" & CStr(I) & "] = 1"
            Call P03_VorIndErhöhen(1)

            ' With direction reversal, the partner signal is looked up by name. The scan stops at
            ' the first StaZi entry whose signal name equals the start signal's name.
            If (DiPla_RichtUmkehr(I) = True) Then

                Dim HpStartSigName, HpPartSigName As String
                HpStartSigName = StaZi_Signal(DiPla_StartSignalInd(I))
                For SigInd = 0 To (StaZi_Ind - 1)
                    If HpStartSigName = StaZi_Signal(SigInd) Then
                        HpPartSigName = StaZi_PartSig(SigInd)
                        ' SigFunk is written into the partner-function line exactly as it stands
                        ' after this call.
                        Call P87_FunCCodePartnerSignalErmitteln(HpPartSigName, SigFunk)
                        Exit For
                    End If
                Next SigInd

                Fah_Sig_ID = Mid$(HpPartSigName, 2, 4)
                HpSig = CShort(Fah_Sig_ID)
                Vor_Zeile(Vor_Ind) = "Plx_StartPaSigId[" & CStr(I) & "] = " & CStr(HpSig)
                Call P03_VorIndErhöhen(1)
                Vor_Zeile(Vor_Ind) = "Plx_StartPaSigFu[" & CStr(I) & "] = " & SigFunk
                Call P03_VorIndErhöhen(1)
            Else
                ' Without reversal, both partner entries are 0, so every section still has a value
                ' at index I.
                Vor_Zeile(Vor_Ind) = "Plx_StartPaSigId[" & CStr(I) & "] = 0"
                Call P03_VorIndErhöhen(1)
                Vor_Zeile(Vor_Ind) = "Plx_StartPaSigFu[" & CStr(I) & "] = 0"
                Call P03_VorIndErhöhen(1)
            End If
        Next I

        ' Wenn keine Weichen vorhanden sind ist auch keine Grundstellung vorzunehmen
        If Weiche_Ind <> 0 Then

            Vor_Zeile(Vor_Ind) = "-- "
            Call P03_VorIndErhöhen(1)

            Vor_Zeile(Vor_Ind) = "------------------------------------------ Weichen grundstellen  -----------------------"
            Call P03_VorIndErhöhen(1)

            Vor_Zeile(Vor_Ind) = "-- "
            Call P03_VorIndErhöhen(1)

            Dim WeichId As Short
            Dim WeichStell As Byte

            For WeichId = 0 To (Weiche_Ind - 1)
                ' Switches coded N get no EEPSetSwitch line. Digits 1 to 4 map to themselves, and
                ' F, A and K map to 1, 2 and 3. A code outside these cases keeps the WeichStell
                ' value from the previous switch.
                If Weiche_Grundst(WeichId) <> "N" Then
                    Select Case Weiche_Grundst(WeichId)
                        Case "1"c
                            WeichStell = 1
                        Case "2"c
                            WeichStell = 2
                        Case "3"c
                            WeichStell = 3
                        Case "F"c
                            WeichStell = 1
                        Case "A"c
                            WeichStell = 2
                        Case "K"c
                            WeichStell = 3
                        Case "4"c
                            WeichStell = 4
                    End Select
                    ' Example: switch number 57 with basic position A produces EEPSetSwitch(57,
                    ' 2).
                    Vor_Zeile(Vor_Ind) = "EEPSetSwitch(" & CStr(Weiche_IDNr(WeichId)) & ", " & CStr(WeichStell) & ")"
                    Call P03_VorIndErhöhen(1)
                End If
            Next WeichId

            Vor_Zeile(Vor_Ind) = "-- "
            Call P03_VorIndErhöhen(1)
        End If

        '------------------------------------------------------------------------------------------------------
        ' jetzt alle Weichenstrassen auswerten 
        Dim WeichFunc As Byte
        Dim StrecInd, DiPlaInd As Short
        Dim GleisIndex As Integer

        ' WeiStr_Ind is reset here, but WeiStr_Dim keeps its value, so arrays grown in an earlier
        ' run are reused without shrinking.
        StrecInd = 0
        Start_WeiStr(0) = 0
        WeiStr_Ind = 0

        ' The loop condition is tested at the bottom, so the body runs once for StrecInd 0 even
        ' before DiPla_Index is checked.
        Do
            ' Fills the three temporary lists from path 0 of section StrecInd. The third argument
            ' matches the list read afterwards: 1 gives Temp_Parm1 (track indices), 2 gives
            ' Temp_Parm2 (codes tested against N), and 3 gives Temp_Parm3 (function codes).
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(0, StrecInd), 1)
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_K(0, StrecInd), 2)
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_W(0, StrecInd), 3)

            If Temp_Parm1_Ind = 0 Then
                ' A section whose first path lists no tracks skips its paths, but the start entry
                ' for the next section is still written.
                GoTo TeilStrecken_Weiter
            End If

            ' es muss immer der 1.Weg bei 'Geradeaus' herausgesucht werden
            For DiPlaInd = 0 To (Temp_Parm3_Ind - 1)
                ' F, A and K become functions 1, 2 and 3, and N or an empty code becomes 0. Any
                ' other code is converted as a number, so a digit code 2 becomes function 2.
                Select Case Temp_Parm3(DiPlaInd)
                    Case "F"c
                        ' Fahrt
                        WeichFunc = 1
                    Case "A"c
                        ' Abzweig
                        WeichFunc = 2
                    Case "K"c
                        ' Kurve
                        WeichFunc = 3
                    Case "N"c
                        ' nicht belegt
                        WeichFunc = 0
                    Case Nothing
                        ' nicht belegt
                        WeichFunc = 0

                    Case Else
                        WeichFunc = CByte(Temp_Parm3(DiPlaInd))
                End Select

                ' Entries coded N are dropped. WeiStr_Weg records which path (0, 1 or 2) the entry
                ' came from.
                If Temp_Parm2(DiPlaInd) <> "N" Then
                    WeiStr_Zeile(WeiStr_Ind) = StrecInd
                    WeiStr_Weg(WeiStr_Ind) = 0

                    ' The track index is parsed from text. A track of type S stores its GK3 DKW id
                    ' (set by P46) in SignalGK3. Any other track stores its key id in WeicheId, so
                    ' only one of the two is written per entry.
                    GleisIndex = System.Convert.ToInt32(Temp_Parm1(DiPlaInd))
                    If EEP_GleisTyp(GleisIndex) = "S" Then
                        WeiStr_SignalGK3(WeiStr_Ind) = EEP_GK3DKWID(GleisIndex)
                    Else
                        WeiStr_WeicheId(WeiStr_Ind) = EEP_KeyId(GleisIndex)
                    End If
                    WeiStr_Funktion(WeiStr_Ind) = WeichFunc
                    ' The index is advanced only after all fields of the current slot are filled.
                    Call P43_WeichenstrassenIndexErhoehen()

                End If
            Next DiPlaInd

            ' es muss immer der 2.Weg bei 'Abzweigung' herausgesucht werden
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(1, StrecInd), 1)
            ' Path 1 is read the same way, and its entries carry WeiStr_Weg = 1.
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_K(1, StrecInd), 2)
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_W(1, StrecInd), 3)

            ' An empty list here jumps straight to the label, which also skips path 2 of this
            ' section.
            If Temp_Parm2_Ind = 0 Then
                GoTo TeilStrecken_Weiter
            End If

            For DiPlaInd = 0 To (Temp_Parm3_Ind - 1)
                Select Case Temp_Parm3(DiPlaInd)
                    Case "F"c
                        ' Fahrt
                        WeichFunc = 1
                    Case "A"c
                        ' Abzweig
                        WeichFunc = 2
                    Case "K"c
                        ' Kurve
                        WeichFunc = 3
                    Case "N"c
                        ' nicht belegt
                        WeichFunc = 0
                    Case Nothing
                        ' nicht belegt
                        WeichFunc = 0
                    Case Else
                        WeichFunc = CByte(Temp_Parm3(DiPlaInd))
                End Select

                If Temp_Parm2(DiPlaInd) <> "N" Then
                    WeiStr_Zeile(WeiStr_Ind) = StrecInd
                    WeiStr_Weg(WeiStr_Ind) = 1
                    GleisIndex = System.Convert.ToInt32(Temp_Parm1(DiPlaInd))
                    If EEP_GleisTyp(GleisIndex) = "S" Then
                        WeiStr_SignalGK3(WeiStr_Ind) = EEP_GK3DKWID(GleisIndex)
                    Else
                        WeiStr_WeicheId(WeiStr_Ind) = EEP_KeyId(GleisIndex)
                    End If
                    WeiStr_Funktion(WeiStr_Ind) = WeichFunc
                    Call P43_WeichenstrassenIndexErhoehen()
                End If
            Next DiPlaInd

            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_I(2, StrecInd), 1)
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_K(2, StrecInd), 2)
            ' Path 2 is read the same way, and its entries carry WeiStr_Weg = 2.
            Call P62_TemporaereParameterlisteErstellen(True, DiPla_Weg_W(2, StrecInd), 3)

            If Temp_Parm2_Ind = 0 Then
                GoTo TeilStrecken_Weiter
            End If

            For DiPlaInd = 0 To (Temp_Parm3_Ind - 1)
                Select Case Temp_Parm3(DiPlaInd)
                    Case "F"c
                        ' Fahrt
                        WeichFunc = 1
                    Case "A"c
                        ' Abzweig
                        WeichFunc = 2
                    Case "K"c
                        ' Kurve
                        WeichFunc = 3
                    Case "N"c
                        ' nicht belegt
                        WeichFunc = 0
                    Case Nothing
                        ' nicht belegt
                        WeichFunc = 0
                    Case Else
                        WeichFunc = CByte(Temp_Parm3(DiPlaInd))
                End Select

                If Temp_Parm2(DiPlaInd) <> "N" Then
                    WeiStr_Zeile(WeiStr_Ind) = StrecInd
                    WeiStr_Weg(WeiStr_Ind) = 2
                    GleisIndex = System.Convert.ToInt32(Temp_Parm1(DiPlaInd))
                    If EEP_GleisTyp(GleisIndex) = "S" Then
                        WeiStr_SignalGK3(WeiStr_Ind) = EEP_GK3DKWID(GleisIndex)
                    Else
                        WeiStr_WeicheId(WeiStr_Ind) = EEP_KeyId(GleisIndex)
                    End If
                    WeiStr_Funktion(WeiStr_Ind) = WeichFunc
                    Call P43_WeichenstrassenIndexErhoehen()
                End If
            Next DiPlaInd

TeilStrecken_Weiter:
            ' Every iteration, including those that jumped here, grows Start_WeiStr by one and
            ' stores the running entry count. Start_WeiStr therefore has DiPla_Index + 1 values
            ' when the loop ends.
            ReDim Preserve Start_WeiStr(StrecInd + 1)
            'hier wird die Anzahl der Weichenstraßen hinterlegt
            Start_WeiStr(StrecInd + 1) = WeiStr_Ind

TeilStrecke_Naechste:
            ' nächste Teilstrecke 
            StrecInd = StrecInd + 1
        Loop While StrecInd < DiPla_Index


        ' keine weitere Ausgabe, wenn keine Weichenstraßen vorhanden sind
        If WeiStr_Ind = 0 Then
            ' If no section produced an entry, neither route table is written.
            Exit Sub
        End If

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "------------------------------------------ Einrichtung Weichenstrassen-Startpunkte  ----"
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        ' Only the first DiPla_Index start values are written. The final end marker in
        ' Start_WeiStr is not emitted.
        For StrecInd = 0 To (DiPla_Index - 1)
            Vor_Zeile(Vor_Ind) = "Plx_WeicheSt[" & CStr(StrecInd) & "] = " & Start_WeiStr(StrecInd)
            Call P03_VorIndErhöhen(1)
        Next StrecInd

        Vor_Zeile(Vor_Ind) = " "
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)


        Vor_Zeile(Vor_Ind) = "------------------------------------------ Einrichtung Weichenstrassen  ----------------"
        Call P03_VorIndErhöhen(1)

        Vor_Zeile(Vor_Ind) = "-- "
        Call P03_VorIndErhöhen(1)

        Dim WeichInd As Short
        Dim Puffer As String

        ' Each entry writes five table lines under the same index WeichInd, so the script can read
        ' row, path, switch id, function and GK3 signal id for an entry together.
        For WeichInd = 0 To (WeiStr_Ind - 1)
            Vor_Zeile(Vor_Ind) = "Plx_WeicheZe[" & CStr(WeichInd) & "] = " & CStr(WeiStr_Zeile(WeichInd))
            Call P03_VorIndErhöhen(1)
            ' ToString("0") writes the path number as a plain integer with no separators.
            Vor_Zeile(Vor_Ind) = "Plx_WeicheWg[" & CStr(WeichInd) & "] = " & WeiStr_Weg(WeichInd).ToString("0")
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_WeicheId[" & CStr(WeichInd) & "] = " & CStr(WeiStr_WeicheId(WeichInd))
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_WeicheFu[" & CStr(WeichInd) & "] = " & CStr(WeiStr_Funktion(WeichInd))
            Call P03_VorIndErhöhen(1)
            Vor_Zeile(Vor_Ind) = "Plx_SignalGK3[" & CStr(WeichInd) & "] = " & CStr(WeiStr_SignalGK3(WeichInd))
            Puffer = Vor_Zeile(Vor_Ind)
            Call P03_VorIndErhöhen(1)
        Next WeichInd

        Vor_Zeile(Vor_Ind) = " "
        Call P03_VorIndErhöhen(1)

    End Sub

    '------------------------------------------------------------------------------------
    '   Name    :    P43_WeichenstrassenIndexErhoehen
    '   Funktion:    erhöht den Index für die Weichenstraßen und die Dimensionierung,
    '                wenn es erforderlich ist 
    '   Input   :    -
    '
    '   Output  :    - 
    '------------------------------------------------------------------------------------
    Private Sub P43_WeichenstrassenIndexErhoehen()

        ' Grows all five arrays by exactly one element whenever the new index passes the upper
        ' bound. Starting from bound 0, the first increment gives index 1 and resizes to bound 1.
        ' ReDim Preserve keeps the entries already stored.
        WeiStr_Ind = CShort(WeiStr_Ind + 1)

        If WeiStr_Ind > WeiStr_Dim Then
            WeiStr_Dim = CShort(WeiStr_Dim + 1)
            ReDim Preserve WeiStr_Zeile(WeiStr_Dim)
            ReDim Preserve WeiStr_Weg(WeiStr_Dim)
            ReDim Preserve WeiStr_WeicheId(WeiStr_Dim)
            ReDim Preserve WeiStr_Funktion(WeiStr_Dim)
            ReDim Preserve WeiStr_SignalGK3(WeiStr_Dim)
        End If

    End Sub


    '------------------------------------------------------------------------------------
    '   Name    :    P46_GK3SignalIdZuordnen
    '   Funktion:    vergibt allen Signalen die DKW-Id, die auch in GleisKreis3 verwendet
    '                wird.
    '                Auch die die laufende Nummer der jeweiligen DKW-Id wird festgehalten.
    '   Input   :    -
    '
    '   Output  :    - 
    '------------------------------------------------------------------------------------
    Private Sub P46_GK3SignalIdZuordnen()

        Dim GK3GleisIndex As Integer
        Dim DKWLfdNr As Byte
        Dim EEPIndex As Integer
        Dim GK3Ind As Integer


        ' Without GK3 entries, nothing is assigned and the EEP_GK3DKWID values stay as they are.
        If GK3_Ind = 0 Then
            Exit Sub
        End If

        For EEPIndex = 0 To (EEP_Ind - 1)

            For GK3Ind = 0 To (GK3_Ind - 1)
                ' Checks all four track slots of every GK3 entry against each EEP index. A later
                ' match overwrites an earlier one. For example, if GK3_GleisInd(2, 5) = 17, then
                ' EEP_GK3DKWID(17) gets GK3_SigID(5) and EEP_DKWLfdNr(17) gets 3, because the slot
                ' number is stored 1-based.
                For DKWLfdNr = 0 To 3
                    GK3GleisIndex = CInt(GK3_GleisInd(DKWLfdNr, GK3Ind))
                    If GK3GleisIndex = EEPIndex Then
                        EEP_GK3DKWID(EEPIndex) = CShort(GK3_SigID(GK3Ind))
                        EEP_DKWLfdNr(EEPIndex) = DKWLfdNr + 1
                    End If
                Next DKWLfdNr
            Next GK3Ind
        Next EEPIndex

    End Sub

    '------------------------------------------------------------------------------------
    '   Name    :    P47_SlotUpdateWiederaufsatz
    '   Funktion:    schreibt den aktuellen Start-Slot in die Anlagen-Datei zurück
    '
    '   Input   :    -
    '
    '   Output  :    - 
    '------------------------------------------------------------------------------------
    Private Sub P47_SlotUpdateWiederaufsatz()

        Dim AnlPfad, KopierPfad As String
        Dim Zeile, Para, Wert As String
        Dim Datei As FileStream
        ' DateiSchreiben is declared as Object, so its WriteLine and Close calls are bound at run
        ' time, which Option Strict Off allows.
        Dim DateiSchreiben As Object
        Dim DateiLesen As StreamReader

        AnlPfad = Nothing
        KopierPfad = Nothing
        ' The plant file is rebuilt in place: it is copied to the temp file, deleted, recreated
        ' empty, and refilled from the copy.
        AnlPfad = Pfad_PlanEx & "Anlagen_100\" & EEPAnl_PexName & ".pex"
        KopierPfad = Pfad_PlanEx & "TempFile\PlxTemp.txt"
        ' alte kopierte Datei löschen 
        If System.IO.File.Exists(KopierPfad) = True Then
            ' Removes the copy left by an earlier run. That copy stays in the temp folder after
            ' each run, until the next call deletes it here.
            My.Computer.FileSystem.DeleteFile(KopierPfad)
        End If

        ' Anlagenfile kopieren 
        My.Computer.FileSystem.CopyFile(AnlPfad, KopierPfad, True)

        ' Anlagenfile löschen
        My.Computer.FileSystem.DeleteFile(AnlPfad)

        Para = Nothing
        Wert = Nothing

        ' Anlagen-File zum Schreiben öffnen
        Datei = New FileStream(AnlPfad, FileMode.Create)
        DateiSchreiben = New StreamWriter(Datei)

        ' Kopierte Datei zum lesen öffnen
        DateiLesen = File.OpenText(KopierPfad)

        ' Peek returns -1 at the end of the copy, so every line is processed once and in its
        ' original order.
        Do While DateiLesen.Peek() > -1

            Zeile = DateiLesen.ReadLine()
            Call P97_ParmSeparieren(Zeile, Para, Wert)

            ' Only a line whose key is StartSlot is replaced. For example, StartSlot=3 becomes
            ' StartSlot=7 when EEPAnl_StartSlot is 7. All other lines are copied verbatim, so the
            ' line count stays the same.
            Select Case Para
                Case "StartSlot"
                    Zeile = "StartSlot=" & CStr(EEPAnl_StartSlot)
                    DateiSchreiben.WriteLine(Zeile)
                Case Else
                    DateiSchreiben.WriteLine(Zeile)
            End Select

        Loop

        ' Closing the writer flushes its buffer. Without that, the end of the rewritten plant file
        ' could be missing.
        DateiLesen.Close()
        DateiSchreiben.Close()

    End Sub


End Class

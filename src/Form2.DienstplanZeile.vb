' Takes a timetable row from the form's inputs into fields of C1. P30_DienstplanZeileUebernehmen
' is the entry point, and its function code decides the path. For "A" or "B" it calls
' P30A_DienstplanSignalStellungen to check priority, speed and delay and write the signal aspects
' for one or more rows, then calls P40 and P42. For any other code it stores the selected route in
' row TempDipInd: the start signal, up to three targets and their switch lists as comma-joined
' strings. P30A reports failure only through Bu30RC, which P30 resets to 0 before the call and
' tests for a value above 7 after it. P29 splits a comma list into one of four temporary C1
' parameter arrays.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result of P30A, read by P30 after the call. P30 sets it to 0 first, and every error label in
    ''' P30A ends at SigAbschluss, which sets it to 8.
    ''' </summary>
    Dim Bu30RC As Byte '= 0 alles OK 
    '                  = 8 Abbruch
    Dim ErsteDiPlaZeile As Short
    Dim Auswahl_Art As Char 'Kriterium für Auswahl der hiernach zu verarbeitenden Wege
    '                   = A  alle Wege 
    Dim Auswahl_Key As String
    ''' <summary>
    ''' Direction-reversal flag, kept in step with RadioButton1 by the handler below and written to
    ''' every row P30A processes.
    ''' </summary>
    Dim KzRium As Boolean
    ''' <summary>
    ''' Priority parsed from TextBox7; P30A accepts only values up to 2.
    ''' </summary>
    Dim KzPrio As Byte
    ''' <summary>
    ''' Delay parsed from TextBox6; P30A accepts 0 to 3600.
    ''' </summary>
    Dim Verzoegerung As Short

    ''' <summary>
    ''' The events of both buttons land here, and only the state of RadioButton1 is read.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        KzRium = RadioButton1.Checked           '   Richtungs-Umkehr ja / nein
    End Sub

    ''' <summary>
    ''' Splits s at commas into C1.Temp_ParmN, where ZielTab 1 to 4 selects N and any other value
    ''' does nothing. With KzNeu the array is reset to two slots. Otherwise text is appended from
    ''' the current _Ind on. Each comma moves _Ind on and grows the array by one when _Ind passes
    ''' _Dim. Example: new call with s = "ab,c" gives (0)="ab", (1)="c", Ind = 2, Dim = 2.
    ''' </summary>
    Public Shared Sub P29_TemporaereParameterlisteErstellen(ByVal KzNeu As Boolean, ByVal s As String, ByVal ZielTab As Byte)

        Dim i As Short

        Select Case ZielTab
            ' After the reset indices 0 and 1 exist, so Dim 1 is the highest usable index and Ind
            ' 0 is the slot being filled.
            Case 1 : If KzNeu = True Then
                         ReDim C1.Temp_Parm1(1)
                         C1.Temp_Parm1_Ind = 0
                         C1.Temp_Parm1_Dim = 1
                     End If
                     For i = 1 To Len(s)
                         If Mid$(s, i, 1) = "," Then
                            C1.Temp_Parm1_Ind = C1.Temp_Parm1_Ind + 1
                            If C1.Temp_Parm1_Ind > C1.Temp_Parm1_Dim Then
                               C1.Temp_Parm1_Dim = C1.Temp_Parm1_Dim + 1
                               ReDim Preserve C1.Temp_Parm1(C1.Temp_Parm1_Dim)
                            End If
                        Else
                            ' Characters other than commas are appended one at a time to the
                            ' current slot; two commas in a row add nothing to the slot between
                            ' them.
                            C1.Temp_Parm1(C1.Temp_Parm1_Ind) = C1.Temp_Parm1(C1.Temp_Parm1_Ind) + Mid$(s, i, 1)
                        End If
                    Next i
                    ' After a non-empty s, _Ind moves once more, past the last field. A later call
                    ' without KzNeu therefore starts in a fresh slot, and the ReDim makes sure
                    ' that slot exists. An empty s changes nothing here.
                    If Not Len(s) = 0 Then
                       C1.Temp_Parm1_Ind = C1.Temp_Parm1_Ind + 1
                       If C1.Temp_Parm1_Ind > C1.Temp_Parm1_Dim Then
                            C1.Temp_Parm1_Dim = C1.Temp_Parm1_Ind
                            ReDim Preserve C1.Temp_Parm1(C1.Temp_Parm1_Dim)
                       End If
                    End If
            ' Cases 2 to 4 repeat case 1, each on its own Temp_Parm array and its own _Ind and
            ' _Dim counters.
            Case 2 : If KzNeu = True Then
                         ReDim C1.Temp_Parm2(1)
                         C1.Temp_Parm2_Ind = 0
                         C1.Temp_Parm2_Dim = 1
                     End If
                     For i = 1 To Len(s)
                         If Mid$(s, i, 1) = "," Then
                            C1.Temp_Parm2_Ind = C1.Temp_Parm2_Ind + 1
                            If C1.Temp_Parm2_Ind > C1.Temp_Parm2_Dim Then
                               C1.Temp_Parm2_Dim = C1.Temp_Parm2_Dim + 1
                               ReDim Preserve C1.Temp_Parm2(C1.Temp_Parm2_Dim)
                            End If
                        Else
                            C1.Temp_Parm2(C1.Temp_Parm2_Ind) = C1.Temp_Parm2(C1.Temp_Parm2_Ind) + Mid$(s, i, 1)
                        End If
                    Next i
                    If Not Len(s) = 0 Then
                       C1.Temp_Parm2_Ind = C1.Temp_Parm2_Ind + 1
                       If C1.Temp_Parm2_Ind > C1.Temp_Parm2_Dim Then
                            C1.Temp_Parm2_Dim = C1.Temp_Parm2_Ind
                            ReDim Preserve C1.Temp_Parm2(C1.Temp_Parm2_Dim)
                       End If
                    End If
            Case 3 : If KzNeu = True Then
                         ReDim C1.Temp_Parm3(1)
                         C1.Temp_Parm3_Ind = 0
                         C1.Temp_Parm3_Dim = 1
                     End If
                     For i = 1 To Len(s)
                         If Mid$(s, i, 1) = "," Then
                            C1.Temp_Parm3_Ind = C1.Temp_Parm3_Ind + 1
                            If C1.Temp_Parm3_Ind > C1.Temp_Parm3_Dim Then
                               C1.Temp_Parm3_Dim = C1.Temp_Parm3_Dim + 1
                               ReDim Preserve C1.Temp_Parm3(C1.Temp_Parm3_Dim)
                            End If
                        Else
                            C1.Temp_Parm3(C1.Temp_Parm3_Ind) = C1.Temp_Parm3(C1.Temp_Parm3_Ind) + Mid$(s, i, 1)
                        End If
                    Next i
                    If Not Len(s) = 0 Then
                       C1.Temp_Parm3_Ind = C1.Temp_Parm3_Ind + 1
                        If C1.Temp_Parm3_Ind > C1.Temp_Parm3_Dim Then
                            C1.Temp_Parm3_Dim = C1.Temp_Parm3_Ind
                            ReDim Preserve C1.Temp_Parm3(C1.Temp_Parm3_Dim)
                       End If
                    End If
            Case 4 : If KzNeu = True Then
                         ReDim C1.Temp_Parm4(1)
                         C1.Temp_Parm4_Ind = 0
                         C1.Temp_Parm4_Dim = 1
                     End If
                     For i = 1 To Len(s)
                         If Mid$(s, i, 1) = "," Then
                            C1.Temp_Parm4_Ind = C1.Temp_Parm4_Ind + 1
                            If C1.Temp_Parm4_Ind > C1.Temp_Parm4_Dim Then
                               C1.Temp_Parm4_Dim = C1.Temp_Parm4_Dim + 1
                               ReDim Preserve C1.Temp_Parm4(C1.Temp_Parm4_Dim)
                            End If
                        Else
                            C1.Temp_Parm4(C1.Temp_Parm4_Ind) = C1.Temp_Parm4(C1.Temp_Parm4_Ind) + Mid$(s, i, 1)
                        End If
                     Next i
                     If Not Len(s) = 0 Then
                       C1.Temp_Parm4_Ind = C1.Temp_Parm4_Ind + 1
                       If C1.Temp_Parm4_Ind > C1.Temp_Parm4_Dim Then
                            C1.Temp_Parm4_Dim = C1.Temp_Parm4_Ind
                            ReDim Preserve C1.Temp_Parm4(C1.Temp_Parm4_Dim)
                       End If
                    End If
         End Select


    End Sub

    ''' <summary>
    ''' "A" or "B" with a standard route runs P30A from the first existing row and then shows the
    ''' result. "A" or "B" without one falls through to the P30A call at the end. Every other code
    ''' stores the route in row TempDipInd and returns without calling P30A.
    ''' </summary>
    Private Sub P30_DienstplanZeileUebernehmen(ByVal KzFunktion As Char)
    Dim kmh As Short
    Dim SigTyp As String = Nothing
    Dim SigKzFahrt As Byte
    Dim StaZi_Index As Byte
    Dim j As Short

        ' Cleared first so that an 8 left over from an earlier call cannot make the checks below
        ' abort.
        Bu30RC = 0

        ' Except for "T", a direction choice is required whenever both radio buttons are enabled.
        ' Leaving both unchecked reports E-E02-P3005 and returns with Bu30RC still 0.
        If Not KzFunktion = "T" Then
           If RadioButton1.Enabled = True And RadioButton2.Enabled = True Then
              If RadioButton1.Checked = False And RadioButton2.Checked = False Then
                 C1.P98_FehlerBehandlungGrundstellen()
                 C1.Fehl_Art = "E"
                 C1.Fehl_Code = "E-E02-P3005"
                 C1.Fehl_Detail = True
                 C1.P99_FehlerBehandlung()
                 Exit Sub
              End If
           End If
        End If

        If KzFunktion = "A" Or KzFunktion = "B" Then
           If KzStdWeg = True Then
              ' Standard route: C1.DiPla_Index is set to TempDipInd before P30A loops from the
              ' first existing row up to TempDipInd - 1.
              C1.DiPla_Index = TempDipInd
              ErsteDiPlaZeile = StdWeg_VorhZeile(0)

              P30A_DienstplanSignalStellungen(kmh, SigTyp, SigKzFahrt, KzFunktion)

              ' On failure the plant view is redrawn through P07, P08 and B10 (the last two with
              ' False) before leaving; the non-standard path further down just returns.
              If Bu30RC > 7 Then
                 P07_AnlageAnzeigen()
                 P08_AnlageZeichnen(False)
                 B10_Button(False)
                 Exit Sub
              End If

              P40_AblaufplanUebernehmenUndAnzeigen()

              P42_DetailsAnzeigen()

              Exit Sub

           Else
              ' Non-standard route: P30A itself starts at C1.DiPla_Index, and execution continues
              ' below this If block to the P30A call there.
              ErsteDiPlaZeile = C1.DiPla_Index
           End If

        Else
           ' Route storing: a TempDipInd of 0 takes over a non-zero C1.DiPla_Index, and P95 is
           ' called with False for that index before row TempDipInd is filled.
           If TempDipInd = 0 Then
              If Not C1.DiPla_Index = 0 Then
                 TempDipInd = C1.DiPla_Index
                 C1.P95_DienstplanDimensionieren(TempDipInd, False)
              End If
           End If

           C1.DiPla_StartSignalInd(TempDipInd) = C1.StartSignalInd
           C1.DiPla_ZielSignale(0, TempDipInd) = C1.ZielSignalInd(0)
           C1.DiPla_ZielSignale(1, TempDipInd) = C1.ZielSignalInd(1)
           C1.DiPla_ZielSignale(2, TempDipInd) = C1.ZielSignalInd(2)
           C1.DiPla_Weg_R(TempDipInd) = C1.RichOW
           C1.DiPla_KzAktiv(TempDipInd) = True

           For StaZi_Index = 0 To 2

               ' 32767 marks an absent target, and the route-choice flags and switch lists of that
               ' target are then left as they are.
               If Not C1.ZielSignalInd(StaZi_Index) = 32767 Then

                  C1.DiPla_WegWahlL(StaZi_Index, TempDipInd) = C1.KzWWL(StaZi_Index)
                  C1.DiPla_WegWahlR(StaZi_Index, TempDipInd) = C1.KzWWR(StaZi_Index)
                  C1.DiPla_WegWahlM(StaZi_Index, TempDipInd) = C1.KzWWM(StaZi_Index)

                  ' Entry 0 is always written and starts each of the four strings. Later entries
                  ' are appended with commas in the same order, so the strings stay aligned by
                  ' position. Example: tracks 12 and 345 give "00012,00345".
                  C1.DiPla_Weg_I(StaZi_Index, TempDipInd) = C1.WeiSt_Gleis(StaZi_Index, 0).ToString("00000")
                  C1.DiPla_Weg_K(StaZi_Index, TempDipInd) = C1.WeiSt_KoPunkt(StaZi_Index, 0)
                  C1.DiPla_Weg_W(StaZi_Index, TempDipInd) = C1.WeiSt_KzWeiWeg(StaZi_Index, 0)
                  C1.DiPla_Weg_O(StaZi_Index, TempDipInd) = C1.WeiSt_KzAnOrt(StaZi_Index, 0)

                  For j = 1 To C1.WeiSt_Ind(StaZi_Index)
                      ' An entry from 1 to WeiSt_Ind is skipped only when its track is 0 and its
                      ' KoPunkt is "N" at the same time.
                      If Not C1.WeiSt_Gleis(StaZi_Index, j) = 0 Or Not C1.WeiSt_KoPunkt(StaZi_Index, j) = "N" Then

                         C1.DiPla_Weg_I(StaZi_Index, TempDipInd) = C1.DiPla_Weg_I(StaZi_Index, TempDipInd) & "," & C1.WeiSt_Gleis(StaZi_Index, j).ToString("00000")
                         C1.DiPla_Weg_K(StaZi_Index, TempDipInd) = C1.DiPla_Weg_K(StaZi_Index, TempDipInd) & "," & C1.WeiSt_KoPunkt(StaZi_Index, j)
                         C1.DiPla_Weg_W(StaZi_Index, TempDipInd) = C1.DiPla_Weg_W(StaZi_Index, TempDipInd) & "," & C1.WeiSt_KzWeiWeg(StaZi_Index, j)
                         C1.DiPla_Weg_O(StaZi_Index, TempDipInd) = C1.DiPla_Weg_O(StaZi_Index, TempDipInd) & "," & C1.WeiSt_KzAnOrt(StaZi_Index, j)

                      End If
                  Next j

               End If

           Next StaZi_Index


           ' Standard routes record selection type "A" with key "Alle"; other routes keep the
           ' form's Auswahl_Art and Auswahl_Key.
           If KzStdWeg = True Then
              C1.DiPla_Auswahl_Art(TempDipInd) = "A"
              C1.DiPla_Auswahl_Key(TempDipInd) = "Alle"
           Else
              C1.DiPla_Auswahl_Art(TempDipInd) = Auswahl_Art
              C1.DiPla_Auswahl_Key(TempDipInd) = Auswahl_Key
           End If

           ' Only a standard route calls P95 with True here, and the Exit Sub keeps this path away
           ' from P30A.
           If KzStdWeg = True Then
              C1.P95_DienstplanDimensionieren(TempDipInd, True)
           End If

           Exit Sub
        End If

        ' Reached only for "A" or "B" without a standard route.
        P30A_DienstplanSignalStellungen(kmh, SigTyp, SigKzFahrt, KzFunktion)

        ' On this path a failure returns without redrawing, and P40 and P42 are skipped.
        If Bu30RC > 7 Then
           Exit Sub
        End If

        P40_AblaufplanUebernehmenUndAnzeigen()

        P42_DetailsAnzeigen()

    End Sub


    ''' <summary>
    ''' Checks priority, speed and delay from the text boxes, then writes them and the signal
    ''' aspects from the combo boxes into C1 rows from i on. Each error jumps to a label that calls
    ''' P98 and P99 and ends at SigAbschluss with Bu30RC = 8. Rows and fields written before the
    ''' error keep their new values. kmh, SigTyp and SigKzFahrt are returned by reference.
    ''' </summary>
    Private Sub P30A_DienstplanSignalStellungen(ByRef kmh As Short, ByRef SigTyp As String, ByRef SigKzFahrt As Byte, ByVal KzFunktion As Char)
    Dim i As Short

    If KzStdWeg = True Then
       i = ErsteDiPlaZeile
    Else
       i = C1.DiPla_Index
    End If

    Try
        ' Assigning text to a Byte converts it implicitly. Text that is not a number, or lies
        ' outside 0 to 255, throws and goes to FehlerFalschPrio; values from 3 to 255 go to
        ' FehlerPrio.
        KzPrio = TextBox7.Text
        If KzPrio > 2 Or KzPrio < 0 Then
           GoTo FehlerPrio
        End If
    Catch ex As Exception
            GoTo FehlerFalschPrio
    End Try


    Try
        ' Speed follows the same pattern: text that does not convert to a Short ends at
        ' FehlerFalschekmh, and values outside 0 to 400 end at FehlerKmh.
        kmh = TextBox12.Text
        If kmh > 400 Or kmh < 0 Then
           GoTo FehlerKmh
        End If
    Catch ex As Exception
        GoTo FehlerFalschekmh
    End Try

    Try
        ' Delay limits are 0 to 3600, and conversion failures and range failures report different
        ' codes.
        Verzoegerung = TextBox6.Text
        If Verzoegerung > 3600 Or Verzoegerung < 0 Then
            GoTo FehlerVerzoegerung
            End If
    Catch ex As Exception
            GoTo FehlerFalscheVerzoegerung
    End Try


    ' The Do loop body always runs at least once, then repeats while i is below TempDipInd - 1.
    ' Example: i = 3 and TempDipInd = 6 processes rows 3, 4 and 5.
    Do

            C1.DiPla_RichtUmkehr(i) = KzRium
            C1.DiPla_Prioritaet(i) = KzPrio
            C1.DiPla_Verzoegerung(i) = Verzoegerung

            ' The start signal of the row selects which StaZi entries the function checks below
            ' use.
            Dim StaZi_index As Short = C1.DiPla_StartSignalInd(i)

            C1.DiPla_Sigkmh(i) = kmh

            ' Signals with a function table: the combo position maps to function slot
            ' SelectedIndex + 1. The choice is rejected with E-E02-P3002 when that slot or the
            ' next one carries code 1.
            If C1.StaZi_SigKzFunc(StaZi_index) = True Then

               C1.DiPla_SigStHalt(i) = 1

               If C1.StaZi_SigFunCode(StaZi_index, ComboBox5.SelectedIndex + 1) = 1 _
                  Or C1.StaZi_SigFunCode(StaZi_index, ComboBox5.SelectedIndex + 2) = 1 Then

                  SigTyp = C1.StaZi_Signal(StaZi_index)
                  GoTo FehlerKennzeichenFuerSigTypSchonVergeben
               End If

               C1.DiPla_SigStFahrt(i) = ComboBox5.SelectedIndex + 1


               ' For the A1 and A2 aspects, a SelectedIndex of 0 or -1 leaves the stored value
               ' unchanged.
               If ComboBox6.SelectedIndex > 0 Then
                  If C1.StaZi_SigFunCode(StaZi_index, ComboBox6.SelectedIndex + 1) = 1 _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox6.SelectedIndex + 2) = 1 Then

                     SigTyp = C1.StaZi_Signal(StaZi_index)
                     GoTo FehlerKennzeichenFuerSigTypSchonVergeben
                  End If
                  C1.DiPla_SigA1Fahrt(i) = ComboBox6.SelectedIndex + 1
               End If


               If ComboBox7.SelectedIndex > 0 Then
                  If C1.StaZi_SigFunCode(StaZi_index, ComboBox7.SelectedIndex + 1) = 1 _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox7.SelectedIndex + 2) = 1 Then

                     SigTyp = C1.StaZi_Signal(StaZi_index)
                     GoTo FehlerKennzeichenFuerSigTypSchonVergeben
                  End If

                  C1.DiPla_SigA2Fahrt(i) = ComboBox7.SelectedIndex + 1
               End If


            Else

               ' Signals without a function table: choice 1 stores start aspect 1 with Halt value
               ' 2, and so does any choice while KzErstVerw is False.
               SigKzFahrt = ComboBox4.SelectedIndex + 1
               If SigKzFahrt = 1 Or KzErstVerw = False Then
                  C1.DiPla_SigStFahrt(i) = 1
                  C1.DiPla_SigStHalt(i) = 2
               Else
                  ' Any other choice reports H-E02-P3007 but does not abort. The aspect is stored,
                  ' and the signal gets a two-slot table: code 1 "Halt" and code 2 "Fahrt". The
                  ' target checks below, and later rows with this start signal, then take the
                  ' function-table branch.
                  C1.P98_FehlerBehandlungGrundstellen()
                  C1.Fehl_Art = "H"
                  C1.Fehl_Code = "H-E02-P3007"
                  C1.Fehl_Detail = True
                  C1.Fehl_Inserts(0) = C1.StaZi_Signal(StaZi_index)
                  C1.P99_FehlerBehandlung()
                  C1.DiPla_SigStFahrt(i) = SigKzFahrt
                  C1.DiPla_SigStHalt(i) = 1
                  C1.StaZi_SigKzFunc(StaZi_index) = True
                  C1.StaZi_SigFunCode(StaZi_index, 1) = 1
                  C1.StaZi_SigFunName(StaZi_index, 1) = "Halt"
                  C1.StaZi_SigFunCode(StaZi_index, 2) = 2
                  C1.StaZi_SigFunName(StaZi_index, 2) = "Fahrt"
               End If


            End If


            ' When a second target exists and the signal has a function table, neither the
            ' ComboBox6 slot nor the next one may be named "Halt" or carry code 1.
            If Not C1.DiPla_ZielSignale(1, i) = 32767 Then
               If C1.StaZi_SigKzFunc(StaZi_index) = True Then
                  If Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox6.SelectedIndex + 1)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox6.SelectedIndex + 1) = 1 _
                     Or Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox6.SelectedIndex + 2)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox6.SelectedIndex + 2) = 1 Then

                     SigTyp = C1.StaZi_Signal(StaZi_index)
                     GoTo FehlerKennzeichenFuerSigTypSchonVergeben
                  End If

                  C1.DiPla_SigStHalt(i) = 1

                  If Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox6.SelectedIndex + 1)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox6.SelectedIndex + 1) = 1 _
                     Then
                     C1.DiPla_SigA1Fahrt(i) = ComboBox6.SelectedIndex + 2
                  Else
                     C1.DiPla_SigA1Fahrt(i) = ComboBox6.SelectedIndex + 1
                  End If

               Else ' C1.StaZi_SigKzFunc = False
                  ' Without a table, A1 choice 1 means Halt value 2. Any other choice while the
                  ' start aspect is 1 raises warning W-E02-P3008 and is forced back to A1 = 1 with
                  ' Halt 2.
                  SigKzFahrt = ComboBox8.SelectedIndex + 1
                  If SigKzFahrt = 1 Then
                     C1.DiPla_SigA1Fahrt(i) = 1
                     C1.DiPla_SigStHalt(i) = 2
                  Else
                     If C1.DiPla_SigStFahrt(i) = 1 Then
                        C1.P98_FehlerBehandlungGrundstellen()
                        C1.Fehl_Art = "W"
                        C1.Fehl_Code = "W-E02-P3008"
                        C1.Fehl_Detail = True
                        C1.Fehl_Inserts(0) = C1.StaZi_Signal(StaZi_index)
                        C1.P99_FehlerBehandlung()
                        C1.DiPla_SigA1Fahrt(i) = 1
                        C1.DiPla_SigStHalt(i) = 2
                     Else
                        C1.DiPla_SigA1Fahrt(i) = SigKzFahrt
                        C1.DiPla_SigStHalt(i) = 1
                     End If
                  End If

               End If

            End If

            ' Third target: same rules as the second, using ComboBox7 and ComboBox9 and storing
            ' into DiPla_SigA2Fahrt.
            If Not C1.DiPla_ZielSignale(2, i) = 32767 Then

               If C1.StaZi_SigKzFunc(StaZi_index) = True Then
                  If Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox7.SelectedIndex + 1)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox7.SelectedIndex + 1) = 1 _
                     Or Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox7.SelectedIndex + 2)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox7.SelectedIndex + 2) = 1 Then
                     SigTyp = C1.StaZi_Signal(StaZi_index)
                     GoTo FehlerKennzeichenFuerSigTypSchonVergeben
                  End If

                  C1.DiPla_SigStHalt(i) = 1

                  If Trim(C1.StaZi_SigFunName(StaZi_index, ComboBox7.SelectedIndex + 1)) = "Halt" _
                     Or C1.StaZi_SigFunCode(StaZi_index, ComboBox7.SelectedIndex + 1) = 1 _
                     Then
                     C1.DiPla_SigA2Fahrt(i) = ComboBox7.SelectedIndex + 2
                  Else
                     C1.DiPla_SigA2Fahrt(i) = ComboBox7.SelectedIndex + 1
                  End If

               Else ' C1.StaZi_SigKzFunc = False

                  SigKzFahrt = ComboBox9.SelectedIndex + 1
                  If SigKzFahrt = 1 Then
                     C1.DiPla_SigA2Fahrt(i) = 1
                     C1.DiPla_SigStHalt(i) = 2
                  Else
                     If C1.DiPla_SigStFahrt(i) = 1 Then
                        C1.P98_FehlerBehandlungGrundstellen()
                        C1.Fehl_Art = "W"
                        C1.Fehl_Code = "W-E02-P3008"
                        C1.Fehl_Detail = True
                        C1.Fehl_Inserts(0) = C1.StaZi_Signal(StaZi_index)
                        C1.P99_FehlerBehandlung()
                        C1.DiPla_SigA2Fahrt(i) = 1
                        C1.DiPla_SigStHalt(i) = 2
                     Else
                        C1.DiPla_SigA2Fahrt(i) = SigKzFahrt
                        C1.DiPla_SigStHalt(i) = 1
                     End If
                  End If

               End If

            End If

            ' Set after each completed row; the error labels never set it.
            C1.DiPla_StartZiel_OK = True

            ' Function "A" moves C1.DiPla_Index to C1.Next_Dipla_Index; otherwise a non-standard
            ' route calls P95 with True for the current index.
            If KzFunktion = "A" Then
               C1.DiPla_Index = C1.Next_Dipla_Index
            Else
                If KzStdWeg = False Then
                   C1.P95_DienstplanDimensionieren(C1.DiPla_Index, True)
                End If
            End If

            If i < TempDipInd - 1 Then
               i = i + 1
            Else
               Exit Do
            End If

    Loop
    Exit Sub

' Error exits: each calls P98, sets kind, code and detail flag, and calls P99. The input errors
' also reset their text box and value to 0.
FehlerKennzeichenFuerSigTypSchonVergeben:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3002"
    C1.Fehl_Detail = False
    ' The name of the start signal whose choice was rejected is passed as the insert for the
    ' message.
    C1.Fehl_Inserts(0) = SigTyp
    C1.P99_FehlerBehandlung()
    GoTo SigAbschluss

FehlerFalschekmh:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3003"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    TextBox12.Text = "0"
    kmh = 0
    GoTo SigAbschluss
FehlerKmh:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3004"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    TextBox12.Text = "0"
    kmh = 0
    GoTo SigAbschluss

FehlerFalscheVerzoegerung:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3006"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    TextBox6.Text = "0"
    Verzoegerung = 0
    GoTo SigAbschluss
FehlerVerzoegerung:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3010"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    TextBox6.Text = "0"
    Verzoegerung = 0
    GoTo SigAbschluss
FehlerPrio:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3011"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    KzPrio = 0
    TextBox7.Text = "0"
    GoTo SigAbschluss
' The last label has no GoTo and falls straight through to SigAbschluss.
FehlerFalschPrio:
    C1.P98_FehlerBehandlungGrundstellen()
    C1.Fehl_Art = "E"
    C1.Fehl_Code = "E-E02-P3012"
    C1.Fehl_Detail = False
    C1.P99_FehlerBehandlung()
    KzPrio = 0
    TextBox7.Text = "0"
SigAbschluss:
    ' The only place that sets 8, which P30 treats as abort.
    Bu30RC = 8

    End Sub


End Class

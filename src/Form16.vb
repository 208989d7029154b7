''' <summary>
''' Lists, adds and deletes crossings between two tracks, kept in the parallel Kreuz_ arrays on C1
''' and in each track's two crossing slots EEP_Kreuzung1Nr/EEP_Kreuzung2Nr. To add a crossing, the
''' user types two track ids. The Validating handlers look each id up through
''' C1.P09_TabellenplatzSuchen, unlock TextBox2 and then Button1 step by step, and Button1 runs
''' P10_KreuzungAufnehmen to check and store the pair. To delete one, a click selects a list row
''' into LoeschZeile, and Button2 rebuilds the C1 arrays without that row through
''' P12_KreuzungLoeschen, then calls Form2.P15_KreuzungenInGleiseUbernehmen. A successful add and
''' every delete set Form2.KzVeraendert, and the list is redrawn by P11_KreuzungenAnzeigen.
''' </summary>
Public Class Form16
    ''' <summary>
    ''' GlID1/GlID2 hold the ids typed into TextBox1/TextBox2, while GlInd1/GlInd2 hold the table
    ''' positions the lookup returns for them; P10 uses the ids for the duplicate test but the
    ''' positions for the EEP slots and for C1.P37.
    ''' </summary>
    Private GlID1 As Integer ' Gleis-Identifier der eintragenden Gleisen
    Private GlID2 As Integer
    Private GlInd1 As Integer ' Index der eintragenden Gleise
    Private GlInd2 As Integer
    ''' <summary>
    ''' KzStart is cleared by the first Validating run of TextBox1 and never set again in this form,
    ''' so only that very first empty value escapes error TB011.
    ''' </summary>
    Private KzStart As Boolean = True ' TRUE = Erstmalig TB001 wird durchlaufen
    Private KzClick As Boolean = False ' TRUE = OK-Button angeklickt
    ''' <summary>
    ''' LoeschZeile is also the index into the C1 crossing arrays, because P11 adds the list rows in
    ''' array order.
    ''' </summary>
    Private LoeschZeile As Int16 ' Zeile aus Kreuzungsliste, die gelöscht werden soll

    ''' <summary>
    ''' These scratch arrays are used only by P12_KreuzungLoeschen. Each one is kept one element
    ''' longer than Temp_Kreuz_Ind, so the next slot exists before it is written.
    ''' </summary>
    Private Temp_Kreuz_IDNr(0) As Int16 'Löschen1
    Private Temp_Kreuz_GleisInd1(0) As Integer 'Löschen1
    Private Temp_Kreuz_GleisId1(0) As Integer 'Löschen1
    Private Temp_Kreuz_AnzVerwGleis1(0) As Int16 ' Anzahl verwendeter Gleise im Kreuzungssystem, die über Gleis 1 verbunden sind
    Private Temp_Kreuz_GleisInd2(0) As Integer
    Private Temp_Kreuz_GleisId2(0) As Integer
    Private Temp_Kreuz_AnzVerwGleis2(0) As Int16
    Private Temp_Kreuz_KzRelevant(0) As Boolean 'Löschen1
    Private Temp_Kreuz_SymPosLOX(0) As Single 'Löschen1
    Private Temp_Kreuz_SymPosLOY(0) As Single 'Löschen1
    Private Temp_Kreuz_SymPosRUX(0) As Single 'Löschen1
    Private Temp_Kreuz_SymPosRUY(0) As Single 'Löschen1
    Private Temp_Kreuz_SlotNr(0) As Int16 'Löschen1
    Private Temp_Kreuz_Ind As Int16 = 0 'Löschen1
    Private Temp_Kreuz_Dim As Int16 = 0 'Löschen1
    Private t As Byte

    Private Sub Form16_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' When no crossing is stored yet, Form17 is shown modally first; if it leaves
        ' C1.KzKeineKrz set, the form closes without building the list.
        If C1.Kreuz_Ind < 1 Then
            Form17.ShowDialog()
            If C1.KzKeineKrz Then
                Me.Close()
                Exit Sub
            End If

            If C1.KzKeineKrz Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' Both action buttons and the second input start locked; the Validating handlers and the
        ' list click unlock them.
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray
        Button2.Enabled = False
        Button2.Cursor = Cursors.No
        Button2.BackColor = Color.Silver
        Button2.ForeColor = Color.Gray
        TextBox2.Enabled = False

        P01_ListView1Vorbereiten()
        P11_KreuzungenAnzeigen()

        Me.Show()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim KzF As Boolean

        ' KzF comes back True when P10 rejected the pair; then the list stays as it was, otherwise
        ' it is rebuilt to show the new entry.
        P10_KreuzungAufnehmen(KzF)
        If KzF Then
            TextBox2.Enabled = False
        Else
            P11_KreuzungenAnzeigen()
        End If

        ' Whatever the outcome, both inputs are emptied and Button1 is locked, so another crossing
        ' needs both ids entered and checked again. Since KzStart is already False, leaving
        ' TextBox1 empty now reports an error.
        TextBox1.Text = Nothing
        TextBox2.Text = Nothing
        TextBox2.Enabled = False
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray
        Button3.Enabled = True
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Button2 is locked first, so a further delete needs a fresh row selection.
        Button2.Enabled = False
        Button2.Cursor = Cursors.No
        Button2.BackColor = Color.Silver
        Button2.ForeColor = Color.Gray
        ' The order matters: P12 rewrites the C1 crossing arrays, Form2.P15 then runs on the
        ' shortened table, and only afterwards is the list rebuilt from it.
        P12_KreuzungLoeschen()
        Form2.P15_KreuzungenInGleiseUbernehmen()
        P01_ListView1Vorbereiten()
        P11_KreuzungenAnzeigen()
        Form2.KzVeraendert = True

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click

        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray

        ' Rows at or beyond C1.Kreuz_Ind are the blank rows added by P11, and choosing one resets
        ' the selection and keeps Button2 locked. For example, with 3 crossings, clicking the
        ' fifth row gives index 4, which is above 2.
        LoeschZeile = ListView1.FocusedItem.Index
        If LoeschZeile > C1.Kreuz_Ind - 1 Then
            LoeschZeile = 0
            P11_KreuzungenAnzeigen()

            Button2.Enabled = False
            Button2.Cursor = Cursors.No
            Button2.BackColor = Color.Silver
            Button2.ForeColor = Color.Gray
        Else

            Button2.Enabled = True
            Button2.Cursor = Cursors.Hand
            Button2.BackColor = Color.Lime
            Button2.ForeColor = Color.Black
        End If

    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        Dim txB As TextBox = CType(sender, TextBox)
        txB.CausesValidation = True ' Validierung Textbox wird erzwungen
        TextBox2.CausesValidation = True ' Mono: auch beim Wechsel in das andere Feld
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        Dim KzF As Boolean = False

        ' A first Validating call with an empty TextBox1 only unlocks TextBox2. It reports no
        ' error.
        If KzStart AndAlso Me.TextBox1.Text = Nothing Then ' Erstmalig wird Routine durchlaufen
            KzStart = False
            TextBox2.Enabled = True
            Exit Sub
        End If

        ' After the first run, an empty field is an error. No Validating path sets e.Cancel, so
        ' focus may leave the field anyway; only TextBox2 stays locked.
        If Me.TextBox1.Text = Nothing Then ' Eingabewert leer
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB011"
            C1.Fehl_Detail = False
            C1.P99_FehlerBehandlung()
            GoTo Err16
        End If

        Try
            ' The text is converted implicitly to Integer; text that cannot be converted throws
            ' and is reported as TB012.
            GlID1 = Me.TextBox1.Text ' Eingabewert -> Variablen1
        Catch Excep As Exception
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB012"
            C1.P99_FehlerBehandlung()
            GoTo Err16 ' Eingabewert No. numerisch
        End Try

        ' P09 searches for the id and returns its table position in GlInd1; KzF True means no
        ' matching track was found.
        C1.P09_TabellenplatzSuchen(GlID1, GlInd1, KzF)
        If KzF Then
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB013"
            C1.P99_FehlerBehandlung()
            GoTo Err16 ' Eingabewert <> Gleis-Nummer
        End If

        ' Only a value that passed every check unlocks TextBox2.
        TextBox2.Enabled = True
        Exit Sub

Err16:
        TextBox2.Enabled = False

    End Sub

    Private Sub TextBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Enter
        Dim txB As TextBox = CType(sender, TextBox)
        ' Mono moves the focus here even when the check of Gleis-Id 1 has just locked the field
        txB.CausesValidation = txB.Enabled ' Validierung Textbox wird erzwungen
        TextBox1.CausesValidation = True ' Mono: auch beim Wechsel in das andere Feld
    End Sub

    ' Mono validates a field left for a control whose CausesValidation is True, and on closing
    ' every such field: both fields cause validation from entering one until it is checked.
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        TextBox1.CausesValidation = False
        TextBox2.CausesValidation = False
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        Dim KzF As Boolean = False

        ' The same checks as for TextBox1 run here, plus a test that the two ids differ; Button1
        ' is unlocked only at the end of this handler.
        If Me.TextBox2.Text = Nothing Then ' Eingabewert leer
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB011"
            C1.Fehl_Detail = False
            C1.P99_FehlerBehandlung()
            GoTo Err16
        End If

        Try
            GlID2 = Me.TextBox2.Text ' Eingabewert -> Variablen2
        Catch Excep As Exception
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB012"
            C1.P99_FehlerBehandlung()
            GoTo Err16 ' Eingabewert No. numerisch
        End Try

        C1.P09_TabellenplatzSuchen(GlID2, GlInd2, KzF)
        If KzF Then
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB013"
            C1.P99_FehlerBehandlung()
            GoTo Err16 ' Eingabewert <> Gleis-Nummer
        End If

        ' Ids are compared, not positions, so the same track entered twice is rejected with TB014.
        If GlID2 = GlID1 Then
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-TB014"
            C1.P99_FehlerBehandlung()
            GoTo Err16
        End If

        Button1.Enabled = True
        Button1.Cursor = Cursors.Hand
        Button1.BackColor = Color.Lime
        Button1.ForeColor = Color.Black
        Exit Sub

Err16:
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = Color.Silver
        Button1.ForeColor = Color.Gray

    End Sub

    ''' <summary>
    ''' Clear removes both items and columns, so the five columns are added afresh on each call and
    ''' are never doubled.
    ''' </summary>
    Private Sub P01_ListView1Vorbereiten()
        With ListView1
            .Clear()
            .Columns.Add("Krz.Nr.", 60, HorizontalAlignment.Center)
            .Columns.Add("Gleis-Id 1", 80, HorizontalAlignment.Center)
            .Columns.Add("Gleis-Id 2", 80, HorizontalAlignment.Center)
            .Columns.Add("Pos 1 X/Y", 80, HorizontalAlignment.Center)
            .Columns.Add("Pos 2 X/Y", 80, HorizontalAlignment.Center)
        End With
    End Sub

    ''' <summary>
    ''' KzF is returned True after an error has been reported. All checks run before the first
    ''' write, so a rejected pair leaves the EEP slots and the crossing table unchanged.
    ''' </summary>
    Private Sub P10_KreuzungAufnehmen(ByRef KzF As Boolean)
        Dim i As Int16 ' Schleifenparameter
        Dim NeuNr As Int16 = 1 ' Nummer der neuen Kreuzung

        KzF = False


        '----------------------------------------
        ' Prüfen Eingangs und Ausgangstabellen 
        '----------------------------------------

        For i = 0 To C1.Kreuz_Ind - 1
            ' NeuNr ends as the highest existing number plus one: ids 1, 4 and 2 give 5, and an
            ' empty table leaves it at 1. Gaps left by deletions are not reused.
            If C1.Kreuz_IDNr(i) >= NeuNr Then NeuNr = C1.Kreuz_IDNr(i) + 1
            ' A pair counts as a duplicate in either order, so a crossing stored as 7/9 also
            ' blocks entering 9 and 7.
            If (C1.Kreuz_GleisId1(i) = GlID1 Or C1.Kreuz_GleisId2(i) = GlID1) _
                    And (C1.Kreuz_GleisId1(i) = GlID2 Or C1.Kreuz_GleisId2(i) = GlID2) Then
                C1.P98_FehlerBehandlungGrundstellen()
                C1.Fehl_Art = "E"c
                C1.Fehl_Code = "E-E16-P1001"
                C1.P99_FehlerBehandlung()
                KzF = True
                Exit Sub ' Gleis mit Gleis1 und Gleis2 ist bereits in einer Kreuzung vorhanden
            End If
        Next

        ' Each track has two crossing slots, where 0 means free. The track is rejected only when
        ' both are non-zero, and the empty Then branch means at least one slot is free.
        If C1.EEP_Kreuzung1Nr(GlInd1) = 0 Or C1.EEP_Kreuzung2Nr(GlInd1) = 0 Then
        Else
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-P1002"
            C1.Fehl_Inserts(0) = GlID1
            C1.P99_FehlerBehandlung()
            KzF = True
            Exit Sub ' Gleis1 hat bereits den Maximalwert (2 Belegungen von /Kreuzung 1 und 2)
        End If

        If C1.EEP_Kreuzung1Nr(GlInd2) = 0 Or C1.EEP_Kreuzung2Nr(GlInd2) = 0 Then
        Else
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"c
            C1.Fehl_Code = "E-E16-P1002"
            C1.Fehl_Inserts(0) = GlID2
            C1.P99_FehlerBehandlung()
            KzF = True
            Exit Sub ' Gleis2 hat bereits den Maximalwert (2 Belegungen von /Kreuzung 1 und 2)
        End If

        ' Eintragungen in die Eingangstabellen 
        If C1.EEP_Kreuzung1Nr(GlInd1) = 0 Then
            C1.EEP_Kreuzung1Nr(GlInd1) = NeuNr
        Else
            C1.EEP_Kreuzung2Nr(GlInd1) = NeuNr
        End If

        If C1.EEP_Kreuzung1Nr(GlInd2) = 0 Then
            C1.EEP_Kreuzung1Nr(GlInd2) = NeuNr
        Else
            C1.EEP_Kreuzung2Nr(GlInd2) = NeuNr
        End If


        '------------------------------------------
        ' Kreuzungen -> Neuer Eintrag
        '------------------------------------------

        C1.P37_KreuzungenHinzufügen(NeuNr, GlInd1, GlInd2)

        Form2.KzVeraendert = True


    End Sub

    Private Sub P11_KreuzungenAnzeigen()
        Dim LI As ListViewItem
        Dim i, j, k As Int16  ' Schleifenparameter

        ListView1.Clear()
        P01_ListView1Vorbereiten()

        ' j is counted in blocks of 11. Assigning the quotient to Int16 rounds to the nearest
        ' whole number, so 5 crossings give 0, then 1, then 11, while 6 crossings give 1, then 2,
        ' then 22.
        j = C1.Kreuz_Ind / 11
        j = j + 1
        j = j * 11

        If C1.Kreuz_Ind = 0 Then
            Exit Sub ' Kein Gleis in Tabelle
        End If

        With ListView1
            For i = 0 To C1.Kreuz_Ind - 1
                ' Each row shows the crossing number, both track ids and each track's X/Y
                ' position, read from the EEP position arrays through the stored positions
                ' Kreuz_GleisInd1/2.
                LI = New ListViewItem(C1.Kreuz_IDNr(i).ToString("##0"))
                LI.SubItems.Add(C1.Kreuz_GleisId1(i).ToString("####0"))
                LI.SubItems.Add(C1.Kreuz_GleisId2(i).ToString("####0"))
                LI.SubItems.Add(C1.EEP_Pos_X(C1.Kreuz_GleisInd1(i)).ToString("####0") & _
                                  "/" & C1.EEP_Pos_Y(C1.Kreuz_GleisInd1(i)).ToString("####0"))
                LI.SubItems.Add(C1.EEP_Pos_X(C1.Kreuz_GleisInd2(i)).ToString("####0") & _
                                  "/" & C1.EEP_Pos_Y(C1.Kreuz_GleisInd2(i)).ToString("####0"))
                ListView1.Items.Add(LI)
                ListView1.Items(ListView1.Items.Count - 1).EnsureVisible() ' Einstellen, dass LetzterEintrag sichtbar
            Next
        End With

        With ListView1
            ' Blank rows are appended after the last crossing; i equals Kreuz_Ind here because the
            ' For loop leaves it one past its end. ListView1_Click treats these rows as not
            ' deletable.
            For k = i To j - C1.Kreuz_Ind
                ListView1.Items.Add("")
            Next
        End With

    End Sub

    ''' <summary>
    ''' The crossing table is rebuilt without row LoeschZeile in two passes: kept rows are copied
    ''' into the Temp arrays, then the C1 arrays are replaced by new one-element arrays and refilled
    ''' from the copy. Only the crossing table changes here; the EEP slots are not touched.
    ''' </summary>
    Private Sub P12_KreuzungLoeschen()
        Dim i As Int16 ' Schleifenparameter

        Temp_Kreuz_IDNr = New Int16() {0}
        Temp_Kreuz_GleisInd1 = New Integer() {0}
        Temp_Kreuz_GleisId1 = New Integer() {0}
        Temp_Kreuz_AnzVerwGleis1 = New Int16() {0}
        Temp_Kreuz_GleisInd2 = New Integer() {0}
        Temp_Kreuz_GleisId2 = New Integer() {0}
        Temp_Kreuz_AnzVerwGleis2 = New Int16() {0}
        Temp_Kreuz_KzRelevant = New Boolean() {0}
        Temp_Kreuz_SymPosLOX = New Single() {0}
        Temp_Kreuz_SymPosLOY = New Single() {0}
        Temp_Kreuz_SymPosRUX = New Single() {0}
        Temp_Kreuz_SymPosRUY = New Single() {0}
        Temp_Kreuz_SlotNr = New Int16() {0}
        Temp_Kreuz_Ind = 0
        Temp_Kreuz_Dim = 0

        For i = 0 To C1.Kreuz_Ind - 1
            ' For example, 3 crossings with LoeschZeile 1 copy rows 0 and 2, leaving
            ' Temp_Kreuz_Ind and Temp_Kreuz_Dim at 2 and each Temp array with 3 elements.
            If i = LoeschZeile Then GoTo Weiter ' Zeile nicht in Temp-Tabelle eintragen
            Temp_Kreuz_IDNr(Temp_Kreuz_Ind) = C1.Kreuz_IDNr(i) ' ID-Nummer
            Temp_Kreuz_GleisInd1(Temp_Kreuz_Ind) = C1.Kreuz_GleisInd1(i)
            Temp_Kreuz_GleisId1(Temp_Kreuz_Ind) = C1.Kreuz_GleisId1(i)
            Temp_Kreuz_AnzVerwGleis1(Temp_Kreuz_Ind) = C1.Kreuz_AnzVerwGleis1(i)
            Temp_Kreuz_GleisInd2(Temp_Kreuz_Ind) = C1.Kreuz_GleisInd2(i)
            Temp_Kreuz_GleisId2(Temp_Kreuz_Ind) = C1.Kreuz_GleisId2(i)
            Temp_Kreuz_AnzVerwGleis2(Temp_Kreuz_Ind) = C1.Kreuz_AnzVerwGleis2(i)
            Temp_Kreuz_KzRelevant(Temp_Kreuz_Ind) = C1.Kreuz_KzRelevant(i)
            Temp_Kreuz_SymPosLOX(Temp_Kreuz_Ind) = C1.Kreuz_SymPosLOX(i)
            Temp_Kreuz_SymPosLOY(Temp_Kreuz_Ind) = C1.Kreuz_SymPosLOY(i)
            Temp_Kreuz_SymPosRUX(Temp_Kreuz_Ind) = C1.Kreuz_SymPosRUX(i)
            Temp_Kreuz_SymPosRUY(Temp_Kreuz_Ind) = C1.Kreuz_SymPosRUY(i)
            Temp_Kreuz_SlotNr(Temp_Kreuz_Ind) = C1.Kreuz_SlotNr(i)
            Temp_Kreuz_Ind += 1
            ' Growing by one element per copied row keeps Temp_Kreuz_Dim equal to Temp_Kreuz_Ind,
            ' so each array's upper bound is always the next free index.
            If Temp_Kreuz_Ind > Temp_Kreuz_Dim Then
                Temp_Kreuz_Dim += 1
                ReDim Preserve Temp_Kreuz_IDNr(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_GleisInd1(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_GleisId1(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_AnzVerwGleis1(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_GleisInd2(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_GleisId2(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_AnzVerwGleis2(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_KzRelevant(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_SymPosLOX(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_SymPosLOY(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_SymPosRUX(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_SymPosRUY(Temp_Kreuz_Dim)
                ReDim Preserve Temp_Kreuz_SlotNr(Temp_Kreuz_Dim)
            End If
Weiter:
        Next

        ' Bestehende Tabelle löschen
        C1.Kreuz_IDNr = New Int16() {0}
        ' Fresh arrays replace the old C1 arrays instead of clearing them in place; Kreuz_Ind 0
        ' and Kreuz_Dim 0 match their single element.
        C1.Kreuz_GleisInd1 = New Integer() {0}
        C1.Kreuz_GleisId1 = New Integer() {0}
        C1.Kreuz_AnzVerwGleis1 = New Int16() {0}
        C1.Kreuz_GleisInd2 = New Integer() {0}
        C1.Kreuz_GleisId2 = New Integer() {0}
        C1.Kreuz_AnzVerwGleis2 = New Int16() {0}
        C1.Kreuz_KzRelevant = New Boolean() {0}
        C1.Kreuz_SymPosLOX = New Single() {0}
        C1.Kreuz_SymPosLOY = New Single() {0}
        C1.Kreuz_SymPosRUX = New Single() {0}
        C1.Kreuz_SymPosRUY = New Single() {0}
        C1.Kreuz_SlotNr = New Int16() {0}
        C1.Kreuz_Ind = 0
        C1.Kreuz_Dim = 0

        ' Temp_Kreuz_Dim equals the number of kept rows here, so exactly those rows are copied
        ' back in order. For a valid LoeschZeile, Kreuz_Ind ends one lower than before the delete.
        For i = 0 To Temp_Kreuz_Dim - 1
            C1.Kreuz_IDNr(C1.Kreuz_Ind) = Temp_Kreuz_IDNr(i)
            C1.Kreuz_GleisInd1(C1.Kreuz_Ind) = Temp_Kreuz_GleisInd1(i)
            C1.Kreuz_GleisId1(C1.Kreuz_Ind) = Temp_Kreuz_GleisId1(i)
            C1.Kreuz_AnzVerwGleis1(C1.Kreuz_Ind) = Temp_Kreuz_AnzVerwGleis1(i)
            C1.Kreuz_GleisInd2(C1.Kreuz_Ind) = Temp_Kreuz_GleisInd2(i)
            C1.Kreuz_GleisId2(C1.Kreuz_Ind) = Temp_Kreuz_GleisId2(i)
            C1.Kreuz_AnzVerwGleis2(C1.Kreuz_Ind) = Temp_Kreuz_AnzVerwGleis2(i)
            C1.Kreuz_KzRelevant(C1.Kreuz_Ind) = Temp_Kreuz_KzRelevant(i)
            C1.Kreuz_SymPosLOX(C1.Kreuz_Ind) = Temp_Kreuz_SymPosLOX(i)
            C1.Kreuz_SymPosLOY(C1.Kreuz_Ind) = Temp_Kreuz_SymPosLOY(i)
            C1.Kreuz_SymPosRUX(C1.Kreuz_Ind) = Temp_Kreuz_SymPosRUX(i)
            C1.Kreuz_SymPosRUY(C1.Kreuz_Ind) = Temp_Kreuz_SymPosRUY(i)
            C1.Kreuz_SlotNr(C1.Kreuz_Ind) = Temp_Kreuz_SlotNr(i)
            C1.Kreuz_Ind += 1
            ' The same growth rule as in the first pass keeps the C1 arrays one element ahead of
            ' Kreuz_Ind.
            If C1.Kreuz_Ind > C1.Kreuz_Dim Then
                C1.Kreuz_Dim += 1
                ReDim Preserve C1.Kreuz_IDNr(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_GleisInd1(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_GleisId1(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_AnzVerwGleis1(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_GleisInd2(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_GleisId2(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_AnzVerwGleis2(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_KzRelevant(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_SymPosLOX(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_SymPosLOY(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_SymPosRUX(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_SymPosRUY(C1.Kreuz_Dim)
                ReDim Preserve C1.Kreuz_SlotNr(C1.Kreuz_Dim)
            End If
        Next

    End Sub
End Class

' Holds the Form2 routines that maintain the run-plan table (C1.AbPla_*) and its linked detail
' rows (C1.DiPla_*), plus a uniform way of switching command buttons on and off. Routines that
' work on several detail rows first call P29_TemporaereParameterlisteErstellen, which fills
' C1.Temp_Parm1 and sets the count C1.Temp_Parm1_Ind, and then loop over that list. Errors go
' through the same sequence each time: reset with P98, set Fehl_Art and Fehl_Code, report with
' P99, and sometimes raise C1.KzFehler. P55 rebuilds the form after a plan has been loaded. The
' Bu*Stat flags let P90 later re-enable the buttons that were saved as active.
Option Explicit On
Imports System.IO
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saved button states read only by P90; a True flag re-enables the matching button, while a
    ''' False flag leaves that button unchanged.
    ''' </summary>
    Private Bu1Stat As Boolean
    Private Bu2Stat As Boolean
    Private Bu3Stat As Boolean
    Private Bu4Stat As Boolean
    Private Bu5Stat As Boolean
    Private Bu7Stat As Boolean
    Private Bu8Stat As Boolean
    Private Bu9Stat As Boolean
    Private Bu25Stat As Boolean
    Private Bu26Stat As Boolean

    ''' <summary>
    ''' Buttons driven through the matching Bxx_Button helpers, which switch Enabled, colours and
    ''' cursor together.
    ''' </summary>
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Deactivates the detail rows behind run-plan row ax and decrements the usage counters of the
    ''' station connections involved; a connection's rows are only switched off once its counter
    ''' reaches zero.
    ''' </summary>
    Public Shared Sub P52_DiplaZeilenDeaktivieren(ByVal ax As Short)
        'Falls Dipla schon Fahrstr. KONFLIKT oder VERRIEGELUNG aufwies,
        'DiPla im Ablaufplan auf INAKTIV setzen

        Dim Zug(0) As String
        Dim Ind As Short
        Dim InstrInd As Short
        Dim Bez(0) As String
        Dim Bez_Ind As Short
        Dim ax1, ax2, ax3, ax4 As Short
        Dim ZugBez As String

        ' If the row is not a standard connection, AbPla_DiPlaZeilen holds a single detail-row
        ' index, so that one row is deactivated directly and the counter logic is skipped.
        If C1.AbPla_KzStdVerbind(ax) = False Then       'Autom. Befehl
            Ind = CShort(Trim(C1.AbPla_DiPlaZeilen(ax)))
            C1.DiPla_KzAktiv(Ind) = False
            Exit Sub
        End If

        ' Builds the list of train connections for the row; each entry is 8 characters split into
        ' "aaaa,bbbb", for example "12345678" becomes "1234,5678", matching the form of ZugBez
        ' below.
        P29_TemporaereParameterlisteErstellen(True, C1.AbPla_TeiltartZiel(ax), 1)       'Zuege in AblaufTab.
        ReDim Zug(C1.Temp_Parm1_Ind)
        ' The number of trains controls the outer Do loop; the Do...Loop While form runs its body
        ' at least once, before the count is checked.
        Bez_Ind = C1.Temp_Parm1_Ind
        For ax2 = 0 To C1.Temp_Parm1_Ind - 1
            Zug(ax2) = Mid(C1.Temp_Parm1(ax2), 1, 4) + "," + Mid(C1.Temp_Parm1(ax2), 5, 4)
        Next ax2

        ' Second P29 call overwrites Temp_Parm1, so the train list must already be copied into Zug
        ' before this point.
        P29_TemporaereParameterlisteErstellen(True, C1.AbPla_DiPlaZeilen(ax), 1)        'DiPlas aus AblaufTab.
        ReDim Bez(C1.Temp_Parm1_Ind)
        InstrInd = C1.Temp_Parm1_Ind
        For ax2 = 0 To C1.Temp_Parm1_Ind - 1
            Bez(ax2) = C1.Temp_Parm1(ax2)
        Next ax2

        ax4 = 0
        Do
            ' StaVerb tables are searched from index 1 up to StaVerb_Ind inclusive, while the
            ' temporary lists are 0-based.
            For ax1 = 1 To C1.StaVerb_Ind
                If Zug(ax4) = C1.StaVerb_Signale(ax1) Then
                    C1.StaVerb_AnzVerwend(ax1) -= 1
                    ' The connection is still used by another row, so its detail rows stay active
                    ' and processing moves to the next train.
                    If C1.StaVerb_AnzVerwend(ax1) > 0 Then GoTo SchleifenEnde
                    C1.StaVerb_KzVerwend(ax1) = False
                    GoTo DiPlaDeaktivieren
                End If
            Next ax1

            'Fehler, falls Signal nicht gefunden -> illegaler Aufruf
            C1.P98_FehlerBehandlungGrundstellen()
            ' No matching connection signal: error A-E02-P5201 is reported and the routine stops;
            ' counters already decremented for earlier trains keep their new values.
            C1.Fehl_Art = "A"
            C1.Fehl_Code = "A-E02-P5201"
            C1.P99_FehlerBehandlung()
            C1.KzFehler = True
            Exit Sub

DiPlaDeaktivieren:
            For ax3 = 0 To InstrInd - 1

                Ind = CShort(Bez(ax3))              'Index in DiPla-Tabelle

                ' Builds the row's key from characters 2–5 of the start signal name and of the
                ' first target signal name, for example "X0012" and "X0034" give "0012,0034".
                ZugBez = Mid(C1.StaZi_Signal(C1.DiPla_StartSignalInd(Ind)), 2, 4) + "," + Mid(C1.StaZi_Signal(C1.DiPla_ZielSignale(0, Ind)), 2, 4)
                ' Only the rows of the connection whose count dropped to zero are deactivated.
                If Zug(ax4) = ZugBez Then
                    C1.DiPla_KzAktiv(Ind) = False
                End If

            Next ax3

SchleifenEnde:      'Schleife für jeden Zug in Tabelle
            ' Next train; the loop ends when every entry built from the first P29 list has been
            ' handled.
            ax4 += 1
        Loop While ax4 < Bez_Ind

    End Sub

    '---------------------------------------------------------------------
    Private Sub P53_AblaufplanZeileAendern()
        ' Opens the edit area for the current run-plan row C1.AbPla_Ind and marks the delay and
        ' priority boxes yellow as the editable fields.
        GroupBox2.Enabled = True
        GroupBox7.Enabled = True
        GroupBox8.Enabled = True

        GroupBox7.BackColor = Color.Yellow          'Delay
        GroupBox8.BackColor = Color.Yellow          'Priority
        GroupBox7.ForeColor = Color.Black
        GroupBox8.ForeColor = Color.Black
        TextBox6.Enabled = True
        TextBox7.Enabled = True

        ' Edit boxes are loaded from the current row, so AbPla_Ind must point at the row being
        ' edited before this is called.
        TextBox6.Text = C1.AbPla_Verzoegerung(C1.AbPla_Ind).ToString
        TextBox7.Text = C1.AbPla_Prioritaet(C1.AbPla_Ind).ToString
    End Sub

    '---------------------------------------------------------------------
    Private Sub P54_ZeilenAenderungDurchfuehren(ByVal KzFehl As Boolean)
        ' Validates the edited priority (0–2) and delay (0–3600 seconds), writes them into the
        ' current run-plan row and copies them to every detail row linked to it.
        Dim Ind As Short
        Dim ind2 As Short

        Dim e1 As Exception
        Dim e2 As Exception

        ' Both validations must pass before anything is written; priority is checked first, so a
        ' bad priority is reported without looking at the delay.
        KzFehl = False

        Try
            KzPrio = CByte(TextBox7.Text)
            ' Example: "5" converts to 5, which is above 2, so error E-E02-P5401 is raised and the
            ' priority box is reset to "0".
            If KzPrio > 2 Or KzPrio < 0 Then GoTo PrioFehler
        Catch e1
            ' Non-numeric text, or a value outside the Byte range such as "-1", fails CByte; this
            ' reports E-E02-P5402 and also resets the priority box.
            GoTo VerzErr
        End Try

        Try
            Verzoegerung = CShort(TextBox6.Text)
            ' Example: "4000" is outside 0–3600, so E-E02-P5403 is raised and the delay box is
            ' reset to "0"; text that is not numeric leads to E-E02-P5404 instead.
            If Verzoegerung > 3600 Or Verzoegerung < 0 Then GoTo WerErr
        Catch e2
            GoTo WerErr3
        End Try

        ' The run-plan row is updated first, because the loop below copies its values into the
        ' detail rows.
        C1.AbPla_Verzoegerung(C1.AbPla_Ind) = CShort(TextBox6.Text)
        C1.AbPla_Prioritaet(C1.AbPla_Ind) = CByte(TextBox7.Text)

        '--- In DiPla-Zeilen alle mit der momentanen AblaufTab.-Zeile zusammenh. Zeilen ändern
        P29_TemporaereParameterlisteErstellen(True, C1.AbPla_DiPlaZeilen(C1.AbPla_Ind), 1)
        ' A count of zero means no linked detail rows, so only the run-plan row changes.
        If C1.Temp_Parm1_Ind Then
            For ind2 = 0 To C1.Temp_Parm1_Ind - 1
                Ind = CShort(C1.Temp_Parm1(ind2))
                C1.DiPla_Verzoegerung(Ind) = C1.AbPla_Verzoegerung(C1.AbPla_Ind)
                C1.DiPla_Prioritaet(Ind) = C1.AbPla_Prioritaet(C1.AbPla_Ind)
            Next ind2
        End If
        Exit Sub

PrioFehler:
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "E"
        C1.Fehl_Code = "E-E02-P5401"
        C1.Fehl_Detail = False
        C1.P99_FehlerBehandlung()
        KzPrio = 0
        TextBox7.Text = "0"
        KzFehl = True
        Exit Sub ' -->                       Abgang
VerzErr:
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "E"
        C1.Fehl_Code = "E-E02-P5402"
        C1.Fehl_Detail = False
        C1.P99_FehlerBehandlung()
        KzPrio = 0
        TextBox7.Text = "0"
        KzFehl = True
        Exit Sub ' -->                       Abgang
WerErr:
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "E"
        C1.Fehl_Code = "E-E02-P5403"
        C1.Fehl_Detail = False
        C1.P99_FehlerBehandlung()
        TextBox6.Text = "0"
        Verzoegerung = 0
        KzFehl = True
        Exit Sub ' -->                       Abgang
WerErr3:
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "E"
        C1.Fehl_Code = "E-E02-P5404"
        C1.Fehl_Detail = False
        C1.P99_FehlerBehandlung()
        TextBox6.Text = "0"
        Verzoegerung = 0
        KzFehl = True
        Exit Sub ' -->                       Abgang
    End Sub

    '-----------------------------------------------------------------------------------------
    Private Sub P55_AblaufplanwiederHerstellen()
        'Diese Prozedur setzt den Status der Ablaufplantabelle wied her, wenn Ablaufplantabelle aus Datei geladen wurde
        If C1.FuForm14 Then Form14.ShowDialog()

        ' A return code from Form14 greater than 4 cancels the restore and leaves the form
        ' unchanged.
        If C1.Form14RC > 4 Then Exit Sub

        If C1.FuForm14 = True Then
            C1.P73_StartZielTabelleAnlegen()
            If C1.KzFehler = True Then Exit Sub ' -->
        End If

        C1.P77_SignalDetailsErmitteln("L")     'Automatischer Aufruf
        ' Target counts are recomputed from the loaded detail rows; see P94.
        P94_ErmittelnAnzahlZiele()          'Ziele müssen richtig gezählt werden
        ' A general stop that was set during signal detection closes this form immediately.
        If C1.KzGeneralStop = True Then Close() : Exit Sub ' GeneralStop, PEX 100 schliessen

        ' --- Filename
        C1.P72_PrxNamenSeparieren()
        ' Window title uses 7 characters of Pgm_Version starting at position 9, followed by the
        ' plan name split off by P72.
        Me.Text = "PlanEx_Easy " + Mid(C1.Pgm_Version, 9, 7) + " (Frm-2) - " + C1.EEPAnl_PexName

        ' --- Anlagendetails anzeigen und Gleistabelle aufbauen
        C1.StartSignalInd = 32767
        ' Start and target selections are reset to 32767, the value that P94 also treats as an
        ' empty target slot.
        C1.ZielSignalInd(0) = 32767
        C1.ZielSignalInd(1) = 32767
        C1.ZielSignalInd(2) = 32767
        C1.P18_KreuzungenErmitteln("R")
        P42_DetailsAnzeigen()
        P07_AnlageAnzeigen()

        ' If StaZi_Dim is 0, no track data was loaded: error E-E02-P5501 is reported and none of
        ' the drawing, menu or button setup runs.
        If C1.StaZi_Dim = 0 Then            'Keine Daten in Gleisbild-Tabellen
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"
            C1.Fehl_Code = "E-E02-P5501"
            C1.Fehl_Detail = False
            C1.P99_FehlerBehandlung()
            C1.KzFehler = True
        Else
            P08_AnlageZeichnen(False)
            If C1.FuForm14 Then
                C1.P73_StartZielTabelleAnlegen()
                If C1.KzFehler = True Then Exit Sub ' -->
            End If

            ' --- Menüeinträge freigeben
            PlanExAnlageSpeichernToolStripMenuItem.Enabled = True
            ExportUndAutomatikToolStripMenuItem.Enabled = True
            AblaufplanLöschenToolStripMenuItem.Enabled = True
            If C1.KzKrzErm = "I" Then IndividuelleKreuzungenBearbeitenToolStripMenuItem.Enabled = True

            P05_GroupBox5Grundstellen()
            P03_GroupBox2Grundstellen()
            P10_ZugAuswahl()

            ' Mid statements overwrite fixed positions in Anlage_Version and never make the string
            ' longer, so it must already reach position 61; each one replaces only as many
            ' characters as its new value contains, for example only positions 28–29 for "DI".
            Mid(C1.Anlage_Version, 28, 12) = "DI"
            Mid(C1.Anlage_Version, 31, 10) = DateTime.Now.ToShortDateString
            Mid(C1.Anlage_Version, 42, 8) = DateTime.Now.ToLongTimeString
            Mid(C1.Anlage_Version, 51, 2) = "00"
            Mid(C1.Anlage_Version, 54, 2) = "00"
            Mid(C1.Anlage_Version, 57, 2) = "00"
            Mid(C1.Anlage_Version, 60, 2) = "00"
        End If

        ' A nonzero SigFehlInd produces a warning with an optional "Liste" choice; if the user
        ' picks it, Form11 opens.
        If C1.SigFehlInd Then
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "W"
            C1.Fehl_Code = "W-E02-P5502"
            C1.Fehl_KzOpt1 = True
            C1.Fehl_OptKann = True
            C1.Fehl_TextOpt1 = "Liste"
            C1.Fehl_Detail = True
            C1.P99_FehlerBehandlung()
            If C1.Fehl_RetOpt1 Then Form11.ShowDialog()
        End If

        If C1.KzKrzErm = "I" Then
            ' No crossings are defined yet, so Form16 opens to enter them; Button8 is enabled only
            ' if that dialog set KzVeraendert. Otherwise the existing crossings go straight into
            ' the tracks through P15.
            If C1.Kreuz_Ind < 1 Then
                Form16.ShowDialog()
                If KzVeraendert Then B08_Button(True)
            Else
                P15_KreuzungenInGleiseUbernehmen()
            End If
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    Private Sub P90_StatusButtons1234wiederHerstellen()
        ' Only enables buttons; Button6 and the other buttons without a saved flag are not touched
        ' here.
        If Bu1Stat Then B01_Button(True)
        If Bu2Stat Then B02_Button(True)
        If Bu3Stat Then B03_Button(True)
        If Bu4Stat Then B04_Button(True)
        If Bu5Stat Then B05_Button(True)
        If Bu7Stat Then B07_Button(True)
        If Bu8Stat Then B08_Button(True)
        If Bu9Stat Then B09_Button(True)
        If Bu25Stat Then B25_Button(True)
        If Bu26Stat Then B26_Button(True)
    End Sub

    '------------------------------------------------------------
    Private Sub P91_PexAnlagenSuchen()
        Dim Pfad As String
        Dim DirInfo As DirectoryInfo
        Dim DirFileInfo() As FileInfo
        Dim DirFileInfoExt As String
        Dim Ind As Short

        ' Looks in the Anlagen_100 folder under Pfad_PlanEx; DirectoryInfo.GetFiles throws if that
        ' folder does not exist.
        Pfad = C1.Pfad_PlanEx + "Anlagen_100"
        DirInfo = New DirectoryInfo(Pfad)
        DirFileInfo = DirInfo.GetFiles

        For Ind = 0 To DirFileInfo.Length - 1
            DirFileInfoExt = DirFileInfo(Ind).Extension
            ' The first file whose extension equals ".pex" enables Button7 and ends the search; if
            ' no file matches, Button7 keeps its current state.
            If DirFileInfoExt = ".pex" Then
                'Es gibt eine oder mehrere Anlagen -> Anlagen anzeigen
                B07_Button(True)
                Exit Sub '->
            End If
        Next Ind

    End Sub

    '-----------------------------------------------------------------------------------------
    Private Sub P94_ErmittelnAnzahlZiele()
        ' Stores how many extra target signals each detail row has, from 0 to 2, in
        ' DiPla_AnzAltZielSig.
        Dim Ind As Short
        Dim ind2 As Short
        Dim ZielZaehler As Short

        ZielZaehler = 0
        For Ind = 0 To C1.DiPla_Index - 1
            ZielZaehler = 0
            ' Only slots 1 and 2 are counted; slot 0 is the primary target. Example: slot 1 = 5
            ' and slot 2 = 32767 give a count of 1.
            For ind2 = 1 To 2
                If C1.DiPla_ZielSignale(ind2, Ind) <> 32767 Then ZielZaehler += 1
            Next ind2
            C1.DiPla_AnzAltZielSig(Ind) = CByte(ZielZaehler)
        Next Ind
    End Sub

    '--------------------------------------------------------------------------------------------
    Private Sub B01_Button(ByVal b As Boolean)
        ' Every Bxx_Button helper follows this pattern: True gives an enabled button in lime with
        ' a black label and hand cursor, False gives a disabled button in silver with a dim label
        ' and a "no" cursor.
        If b Then
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        Else
            Button1.Enabled = False
            Button1.BackColor = Color.Silver
            Button1.ForeColor = Color.DimGray
            Button1.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu2Stat in P90.
    ''' </summary>
    Private Sub B02_Button(ByVal b As Boolean)
        If b Then
            Button2.Enabled = True
            Button2.BackColor = Color.Lime
            Button2.ForeColor = Color.Black
            Button2.Cursor = Cursors.Hand
        Else
            Button2.Enabled = False
            Button2.BackColor = Color.Silver
            Button2.ForeColor = Color.DimGray
            Button2.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu3Stat in P90.
    ''' </summary>
    Private Sub B03_Button(ByVal b As Boolean)
        If b Then
            Button3.Enabled = True
            Button3.BackColor = Color.Lime
            Button3.ForeColor = Color.Black
            Button3.Cursor = Cursors.Hand
        Else
            Button3.Enabled = False
            Button3.BackColor = Color.Silver
            Button3.ForeColor = Color.DimGray
            Button3.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu4Stat in P90.
    ''' </summary>
    Private Sub B04_Button(ByVal b As Boolean)
        If b Then
            Button4.Enabled = True
            Button4.BackColor = Color.Lime
            Button4.ForeColor = Color.Black
            Button4.Cursor = Cursors.Hand
        Else
            Button4.Enabled = False
            Button4.BackColor = Color.Silver
            Button4.ForeColor = Color.DimGray
            Button4.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu5Stat in P90.
    ''' </summary>
    Private Sub B05_Button(ByVal b As Boolean)
        If b Then
            Button5.Enabled = True
            Button5.BackColor = Color.Lime
            Button5.ForeColor = Color.Black
            Button5.Cursor = Cursors.Hand
        Else
            Button5.Enabled = False
            Button5.BackColor = Color.Silver
            Button5.ForeColor = Color.DimGray
            Button5.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Button6 has no saved flag, so P90 never restores it.
    ''' </summary>
    Private Sub B06_Button(ByVal b As Boolean)
        If b Then
            Button6.Enabled = True
            Button6.BackColor = Color.Lime
            Button6.ForeColor = Color.Black
            Button6.Cursor = Cursors.Hand
        Else
            Button6.Enabled = False
            Button6.BackColor = Color.Silver
            Button6.ForeColor = Color.DimGray
            Button6.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Enabled by P91 once a saved plan file is found, and also restorable through Bu7Stat.
    ''' </summary>
    Private Sub B07_Button(ByVal b As Boolean)
        If b Then
            Button7.Enabled = True
            Button7.BackColor = Color.Lime
            Button7.ForeColor = Color.Black
            Button7.Cursor = Cursors.Hand
        Else
            Button7.Enabled = False
            Button7.BackColor = Color.Silver
            Button7.ForeColor = Color.DimGray
            Button7.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Enabled by P55 after Form16 reports changes to the crossings, and restorable through
    ''' Bu8Stat.
    ''' </summary>
    Private Sub B08_Button(ByVal b As Boolean)
        If b Then
            Button8.Enabled = True
            Button8.BackColor = Color.Lime
            Button8.ForeColor = Color.Black
            Button8.Cursor = Cursors.Hand
        Else
            Button8.Enabled = False
            Button8.BackColor = Color.Silver
            Button8.ForeColor = Color.DimGray
            Button8.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu9Stat in P90.
    ''' </summary>
    Private Sub B09_Button(ByVal b As Boolean)
        If b Then
            Button9.Enabled = True
            Button9.BackColor = Color.Lime
            Button9.ForeColor = Color.Black
            Button9.Cursor = Cursors.Hand
        Else
            Button9.Enabled = False
            Button9.BackColor = Color.Silver
            Button9.ForeColor = Color.DimGray
            Button9.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button10.
    ''' </summary>
    Private Sub B10_Button(ByVal b As Boolean)
        If b Then
            Button10.Enabled = True
            Button10.BackColor = Color.Lime
            Button10.ForeColor = Color.Black
            Button10.Cursor = Cursors.Hand
        Else
            Button10.Enabled = False
            Button10.BackColor = Color.Silver
            Button10.ForeColor = Color.DimGray
            Button10.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button11.
    ''' </summary>
    Private Sub B11_Button(ByVal b As Boolean)
        If b Then
            Button11.Enabled = True
            Button11.BackColor = Color.Lime
            Button11.ForeColor = Color.Black
            Button11.Cursor = Cursors.Hand
        Else
            Button11.Enabled = False
            Button11.BackColor = Color.Silver
            Button11.ForeColor = Color.DimGray
            Button11.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button12.
    ''' </summary>
    Private Sub B12_Button(ByVal b As Boolean)
        If b Then
            Button12.Enabled = True
            Button12.BackColor = Color.Lime
            Button12.ForeColor = Color.Black
            Button12.Cursor = Cursors.Hand
        Else
            Button12.Enabled = False
            Button12.BackColor = Color.Silver
            Button12.ForeColor = Color.DimGray
            Button12.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button13.
    ''' </summary>
    Private Sub B13_Button(ByVal b As Boolean)
        If b Then
            Button13.Enabled = True
            Button13.BackColor = Color.Lime
            Button13.ForeColor = Color.Black
            Button13.Cursor = Cursors.Hand
        Else
            Button13.Enabled = False
            Button13.BackColor = Color.Silver
            Button13.ForeColor = Color.DimGray
            Button13.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button15.
    ''' </summary>
    Private Sub B15_Button(ByVal b As Boolean)
        If b Then
            Button15.Enabled = True
            Button15.BackColor = Color.Lime
            Button15.ForeColor = Color.Black
            Button15.Cursor = Cursors.Hand
        Else
            Button15.Enabled = False
            Button15.BackColor = Color.Silver
            Button15.ForeColor = Color.DimGray
            Button15.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button16.
    ''' </summary>
    Private Sub B16_Button(ByVal b As Boolean)
        If b Then
            Button16.Enabled = True
            Button16.BackColor = Color.Lime
            Button16.ForeColor = Color.Black
            Button16.Cursor = Cursors.Hand
        Else
            Button16.Enabled = False
            Button16.BackColor = Color.Silver
            Button16.ForeColor = Color.DimGray
            Button16.Cursor = Cursors.No
        End If
    End Sub


    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button17.
    ''' </summary>
    Private Sub B17_Button(ByVal b As Boolean)
        If b Then
            Button17.Enabled = True
            Button17.BackColor = Color.Lime
            Button17.ForeColor = Color.Black
            Button17.Cursor = Cursors.Hand
        Else
            Button17.Enabled = False
            Button17.BackColor = Color.Silver
            Button17.ForeColor = Color.DimGray
            Button17.Cursor = Cursors.No
        End If
    End Sub


    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button18.
    ''' </summary>
    Private Sub B18_Button(ByVal b As Boolean)
        If b Then
            Button18.Enabled = True
            Button18.BackColor = Color.Lime
            Button18.ForeColor = Color.Black
            Button18.Cursor = Cursors.Hand
        Else
            Button18.Enabled = False
            Button18.BackColor = Color.Silver
            Button18.ForeColor = Color.DimGray
            Button18.Cursor = Cursors.No
        End If
    End Sub


    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button20.
    ''' </summary>
    Private Sub B20_Button(ByVal b As Boolean)
        If b Then
            Button20.Enabled = True
            Button20.BackColor = Color.Lime
            Button20.ForeColor = Color.Black
            Button20.Cursor = Cursors.Hand
        Else
            Button20.Enabled = False
            Button20.BackColor = Color.Silver
            Button20.ForeColor = Color.DimGray
            Button20.Cursor = Cursors.No
        End If
    End Sub


    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button21.
    ''' </summary>
    Private Sub B21_Button(ByVal b As Boolean)
        If b Then
            Button21.Enabled = True
            Button21.BackColor = Color.Lime
            Button21.ForeColor = Color.Black
            Button21.Cursor = Cursors.Hand
        Else
            Button21.Enabled = False
            Button21.BackColor = Color.Silver
            Button21.ForeColor = Color.DimGray
            Button21.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Same on/off pattern as B01_Button, for Button23.
    ''' </summary>
    Private Sub B23_Button(ByVal b As Boolean)
        If b Then
            Button23.Enabled = True
            Button23.BackColor = Color.Lime
            Button23.ForeColor = Color.Black
            Button23.Cursor = Cursors.Hand
        Else
            Button23.Enabled = False
            Button23.BackColor = Color.Silver
            Button23.ForeColor = Color.DimGray
            Button23.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu25Stat in P90.
    ''' </summary>
    Private Sub B25_Button(ByVal b As Boolean)
        If b Then
            Button25.Enabled = True
            Button25.BackColor = Color.Lime
            Button25.ForeColor = Color.Black
            Button25.Cursor = Cursors.Hand
        Else
            Button25.Enabled = False
            Button25.BackColor = Color.Silver
            Button25.ForeColor = Color.DimGray
            Button25.Cursor = Cursors.No
        End If
    End Sub

    ''' <summary>
    ''' Restored through Bu26Stat in P90.
    ''' </summary>
    Private Sub B26_Button(ByVal b As Boolean)
        If b Then
            Button26.Enabled = True
            Button26.BackColor = Color.Lime
            Button26.ForeColor = Color.Black
            Button26.Cursor = Cursors.Hand
        Else
            Button26.Enabled = False
            Button26.BackColor = Color.Silver
            Button26.ForeColor = Color.DimGray
            Button26.Cursor = Cursors.No
        End If
    End Sub

End Class

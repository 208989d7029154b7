''' <summary>
''' Lets the user pick one of five numbered versions, 11 to 15, through five radio buttons, each
''' paired with a picture box, and records the pick in C1.EEP_AktVers and C1.EEP_Auswahl. On load it
''' reads preset flags from a parameter file through P01_ParameterLesen. It then disables each
''' button whose C1.EEP1x flag is false and checks each one whose preset flag is true. The five
''' CheckedChanged handlers share the KzStart flags, so only the very first change clears the other
''' buttons. Button1 confirms and closes, and FormClosed then clears the selection unless
''' Form1.KzWeiter and EEP_Auswahl are both true.
''' </summary>
Public Class Form5
    ''' <summary>
    ''' The five KzStart flags are always set together, by whichever CheckedChanged handler runs
    ''' first; once they are set, no handler clears the other buttons again.
    ''' </summary>
    Dim KzStart1 As Boolean = False
    Dim KzStart2 As Boolean = False
    Dim KzStart3 As Boolean = False
    Dim KzStart4 As Boolean = False
    Dim KzStart5 As Boolean = False

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Pfad As String = System.Windows.Forms.Application.StartupPath
        Dim Pfad_X As String
        ' Mid returns the whole string when the path is shorter than 16 characters, so the
        ' comparison needs no length check; a path with this prefix is replaced by a fixed folder,
        ' and any other path gets a trailing backslash so P01_ParameterLesen can append its
        ' subfolder directly.
        If Mid(Pfad, 1, 16) = "C:\Dokumente und" Then
            Pfad_X = "C:\Programme\PlanEx\"
        Else
            Pfad_X = (Pfad + "\")
        End If
        PictureBox1.Visible = True
        PictureBox2.Visible = False
        PictureBox3.Visible = False
        ' The presets must be read before the checks below, because the VoreinEEP flags are filled
        ' only here.
        P01_ParameterLesen(Pfad_X)
        ' --------------
        If C1.EEP11 = False Then
            RadioButton1.Enabled = False
        Else
            If C1.VoreinEEP11 = True Then
                RadioButton1.Enabled = True
                RadioButton1.Checked = True
            End If
        End If
        If C1.EEP12 = False Then
            RadioButton2.Enabled = False
        Else
            If C1.VoreinEEP12 = True Then
                RadioButton2.Enabled = True
                RadioButton2.Checked = True
            End If
        End If
        If C1.EEP13 = False Then
            RadioButton3.Enabled = False
        Else
            If C1.VoreinEEP13 = True Then
                RadioButton3.Enabled = True
                RadioButton3.Checked = True
            End If
        End If
        If C1.EEP14 = False Then
            RadioButton4.Enabled = False
        Else
            If C1.VoreinEEP14 = True Then
                RadioButton4.Enabled = True
                RadioButton4.Checked = True
            End If
        End If
        If C1.EEP15 = False Then
            RadioButton5.Enabled = False
        Else
            If C1.VoreinEEP15 = True Then
                RadioButton5.Enabled = True
                RadioButton5.Checked = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing by any route other than Button1 leaves Form1.KzWeiter as it was; the selection
    ''' survives only when that flag and EEP_Auswahl are both true, otherwise EEP_Auswahl is reset
    ''' to false.
    ''' </summary>
    Private Sub Form5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Form1.KzWeiter = True Then
            If C1.EEP_Auswahl = True Then Exit Sub
        End If
        C1.EEP_Auswahl = False
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Set before Close so that FormClosed, which runs during Close, sees it and keeps the
        ' selection.
        Form1.KzWeiter = True
        ' ---- 
        If C1.EEP_Auswahl = False Then
            C1.EEP_Auswahl = True
            C1.EEP_AktVers = 11
            RadioButton1.Checked = True
            PictureBox1.Visible = True
        End If
        Close()
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' The flags are set before the other buttons are unchecked, because each Checked = False
        ' below raises that button's handler; with its flag already true it skips this block, and
        ' being unchecked it also skips the block below, so no recursion follows.
        If KzStart1 = False Then
            KzStart1 = True
            KzStart2 = True
            KzStart3 = True
            KzStart4 = True
            KzStart5 = True
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If
        ' This handler also runs when the button is unchecked; only the checked state updates the
        ' version, the pictures and Button1, which then shows as active.
        If RadioButton1.Checked = True Then
            C1.EEP_AktVers = 11
            PictureBox1.Visible = True
            PictureBox2.Visible = False
            PictureBox3.Visible = False
            PictureBox4.Visible = False
            PictureBox5.Visible = False
            ' -----------------
            C1.EEP_Auswahl = True
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as RadioButton1, with version 12 and PictureBox2; the four sibling handlers
    ''' differ only in the number and the picture box they show.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If KzStart2 = False Then
            KzStart1 = True
            KzStart2 = True
            KzStart3 = True
            KzStart4 = True
            KzStart5 = True
            RadioButton1.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If
        If RadioButton2.Checked = True Then
            C1.EEP_AktVers = 12
            PictureBox1.Visible = False
            PictureBox2.Visible = True
            PictureBox3.Visible = False
            PictureBox4.Visible = False
            PictureBox5.Visible = False
            ' ------
            C1.EEP_Auswahl = True
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        End If
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If KzStart3 = False Then
            KzStart1 = True
            KzStart2 = True
            KzStart3 = True
            KzStart4 = True
            KzStart5 = True
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If
        If RadioButton3.Checked = True Then
            C1.EEP_AktVers = 13
            PictureBox1.Visible = False
            PictureBox2.Visible = False
            PictureBox3.Visible = True
            PictureBox4.Visible = False
            PictureBox5.Visible = False
            ' ----
            C1.EEP_Auswahl = True
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        End If
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If KzStart4 = False Then
            KzStart1 = True
            KzStart2 = True
            KzStart3 = True
            KzStart4 = True
            KzStart5 = True
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton5.Checked = False
        End If
        If RadioButton4.Checked = True Then
            C1.EEP_AktVers = 14
            PictureBox1.Visible = False
            PictureBox2.Visible = False
            PictureBox3.Visible = False
            PictureBox4.Visible = True
            PictureBox5.Visible = False
            ' -----
            C1.EEP_Auswahl = True
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        End If
    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If KzStart5 = False Then
            KzStart1 = True
            KzStart2 = True
            KzStart3 = True
            KzStart4 = True
            KzStart5 = True
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
        End If
        If RadioButton5.Checked = True Then
            C1.EEP_AktVers = 15
            PictureBox1.Visible = False
            PictureBox2.Visible = False
            PictureBox3.Visible = False
            PictureBox4.Visible = False
            PictureBox5.Visible = True
            ' -----
            C1.EEP_Auswahl = True
            Button1.Enabled = True
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Cursor = Cursors.Hand
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The box is inverted: checking it sets KzVersFenster to false. Every toggle, in either
        ' direction, calls P94_ParameterSpeichern at once.
        If CheckBox1.Checked = True Then
            C1.KzVersFenster = False
        Else
            C1.KzVersFenster = True
        End If
        C1.P94_ParameterSpeichern()
    End Sub
    ''###############################################################################################
    ' lesen der Datei "Parameter_100.txt" aus Unterverz. Einstellungen
    ' 080810
    Private Sub P01_ParameterLesen(ByVal Pfad_EEPVers As String)
        Dim ParmName As String = ""
        Dim ParmWert As String = ""
        Dim Eingabe As String
        ' The file sits in the Einstellungen subfolder of the given path, which must already end
        ' in a backslash; OpenText throws if the file is missing.
        Dim Dateiname As String = Pfad_EEPVers + "Einstellungen\" + "Parameter_100.txt"
        Dim DateiZeiger As System.IO.StreamReader
        DateiZeiger = IO.File.OpenText(Dateiname)
        Do While DateiZeiger.Peek() > -1
            Eingabe = DateiZeiger.ReadLine()
            ' Each line is split into ParmName and ParmWert; names other than the five listed fall
            ' through the Select Case and are ignored, and a key missing from the file leaves its
            ' C1 flag unchanged.
            C1.P05_ParmSeparieren(Eingabe, ParmName, ParmWert)
            Select Case ParmName
                Case "VorEEP11"
                    ' Only the exact value "J" yields true; any other value, including lowercase
                    ' or empty, yields false.
                    If ParmWert = "J" Then
                        C1.VoreinEEP11 = True
                    Else
                        C1.VoreinEEP11 = False
                    End If
                Case "VorEEP12"
                    If ParmWert = "J" Then
                        C1.VoreinEEP12 = True
                    Else
                        C1.VoreinEEP12 = False
                    End If
                Case "VorEEP13"
                    If ParmWert = "J" Then
                        C1.VoreinEEP13 = True
                    Else
                        C1.VoreinEEP13 = False
                    End If
                Case "VorEEP14"
                    If ParmWert = "J" Then
                        C1.VoreinEEP14 = True
                    Else
                        C1.VoreinEEP14 = False
                    End If
                Case "VorEEP15"
                    If ParmWert = "J" Then
                        C1.VoreinEEP15 = True
                    Else
                        C1.VoreinEEP15 = False
                    End If
            End Select
        Loop
        DateiZeiger.Close()
    End Sub
End Class

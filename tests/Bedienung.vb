''' <summary>
''' Steps a user takes in the main window (Form2), through its own controls.
''' </summary>
Friend Module Bedienung

    ''' <summary>The folder of the EEP stand-in's layouts, with "/" as Mono's file dialog gives it.</summary>
    Public Function AnlagenOrdner() As String
        Return Pfad_EEP_Anlagen_Akt.Replace("\", "/")
    End Function

    ''' <summary>The program's folder Anlagen_100 with "/".</summary>
    Public Function PexOrdner() As String
        Return Pfad_PlanEx.Replace("\", "/") & "Anlagen_100/"
    End Function

    ''' <summary>Starts the program (Form1) and opens the main window, as Start does.</summary>
    Public Function Hauptfenster(d As Dialoge) As Form2
        If d.Weiter Is Nothing Then d.Weiter = AddressOf Beenden
        For Each Offen In Application.OpenForms.Cast(Of Form).ToList()     ' left open by a failed test
            Offen.Close()
        Next
        With PEX100.My.MyProject.Forms                  ' dialogs keep their state as on a new start
            .Form16 = Nothing : .Form18 = Nothing : .Form21 = Nothing
        End With
        Dim f As New Form1
        f.Show()
        Dim f2 = PEX100.My.MyProject.Forms.Form2
        f2.Show()
        Return f2
    End Function

    ''' <summary>The export dialog's last status text, as it stood when it was closed.</summary>
    Public Exportstand As String

    ''' <summary>Ends a dialog as a user would: the import (Form21) with "Weiter" once it has read
    ''' the layout, the signal control (Form18) by confirming, the export (Form10) once it has
    ''' finished, any other with its close box.</summary>
    Public Sub Beenden(dlg As Form)
        Dim f21 = TryCast(dlg, Form21)
        Dim f18 = TryCast(dlg, Form18)
        Dim f10 = TryCast(dlg, Form10)
        If f10 IsNot Nothing Then                   ' export: close once it has finished
            Exportstand = f10.Label5.Text
            If f10.Button3.Enabled Then Dialoge.Klicken(f10.Button3)
        ElseIf f18 IsNot Nothing Then                   ' signal control: confirm each assumed coding
            If f18.Button3.Text = "Speichern und beenden" Then
                Dialoge.Klicken(f18.Button3)
            ElseIf f18.Button1.Enabled Then
                Dialoge.Klicken(f18.Button1)
            Else
                f18.ListView2.Items(0).Focused = True
                f18.ListView2.Items(0).Selected = True
            End If
        ElseIf f21 Is Nothing Then
            dlg.Close()
        ElseIf f21.Button3.Enabled Then
            Dialoge.Klicken(If(f21.Button2.Enabled, f21.Button2, f21.Button3))
        End If
    End Sub

    ''' <summary>"EEP-Anlage bestimmen" with a layout of the stand-in; an earlier .pex and .pes of it
    ''' are removed first.</summary>
    Public Sub Importieren(d As Dialoge, f2 As Form2, Anlage As String)
        File.Delete(PexOrdner() & Anlage & ".pex")
        File.Delete(PexOrdner() & "Pes/" & Anlage & ".pes")
        d.Dateien.Enqueue(AnlagenOrdner() & Anlage & ".anl3")
        f2.EEPAnlageBestimmenToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Enters a field, types into it and leaves it for the next control, as Tab does, or
    ''' for the control Nach, as a click there does.</summary>
    Public Sub Eingeben(t As TextBox, s As String, Optional Nach As Control = Nothing)
        Application.DoEvents()                      ' the focus comes back from a message just closed
        Assert.True(t.Focus(), t.Name)
        t.Text = s
        If Nach Is Nothing Then t.FindForm().SelectNextControl(t, True, True, True, True) Else Nach.Focus()
        Application.DoEvents()                      ' Mono moves the focus, and checks the field, on its messages
        Assert.False(t.Focused, t.Name)
    End Sub

    ''' <summary>Raises a control's event as the user's input would (e.g. "OnClick").</summary>
    Public Sub Ereignis(c As Control, Methode As String, e As EventArgs)
        GetType(Control).GetMethod(Methode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>A timetable row from signal Start to signal Ziel (and an alternative target), without
    ''' reversal unless Umkehr, for all trains or for the route or train that Auswahl and Eintrag choose.</summary>
    Public Sub ZeileAnlegen(f2 As Form2, Start As String, Ziel As String, Optional Alternativ As String = Nothing,
                            Optional Auswahl As Button = Nothing, Optional Eintrag As String = Nothing, Optional Umkehr As Boolean = False)
        If Auswahl Is Nothing Then
            f2.Button2.PerformClick()       ' Alle Züge
        Else
            Auswahl.PerformClick()          ' Route (Button1) or Zug (Button4), then its entry
            f2.ComboBox1.SelectedIndex = f2.ComboBox1.Items.Cast(Of Object).ToList().FindIndex(Function(i) CStr(i).Contains(Eintrag))
        End If
        f2.Button6.PerformClick()           ' OK
        f2.Button25.PerformClick()          ' Strecke
        f2.Button11.PerformClick()          ' Start
        Eingeben(f2.TextBox1, Start)
        f2.Button17.PerformClick()
        f2.Button12.PerformClick()          ' Ziel
        Eingeben(f2.TextBox2, Ziel)
        f2.Button18.PerformClick()
        If Alternativ IsNot Nothing Then
            f2.Button15.PerformClick()      ' Alt. Ziel 1
            Eingeben(f2.TextBox4, Alternativ)
            f2.Button20.PerformClick()
        End If
        f2.Button23.PerformClick()          ' weiter zum Ablaufplan
        If Umkehr Then f2.RadioButton1.Checked = True Else f2.RadioButton2.Checked = True   ' Richtungs-Umkehr ja / nein
        f2.Button10.PerformClick()          ' Übernehmen
    End Sub

    ''' <summary>How many pixels of the shown layout picture inside a stored click area pass Art.</summary>
    Public Function Bildpunkte(f2 As Form2, LOX As Single, LOY As Single, RUX As Single, RUY As Single, Art As Func(Of Drawing.Color, Boolean)) As Integer
        Dim Bild = CType(f2.PictureBox1.Image, Drawing.Bitmap)
        For x = CInt(LOX) To CInt(RUX) - 1
            For y = CInt(LOY) To CInt(RUY) - 1
                If Art(Bild.GetPixel(x, y)) Then Bildpunkte += 1
            Next
        Next
    End Function

    ''' <summary>Points at the middle of a stored click area of the layout picture and presses there.</summary>
    Public Sub FlaecheAnklicken(f2 As Form2, LOX As Single, LOY As Single, RUX As Single, RUY As Single)
        Dim x = CInt((LOX + RUX) / 2), y = CInt((LOY + RUY) / 2)
        Ereignis(f2.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        Ereignis(f2.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>The rows of the timetable list as "start>target:route".</summary>
    Public Function Zeilen(f2 As Form2) As String()
        Return f2.ListView1.Items.Cast(Of ListViewItem).
            Select(Function(i) i.SubItems(3).Text & ">" & i.SubItems(4).Text & ":" & i.SubItems(9).Text).ToArray()
    End Function

    ''' <summary>Clicks a timetable row, which opens Form20 with its choices.</summary>
    Public Sub ZeileWaehlen(f2 As Form2, Zeile As Integer)
        f2.ListView1.Items(Zeile).Focused = True
        Ereignis(f2.ListView1, "OnClick", EventArgs.Empty)
    End Sub

End Module

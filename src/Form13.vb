' Shows the entries held in the SaFe_ arrays (indices 0 to SaFe_Ind - 1) as rows of ListView1 and
' can display a detail text for one entry in TextBox1. Clicking a row whose details flag is set
' stores that row's code in AnzCode and enables Button1. Button1 swaps the list for TextBox1 and
' fills it by looking up AnzCode in HinwDetails_100.txt. Button3 rebuilds the list and re-enables
' Button2, which closes the form and is disabled while details are shown. Enabled buttons are
' coloured lime and disabled ones dark gray.
Imports System.Windows.Forms
Imports System.IO

Public Class Form13

    Dim ListView_Breite As Short
    Dim TextFeld_Breite As Short
    ''' <summary>
    ''' Code of the last clicked row that has details; it is kept when a later click lands on a row
    ''' without details.
    ''' </summary>
    Dim AnzCode As String = Nothing 


    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clear in P01 empties the list before P02 adds rows, so each row's index equals its array
        ' index.
        Call P01_ListView1Vorbereiten()
        Call P02_ListviewAnzeigen()
        Me.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ListView1.Visible = False
        TextBox1.Visible = True
        Call P03_HinweisDetailsAnzeigen(AnzCode)
        Button1.BackColor = Color.DarkGray
        Button1.ForeColor = Color.DimGray
        ' Button1 stays disabled until a row with details is clicked again.
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Button3.BackColor = Color.DarkGray
        Button3.ForeColor = Color.DimGray
        Button3.Enabled = False
        Button3.Cursor = Cursors.No
        ' Rebuilding from scratch makes the rows show the arrays' current contents.
        Call P01_ListView1Vorbereiten()
        Call P02_ListviewAnzeigen()
        Button2.BackColor = Color.Lime
        Button2.ForeColor = Color.Black
        Button2.Enabled = True
        Button2.Cursor = Cursors.Hand
    End Sub

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim _LineFocus As Short
        ' The row index is used directly as the array index, which holds because P02 adds rows in
        ' array order into a cleared list.
        _LineFocus = ListView1.FocusedItem.Index
        If SaFe_KzDetails(_LineFocus) = False Then
            Beep()
        Else
            AnzCode = SaFe_Code(_LineFocus)
            Button1.BackColor = Color.Lime
            Button1.ForeColor = Color.Black
            Button1.Enabled = True
            Button1.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub P01_ListView1Vorbereiten()
        With ListView1
            ' Clear removes the columns as well as the rows, so the columns must be added again on
            ' every rebuild.
            .Clear()
            .Columns.Add("Lfd.Nr.", 50, HorizontalAlignment.Center)
            .Columns.Add("Kat.", 40, HorizontalAlignment.Center)
            .Columns.Add("Signal-ID", 60, HorizontalAlignment.Center)
            .Columns.Add("Weiche-ID", 70, HorizontalAlignment.Center)
            .Columns.Add("Gleis-ID", 60, HorizontalAlignment.Center)
            .Columns.Add("Code", 80, HorizontalAlignment.Center)
            .Columns.Add("Details", 50, HorizontalAlignment.Center)
            .Columns.Add("Text", 800, HorizontalAlignment.Left)
        End With
    End Sub
    Private Sub P02_ListviewAnzeigen()
        Dim _List As ListViewItem
        Dim _Text_Kategorie As String = Nothing
        Dim _Text_Signal As String = Nothing
        Dim _Text_Gleis As String
        Dim _Text_Weiche As String = Nothing
        Dim _Text_Code As String
        Dim _Text_Details As String
        Dim _Text_Text As String
        _Text_Gleis = Nothing
        _Text_Code = Nothing
        _Text_Text = Nothing
        _Text_Details = Nothing

        ListView1.Visible = True
        TextBox1.Visible = False

        With ListView1
            Dim i As Integer
            For i = 0 To SaFe_Ind - 1
                _Text_Kategorie = SaFe_Kategorie(i).ToString
                _Text_Signal = SaFe_Signal(i)
                _Text_Weiche = SaFe_Weiche(i)
                _Text_Gleis = SaFe_Gleis(i)
                _Text_Code = SaFe_Code(i)
                If SaFe_KzDetails(i) = True Then
                    _Text_Details = "ja"
                Else
                    _Text_Details = "nein"
                End If
                _Text_Text = SaFe_Text(i)

                ' The running number is one-based and zero-padded: for i = 0 it is "001", and for
                ' i = 41 it is "042".
                _List = New ListViewItem((i + 1).ToString("000"))
                _List.SubItems.Add(_Text_Kategorie)
                _List.SubItems.Add(_Text_Signal)
                _List.SubItems.Add(_Text_Weiche)
                _List.SubItems.Add(_Text_Gleis)
                _List.SubItems.Add(_Text_Code)
                _List.SubItems.Add(_Text_Details)
                _List.SubItems.Add(_Text_Text)
                ListView1.Items.Add(_List)
                ' Each new row is scrolled into view, so the list ends up scrolled to the last
                ' entry.
                ListView1.Items.Item(ListView1.Items.Count - 1).EnsureVisible()
            Next
        End With
        ListView1.Refresh()
    End Sub
    ''' <summary>
    ''' Collects the text lines for Code from the detail file. The code is in columns 1 to 11 and
    ''' the text starts at column 13. The lines are joined without separators.
    ''' </summary>
    Private Sub P03_HinweisDetailsAnzeigen(ByVal Code As String)
        Dim _ListReadCode As StreamReader
        Dim _ListReadHinweis As StreamReader
        Dim _Inhalt As String
        Dim _Anz_Laenge As Integer
        Dim _Abs As String = Nothing
        Dim _Pfad_Datei As String
        Dim _Merker As Boolean = False
        Dim _NeuCode As String = Nothing
        'Progammaufruf zum Test vom Startverzeichnis
        If Pfad_PlanEx = Nothing = True Or Pfad_PlanEx = Nothing = True Then
            ' If Pfad_PlanEx is unset, a fixed install path is used instead.
            _Pfad_Datei = "C:\Programme\PlanEx\Einstellungen\HinwDetails_100.txt"
        Else
            _Pfad_Datei = Pfad_PlanEx & "Einstellungen\" & "HinwDetails_100.txt"
        End If
        _ListReadCode = New StreamReader(_Pfad_Datei, System.Text.Encoding.Default)
        Do While _ListReadCode.Peek() > -1
            _Inhalt = _ListReadCode.ReadLine()
            If Code = Mid(_Inhalt, 1, 11) Then
                ' A ">" in column 13 means the line points to another code, given in columns 14 to
                ' 24, whose text is used instead.
                If Mid(_Inhalt, 13, 1) = ">" Then
                    _NeuCode = Mid(_Inhalt, 14, 11)
                    Exit Do
                Else
                    ' The length is the trimmed line length minus 11. For a 30-character line this
                    ' is 19, and Mid clips it to columns 13 to 30.
                    _Anz_Laenge = Len(RTrim(_Inhalt)) - 11
                    _Abs = _Abs & Mid(_Inhalt, 13, _Anz_Laenge)
                    _Merker = True
                End If
            Else
                ' Matching lines must be consecutive: the scan stops at the first non-matching
                ' line after a match.
                If _Merker = True Then
                    Exit Do
                End If
            End If
        Loop
        _ListReadCode.Close()
        'Text aus alternativem Hinweis
        If _NeuCode = "" Then

        Else
            ' The file is read again from the start for the redirected code. A ">" on that code is
            ' not followed further, and its text is appended after any text already collected.
            _Merker = False
            _ListReadHinweis = New StreamReader(_Pfad_Datei, System.Text.Encoding.Default)
            Do While _ListReadHinweis.Peek() > -1
                _Inhalt = _ListReadHinweis.ReadLine()
                If _NeuCode = Mid(_Inhalt, 1, 11) Then
                    _Anz_Laenge = Len(RTrim(_Inhalt)) - 11
                    _Abs = _Abs & Mid(_Inhalt, 13, _Anz_Laenge)
                    _Merker = True
                Else
                    If _Merker = True Then
                        Exit Do
                    End If
                End If
            Loop
            _ListReadHinweis.Close()
        End If

        Beep()
        TextBox1.Text = _Abs
        TextBox1.Refresh()
        Button3.BackColor = Color.Lime
        Button3.ForeColor = Color.Black
        Button3.Enabled = True
        Button3.Cursor = Cursors.Hand
        Button2.BackColor = Color.DarkGray
        Button2.ForeColor = Color.DimGray
        ' Closing is blocked while details are shown, until Button3 returns to the list.
        Button2.Enabled = False
        Button2.Cursor = Cursors.No
 
    End Sub
End Class

''' <summary>
''' Answers the program's modal dialogs while a test runs, as a user would: each message (Form3)
''' is noted by its code and closed with Schließen, or with the option that Antwort names; a file
''' dialog takes the next path of Dateien; any other dialog is handed to Weiter.
''' </summary>
Friend NotInheritable Class Dialoge
    Implements IDisposable

    Public ReadOnly Codes As New List(Of String)
    ''' <summary>Each message's text, with its inserts, and, where asked for, its details.</summary>
    Public ReadOnly Texte As New List(Of String), Details As New List(Of String)
    Public DetailsZeigen As Boolean
    ''' <summary>Button of Form3 to press for a code (3 Zurück, 4 to 6 options, 7); else Schließen.</summary>
    Public ReadOnly Antwort As New Dictionary(Of String, Integer)
    ''' <summary>Paths to choose, in turn, in the file dialogs (Mono's own dialog form).</summary>
    Public ReadOnly Dateien As New Queue(Of String)
    ''' <summary>Handles a dialog other than Form3 and the file dialogs.</summary>
    Public Weiter As Action(Of Form)
    Private WithEvents Uhr As New Timer With {.Interval = 150}
    Private Offen As Form3

    Public Sub New()
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        ' Only the dialog opened last is answered, as only it takes input.
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
        If f Is Nothing Then Exit Sub
        Dim m = TryCast(f, Form3)
        If m IsNot Nothing Then
            If m IsNot Offen Then
                Codes.Add(m.TextBox1.Text)
                Texte.Add(m.TextBox2.Text)
                If DetailsZeigen AndAlso m.Button1.Enabled Then
                    m.Button1.PerformClick()
                    Details.Add(m.TextBox2.Text)
                End If
            End If
            Offen = Nothing
            Dim k As Integer, b As Button = Nothing
            If Antwort.TryGetValue(m.TextBox1.Text, k) Then b = CType(m.Controls.Find("Button" & k, True)(0), Button)
            If b IsNot Nothing AndAlso b.Visible AndAlso b.Enabled Then
                Klicken(b)                          ' a choice that leaves the message open (7, or 3:
                If k = 7 OrElse k = 3 Then Offen = m ' Zurück from the details) is followed by Schließen
            ElseIf m.Button2.Enabled Then
                Klicken(m.Button2)
            Else
                Klicken(m.Button4)
            End If
        ElseIf f.GetType().Name = "DialogForm" AndAlso Dateien.Count > 0 Then
            f.Controls.OfType(Of ComboBox)().First(Function(x) Not x.Text.Contains("*")).Text = Dateien.Dequeue()
            Klicken(f.Controls.OfType(Of Button)().First(Function(x) x.Text = "Open" OrElse x.Text = "Save"))
        ElseIf Weiter IsNot Nothing Then
            Weiter(f)
        End If
    End Sub

    ''' <summary>Clicks after this tick, so that a dialog the click opens is answered too.</summary>
    Public Shared Sub Klicken(b As Button)
        b.BeginInvoke(New Action(AddressOf b.PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub

End Class

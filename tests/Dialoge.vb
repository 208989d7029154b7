''' <summary>
''' Answers the program's modal dialogs while a test runs, as a user would: each message (Form3)
''' is noted by its code and closed with Schließen, or with the option that Antwort names; any
''' other dialog is handed to Weiter.
''' </summary>
Friend NotInheritable Class Dialoge
    Implements IDisposable

    Public ReadOnly Codes As New List(Of String)
    ''' <summary>Option button of Form3 to press for a code (4, 5 or 6); else Schließen.</summary>
    Public ReadOnly Antwort As New Dictionary(Of String, Integer)
    ''' <summary>Handles a dialog other than Form3; returns False to leave it open for now.</summary>
    Public Weiter As Func(Of Form, Boolean)
    Private WithEvents Uhr As New Timer With {.Interval = 150}

    Public Sub New()
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        ' Only the dialog opened last is answered, as only it takes input.
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
        If f Is Nothing Then Exit Sub
        Dim m = TryCast(f, Form3)
        If m Is Nothing Then
            If Weiter IsNot Nothing Then Weiter(f)
            Exit Sub
        End If
        Codes.Add(m.TextBox1.Text)
        Dim k As Integer
        If Antwort.TryGetValue(m.TextBox1.Text, k) Then
            CType(m.Controls.Find("Button" & k, True)(0), Button).PerformClick()
        ElseIf m.Button2.Enabled Then
            m.Button2.PerformClick()
        Else
            m.Button4.PerformClick()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub

End Class

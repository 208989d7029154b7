''' <summary>
''' Sets lines of the program's settings file (Einstellungen/Parameter_100.txt, beside the exe)
''' for one test, as a user's earlier session would have left them, and puts the file back after.
''' </summary>
Friend NotInheritable Class Einstellungen
    Implements IDisposable

    Public Shared ReadOnly Datei As String = Application.StartupPath & "/Einstellungen/Parameter_100.txt"
    Private ReadOnly Alt As String = File.ReadAllText(Datei)

    Public Sub New(ParamArray Werte As String())
        Dim Zeilen = File.ReadAllLines(Datei)
        For Each w In Werte
            Dim Name = w.Split("="c)(0)
            For i = 0 To Zeilen.Length - 1
                If Zeilen(i).Split("="c)(0).Trim() = Name Then Zeilen(i) = Name.PadRight(10) & "=" & w.Substring(Name.Length + 1)
            Next
        Next
        File.WriteAllLines(Datei, Zeilen)
    End Sub

    ''' <summary>The value of a line as the file holds it now.</summary>
    Public Shared Function Wert(Name As String) As String
        Return File.ReadAllLines(Datei).First(Function(z) z.Split("="c)(0).Trim() = Name).Split("="c)(1)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(Datei, Alt)
    End Sub

End Class

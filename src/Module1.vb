''' <summary>
''' Window management at the start: brings the program's own windows to the foreground. Where
''' user32 is not there (Mono), the windows stay as the system places them.
''' </summary>
Module Module1

    Public Sub Manifest()
        Try
            C1.SetWindowToForeground(Win32Api.ProzessName)
        Catch ex As EntryPointNotFoundException
        Catch ex As DllNotFoundException
        End Try
    End Sub

End Module

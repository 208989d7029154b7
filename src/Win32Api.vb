Imports System.Runtime.InteropServices
''' <summary>
''' Declarations of user32 functions. The empty bodies are replaced by the DllImport calls.
''' SetForegroundWindow is declared as a Sub, so callers cannot see whether Windows granted the
''' change.
''' </summary>
Public Class Win32Api
    Public Const ProzessName As String = "PEX100"

    ''' <summary>
    ''' Retrieves a handle to the top-level window whose class name and window name match the specified strings.
    ''' </summary>
    ''' <param name="lpClassName">Class name or a null reference.</param>
    ''' <param name="lpWindowName">Window name if lpClassName is not a null reference, otherwise it must be a null reference.</param>
    ''' <returns>Returns a Handle to the window, otherwise a null reference is returned.</returns>
    ''' <remarks>http://msdn2.microsoft.com/ms633499(en-us).aspx</remarks>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    End Function

    ''' <summary>
    ''' Brings the thread that created the specified window into the foreground and activates the window.
    ''' </summary>
    ''' <param name="hWnd">Handle to the window that should be activated and brought to the foreground.</param>
    ''' <remarks>http://msdn2.microsoft.com/ms633539(en-us).aspx</remarks>
    <DllImport("user32.dll")> _
    Public Shared Sub SetForegroundWindow(ByVal hWnd As IntPtr)

    End Sub
End Class

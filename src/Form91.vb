''' <summary>
''' Non-modal progress window; its callers set ProgressBar1 and close it.
''' </summary>
Public Class Form91

End Class

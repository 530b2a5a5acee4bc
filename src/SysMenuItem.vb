' TEMPORARY compile skeleton: replace with the real class.
Public Class SysMenuItem
    Public Event LaunchDialog()
    Public Sub New(hwnd As Integer, text As String)
    End Sub
End Class

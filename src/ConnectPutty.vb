' TEMPORARY compile skeleton: replace with the real class.
Public Class ConnectPutty
    Public Sub ConnectTab(reconnect As Boolean, tabPage As TabPage)
    End Sub
    Public Sub ConnectForm(width As Integer, height As Integer, flag As Boolean)
    End Sub
    Public Shared Sub DetachTab()
    End Sub
End Class

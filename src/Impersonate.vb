' TEMPORARY compile skeleton: replace with the real class.
Public Class Impersonate
    Public Sub New(user As String, password As String, domain As String)
    End Sub
    Public Sub BeginImpersonation()
    End Sub
    Public Sub EndImpersonation()
    End Sub
End Class

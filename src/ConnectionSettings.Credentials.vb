' TEMPORARY compile skeleton: replace with the real member.
Partial Public Class ConnectionSettings
    Public Shared Sub GetCredentials(ByVal guid As String, ByRef name As String, ByRef username As String, ByRef password As String, ByRef domain As String, ByRef usessh As String, ByRef sshsettings As String, ByRef gatewayhost As String, ByRef gatewayuser As String, ByRef gatewaypassword As String, ByRef gatewaydomain As String, ByRef usegateway As String)
    End Sub
End Class

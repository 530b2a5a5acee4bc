Partial Public Class ConnectionSettings
    ''' <summary>
    ''' Reads the credential row with this Guid. Passwords come back as stored (encrypted); the
    ''' caller decrypts them. A Guid with no row leaves every value empty.
    ''' </summary>
    Public Shared Sub GetCredentials(ByVal guid As String, ByRef name As String, ByRef username As String, ByRef password As String, ByRef domain As String, ByRef usessh As String, ByRef sshsettings As String, ByRef gatewayhost As String, ByRef gatewayuser As String, ByRef gatewaypassword As String, ByRef gatewaydomain As String, ByRef usegateway As String)
        ' Every out value is cleared first, so variables reused from an earlier lookup never keep
        ' old values when the Guid matches no row and the method leaves early.
        name = "" : username = "" : password = "" : domain = "" : usessh = "" : sshsettings = ""
        gatewayhost = "" : gatewayuser = "" : gatewaypassword = "" : gatewaydomain = "" : usegateway = ""
        ' The Guid goes in as a bound parameter, and only the first matching row is read; a null
        ' column comes back as an empty string through ToString.
        Dim rows As DataRowCollection = GetTable("select * from Credentials where Guid=@Guid", New Dictionary(Of String, Object) From {{"@Guid", guid}}).Rows
        If rows.Count = 0 Then Exit Sub
        Dim row As DataRow = rows(0)
        name = row("Name").ToString
        username = row("UserName").ToString
        password = row("Password").ToString
        domain = row("Domain").ToString
        ' UseSSH and UseGateway come back as their stored text, such as "true" or "false", not as
        ' Boolean values.
        usessh = row("UseSSH").ToString
        sshsettings = row("SSHSettings").ToString
        gatewayhost = row("GatewayHostname").ToString
        gatewayuser = row("GatewayUsername").ToString
        gatewaypassword = row("GatewayPassword").ToString
        gatewaydomain = row("GatewayDomain").ToString
        usegateway = row("UseGateway").ToString
    End Sub
End Class

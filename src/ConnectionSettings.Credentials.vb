Imports System.Data.SQLite

Partial Public Class ConnectionSettings
    ''' <summary>
    ''' Reads the credential row with this Guid. Passwords come back as stored (encrypted); the
    ''' caller decrypts them. A Guid with no row leaves every value empty.
    ''' </summary>
    Public Shared Sub GetCredentials(ByVal guid As String, ByRef name As String, ByRef username As String, ByRef password As String, ByRef domain As String, ByRef usessh As String, ByRef sshsettings As String, ByRef gatewayhost As String, ByRef gatewayuser As String, ByRef gatewaypassword As String, ByRef gatewaydomain As String, ByRef usegateway As String)
        name = "" : username = "" : password = "" : domain = "" : usessh = "" : sshsettings = ""
        gatewayhost = "" : gatewayuser = "" : gatewaypassword = "" : gatewaydomain = "" : usegateway = ""
        Using cn As New SQLiteConnection(Main.myDataSource)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand()
                cmd.CommandText = "select * from Credentials where Guid=@Guid"
                cmd.Parameters.AddWithValue("@Guid", guid)
                Using reader As SQLiteDataReader = cmd.ExecuteReader()
                    If reader.Read() Then
                        name = reader("Name").ToString
                        username = reader("UserName").ToString
                        password = reader("Password").ToString
                        domain = reader("Domain").ToString
                        usessh = reader("UseSSH").ToString
                        sshsettings = reader("SSHSettings").ToString
                        gatewayhost = reader("GatewayHostname").ToString
                        gatewayuser = reader("GatewayUsername").ToString
                        gatewaypassword = reader("GatewayPassword").ToString
                        gatewaydomain = reader("GatewayDomain").ToString
                        usegateway = reader("UseGateway").ToString
                    End If
                End Using
            End Using
        End Using
    End Sub
End Class

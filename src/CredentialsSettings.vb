Imports System.Data.SQLite

''' <summary>
''' Adds (Tag "new") or edits one credential row and its tree node. Password and GatewayPassword are
''' stored encrypted with the arguments ConnectRDP.GetCredentials decrypts them with; SSHSettingsTemp
''' holds the SSH dialog's settings, already encrypted by it.
''' </summary>
Public Class CredentialsSettings
    Public SSHSettingsTemp As String = ""
    Dim credNode As TreeNode

    Private Sub CredentialsSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        If Me.Tag = "new" Then
            CredName.Text = "New Credentials"
            Exit Sub
        End If
        credNode = Main.TreeView1.SelectedNode
        Using cn As New SQLiteConnection(Main.myDataSource)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand()
                cmd.CommandText = "select * from Credentials where id=@id"
                cmd.Parameters.AddWithValue("@id", credNode.ID)
                Using reader As SQLiteDataReader = cmd.ExecuteReader()
                    If reader.Read() Then
                        CredName.Text = reader("Name").ToString
                        Description.Text = reader("Description").ToString
                        UserName.Text = reader("UserName").ToString
                        Password.Text = DecryptPassword(reader("Password").ToString)
                        Domain.Text = reader("Domain").ToString
                        PasswordPrompt.Checked = (reader("PasswordPrompt").ToString = "true")
                        UseSSH.Checked = (reader("UseSSH").ToString = "true")
                        SSHSettingsTemp = reader("SSHSettings").ToString
                        UseGateway.Checked = (reader("UseGateway").ToString = "true")
                        GatewayHostname.Text = reader("GatewayHostname").ToString
                        GatewayUsername.Text = reader("GatewayUsername").ToString
                        GatewayPassword.Text = DecryptPassword(reader("GatewayPassword").ToString)
                        GatewayDomain.Text = reader("GatewayDomain").ToString
                    End If
                End Using
            End Using
        End Using
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim id As Long
        Using cn As New SQLiteConnection(Main.myDataSource)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand()
                If Me.Tag = "new" Then
                    ' New credentials go under the Credentials root (id 1), after its other children.
                    cmd.CommandText = "insert into Credentials (Name, Guid, ParentID, Sorted, OrderBy, Description, UserName, Password, Domain, PasswordPrompt, UseSSH, SSHSettings, UseGateway, GatewayHostname, GatewayUsername, GatewayPassword, GatewayDomain) " &
                        "values (@Name, @Guid, 1, '', (select count(*) from Credentials where ParentID=1), @Description, @UserName, @Password, @Domain, @PasswordPrompt, @UseSSH, @SSHSettings, @UseGateway, @GatewayHostname, @GatewayUsername, @GatewayPassword, @GatewayDomain)"
                    cmd.Parameters.AddWithValue("@Guid", Guid.NewGuid().ToString())
                Else
                    cmd.CommandText = "update Credentials set Name=@Name, Description=@Description, UserName=@UserName, Password=@Password, Domain=@Domain, PasswordPrompt=@PasswordPrompt, UseSSH=@UseSSH, SSHSettings=@SSHSettings, " &
                        "UseGateway=@UseGateway, GatewayHostname=@GatewayHostname, GatewayUsername=@GatewayUsername, GatewayPassword=@GatewayPassword, GatewayDomain=@GatewayDomain where id=@id"
                    cmd.Parameters.AddWithValue("@id", credNode.ID)
                End If
                cmd.Parameters.AddWithValue("@Name", CredName.Text)
                cmd.Parameters.AddWithValue("@Description", Description.Text)
                cmd.Parameters.AddWithValue("@UserName", UserName.Text)
                cmd.Parameters.AddWithValue("@Password", EncryptPassword(Password.Text))
                cmd.Parameters.AddWithValue("@Domain", Domain.Text)
                cmd.Parameters.AddWithValue("@PasswordPrompt", PasswordPrompt.Checked.ToString.ToLower)
                cmd.Parameters.AddWithValue("@UseSSH", UseSSH.Checked.ToString.ToLower)
                cmd.Parameters.AddWithValue("@SSHSettings", If(SSHSettingsTemp, ""))
                cmd.Parameters.AddWithValue("@UseGateway", UseGateway.Checked.ToString.ToLower)
                cmd.Parameters.AddWithValue("@GatewayHostname", GatewayHostname.Text)
                cmd.Parameters.AddWithValue("@GatewayUsername", GatewayUsername.Text)
                cmd.Parameters.AddWithValue("@GatewayPassword", EncryptPassword(GatewayPassword.Text))
                cmd.Parameters.AddWithValue("@GatewayDomain", GatewayDomain.Text)
                cmd.ExecuteNonQuery()
                id = cn.LastInsertRowId
            End Using
        End Using
        If Me.Tag = "new" Then
            Dim node As New TreeNode(CredName.Text, 2, 2)
            node.Type = "Credentials"
            node.ID = id
            node.ParentID = 1
            node.ToolTipText = id & ",1"
            Main.TreeView1.Nodes(0).Nodes.Add(node)
        Else
            credNode.Text = CredName.Text
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub SSHSettings_Click(sender As Object, e As EventArgs) Handles SSHSettings.Click
        SSH.Show()
    End Sub

    ''' <summary>Removes the selected credential's row and node.</summary>
    Public Sub DeleteCredentials()
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Using cn As New SQLiteConnection(Main.myDataSource)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand()
                cmd.CommandText = "delete from Credentials where id=@id"
                cmd.Parameters.AddWithValue("@id", node.ID)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        node.Remove()
    End Sub

    ' The same pass phrase, salt, hash, iterations, init vector and key size as ConnectRDP.GetCredentials.
    Private Shared Function EncryptPassword(ByVal text As String) As String
        If text = "" Then Return ""
        Return SHA1.Encrypt(text, Security.Principal.WindowsIdentity.GetCurrent().Name, SHA1.UserSID(), "SHA1", 2, "@1B2c3D4e5F6g7H8", 256)
    End Function

    ' A password stored by another account does not decrypt and shows empty.
    Private Shared Function DecryptPassword(ByVal text As String) As String
        If text = "" Then Return ""
        Try
            Return SHA1.Decrypt(text, Security.Principal.WindowsIdentity.GetCurrent().Name, SHA1.UserSID(), "SHA1", 2, "@1B2c3D4e5F6g7H8", 256)
        Catch
            Return ""
        End Try
    End Function
End Class

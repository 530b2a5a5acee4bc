''' <summary>
''' Adds (Tag "new") or edits one credential row and its tree node. Password and GatewayPassword are
''' stored encrypted with the arguments ConnectRDP.GetCredentials decrypts them with; SSHSettingsTemp
''' holds the SSH dialog's settings, already encrypted by it.
''' </summary>
Public Class CredentialsSettings
    ''' <summary>
    ''' Load fills this from the row and OK_Click writes it back unchanged, with Nothing stored as
    ''' an empty string.
    ''' </summary>
    Public SSHSettingsTemp As String = ""
    ''' <summary>
    ''' Set only when editing an existing row; with Tag "new" it stays Nothing and is never read.
    ''' </summary>
    Dim credNode As TreeNode

    Private Sub CredentialsSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        ' A new credential starts with only the default name; every other box keeps its designer
        ' value.
        If Me.Tag = "new" Then
            CredName.Text = "New Credentials"
            Exit Sub
        End If
        credNode = Main.TreeView1.SelectedNode
        Dim rows As DataRowCollection = ConnectionSettings.GetTable("select * from Credentials where id=@id", New Dictionary(Of String, Object) From {{"@id", credNode.ID}}).Rows
        ' If the selected node has no row, the form stays blank apart from its designer values.
        If rows.Count = 0 Then Exit Sub
        Dim row As DataRow = rows(0)
        CredName.Text = row("Name").ToString
        Description.Text = row("Description").ToString
        UserName.Text = row("UserName").ToString
        Password.Text = DecryptPassword(row("Password").ToString)
        Domain.Text = row("Domain").ToString
        ' The flags match lowercase "true", the form in which OK_Click writes them through
        ' Checked.ToString.ToLower.
        PasswordPrompt.Checked = (row("PasswordPrompt").ToString = "true")
        UseSSH.Checked = (row("UseSSH").ToString = "true")
        SSHSettingsTemp = row("SSHSettings").ToString
        UseGateway.Checked = (row("UseGateway").ToString = "true")
        GatewayHostname.Text = row("GatewayHostname").ToString
        GatewayUsername.Text = row("GatewayUsername").ToString
        GatewayPassword.Text = DecryptPassword(row("GatewayPassword").ToString)
        GatewayDomain.Text = row("GatewayDomain").ToString
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Both passwords are encrypted again on every save, so an unchanged password is rewritten
        ' from its decrypted text; an empty box stores an empty string.
        Dim values As New Dictionary(Of String, Object) From {
            {"@Name", CredName.Text}, {"@Description", Description.Text}, {"@UserName", UserName.Text},
            {"@Password", EncryptPassword(Password.Text)}, {"@Domain", Domain.Text}, {"@PasswordPrompt", PasswordPrompt.Checked.ToString.ToLower},
            {"@UseSSH", UseSSH.Checked.ToString.ToLower}, {"@SSHSettings", If(SSHSettingsTemp, "")}, {"@UseGateway", UseGateway.Checked.ToString.ToLower},
            {"@GatewayHostname", GatewayHostname.Text}, {"@GatewayUsername", GatewayUsername.Text},
            {"@GatewayPassword", EncryptPassword(GatewayPassword.Text)}, {"@GatewayDomain", GatewayDomain.Text}}
        ' Filled only for a new row, from last_insert_rowid returned by the insert's second
        ' statement.
        Dim id As Long
        If Me.Tag = "new" Then
            ' New credentials go under the Credentials root (id 1), after its other children.
            values.Add("@Guid", Guid.NewGuid().ToString())
            ' OrderBy is the root's current child count, so children numbered 0, 1 and 2 give the
            ' new row 3; Sorted is stored empty.
            id = CLng(ConnectionSettings.RunSql("insert into Credentials (Name, Guid, ParentID, Sorted, OrderBy, Description, UserName, Password, Domain, PasswordPrompt, UseSSH, SSHSettings, UseGateway, GatewayHostname, GatewayUsername, GatewayPassword, GatewayDomain) " &
                "values (@Name, @Guid, 1, '', (select count(*) from Credentials where ParentID=1), @Description, @UserName, @Password, @Domain, @PasswordPrompt, @UseSSH, @SSHSettings, @UseGateway, @GatewayHostname, @GatewayUsername, @GatewayPassword, @GatewayDomain); select last_insert_rowid()", values))
        Else
            values.Add("@id", credNode.ID)
            ConnectionSettings.RunSql("update Credentials set Name=@Name, Description=@Description, UserName=@UserName, Password=@Password, Domain=@Domain, PasswordPrompt=@PasswordPrompt, UseSSH=@UseSSH, SSHSettings=@SSHSettings, " &
                "UseGateway=@UseGateway, GatewayHostname=@GatewayHostname, GatewayUsername=@GatewayUsername, GatewayPassword=@GatewayPassword, GatewayDomain=@GatewayDomain where id=@id", values)
        End If
        ' The node is built only after the insert so it can carry the new row's id; its
        ' ToolTipText keeps "id,parentID", so id 7 gives "7,1".
        If Me.Tag = "new" Then
            Dim node As New TreeNode(CredName.Text, 2, 2)
            node.Type = "Credentials"
            node.ID = id
            node.ParentID = 1
            node.ToolTipText = id & ",1"
            ' It goes under the tree's first root node, matching ParentID 1 in the row.
            Main.TreeView1.Nodes(0).Nodes.Add(node)
        Else
            ' Editing renames the node only; every other field lives only in the row.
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
        ' Only this row is deleted, not rows whose ParentID points to it, unlike
        ' ConnectionSettings.DeleteConnection.
        ConnectionSettings.RunSql("delete from Credentials where id=@id", New Dictionary(Of String, Object) From {{"@id", node.ID}})
        node.Remove()
    End Sub

    ' The same pass phrase, salt, hash, iterations, init vector and key size as ConnectRDP.GetCredentials.
    Private Shared Function EncryptPassword(ByVal text As String) As String
        ' An empty password is stored empty rather than encrypted, so DecryptPassword returns it
        ' unchanged through its own empty check.
        If text = "" Then Return ""
        ' The pass phrase and salt come from the current Windows account name and SHA1.UserSID, so
        ' the stored text depends on the account that saved it.
        Return SHA1.Encrypt(text, Security.Principal.WindowsIdentity.GetCurrent().Name, SHA1.UserSID(), "SHA1", 2, "@1B2c3D4e5F6g7H8", 256)
    End Function

    ' A password stored by another account does not decrypt and shows empty.
    Private Shared Function DecryptPassword(ByVal text As String) As String
        If text = "" Then Return ""
        ' Any exception from Decrypt gives an empty string, whatever caused it.
        Try
            Return SHA1.Decrypt(text, Security.Principal.WindowsIdentity.GetCurrent().Name, SHA1.UserSID(), "SHA1", 2, "@1B2c3D4e5F6g7H8", 256)
        Catch
            Return ""
        End Try
    End Function
End Class

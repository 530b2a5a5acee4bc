''' <summary>Credentials added, edited and deleted through CredentialsSettings and the SSH dialog.</summary>
Public Class CredentialsTests
    ''' <summary>
    ''' Returns the project's default CredentialsSettings instance, so the tests fill and press the
    ''' same form object the program itself shows.
    ''' </summary>
    Private ReadOnly Property Form As CredentialsSettings
        Get
            Return MyRemoteDesktop.My.MyProject.Forms.CredentialsSettings
        End Get
    End Property

    ''' <summary>
    ''' This is the default SSH dialog instance, the one the credentials form's SSHSettings button
    ''' opens.
    ''' </summary>
    Private ReadOnly Property SSHForm As SSH
        Get
            Return MyRemoteDesktop.My.MyProject.Forms.SSH
        End Get
    End Property

    ' As the program's start: a new mrd.db, upgraded with the gateway columns, and the tree loaded.
    Private Sub Fresh()
        NewDataFolder()
        ' Runs before any save, since the first test stores gateway fields and reads them back.
        dbFunctions.CheckRDPGatewayDB()
        TreeViewLoad.CredentialsLoadSQL()
    End Sub

    ' Fills the open form (Tag "new") and presses OK; returns the saved row.
    Private Function Save(name As String, user As String, password As String) As DataRow
        Form.CredName.Text = name
        Form.UserName.Text = user
        Form.Password.Text = password
        Form.OK.PerformClick()
        ' The name goes straight into the SQL text, so the names used here carry no quotes.
        ' Rows(0) throws when OK saved nothing, which fails the test at this point.
        Return Query("select * from Credentials where Name='" & name & "'").Rows(0)
    End Function

    ''' <summary>
    ''' pGetCredentials looks the credential up by its guid and writes each field into the variables
    ''' passed. Only user, password and gateway password reach the caller; the rest stay local.
    ''' </summary>
    Private Sub GetBack(guid As String, ByRef user As String, ByRef password As String, ByRef gatewayPassword As String)
        Dim name, domain, usessh, sshsettings, gwhost, gwuser, gwdomain, usegw As String
        ConnectRDP.pGetCredentials(guid, name, user, password, domain, usessh, sshsettings, gwhost, gwuser, gatewayPassword, gwdomain, usegw)
    End Sub

    <Fact>
    Public Sub SavedCredential_ComesBackDecryptedThroughPGetCredentials()
        Fresh()
        ' Tag is set before Show because Save expects the form to be open for a new credential.
        Form.Tag = "new"
        Form.Show()
        Form.UseGateway.Checked = True
        Form.GatewayHostname.Text = "gw.example"
        Form.GatewayPassword.Text = "gw-pass"
        Dim row = Save("Admin", "alice", "s3cret")

        ' The stored passwords differ from what was typed, yet pGetCredentials gives them back
        ' unchanged below.
        Assert.NotEqual("s3cret", row("Password"))
        Assert.NotEqual("gw-pass", row("GatewayPassword"))
        ' ParentID 1 is the Credentials root.
        Assert.Equal(1L, row("ParentID"))
        Dim user, password, gatewayPassword As String
        GetBack(row("Guid"), user, password, gatewayPassword)
        Assert.Equal("alice", user)
        Assert.Equal("s3cret", password)
        Assert.Equal("gw-pass", gatewayPassword)
        ' The new credential is the first child of the first tree node, and its node ID equals the
        ' row's id.
        Dim node As TreeNode = Main.TreeView1.Nodes(0).Nodes(0)
        Assert.Equal("Admin", node.Text)
        Assert.Equal(CInt(row("id")), node.ID)
    End Sub

    <Fact>
    Public Sub SSHSettings_ComeBackWhenTheDialogOpensAgain()
        Fresh()
        Form.Tag = "new"
        Form.Show()
        Form.UseSSH.Checked = True
        Form.SSHSettings.PerformClick()
        SSHForm.sshServer.Text = "127.0.0.1"
        SSHForm.sshPort.Text = "2222"
        SSHForm.UserName.Text = "tunnel"
        ' The colon in the password is checked both ways: it must not appear in the saved
        ' SSHSettings text, and it must come back in the dialog.
        SSHForm.Password.Text = "tunnel:pw"
        SSHForm.SSHPrompt.Checked = True
        SSHForm.OK.PerformClick()
        ' Closing the SSH dialog must leave the credentials form enabled again.
        Assert.True(Form.Enabled)
        Dim row = Save("Tunnel", "bob", "")
        Assert.DoesNotContain("tunnel:pw", row("SSHSettings").ToString)

        ' Properties on the saved node, then the SSH dialog again.
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(0)
        Form.Show()
        Assert.True(Form.UseSSH.Checked)
        Form.SSHSettings.PerformClick()
        Assert.Equal("127.0.0.1", SSHForm.sshServer.Text)
        Assert.Equal("2222", SSHForm.sshPort.Text)
        Assert.Equal("tunnel", SSHForm.UserName.Text)
        Assert.Equal("tunnel:pw", SSHForm.Password.Text)
        Assert.True(SSHForm.SSHPrompt.Checked)
        ' Cancel closes the dialog, so the rename below goes through the credentials form's OK
        ' alone.
        SSHForm.Cancel.PerformClick()

        ' Editing keeps the one row and renames its node.
        Form.CredName.Text = "Tunnel2"
        Form.OK.PerformClick()
        ' There is still one row under the root after the second OK, so saving an opened
        ' credential updates its row.
        Assert.Equal(1, Query("select * from Credentials where ParentID=1").Rows.Count)
        Assert.Equal("Tunnel2", Main.TreeView1.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub ToolbarDelete_RemovesOnlyTheSelectedCredential_OrInCredentialsForTheRoot()
        Fresh()
        ' A Connections folder under parent 1 lets the root deletion below show that only
        ' Credentials rows are removed.
        Exec("insert into Connections (Type, Name, ParentID, OrderBy) values ('Folder', 'Lab', 1, 0)")
        Form.Tag = "new"
        Form.Show()
        Dim first = Save("First", "one", "pw1")
        Form.Tag = "new"
        Form.Show()
        Dim second = Save("Second", "two", "pw2")
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(0)
        Main.DeleteToolStripButton.PerformClick()

        Assert.Equal(1, Main.TreeView1.Nodes(0).Nodes.Count)
        Assert.Equal("Second", Main.TreeView1.Nodes(0).Nodes(0).Text)
        ' The starting value stale shows that pGetCredentials overwrites the variables: a deleted
        ' guid gives back an empty user.
        Dim user As String = "stale", password As String = "stale", gatewayPassword As String = "stale"
        GetBack(first("Guid"), user, password, gatewayPassword)
        Assert.Equal("", user)
        GetBack(second("Guid"), user, password, gatewayPassword)
        Assert.Equal("two", user)

        ' The Credentials root shares id 1 with the Connections root: only Credentials rows go.
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0)
        Main.DeleteToolStripButton.PerformClick()
        Assert.Equal(0, Query("select * from Credentials").Rows.Count)
        ' Lab survives alongside the Connections row that the new database already holds.
        Assert.Equal(2, Query("select * from Connections").Rows.Count)
    End Sub
End Class

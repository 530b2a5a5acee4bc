''' <summary>Jobs 3 and 4: root folders, folders and connections added, edited, renamed and deleted through their forms.</summary>
Public Class FoldersTests
    Private Shared Sub LoadTree()
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(1)
    End Sub

    Private Shared Function Row(id As Integer) As DataRow
        Return Query("select * from Connections where id=" & id).Rows(0)
    End Function

    Private Shared Sub AddCredential(name As String, guid As String)
        ConnectionSettings.RunSql("insert into Credentials (Name, Guid, ParentID) values (@Name, @Guid, 1)", New Dictionary(Of String, Object) From {{"@Name", name}, {"@Guid", guid}})
    End Sub

    <Fact>
    Public Sub Job3_RootFolderAndFolder_AddEditRenameDelete()
        NewDataFolder()
        AddCredential("ops", "guid-ops")
        LoadTree()
        Dim root As New RootFolderSettings
        root.Show()
        root.FolderName.Text = "Site A"
        root.OK_Click(Nothing, Nothing)
        Dim rootNode As TreeNode = Main.TreeView1.SelectedNode
        Assert.Equal("RootFolder", Row(rootNode.ID)("Type"))
        Assert.Equal(0L, Row(rootNode.ID)("ParentID"))

        Dim folder As New FolderSettings
        folder.FolderName.Text = "Servers"
        folder.Credentials.Text = "-"
        folder.Tag = "new"
        folder.Show()
        folder.OK_Click(Nothing, Nothing)
        Dim folderNode As TreeNode = Main.TreeView1.SelectedNode
        Assert.Same(rootNode, folderNode.Parent)
        Dim added = Row(folderNode.ID)
        Assert.Equal("Folder", added("Type"))
        Assert.Equal(CLng(rootNode.ID), added("ParentID"))
        Assert.Equal("", added("Description"))
        Assert.Equal(ConnectionSettings.NoCredentials, added("Credentials"))

        Dim props As New FolderSettings
        props.Show()
        Assert.Equal("Servers", props.FolderName.Text)
        props.Description.Text = "web farm"
        props.Credentials.SelectedItem = "ops"
        props.OK_Click(Nothing, Nothing)
        Dim rename As New Rename
        rename.Show()
        Assert.Equal("Servers", rename.NewName.Text)
        rename.NewName.Text = "Web"
        rename.OK_Click(Nothing, Nothing)
        Assert.Equal("Web", folderNode.Text)
        Dim edited = Row(folderNode.ID)
        Assert.Equal("Web", edited("Name"))
        Assert.Equal("web farm", edited("Description"))
        Assert.Equal("guid-ops", edited("Credentials"))

        Dim connection As New ConnectionSettings With {.Tag = "new"}
        connection.Show()
        connection.ConName.Text = "inside"
        connection.OK_Click(Nothing, Nothing)

        LoadTree()
        Dim reloaded As TreeNode = Main.TreeView1.Nodes(2).Nodes(0)
        Assert.Equal("Site A/Web", reloaded.FullPath)
        Assert.Equal("web farm", reloaded.Description)
        Assert.Equal("inside", reloaded.Nodes(0).Text)
        ConnectionSettings.DeleteConnection(Main.TreeView1.Nodes(2))
        Assert.Equal(2, Main.TreeView1.Nodes.Count)
        Assert.Equal(1, Query("select * from Connections").Rows.Count)
    End Sub

    <Fact>
    Public Sub Job4_Connection_AddFromToolbarEditRenameDelete()
        NewDataFolder()
        AddCredential("ops", "guid-ops")
        LoadTree()
        ' As Main.AddToolStripButton_Click sets it up.
        Dim add As New ConnectionSettings
        add.ConName.Text = "New Connection"
        add.Port.Text = "3389"
        add.Credentials.Text = "-"
        add.Tag = "new"
        add.Show()
        Assert.Equal("-", add.Credentials.Text)
        add.ServerName.Text = "srv1"
        add.Protocol.SelectedItem = "SSH2"
        add.Resolution.SelectedItem = "1280 x 800"
        add.Printer.Checked = True
        add.Credentials.SelectedItem = "ops"
        add.OK_Click(Nothing, Nothing)
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Assert.Equal(4, node.ImageIndex)
        Dim r = Row(node.ID)
        Assert.Equal("Connection", r("Type"))
        Assert.Equal(1L, r("ParentID"))
        Assert.Equal("srv1", r("ServerName"))
        Assert.Equal("3389", r("Port"))
        Assert.Equal("SSH2", r("Protocol"))
        Assert.Equal("1280", r("ResolutionX"))
        Assert.Equal("800", r("ResolutionY"))
        Assert.Equal("true", r("Printer"))
        Assert.Equal("false", r("Console"))
        Assert.Equal("guid-ops", r("Credentials"))
        For Each column As DataColumn In r.Table.Columns
            If column.ColumnName <> "Sorted" Then Assert.False(IsDBNull(r(column)), column.ColumnName)
        Next

        Dim edit As New ConnectionSettings
        edit.Show()
        Assert.Equal("srv1", edit.ServerName.Text)
        Assert.Equal("SSH2", edit.Protocol.Text)
        Assert.Equal("1280 x 800", edit.Resolution.Text)
        Assert.True(edit.Printer.Checked)
        Assert.Equal("ops", edit.Credentials.Text)
        edit.Port.Text = "3390"
        edit.SeparateWindowTrue.Checked = True
        edit.OK_Click(Nothing, Nothing)
        Dim rename As New Rename
        rename.Show()
        rename.NewName.Text = "web1"
        rename.OK_Click(Nothing, Nothing)
        r = Row(node.ID)
        Assert.Equal("3390", r("Port"))
        Assert.Equal("true", r("SeparateWindow"))
        Assert.Equal("web1", r("Name"))

        LoadTree()
        node = Main.TreeView1.Nodes(1).Nodes(0)
        Assert.Equal("web1", node.Text)
        Assert.Equal("1280", node.ResolutionX)
        ConnectionSettings.DeleteConnection(node)
        Assert.Equal(0, Main.TreeView1.Nodes(1).Nodes.Count)
        Assert.Equal(0, Query("select * from Connections where Type='Connection'").Rows.Count)
    End Sub

    <Fact>
    Public Sub TreeMenuNewConnection_KeepsProgramDefaults()
        NewDataFolder()
        LoadTree()
        Dim config = MyRemoteDesktop.My.MyConfig.Default
        Dim saved = {config.Resolution, config.Audio, config.Colors, config.Console}
        Try
            config.Resolution = "800 x 600"
            config.Audio = "1"
            config.Colors = "24"
            config.Console = "true"
            cMenuFunctions.NewConnectionToolStripMenuItem()
            MyRemoteDesktop.My.MyProject.Forms.ConnectionSettings.OK_Click(Nothing, Nothing)
        Finally
            config.Resolution = saved(0) : config.Audio = saved(1) : config.Colors = saved(2) : config.Console = saved(3)
        End Try
        Dim r = Query("select * from Connections where Type='Connection'").Rows(0)
        Assert.Equal("New Connection", r("Name"))
        Assert.Equal("800", r("ResolutionX"))
        Assert.Equal("1", r("Audio"))
        Assert.Equal("24", r("Colors"))
        Assert.Equal("true", r("Console"))
        Assert.Equal(ConnectionSettings.NoCredentials, r("Credentials"))
    End Sub

    <Fact>
    Public Sub NewFolder_WithConnectionSelected_GoesLastIntoItsFolder()
        NewDataFolder()
        LoadTree()
        For Each name In {"a", "b"}
            Dim connection As New ConnectionSettings With {.Tag = "new"}
            connection.Show()
            connection.ConName.Text = name
            connection.OK_Click(Nothing, Nothing)
        Next
        Dim folder As New FolderSettings With {.Tag = "new"}
        folder.FolderName.Text = "f"
        folder.Show()
        folder.OK_Click(Nothing, Nothing)
        Dim r = Row(CType(Main.TreeView1.SelectedNode, TreeNode).ID)
        Assert.Equal(1L, r("ParentID"))
        Assert.Equal(2L, r("OrderBy"))
    End Sub

    <Fact>
    Public Sub Rename_CredentialNode_RenamesCredentialsRow()
        NewDataFolder()
        AddCredential("ops", "guid-ops")
        LoadTree()
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(0)
        Dim rename As New Rename
        rename.Show()
        rename.NewName.Text = "admins"
        rename.OK_Click(Nothing, Nothing)
        Assert.Equal("admins", Query("select Name from Credentials where Guid='guid-ops'").Rows(0)(0))
        Assert.Equal(0, Query("select * from Connections where Name='admins'").Rows.Count)
    End Sub
End Class

''' <summary>
''' Root folders, folders and connections added, edited, renamed and deleted from the
''' toolbar and the tree menu, filling the forms the program opens and pressing their OK.
''' </summary>
Public Class FoldersTests
    ''' <summary>
    ''' Shared accessor to the project's default form instances, the same ones the program's toolbar
    ''' and menu buttons open.
    ''' </summary>
    Private Shared ReadOnly Property Forms As MyRemoteDesktop.My.MyProject.MyForms
        Get
            Return MyRemoteDesktop.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Reads one Connections row by id. Rows(0) throws if the id has no row, which fails the
    ''' calling assertion.
    ''' </summary>
    Private Shared Function Row(id As Integer) As DataRow
        Return Query("select * from Connections where id=" & id).Rows(0)
    End Function

    ''' <summary>A fresh mrd.db with the credential "ops", loaded by the toolbar's Reload.</summary>
    Private Shared Sub Fresh()
        NewDataFolder()
        ' The credential is inserted under the Credentials root before Reload, so the tree and the
        ' forms' credential lists include ops.
        Exec("insert into Credentials (Name, Guid, ParentID) values ('ops', 'guid-ops', 1)")
        Main.Reload.PerformClick()
    End Sub

    <Fact>
    Public Sub RootFolderAndFolder_AddEditRenameDelete()
        Fresh()
        ' The new-root button opens RootFolderSettings with the default name already filled in.
        Main.NewRootToolStripButton.PerformClick()
        Assert.Equal("New Root Folder", Forms.RootFolderSettings.FolderName.Text)
        Forms.RootFolderSettings.FolderName.Text = "Site A"
        Forms.RootFolderSettings.OK.PerformClick()
        ' After OK the new node is the selected one, and later steps rely on that selection.
        Dim rootNode As TreeNode = Main.TreeView1.SelectedNode
        Assert.Equal("RootFolder", Row(rootNode.ID)("Type"))
        ' A root folder has ParentID 0, unlike items under the Connections root, which have 1.
        Assert.Equal(0L, Row(rootNode.ID)("ParentID"))

        ' Called while the root folder is still selected, so the folder is created inside it.
        cMenuFunctions.NewFolderToolStripMenuItem()
        Forms.FolderSettings.FolderName.Text = "Servers"
        Forms.FolderSettings.OK.PerformClick()
        Dim folderNode As TreeNode = Main.TreeView1.SelectedNode
        Assert.Same(rootNode, folderNode.Parent)
        Dim added = Row(folderNode.ID)
        Assert.Equal("Folder", added("Type"))
        Assert.Equal(CLng(rootNode.ID), added("ParentID"))
        Assert.Equal("", added("Description"))
        ' With no credential chosen, the row holds the NoCredentials constant.
        Assert.Equal(ConnectionSettings.NoCredentials, added("Credentials"))

        cMenuFunctions.PropertiesToolStripMenuItem()
        Assert.Equal("Servers", Forms.FolderSettings.FolderName.Text)
        Forms.FolderSettings.Description.Text = "web farm"
        Forms.FolderSettings.Credentials.SelectedItem = "ops"
        Forms.FolderSettings.OK.PerformClick()
        cMenuFunctions.RenameToolStripMenuItem()
        ' Rename starts from the current name, which shows the Properties OK before it kept the
        ' name.
        Assert.Equal("Servers", Forms.Rename.NewName.Text)
        Forms.Rename.NewName.Text = "Web"
        Forms.Rename.OK.PerformClick()
        Assert.Equal("Web", folderNode.Text)
        Dim edited = Row(folderNode.ID)
        Assert.Equal("Web", edited("Name"))
        Assert.Equal("web farm", edited("Description"))
        ' The Credentials column stores the guid of the credential that was picked by name in the
        ' list.
        Assert.Equal("guid-ops", edited("Credentials"))

        ' Added while Web is selected; after Reload the connection is Web's child.
        Main.AddToolStripButton.PerformClick()
        Forms.ConnectionSettings.ConName.Text = "inside"
        Forms.ConnectionSettings.OK.PerformClick()

        Main.Reload.PerformClick()
        ' At the top level after Reload, 0 is the Credentials root, 1 the Connections root and 2
        ' Site A, as the two nodes left after the deletion confirm.
        Dim reloaded As TreeNode = Main.TreeView1.Nodes(2).Nodes(0)
        Assert.Equal("Site A/Web", reloaded.FullPath)
        Assert.Equal("web farm", reloaded.Description)
        Assert.Equal("inside", reloaded.Nodes(0).Text)
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(2)
        ' Deleting the root folder also removes its folder and connection, leaving one Connections
        ' row.
        Main.DeleteToolStripButton.PerformClick()
        Assert.Equal(2, Main.TreeView1.Nodes.Count)
        Assert.Equal(1, Query("select * from Connections").Rows.Count)
    End Sub

    <Fact>
    Public Sub Connection_AddFromToolbarEditRenameDelete()
        Fresh()
        Main.AddToolStripButton.PerformClick()
        Dim add = Forms.ConnectionSettings
        Assert.Equal("New Connection", add.ConName.Text)
        ' A new connection starts with the credentials list set to -.
        Assert.Equal("-", add.Credentials.Text)
        add.ServerName.Text = "srv1"
        add.Protocol.SelectedItem = "SSH2"
        add.Resolution.SelectedItem = "1280 x 800"
        add.Printer.Checked = True
        add.Credentials.SelectedItem = "ops"
        add.OK.PerformClick()
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Assert.Equal(4, node.ImageIndex)
        Dim r = Row(node.ID)
        Assert.Equal("Connection", r("Type"))
        Assert.Equal(1L, r("ParentID"))
        Assert.Equal("srv1", r("ServerName"))
        ' Port was never typed, yet 3389 is stored. Values are kept as text, and booleans as
        ' lowercase true and false.
        Assert.Equal("3389", r("Port"))
        Assert.Equal("SSH2", r("Protocol"))
        Assert.Equal("1280", r("ResolutionX"))
        Assert.Equal("800", r("ResolutionY"))
        Assert.Equal("true", r("Printer"))
        Assert.Equal("false", r("Console"))
        Assert.Equal("guid-ops", r("Credentials"))
        ' Every column except Sorted gets a value on add, so no field is left NULL.
        For Each column As DataColumn In r.Table.Columns
            If column.ColumnName <> "Sorted" Then Assert.False(IsDBNull(r(column)), column.ColumnName)
        Next

        cMenuFunctions.PropertiesToolStripMenuItem()
        Dim edit = Forms.ConnectionSettings
        Assert.Equal("srv1", edit.ServerName.Text)
        Assert.Equal("SSH2", edit.Protocol.Text)
        Assert.Equal("1280 x 800", edit.Resolution.Text)
        Assert.True(edit.Printer.Checked)
        Assert.Equal("ops", edit.Credentials.Text)
        ' Port and separate window are changed through Properties, then the name through Rename,
        ' and all three must survive in the row.
        edit.Port.Text = "3390"
        edit.SeparateWindowTrue.Checked = True
        edit.OK.PerformClick()
        cMenuFunctions.RenameToolStripMenuItem()
        Forms.Rename.NewName.Text = "web1"
        Forms.Rename.OK.PerformClick()
        r = Row(node.ID)
        Assert.Equal("3390", r("Port"))
        Assert.Equal("true", r("SeparateWindow"))
        Assert.Equal("web1", r("Name"))

        Main.Reload.PerformClick()
        ' After Reload the connection is the first child of the Connections root, node 1.
        node = Main.TreeView1.Nodes(1).Nodes(0)
        Assert.Equal("web1", node.Text)
        Assert.Equal("1280", node.ResolutionX)
        Main.TreeView1.SelectedNode = node
        cMenuFunctions.DeleteToolStripMenuItem()
        Assert.Equal(0, Main.TreeView1.Nodes(1).Nodes.Count)
        Assert.Equal(0, Query("select * from Connections where Type='Connection'").Rows.Count)
    End Sub

    <Fact>
    Public Sub TreeMenuNewConnection_KeepsProgramDefaults()
        NewDataFolder()
        Main.Reload.PerformClick()
        Dim config = MyRemoteDesktop.My.MySettings.Default
        Dim saved = {config.Resolution, config.Audio, config.Colors, config.Console}
        ' The settings change only inside Try and are restored in Finally, so later tests see the
        ' original values even if the form throws.
        Try
            config.Resolution = "800 x 600"
            config.Audio = "1"
            config.Colors = "24"
            config.Console = "true"
            cMenuFunctions.NewConnectionToolStripMenuItem()
            Forms.ConnectionSettings.OK.PerformClick()
        Finally
            config.Resolution = saved(0) : config.Audio = saved(1) : config.Colors = saved(2) : config.Console = saved(3)
        End Try
        Dim r = Query("select * from Connections where Type='Connection'").Rows(0)
        Assert.Equal("New Connection", r("Name"))
        ' ResolutionX 800 is taken from the setting 800 x 600.
        Assert.Equal("800", r("ResolutionX"))
        Assert.Equal("1", r("Audio"))
        Assert.Equal("24", r("Colors"))
        Assert.Equal("true", r("Console"))
        Assert.Equal(ConnectionSettings.NoCredentials, r("Credentials"))
    End Sub

    <Fact>
    Public Sub NewFolder_WithConnectionSelected_GoesLastIntoItsFolder()
        NewDataFolder()
        Main.Reload.PerformClick()
        ' Two connections are added at the top level, and the last one added stays selected.
        For Each name In {"a", "b"}
            cMenuFunctions.NewConnectionToolStripMenuItem()
            Forms.ConnectionSettings.ConName.Text = name
            Forms.ConnectionSettings.OK.PerformClick()
        Next
        cMenuFunctions.NewFolderToolStripMenuItem()
        Forms.FolderSettings.FolderName.Text = "f"
        Forms.FolderSettings.OK.PerformClick()
        Dim r = Row(CType(Main.TreeView1.SelectedNode, TreeNode).ID)
        Assert.Equal(1L, r("ParentID"))
        ' The folder goes under the selected connection's parent, the Connections root with id 1,
        ' with OrderBy 2, after the two connections.
        Assert.Equal(2L, r("OrderBy"))
    End Sub

    <Fact>
    Public Sub Rename_CredentialNode_RenamesCredentialsRow()
        Fresh()
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(0)
        cMenuFunctions.RenameToolStripMenuItem()
        Forms.Rename.NewName.Text = "admins"
        Forms.Rename.OK.PerformClick()
        ' Renaming a credential node changes the Credentials row and leaves the Connections table
        ' untouched.
        Assert.Equal("admins", Query("select Name from Credentials where Guid='guid-ops'").Rows(0)(0))
        Assert.Equal(0, Query("select * from Connections where Name='admins'").Rows.Count)
    End Sub
End Class

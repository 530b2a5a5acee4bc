Public Class FolderSettings

#Region "Subs"
    Private Sub FolderSettings_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Main.Enabled = True
    End Sub

    ''' <summary>
    ''' With Tag "new" the name and credentials the caller set stay. With any other Tag the selected
    ''' node's row fills the form.
    ''' </summary>
    Protected Overridable Sub FolderSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.Enabled = False
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        Dim credential As String = Credentials.Text
        If Tag <> "new" Then
            Dim node As TreeNode = Main.TreeView1.SelectedNode
            Dim row As DataRow = ConnectionSettings.GetTable("select * from Connections where id=@id", New Dictionary(Of String, Object) From {{"@id", node.ID}}).Rows(0)
            FolderName.Text = row("Name").ToString
            Description.Text = row("Description").ToString
            credential = ConnectionSettings.CredentialName(row("Credentials").ToString)
        End If
        ConnectionSettings.FillCredentials(Credentials, credential)
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With Tag "new" adds a folder under the selected folder (the selected connection's folder when
    ''' a connection is selected). Otherwise saves the selected node's row and node.
    ''' </summary>
    Protected Overridable Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        If Tag = "new" Then
            If node.Type = "Connection" Then node = node.Parent
            Dim folder As TreeNode = AddFolder("Folder", node.ID, FolderName.Text, Description.Text, Credentials.Text)
            node.Nodes.Add(folder)
            node.Expand()
            node = folder
        Else
            ConnectionSettings.RunSql("update Connections set Name=@Name, Description=@Description, Credentials=@Credentials where id=@id", New Dictionary(Of String, Object) From {
                {"@Name", FolderName.Text}, {"@Description", Description.Text}, {"@Credentials", ConnectionSettings.CredentialGuid(Credentials.Text)}, {"@id", node.ID}})
            node.Text = FolderName.Text
            node.Description = Description.Text
        End If
        Main.TreeView1.SelectedNode = node
        Me.Close()
    End Sub

    ''' <summary>
    ''' Inserts a folder row of the given Type, last among parentID's children, and returns its node
    ''' (icon 3 for a RootFolder, 0 for a Folder), not yet in the tree.
    ''' </summary>
    Friend Shared Function AddFolder(type As String, parentID As Integer, name As String, description As String, credential As String) As TreeNode
        Dim icon As Integer = If(type = "RootFolder", 3, 0)
        Dim folder As New TreeNode(name, icon, icon)
        folder.ID = CInt(ConnectionSettings.RunSql("insert into Connections (Type, Name, Description, Credentials, ParentID, OrderBy) values (@Type, @Name, @Description, @Credentials, @ParentID, " &
            "(select ifnull(max(OrderBy) + 1, 0) from Connections where ParentID = @ParentID)); select last_insert_rowid()", New Dictionary(Of String, Object) From {
            {"@Type", type}, {"@Name", name}, {"@Description", description}, {"@Credentials", ConnectionSettings.CredentialGuid(credential)}, {"@ParentID", parentID}}))
        folder.ParentID = parentID
        folder.Type = type
        folder.Description = description
        folder.ToolTipText = folder.ID & "," & parentID
        Return folder
    End Function
#End Region

End Class

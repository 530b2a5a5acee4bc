''' <summary>
''' Dialog that renames the tree's selected node. Loading disables Main and fills in the node's
''' current name. OK writes the new name to the node's row and to the node itself.
''' </summary>
Public Class Rename

#Region "Subs"
    Private Sub Rename_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' OK and Cancel both end in Close, so Main is enabled again however the dialog ends.
        Main.Enabled = True
    End Sub

    Private Sub Rename_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.Enabled = False
        ' Puts the dialog a quarter of Main's width and height in from Main's corner. For example,
        ' Main at (100, 50) sized 800 x 600 places it at (300, 200).
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        NewName.Text = Main.TreeView1.SelectedNode.Text
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>Renames the selected node and its row: in Credentials for credential nodes, else in Connections.</summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Dim table As String = If(node.Type = "Credentials" OrElse node.Type = "CredentialsRoot", "Credentials", "Connections")
        ConnectionSettings.RunSql("update " & table & " set Name=@Name where id=@id", New Dictionary(Of String, Object) From {{"@Name", NewName.Text}, {"@id", node.ID}})
        node.Text = NewName.Text
        Me.Close()
    End Sub
#End Region

End Class

Public Class RootFolderSettings

#Region "Subs"
    Private Sub RootFolderSettings_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Main.Enabled = True
    End Sub

    Private Sub RootFolderSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.Enabled = False
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        FolderName.Text = "New Root Folder"
        ConnectionSettings.FillCredentials(Credentials, "-")
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>Adds a RootFolder row with ParentID 0 and its node as the last tree root.</summary>
    Friend Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Dim root As TreeNode = FolderSettings.AddFolder("RootFolder", 0, FolderName.Text, Description.Text, Credentials.Text)
        Main.TreeView1.Nodes.Add(root)
        Main.TreeView1.SelectedNode = root
        Me.Close()
    End Sub
#End Region

End Class

''' <summary>The folder form for a new root folder: a RootFolder row with ParentID 0 and its tree root.</summary>
Public Class RootFolderSettings
    Inherits FolderSettings

    Public Sub New()
        Name = "RootFolderSettings"
        Text = "Root Folder Settings"
    End Sub

#Region "Subs"
    Protected Overrides Sub FolderSettings_Load(ByVal sender As Object, ByVal e As EventArgs)
        Main.Enabled = False
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        FolderName.Text = "New Root Folder"
        ConnectionSettings.FillCredentials(Credentials, "-")
    End Sub

    ''' <summary>Adds a RootFolder row with ParentID 0 and its node as the last tree root.</summary>
    Protected Overrides Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim root As TreeNode = AddFolder("RootFolder", 0, FolderName.Text, Description.Text, Credentials.Text)
        Main.TreeView1.Nodes.Add(root)
        Main.TreeView1.SelectedNode = root
        Me.Close()
    End Sub
#End Region

End Class

''' <summary>
''' The tree's right-click menu, built anew for the node just selected: the items of the designer's
''' ServerContextMenuStrip1 in its order, with the two Copy items after Who, so that Sort Alphabetical
''' is MenuItems(14) as cMenuFunctions.SortAlphabeticalToolStripMenuItem expects.
''' </summary>
Public Class ServerContextMenu
    Inherits ContextMenu

    Public Sub New()
        Dim connectNewWindow As New MenuItem("Connect New Window", New MenuItem() {
            New MenuItem("640 x 480", Sub() cMenuFunctions.X480ToolStripMenuItem()),
            New MenuItem("800 x 600", Sub() cMenuFunctions.X600ToolStripMenuItem()),
            New MenuItem("1024 x 768", Sub() cMenuFunctions.X768ToolStripMenuItem()),
            New MenuItem("1280 x 720", Sub() cMenuFunctions.X720ToolStripMenuItem()),
            New MenuItem("1280 x 800", Sub() cMenuFunctions.X800ToolStripMenuItem()),
            New MenuItem("1280 x 1024", Sub() cMenuFunctions.X1024ToolStripMenuItem()),
            New MenuItem("1600 x 1200", Sub() cMenuFunctions.X1200ToolStripMenuItem()),
            New MenuItem("1680 x 1050", Sub() cMenuFunctions.X1050ToolStripMenuItem()),
            New MenuItem("1920 x 1080", Sub() cMenuFunctions.X1080ToolStripMenuItem()),
            New MenuItem("Fullscreen", Sub() cMenuFunctions.FullscreenToolStripMenuItem())})
        ' The sort state is kept in the node's Tag as "true" or "false".
        Dim sortAlphabetical As New MenuItem("Sort Alphabetical", Sub() cMenuFunctions.SortAlphabeticalToolStripMenuItem())
        sortAlphabetical.Checked = Object.Equals(Main.TreeView1.SelectedNode.Tag, "true")

        MenuItems.AddRange(New MenuItem() {
            New MenuItem("New Credentials", Sub() cMenuFunctions.NewCredentialsToolStripMenuItem()),
            New MenuItem("Connect", Sub() cMenuFunctions.ConnectToolStripMenuItem()),
            New MenuItem("Reconnect", Sub() cMenuFunctions.ReconnectToolStripMenuItem()),
            connectNewWindow,
            New MenuItem("Connect All", Sub() cMenuFunctions.ConnectAllToolStripMenuItem()),
            New MenuItem("Disconnect", Sub() cMenuFunctions.DisconnectToolStripMenuItem()),
            New MenuItem("Disconnect All", Sub() cMenuFunctions.DisconnectAllToolStripMenuItem()),
            New MenuItem("Who", Sub() cMenuFunctions.WhoToolStripMenuItem()),
            New MenuItem("Copy Server Name", Sub() cMenuFunctions.CopyServerNameToClipboard()),
            New MenuItem("Copy Server IP", Sub() cMenuFunctions.CopyServerIPToClipboard()),
            New MenuItem("-"),
            New MenuItem("New Folder", Sub() cMenuFunctions.NewFolderToolStripMenuItem()),
            New MenuItem("New Connection", Sub() cMenuFunctions.NewConnectionToolStripMenuItem()),
            New MenuItem("-"),
            sortAlphabetical,
            New MenuItem("-"),
            New MenuItem("Rename", Sub() cMenuFunctions.RenameToolStripMenuItem()),
            New MenuItem("Delete", Sub() cMenuFunctions.DeleteToolStripMenuItem()),
            New MenuItem("-"),
            New MenuItem("Properties", Sub() cMenuFunctions.PropertiesToolStripMenuItem())})
    End Sub
End Class

''' <summary>
''' The tree's right-click menu, built anew for the node just selected: the items of the designer's
''' ServerContextMenuStrip1 in its order, with the two Copy items after Who, so that Sort Alphabetical
''' is MenuItems(14) as cMenuFunctions.SortAlphabeticalToolStripMenuItem expects.
''' </summary>
Public Class ServerContextMenu
    Inherits ContextMenu

    ''' <summary>
    ''' The constructor reads Main.TreeView1.SelectedNode, so a node must already be selected when
    ''' the menu is built. With none selected, reading its Tag throws.
    ''' </summary>
    Public Sub New()
        ' The parent item has no click handler of its own and only opens the submenu. Each of its
        ' ten entries, nine sizes plus Fullscreen, calls its own cMenuFunctions handler.
        Dim connectNewWindow As New MenuItem("Connect New Window", New MenuItem() {
            New MenuItem("640 x 480", AddressOf cMenuFunctions.X480ToolStripMenuItem),
            New MenuItem("800 x 600", AddressOf cMenuFunctions.X600ToolStripMenuItem),
            New MenuItem("1024 x 768", AddressOf cMenuFunctions.X768ToolStripMenuItem),
            New MenuItem("1280 x 720", AddressOf cMenuFunctions.X720ToolStripMenuItem),
            New MenuItem("1280 x 800", AddressOf cMenuFunctions.X800ToolStripMenuItem),
            New MenuItem("1280 x 1024", AddressOf cMenuFunctions.X1024ToolStripMenuItem),
            New MenuItem("1600 x 1200", AddressOf cMenuFunctions.X1200ToolStripMenuItem),
            New MenuItem("1680 x 1050", AddressOf cMenuFunctions.X1050ToolStripMenuItem),
            New MenuItem("1920 x 1080", AddressOf cMenuFunctions.X1080ToolStripMenuItem),
            New MenuItem("Fullscreen", AddressOf cMenuFunctions.FullscreenToolStripMenuItem)})
        ' The sort state is kept in the node's Tag as "true" or "false".
        Dim sortAlphabetical As New MenuItem("Sort Alphabetical", AddressOf cMenuFunctions.SortAlphabeticalToolStripMenuItem)
        ' Object.Equals compares the Tag with "true" as strings, case-sensitively. A Tag of
        ' Nothing, "false", "True" or any other value leaves the item unchecked.
        sortAlphabetical.Checked = Object.Equals(Main.TreeView1.SelectedNode.Tag, "true")

        ' Indices count separators too: 0 New Credentials, 3 Connect New Window, 7 Who, 8 and 9
        ' the Copy items, 10 a separator, 11 New Folder, 12 New Connection, 13 a separator, 14
        ' Sort Alphabetical. Adding or removing any item above Sort Alphabetical moves it off
        ' index 14.
        MenuItems.AddRange(New MenuItem() {
            New MenuItem("New Credentials", AddressOf cMenuFunctions.NewCredentialsToolStripMenuItem),
            New MenuItem("Connect", AddressOf cMenuFunctions.ConnectToolStripMenuItem),
            New MenuItem("Reconnect", AddressOf cMenuFunctions.ReconnectToolStripMenuItem),
            connectNewWindow,
            New MenuItem("Connect All", AddressOf cMenuFunctions.ConnectAllToolStripMenuItem),
            New MenuItem("Disconnect", AddressOf cMenuFunctions.DisconnectToolStripMenuItem),
            New MenuItem("Disconnect All", AddressOf cMenuFunctions.DisconnectAllToolStripMenuItem),
            New MenuItem("Who", AddressOf cMenuFunctions.WhoToolStripMenuItem),
            New MenuItem("Copy Server Name", AddressOf cMenuFunctions.CopyServerNameToClipboard),
            New MenuItem("Copy Server IP", AddressOf cMenuFunctions.CopyServerIPToClipboard),
            New MenuItem("-"),
            New MenuItem("New Folder", AddressOf cMenuFunctions.NewFolderToolStripMenuItem),
            New MenuItem("New Connection", AddressOf cMenuFunctions.NewConnectionToolStripMenuItem),
            New MenuItem("-"),
            sortAlphabetical,
            New MenuItem("-"),
            New MenuItem("Rename", AddressOf cMenuFunctions.RenameToolStripMenuItem),
            New MenuItem("Delete", AddressOf cMenuFunctions.DeleteToolStripMenuItem),
            New MenuItem("-"),
            New MenuItem("Properties", AddressOf cMenuFunctions.PropertiesToolStripMenuItem)})
    End Sub
End Class

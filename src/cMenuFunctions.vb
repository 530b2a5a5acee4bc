' Handlers for the tree view's context menu, each working on the node selected in Main.TreeView1.
' Depending on the item, they fill and open a settings form, call Main's connect and disconnect
' routines, or look the node's ID up in the SQLite connections table. Connect reads the stored
' protocol and sends the request either to ConnectRDP or to a ConnectPutty instance. The selected
' node is the shared state: several handlers select other nodes on purpose, because the routines
' they call are given no node. Some of them then select the original node again.
Imports System.Data.SQLite

Public Class cMenuFunctions

#Region "Delete"

    ''' <summary>
    ''' A node under the "Credentials/" branch goes to the credentials delete, and every other node
    ''' goes to the connection delete. The root "Credentials" node has no trailing slash, so it also
    ''' takes the connection branch.
    ''' </summary>
    Public Shared Sub DeleteToolStripMenuItem()
        If Main.TreeView1.SelectedNode.FullPath.StartsWith("Credentials/") Then
            CredentialsSettings.DeleteCredentials()
        Else
            ConnectionSettings.DeleteConnection(Main.TreeView1.SelectedNode)
        End If
    End Sub

#End Region

#Region "Connect"

    Public Shared Sub ConnectToolStripMenuItem()
        ' Only nodes showing image index 4 are connected. Folders, credentials and nodes with any
        ' other icon return without doing anything.
        If Not Main.TreeView1.SelectedNode.ImageIndex = 4 Then
            Exit Sub
        End If
        ' No node is passed, so this call runs while the checked node is still the selection.
        Main.rdpConnect(False, Nothing, False, "", "", Nothing, False)
    End Sub

#End Region

#Region "Reconnect"

    Public Shared Sub ReconnectToolStripMenuItem()
        ' The selection is captured before disconnecting and set again afterwards, so the tree
        ' ends on the same node whatever the disconnect does to the selection.
        Dim myTargetNode As TreeNode
        myTargetNode = Main.TreeView1.SelectedNode
        Disconnect(True)
        Main.TreeView1.SelectedNode = myTargetNode
    End Sub

#End Region

#Region "Disconnect"

    Public Shared Sub DisconnectToolStripMenuItem()
        Disconnect()
    End Sub

#End Region

#Region "New Node"

    Public Shared Sub NewFolderToolStripMenuItem()
        ' The form fields are set before Show, and Tag is set to "new" for the form to read, so
        ' the form opens with a fresh folder name and "-" for credentials.
        FolderSettings.FolderName.Text = "New Folder"
        FolderSettings.Credentials.Text = "-"
        FolderSettings.Tag = "new"
        FolderSettings.Show()
    End Sub

    Public Shared Sub NewConnectionToolStripMenuItem()
        ' Every option on the new connection form is seeded from the program defaults held in
        ' My.Settings.
        ConnectionSettings.ConName.Text = "New Connection"

        Dim con = My.Settings
        ConnectionSettings.Port.Text = con.RDPPort
        ConnectionSettings.Console.Checked = con.Console
        ConnectionSettings.Inherit.Checked = con.Inherit
        ConnectionSettings.LocalDrives.Checked = con.LocalDrives
        ConnectionSettings.Printer.Checked = con.Printer
        ConnectionSettings.Serial.Checked = con.Serial
        ConnectionSettings.Clipboard.Checked = con.Clipboard
        ConnectionSettings.SmartCard.Checked = con.SmartCard
        ConnectionSettings.SeparateWindowTrue.Checked = con.FullScreen
        ConnectionSettings.Resolution.Text = con.Resolution
        ConnectionSettings.AutoSize.Checked = con.AutoSize
        ConnectionSettings.DesktopBackground.Checked = con.DesktopBackground
        ConnectionSettings.ShowContentsDrag.Checked = con.ShowContentsDrag
        ConnectionSettings.Themes.Checked = con.Themes
        ConnectionSettings.BitmapCaching.Checked = con.Bitmapcaching
        ' The stored audio value is the list index. The older "true" and "false" values map to
        ' items 0 and 2, as Program Defaults reads them.
        Select Case con.Audio
            Case 0
                ConnectionSettings.Audio.SelectedIndex = 0
            Case 1
                ConnectionSettings.Audio.SelectedIndex = 1
            Case 2
                ConnectionSettings.Audio.SelectedIndex = 2
            Case "true"
                ConnectionSettings.Audio.SelectedIndex = 0
            Case "false"
                ConnectionSettings.Audio.SelectedIndex = 2
        End Select

        ' This maps the stored colour depth in bits to a list position: 8, 15, 16 and 24 give
        ' items 0 to 3. Any other value leaves the list selection as it was.
        Select Case con.Colors
            Case 8
                ConnectionSettings.Colors.SelectedIndex = 0
            Case 15
                ConnectionSettings.Colors.SelectedIndex = 1
            Case 16
                ConnectionSettings.Colors.SelectedIndex = 2
            Case 24
                ConnectionSettings.Colors.SelectedIndex = 3
        End Select
        con = Nothing

        ' When the default is a separate window, the resolution and autosize fields are disabled.
        ' Otherwise the paired option is checked, so one of the two options is always set.
        If ConnectionSettings.SeparateWindowTrue.Checked = True Then
            ConnectionSettings.Resolution.Enabled = False
            ConnectionSettings.AutoSize.Enabled = False
        Else
            ConnectionSettings.SeparateWindowFalse.Checked = True
        End If

        ConnectionSettings.Credentials.Text = "-"
        ConnectionSettings.Tag = "new"
        ConnectionSettings.Show()
    End Sub

#End Region

#Region "Properties"

    Public Shared Sub PropertiesToolStripMenuItem()
        Dim tmpNode As TreeNode = DirectCast(Main.TreeView1.SelectedNode, TreeNode)
        ' The form opened depends on the node's Type. Folder and wssFolder clear the form Tag
        ' after Show. RootFolder, Connection and Credentials leave Tag as an earlier use set it.
        ' Any other type returns.
        Select Case tmpNode.Type
            Case "Folder"
                FolderSettings.Show()
                FolderSettings.Tag = ""
            Case "wssFolder"
                FolderSettings.Show()
                FolderSettings.Tag = ""
            Case "Connection"
                ConnectionSettings.Show()
            Case "RootFolder"
                FolderSettings.Show()
            Case "Credentials"
                CredentialsSettings.Show()
            Case Else
                Return
        End Select
    End Sub

#End Region

#Region "Expand/Collapse"

    Public Shared Sub ConnectAllToolStripMenuItem()
        ' Only direct children are visited, so connections inside subfolders are skipped. Each
        ' child with image 4 is selected in turn, because rdpConnect gets no node. After the loop,
        ' the last such child stays selected.
        For Each child As TreeNode In Main.TreeView1.SelectedNode.Nodes
            If child.ImageIndex = 4 Then
                Main.TreeView1.SelectedNode = child
                Main.rdpConnect(False, Nothing, False, "", "", Nothing, False)
            End If
        Next
    End Sub

    Public Shared Sub DisconnectAllToolStripMenuItem()
        Dim intTab As Integer
        Dim mytab As Integer
        ' The current tab index is remembered here and set again at the end, after tabs have been
        ' closed.
        Dim mytarget As Integer = Main.TabControl1.SelectedIndex
        Dim targetNode As TreeNode

        Dim rdpSession As myRdpClient

        For Each child As TreeNode In Main.TreeView1.SelectedNode.Nodes
            ' Image 5 marks a node treated as connected. Once its session is closed, the node is
            ' set back to image 4.
            If child.ImageIndex = 5 Then
                If child.Tag = "fullscreen" Then
                    ' A session in its own window is found by matching the form Tag to the node's
                    ' full path. SelectedPath briefly selects that node so its icon can be reset,
                    ' then the parent node is selected again.
                    For Each myform As Form In FormsCollection.Forms
                        If myform.Tag = child.FullPath Then
                            targetNode = DirectCast(Main.TreeView1.SelectedNode, TreeNode)
                            Main.TreeView1.SelectedPath = myform.Tag
                            Main.TreeView1.SelectedNode.ImageIndex = 4
                            Main.TreeView1.SelectedNode.SelectedImageIndex = 4
                            Main.TreeView1.SelectedNode = targetNode
                            If TypeOf myform.Controls(0) Is TabControl Then
                                ' A PuTTY window ends as in Main.Disconnect: its TextBox docked to
                                ' Bottom ends plink.
                                DirectCast(myform.Controls(0), TabControl).TabPages(0).Controls(0).Dock = DockStyle.Bottom
                            Else
                                ' This branch runs when the form's first control is not a
                                ' TabControl, and it assumes that control is the RDP client.
                                rdpSession = DirectCast(myform.Controls(0), myRdpClient)
                                rdpSession.Disconnect()
                                rdpSession.Dispose()
                            End If
                            myform.Dispose()
                        End If
                    Next
                Else
                    ' The search starts at index 1, so tab page 0 is never checked or closed.
                    mytab = Main.TabControl1.TabPages.Count - 1
                    For intTab = 1 To mytab
                        If Main.TabControl1.TabPages(intTab).Tag = child.FullPath Then
                            child.ImageIndex = 4
                            child.SelectedImageIndex = 4
                            Main.TabControl1.SelectedTab = Main.TabControl1.TabPages(intTab)
                            ovFunctions.ovRemove(Main.TabControl1.SelectedIndex)
                            ' A tab whose first control is a TextBox is treated as PuTTY. Any
                            ' other tab is cast to the RDP client, which is disconnected and
                            ' disposed together with its page.
                            If TypeOf Main.TabControl1.SelectedTab.Controls(0) Is TextBox Then
                                ' A PuTTY tab ends as in Main.Disconnect: its TextBox docked to Bottom
                                ' ends plink and takes the page with it.
                                Main.TabControl1.SelectedTab.Controls(0).Dock = DockStyle.Bottom
                            Else
                                rdpSession = DirectCast(Main.TabControl1.SelectedTab.Controls(0), myRdpClient)
                                rdpSession.Disconnect()
                                rdpSession.Dispose()
                                Main.TabControl1.SelectedTab.Dispose()
                            End If
                            ' Setting the counter to its limit ends the loop after the matching
                            ' tab. At most one tab is closed per node, and the indices shifted by
                            ' the disposal are not read again.
                            intTab = mytab
                        End If
                    Next
                End If
            End If
        Next

        ' The saved index is restored, not the tab itself, so after pages before it are removed, a
        ' different page may be selected.
        Main.TabControl1.SelectedIndex = mytarget
    End Sub

    Public Shared Sub SortAlphabeticalToolStripMenuItem()

        ' The major OS version decides which menu holds the toggle. For example, "6.1.7601" splits
        ' to "6", which selects the legacy ContextMenu, and a major version below 6 uses the
        ' ContextMenuStrip. Item 14 is read in both cases.
        Dim ver As String()
        ' SortA is typed as Object so that Checked can be read and set late-bound on either menu
        ' item type.
        Dim SortA As Object = Nothing

        ver = My.Computer.Info.OSVersion.Split(".")
        If Convert.ToInt16(ver(0)) < 6 Then ' below 6 take ContextMenuStrip else take ContextMenu
            SortA = Main.TreeView1.ContextMenuStrip.Items(14)
        Else
            SortA = Main.TreeView1.ContextMenu.MenuItems(14)
        End If

        ' Turning the toggle on stores "true" in the node Tag and sorts the node ascending. Under
        ' Connections it also calls SqlSortConnections. Turning it off only stores "false" and
        ' clears the check, and no order is restored.
        If SortA.Checked = False Then
            SortA.Checked = True
            Main.TreeView1.SelectedNode.Tag = "true"
            Main.SortNode(SortOrder.Ascending)
            If Main.TreeView1.SelectedNode.FullPath.StartsWith("Credentials") Then
            ElseIf Main.TreeView1.SelectedNode.FullPath.StartsWith("Connections") Then
                MyTreeView.SqlSortConnections()
            End If
        Else
            SortA.Checked = False
            Main.TreeView1.SelectedNode.Tag = "false"
            If Main.TreeView1.SelectedNode.FullPath.StartsWith("Credentials") Then
            ElseIf Main.TreeView1.SelectedNode.FullPath.StartsWith("Connections") Then
            End If
        End If
    End Sub

#End Region

#Region "Credentials"

    Public Shared Sub NewCredentialsToolStripMenuItem()
        CredentialsSettings.Tag = "new"
        CredentialsSettings.Show()
    End Sub

    Public Shared Sub RenameToolStripMenuItem()
        Rename.Show()
    End Sub

#End Region

#Region "Tools"
    Public Shared Sub WhoToolStripMenuItem()
        ' A new instance each time: the default one would keep the account of an earlier Who.
        Call New TSsessions().Who()
    End Sub

#End Region

    ' connect to certain resolution, used on server node context menu
#Region "Sizes"
    ''' <summary>
    ''' Each size item connects the selected node at a fixed width and height, passed as strings.
    ''' Fullscreen passes empty sizes with autosize True.
    ''' </summary>
    Public Shared Sub X480ToolStripMenuItem()
        Connect(False, Nothing, "640", "480")
    End Sub

    Public Shared Sub X600ToolStripMenuItem()
        Connect(False, Nothing, "800", "600")
    End Sub

    Public Shared Sub X768ToolStripMenuItem()
        Connect(False, Nothing, "1024", "768")
    End Sub

    Public Shared Sub X720ToolStripMenuItem()
        Connect(False, Nothing, "1280", "720")
    End Sub

    Public Shared Sub X800ToolStripMenuItem()
        Connect(False, Nothing, "1280", "800")
    End Sub

    Public Shared Sub X1024ToolStripMenuItem()
        Connect(False, Nothing, "1280", "1024")
    End Sub

    Public Shared Sub X1200ToolStripMenuItem()
        Connect(False, Nothing, "1600", "1200")
    End Sub

    Public Shared Sub X1050ToolStripMenuItem()
        Connect(False, Nothing, "1680", "1050")
    End Sub

    Public Shared Sub X1080ToolStripMenuItem()
        Connect(False, Nothing, "1920", "1080")
    End Sub

    Public Shared Sub FullscreenToolStripMenuItem()
        Connect(False, Nothing, "", "", True)
    End Sub

    ''' <summary>
    ''' The protocol for the node's ID is read from SQLite. If reading the column throws, "RDP" is
    ''' used instead.
    ''' </summary>
    Public Shared Sub Connect(Optional reconnect As Boolean = False, Optional reconnectParent As Object = Nothing, Optional resolutionX As String = "", Optional resolutionY As String = "", Optional autosize As Boolean = False)

        ' The reader, the command and the connection are closed in that order, before any session
        ' is opened.
        Dim mycon As New SQLiteConnection
        Dim mycmd As SQLiteCommand
        Dim protocol As String
        mycon.ConnectionString = Main.myDataSource
        Dim tmpNode As TreeNode = DirectCast(Main.TreeView1.SelectedNode, TreeNode)
        mycon.Open()
        mycmd = mycon.CreateCommand
        mycmd.CommandText = "select protocol from connections where id=@id"
        mycmd.Parameters.AddWithValue("@id", CStr(tmpNode.ID))
        Dim ds As SQLiteDataReader = mycmd.ExecuteReader()
        Do While ds.Read()
            Try
                protocol = ds.Item("protocol")
            Catch ex As Exception
                protocol = "RDP"
            End Try
        Loop
        ds.Close()
        mycmd.Dispose()
        mycon.Close()

        Select Case protocol
            Case "RDP"
                ' RDP receives every argument. The PuTTY protocols receive only the two sizes and
                ' True, so reconnect and reconnectParent do not reach them. Any other protocol
                ' value returns without connecting.
                ConnectRDP.ConnectNewForm(reconnect, reconnectParent, resolutionX, resolutionY, autosize)
            Case "SSH1", "SSH2", "Telnet", "RAW", "Serial", "Rlogin"
                Dim cp As New ConnectPutty
                cp.ConnectForm(resolutionX, resolutionY, True)
            Case Else
                Return
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' The server name for the node's ID is copied as stored, with no lookup. If several rows
    ''' match, the last one is what remains on the clipboard. With no row, the clipboard is
    ''' unchanged.
    ''' </summary>
    Public Shared Sub CopyServerNameToClipboard()
        Dim mycon As New SQLiteConnection
        Dim mycmd As SQLiteCommand
        mycon.ConnectionString = Main.myDataSource
        Dim tmpNode As TreeNode = DirectCast(Main.TreeView1.SelectedNode, TreeNode)
        mycon.Open()
        mycmd = mycon.CreateCommand
        mycmd.CommandText = "select servername from connections where id=@id"
        mycmd.Parameters.AddWithValue("@id", CStr(tmpNode.ID))
        Dim ds As SQLiteDataReader = mycmd.ExecuteReader()
        Do While ds.Read()
            Clipboard.SetText(ds.Item("servername"))
        Loop
        ds.Close()
        mycmd.Dispose()
        mycon.Close()
    End Sub

    ''' <summary>
    ''' The stored server name is resolved through DNS, and the first entry of AddressList is
    ''' copied. That entry can be IPv4 or IPv6, depending on the order the resolver returns.
    ''' </summary>
    Public Shared Sub CopyServerIPToClipboard()
        Dim mycon As New SQLiteConnection
        Dim mycmd As SQLiteCommand
        Dim ip As String = 0
        Dim tmpIPe As Net.IPHostEntry
        Dim tmpIP() As System.Net.IPAddress
        mycon.ConnectionString = Main.myDataSource
        Dim tmpNode As TreeNode = DirectCast(Main.TreeView1.SelectedNode, TreeNode)
        mycon.Open()
        mycmd = mycon.CreateCommand
        mycmd.CommandText = "select servername from connections where id=@id"
        mycmd.Parameters.AddWithValue("@id", CStr(tmpNode.ID))
        Dim ds As SQLiteDataReader = mycmd.ExecuteReader()
        Do While ds.Read()
            Try
                tmpIPe = Net.Dns.GetHostEntry(ds.Item("servername"))
                tmpIP = tmpIPe.AddressList
                Clipboard.SetText(tmpIP(0).ToString())
            Catch ex As Exception
                MsgBox(ds.Item("servername") & " : " & ex.Message)
            End Try
        Loop
        ds.Close()
        mycmd.Dispose()
        mycon.Close()
    End Sub

    ''' <summary>
    ''' The menu handlers and Reconnect call this, and it forwards the Reconnect flag unchanged to
    ''' Main.pDisconnect.
    ''' </summary>
    Public Shared Sub Disconnect(Optional Reconnect As Boolean = False)
        Main.pDisconnect(Reconnect)
    End Sub
End Class

' Main window of a remote-desktop manager. It keeps a tree of credentials and saved connections
' loaded from a SQLite file, a tab control whose tab 0 is the Overview page and whose other tabs
' hold live RDP or PuTTY sessions, and toolbars for quick connect, search, pinning the tree and
' logging off server sessions. Main_Load reads the settings, chooses the data folder, builds
' myDataSource, creates or updates the database and then fills the tree, so every later query
' depends on that order. Opening a session goes through rdpConnect, which picks a tab or a
' separate form from the stored row or the FullScreen setting. Disconnect finds a session by
' matching a tab's or form's Tag to the selected node's FullPath, so those tags and the tree paths
' must stay in step.
Imports System.ComponentModel
Imports System.IO
Imports MyRemoteDesktop.MyTabControl

Public Class Main
    ''' <summary>
    ''' Update-check state, only read here by UpdateCheckTimer_Tick: 0 means the check has not
    ''' finished, 1 means a newer version exists, and 2 or 3 mean no update is shown.
    ''' </summary>
    Public Shared Updates As Integer = 0
    ''' <summary>
    ''' SQLite connection string ("Data Source=&lt;folder&gt;mrd.db;") built in Main_Load; it must
    ''' be set before any query in this form runs.
    ''' </summary>
    Public myDataSource As String
    Dim LoadedGuid As String
    Dim plainText As String
    Dim cipherText As String
    Dim passPhrase As String
    Dim saltValue As String
    Dim hashAlgorithm As String
    Dim passwordIterations As Integer
    Dim initVector As String
    Dim keySize As Integer
    ''' <summary>
    ''' Size of the window in the Normal state, refreshed on resize, so closing while maximized
    ''' still saves the size to restore.
    ''' </summary>
    Dim NormalSize As Size
    ''' <summary>
    ''' Folder holding mrd.db, always ending in a backslash when taken from the default, because
    ''' file names are appended to it directly; it is saved back as the XMLPath setting on close.
    ''' </summary>
    Public XMLConfigFilePath As String
    Public connectionsfile As String
    Public connectionsfile2 As String
    Public credentialsfile As String
    ''' <summary>
    ''' Width of the tree panel to return to when the panel is unpinned; it is captured when the
    ''' panel collapses and loaded from settings at startup.
    ''' </summary>
    Dim SplitterDistance As Integer
    ''' <summary>
    ''' True while the tree panel is collapsed to its 22-pixel strip; DockChange reads it to decide
    ''' which way to toggle.
    ''' </summary>
    Dim AutoHide As Boolean
    ''' <summary>
    ''' Count of consecutive DockTimer ticks with the cursor outside the tree panel; the panel
    ''' collapses on the tick where it equals 3.
    ''' </summary>
    Dim DockCount As Integer = 0
    '*******************************************
    'Subroutine for launching single connection from the database
    '*******************************************
    Sub rdpConnect(Optional Reconnect As Boolean = False, Optional ReconnectParent As Object = Nothing, Optional QuickConnect As Boolean = False, Optional ResX As String = "", Optional ResY As String = "", Optional CredGuid As String = Nothing, Optional Autosize As Boolean = False)

        '*******************************************
        'Launch single connections stored in the database
        'Sorted by connection type
        'RDP - Uses ConnectTab or ConnectNewForm Subroutines from ConnectRDP

        If Reconnect = True Then
            'Reconnect to existing tab
            Select Case ReconnectParent.GetType.ToString
                ' Reconnect path: the runtime type name of ReconnectParent decides the target, a
                ' TabPage reconnects into the tab and an rdpForm into its window; any other type
                ' starts nothing. QuickConnect reuses the CredGuid passed in by QuickDisconnect.
                Case "System.Windows.Forms.TabPage"
                    Select Case QuickConnect
                        Case False
                            ConnectRDP.ConnectTab(True, ReconnectParent)
                        Case True
                            ConnectRDP.QuickConnectTab(True, ReconnectParent, CredGuid)
                    End Select
                Case "MyRemoteDesktop.rdpForm"
                    Select Case QuickConnect
                        Case False
                            ' Empty width and height strings and Autosize False are passed,
                            ' leaving the size to ConnectNewForm.
                            ConnectRDP.ConnectNewForm(True, ReconnectParent, "", "", False)
                        Case True
                            ConnectRDP.QuickConnectNewForm(True, ReconnectParent, CredGuid)
                    End Select
            End Select
        Else
            'New Connection
            If (QuickConnect = True) Then
                'Quick Connection
                Select Case My.MySettingsProperty.Settings.FullScreen.ToLower()
                    ' FullScreen is a text setting compared in lower case; a value other than
                    ' "true" or "false" opens no quick connection at all.
                    Case "true"
                        ConnectRDP.QuickConnectNewForm(False, Nothing, Nothing)
                    Case "false"
                        ConnectRDP.QuickConnectTab(False, Nothing, Nothing)
                End Select
            Else
                ' Saved connection path: the row is looked up by the ID of the selected tree node,
                ' so a node must be selected before this runs, as TreeView1_DoubleClick ensures.
                Dim connection As New Data.SQLite.SQLiteConnection()

                connection.ConnectionString = myDataSource
                Dim tnode As TreeNode = TreeView1.SelectedNode
                Dim command As Data.SQLite.SQLiteCommand
                command = connection.CreateCommand
                connection.Open()
                command.CommandText = "select * from connections where id=@id"
                command.Parameters.AddWithValue("@id", CStr(tnode.ID))

                Dim reader As Data.SQLite.SQLiteDataReader = command.ExecuteReader()

                ' Only the flags in the row are read here; the connect calls are handed the mode
                ' to use, not any values from the row.
                While reader.Read()
                    Try
                        ' AutoSize text "true" turns Autosize on; the value only reaches
                        ' ConnectNewForm, so it has effect only for connections opened in their
                        ' own window.
                        If reader("AutoSize").ToString.ToLower = "true" Then
                            Autosize = True
                        End If
                        ' separatewindow "true" opens the session in its own form; any other
                        ' value, including empty, opens it in a tab.
                        Select Case reader("separatewindow").ToString.ToLower
                            Case "true"
                                'If separate window = True connect in new window
                                Select Case reader("protocol")
                                    Case "RDP"
                                        ConnectRDP.ConnectNewForm(False, Nothing, "", "", Autosize)
                                    ' Protocol names are matched exactly as stored; the six PuTTY
                                    ' protocols get a 640x480 form, and RDP or any unknown
                                    ' protocol text gets an RDP form.
                                    Case "SSH1", "SSH2", "Telnet", "RAW", "Serial", "Rlogin"
                                        Dim cp As New ConnectPutty
                                        cp.ConnectForm(640, 480, False)
                                    Case Else
                                        ConnectRDP.ConnectNewForm(False, Nothing, "", "", Autosize)

                                End Select
                            Case Else
                                Try
                                    'If separate window = False connect in new tab
                                    Select Case reader("protocol")
                                        Case "RDP" ' RDP
                                            ConnectRDP.ConnectTab(False, Nothing)
                                        Case "SSH1", "SSH2", "Telnet", "RAW", "Serial", "Rlogin"
                                            Dim cp As New ConnectPutty
                                            cp.ConnectTab(False, Nothing)
                                        Case Else ' RDP
                                            ConnectRDP.ConnectTab(False, Nothing)
                                    End Select
                                Catch ex As Exception
                                    'Catches old connection entries were no protocol is specifed and connects over RDP.
                                    ConnectRDP.ConnectTab(False, Nothing)
                                End Try
                        End Select

                    Catch ex As Exception
                        ' Any exception while reading the flags, such as a missing AutoSize or
                        ' separatewindow column, falls back to the FullScreen setting: "true"
                        ' opens a separate RDP form, anything else an RDP tab.
                        If My.MySettingsProperty.Settings.FullScreen.ToLower = "true" Then
                            ConnectRDP.ConnectNewForm(False, Nothing, "", "", Autosize)
                        Else
                            ConnectRDP.ConnectTab(False, Nothing)
                        End If
                        'If no connectiontype setting is found revert to default connection type 
                    End Try
                End While
                reader.Close()
                command.Dispose()
                connection.Close()
            End If
        End If
    End Sub
#Region "Toolstrip Buttons"
    '*******************************************
    'Main Toolstrip
    '*******************************************
    Private Sub NewRootToolStripButton_Click(sender As Object, e As EventArgs) Handles NewRootToolStripButton.Click
        'Add new parent folder
        RootFolderSettings.Show()
    End Sub
    ''' <summary>
    ''' Acts on the selected node's icon: image indexes 0, 1 and 3 open a blank connection form with
    ''' port 3389 and no credentials, and Tag "new" marks it as an add rather than an edit.
    ''' Credentials are only added when the Credentials root itself is selected (FullPath exactly
    ''' "Credentials"); other indexes do nothing.
    ''' </summary>
    Private Sub AddToolStripButton_Click(sender As Object, e As EventArgs) Handles AddToolStripButton.Click
        'Add toolstrip button

        Select Case TreeView1.SelectedNode.ImageIndex
            'Add new connection or credentials based on selection   
            Case 0, 1, 3 ' Connections
                ConnectionSettings.ConName.Text = "New Connection"
                ConnectionSettings.Port.Text = "3389"
                ConnectionSettings.Credentials.Text = "-"
                ConnectionSettings.Tag = "new"
                ConnectionSettings.Show()
            Case 2 ' Credentials 
                If TreeView1.SelectedNode.FullPath = "Credentials" Then
                    CredentialsSettings.Tag = "new"
                    CredentialsSettings.Show()

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Routes by FullPath prefix with "/" as the separator: nodes under Credentials go to
    ''' DeleteCredentials, nodes under Connections and nodes of other roots go to DeleteConnection,
    ''' and the Connections root itself matches the empty branch and is left alone. The Credentials
    ''' root itself matches neither "Credentials/" nor "Connections" and reaches the last branch.
    ''' </summary>
    Private Sub DeleteToolStripButton_Click(sender As Object, e As EventArgs) Handles DeleteToolStripButton.Click
        'Delete selected item
        If TreeView1.SelectedNode.FullPath.StartsWith("Credentials/") = True Then
            CredentialsSettings.DeleteCredentials()
        ElseIf TreeView1.SelectedNode.FullPath.StartsWith("Connections/") = True Then
            ConnectionSettings.DeleteConnection(TreeView1.SelectedNode)
        ElseIf TreeView1.SelectedNode.FullPath.StartsWith("Connections") = True Then
        Else
            ConnectionSettings.DeleteConnection(TreeView1.SelectedNode)
        End If

    End Sub
    Private Sub Reload_Click(sender As Object, e As EventArgs) Handles Reload.Click
        TreeView1.Nodes.Clear()
        ' Adding Credentials first keeps it at Nodes(0), so Nodes(1) is the first connection root.
        ' Without a Credentials root (deleted), the first root is selected instead.
        TreeView1.Nodes.Add("Credentials", "Credentials", 2, 2)
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
        ' Math.Min picks index 1 when there are two or more roots and index 0 when there is only
        ' one; for example 3 roots give Min(1, 2) = 1.
        If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(Math.Min(1, TreeView1.Nodes.Count - 1))
    End Sub
    Private Sub ProgramDefaults_Click(sender As Object, e As EventArgs) Handles ProgramDefaults.Click
        'Show program defaults form
        Defaults.Show()
    End Sub

#End Region
#Region "SortTree"
    '*******************************************
    'Sort Tree Alphabetically
    '*******************************************
    Private Sub SortNodeClone(cnode As TreeNode, ByRef retTreeNode As TreeNode)
        ' Walks the source and its clone in parallel by child index and copies the node properties
        ' ID, ParentID, Description, TabPath and Type onto the clone, so both must have the same
        ' children in the same order, which holds right after Clone.
        retTreeNode.ID = cnode.ID
        retTreeNode.ParentID = cnode.ParentID
        retTreeNode.Description = cnode.Description
        retTreeNode.TabPath = cnode.TabPath
        retTreeNode.Type = cnode.Type
        Dim N As Integer
        For N = 0 To cnode.Nodes.Count - 1
            SortNodeClone(CType(cnode.Nodes(N), TreeNode), CType(retTreeNode.Nodes(N), TreeNode))
        Next
    End Sub
    ''' <summary>
    ''' Reorders the direct children of the selected node by Text: it records their texts, clones
    ''' the subtree, removes the children and re-adds the clones in sorted order. Descending order
    ''' is an ascending sort followed by Reverse.
    ''' </summary>
    Public Function SortNode(ByVal so As System.Windows.Forms.SortOrder)

        Dim cloneStore As TreeNode
        Dim fNode As TreeNode = CType(TreeView1.SelectedNode, TreeNode)
        Dim A() As String

        ' With no children this is ReDim A(-1), an empty array, so every loop below is skipped and
        ' nothing changes.
        ReDim A(fNode.GetNodeCount(False) - 1)
        ' The clone keeps copies of all children, since the originals are removed below and
        ' re-added from cloneStore.
        cloneStore = CType(fNode.Clone(), TreeNode)

        SortNodeClone(fNode, cloneStore)

        For N As Integer = 0 To A.Length - 1
            A(N) = fNode.Nodes(N).Text
        Next

        If so = System.Windows.Forms.SortOrder.Ascending Then
            Array.Sort(A)
        Else
            Array.Sort(A)
            Array.Reverse(A)
        End If

        ' Removing from the last index down keeps the indexes of the children not yet removed
        ' unchanged.
        For N As Integer = fNode.GetNodeCount(False) - 1 To 0 Step -1
            fNode.Nodes(N).Remove()
        Next

        'Sort Connection Folders
        For I As Integer = 0 To A.Length - 1
            ' First pass re-adds only image indexes 0, 1 and 3 in sorted order; the empty Catch
            ' lets a node that cannot be added be skipped without stopping the sort.
            For N As Integer = 0 To cloneStore.GetNodeCount(False) - 1
                If A(I).Trim = cloneStore.Nodes(N).Text Then
                    Select Case cloneStore.Nodes(N).ImageIndex
                        Case 0, 1, 3 ' Connections
                            Try
                                fNode.Nodes.Add(cloneStore.Nodes(N))
                            Catch
                            End Try
                    End Select
                End If

            Next
        Next
        ' Second pass re-adds indexes 2, 4 and 5 after them, so folders come before connections; a
        ' child with any other image index is not re-added.
        For I As Integer = 0 To A.Length - 1
            For N As Integer = 0 To cloneStore.GetNodeCount(False) - 1
                If A(I).Trim = cloneStore.Nodes(N).Text Then
                    Select Case cloneStore.Nodes(N).ImageIndex
                        Case 2, 4, 5
                            Try
                                fNode.Nodes.Add(cloneStore.Nodes(N))
                            Catch
                            End Try
                    End Select
                End If

            Next
        Next

    End Function
    ''' <summary>
    ''' Writes the current tree order to the database for every root except the Credentials tree.
    ''' </summary>
    Private Sub TreeViewSort()
        'Sort Treeview nodes
        For Each tnode As TreeNode In TreeView1.Nodes
            If tnode.FullPath.StartsWith("Credentials") = False Then
                SqlSortConnections(tnode)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Gives the children of tNode an orderby value equal to their position among siblings,
    ''' recursing into sub-folders so each child list starts again at 0. Being Shared, it reads
    ''' myDataSource through the default Main instance, and each recursion opens its own connection.
    ''' </summary>
    Shared Sub SqlSortConnections(tNode As TreeNode)
        Dim connection As New Data.SQLite.SQLiteConnection()
        connection.ConnectionString = MyRemoteDesktop.Main.myDataSource

        Dim command As Data.SQLite.SQLiteCommand
        ' orderby holds text; VB turns "0" + 1 into the number 1 and stores "1", so siblings
        ' receive "0", "1", "2" and so on.
        Dim orderby As String = 0

        connection.Open()
        command = connection.CreateCommand

        For Each node As TreeNode In tNode.Nodes
            command.CommandText = "update connections set orderby=@orderby where id=@id"
            ' The one command is reused for every row, so the old parameters must be cleared
            ' before adding new ones.
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@orderby", orderby)
            command.Parameters.AddWithValue("@id", CStr(node.ID))
            command.ExecuteNonQuery()
            If node.Nodes.Count > 0 Then
                SqlSortConnections(node)
            End If

            orderby += 1
        Next

        command.Dispose()
        connection.Close()

    End Sub
#End Region
#Region "Form Events"
    '*******************************************
    'Main form Events
    '*******************************************
    'Get main form size and location
    Private Sub Main_ClientSizeChanged(sender As System.Object, e As EventArgs) Handles MyBase.ClientSizeChanged
        ' Only a Normal window updates NormalSize, so maximizing or minimizing never overwrites
        ' the size to restore; the form is also put back at the Location setting that Main_Move
        ' keeps current.
        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            NormalSize = Me.Size
            Me.Location = My.MySettingsProperty.Settings.Location
        End If
    End Sub
    Private Sub Main_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load

        ' The form stays hidden while ApplyConfig sets size, state and position, and is shown only
        ' after loading finishes.
        Me.Hide()
        'Load Form, Defaults, Credentials,  Connections, Update Overview Page
        'Load defaults from xml
        ApplyConfig()

        'Load Username Label
        UserIDLabel.Image = TreeNodeImageList.Images(7)
        UserIDLabel.Text = "       " + Security.Principal.WindowsIdentity.GetCurrent.Name

        'Set App Version on Statusbar
        StatusBar.Text = "Version: " + My.Application.Info.Version.ToString

        ' Starts the periodic disposal of controls parked in RdpCleanUp, see RdpCleanUpTimer_Tick.
        RdpCleanUpTimer.Start()
        'Set XML filepath based on config.xml settings
        GetXMLPath()

        'Create sqlite database

        myDataSource = "Data Source=" + XMLConfigFilePath + "mrd.db;"
        ' The database is created only when mrd.db is missing from the chosen folder; the PuTTY
        ' and RDP gateway checks below run on every start.
        If FileExists(XMLConfigFilePath + "mrd.db") = False Then
            dbFunctions.CreateDB()
        End If
        'Update PuTTY Db
        dbFunctions.CheckPuttyDB()
        'Update RDP Gateway Db
        dbFunctions.CheckRDPGatewayDB()

        ' When Config.xml is missing from the per-user application data folder, settings are saved
        ' once at startup.
        If FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\My Remote Desktop\Config.xml") = False Then
            My.MySettings.Save()
        End If



        'Load Credentials from database
        TreeViewLoad.CredentialsLoadSQL()
        'Load Connections from database
        Try
            ' A failure while loading connections is shown and the form still opens, whereas a
            ' failure in CredentialsLoadSQL above is not caught here.
            TreeViewLoad.ConnectionsLoadSQL()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        'Select the connections folder by default
        If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(Math.Min(1, TreeView1.Nodes.Count - 1))

        'Set default tag on FolderSettingsForm
        FolderSettings.Tag = "Connections"

        'Set tab overview image size
        Overview.View = View.LargeIcon

        'Load Quick Connect Credentials
        QuickConnectCredentialsLoad()

        ' Under Mono, showing reports the window's first position, which would replace the saved one.
        Dim SavedLocation As Point = My.MySettingsProperty.Settings.Location
        Me.Show()
        Me.Location = SavedLocation

        'Check for udpates
        UpdateCheck.CheckForUpdatesAppLoad()
        ' The timer polls the shared Updates value until the check reports a result.
        UpdateCheckTimer.Start()

        'Load Quick Connect Credentials
        QuickConnectCredentialsLoad()
        'Set Quick Connect Credentials toolstripcombobox default to '-'
        QuickConnectCredentials.SelectedIndex = 0

        'Set toolstrip selected path to root
        TreeView1.SelectedPath = "Connections"
    End Sub
    ''' <summary>
    ''' Saves window and layout settings: FormSize comes from NormalSize, a minimized window is
    ''' recorded as Normal so the next start never opens minimized, and the window is then forced to
    ''' Normal.
    ''' </summary>
    Private Sub Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save Config settings

        Dim cfg As My.MySettings = My.MySettingsProperty.Settings

        cfg.FormSize = NormalSize
        If Me.WindowState = Windows.Forms.FormWindowState.Minimized Then
            Me.WindowState = Windows.Forms.FormWindowState.Normal
        End If
        cfg.WindowState = Me.WindowState
        Me.WindowState = Windows.Forms.FormWindowState.Normal

        cfg.SplitterDistance = If(AutoHide, SplitterDistance, Splitter1.SplitPosition) ' while collapsed, the width to restore
        cfg.XMLPath = XMLConfigFilePath
        ' Stored as the text "True" or "False", which ApplyConfig reads back with
        ' Convert.ToBoolean.
        cfg.InfoCheckbox = Convert.ToString(InfoCheckbox.Checked)

        cfg = Nothing
        Me.Show()
        My.MySettings.Save()
        Me.Hide()
    End Sub
    Private Sub Main_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Every move is written to the Location setting at once, so the resize handlers and the
        ' settings saved on close always use the latest position.
        My.MySettingsProperty.Settings.Location = Me.Location
    End Sub
    Private Sub Main_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            NormalSize = Me.Size
            Me.Location = My.MySettingsProperty.Settings.Location
        End If

    End Sub
    'ReadAppSettings applys defaults
    Private Sub ApplyConfig()
        'Apply Config file
        Try
            ' If loading fails, defaults are saved and loaded again; a failure of that second Load
            ' reaches Main_Load uncaught.
            My.MySettings.Load()
        Catch
            My.MySettings.Save()
            My.MySettings.Load()
        End Try

        With My.MySettingsProperty.Settings
            ' A window saved as minimized comes back Normal with the saved size and location.
            If .WindowState = Windows.Forms.FormWindowState.Minimized Then
                Me.WindowState = Windows.Forms.FormWindowState.Normal
                Me.Size = .FormSize
                NormalSize = .FormSize
                Me.Location = .Location
            Else
                Me.WindowState = Windows.Forms.FormWindowState.Normal
                Me.Size = .FormSize
                NormalSize = .FormSize

                ' A saved X below 0 places the window at the desktop's top-left corner, so a
                ' window last left at X = -1200 opens at (0, 0).
                If .Location.X > -1 Then
                    If .Location.Y = -4 Then
                        Me.SetDesktopLocation(.Location.X + 6, .Location.Y + 6)
                    Else
                        Me.Location = .Location
                    End If
                    Me.Location = .Location
                Else
                    Me.SetDesktopLocation(0, 0)

                End If
                ' The saved state is applied last, after size and location, so a window restored
                ' from maximized returns to the saved Normal size.
                Me.WindowState = .WindowState
            End If
            ' The field keeps a copy of the width so DockChange can restore it after the panel is
            ' collapsed.
            Splitter1.SplitPosition = .SplitterDistance
            SplitterDistance = .SplitterDistance
            InfoCheckbox.Checked = Convert.ToBoolean(.InfoCheckbox)
            ' XonTABS "false" gives normal tab drawing with the caption "Overview"; any other
            ' value owner-draws the tabs and gives the Overview tab a caption of spaces only,
            ' keeping its width.
            If .XonTABS.ToLower = "false" Then
                TabControl1.DrawMode = TabDrawMode.Normal
                TabPage1.Text = "Overview"
            Else
                TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
                TabPage1.Text = "         "
            End If
            ' At this point AutoHide is still False, so DockChange takes its collapse branch and
            ' the panel starts pinned.
            If My.MySettingsProperty.Settings.ConnectionsPinned = "true" Then
                DockChange()
            End If

        End With

    End Sub
    '*******************************************
    'Get Save File Paths
    '*******************************************
    Private Sub GetXMLPath()
        'Check that Config.xml contains a path to saved connection files
        'If not (Default) use application.startuppath 
        If My.MySettingsProperty.Settings.XMLPath = Nothing Then
            ' A VB comparison with Nothing is also true for an empty string, so an empty XMLPath
            ' falls back to the program folder as well.
            XMLConfigFilePath = Application.StartupPath + "\"
        Else
            XMLConfigFilePath = My.MySettingsProperty.Settings.XMLPath
        End If
    End Sub
    Private Sub RdpCleanUpTimer_Tick(sender As System.Object, e As EventArgs) Handles RdpCleanUpTimer.Tick

        ' Each Dispose removes the control from RdpCleanUp, so index 0 always holds the next one
        ' and the loop ends when the container is empty.
        While RdpCleanUp.Controls.Count > 0
            RdpCleanUp.Controls(0).Dispose()
        End While

        GC.Collect()
    End Sub
    Private Sub InfoCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles InfoCheckbox.CheckedChanged
        ' Selects the tree node whose path is the current tab's Tag and shows its Description; if
        ' that fails, for example on the Overview tab, the label is cleared. The tree selection is
        ' changed as a side effect.
        If InfoCheckbox.Checked = True Then

            Try
                TreeView1.SelectedPath = TabControl1.SelectedTab.Tag
                Dim Tnode As TreeNode = TreeView1.SelectedNode
                InfoLabel.Text = Tnode.Description

            Catch
                InfoLabel.Text = ""
            End Try

        Else
            InfoLabel.Text = ""
        End If
    End Sub
#End Region
#Region "Treeview Events"
    '*******************************************
    'Treeview Events
    '*******************************************
    Private Sub TreeView1_DoubleClick(sender As System.Object, e As EventArgs) Handles TreeView1.DoubleClick
        ' Acts by the node's icon: 0 and 1 swap between closed and open folder and expand or
        ' collapse, 2 turns tree sorting on when the Tag is "True", 4 starts a connection and 5
        ' brings its open tab forward.
        Select Case TreeView1.SelectedNode.ImageIndex
            Case 0 ' Connection Folder Closed
                TreeView1.SelectedNode.ImageIndex = 1
                TreeView1.SelectedNode.SelectedImageIndex = 1
                TreeView1.SelectedNode.Expand()
            Case 1 ' Connection Folder Open
                TreeView1.SelectedNode.ImageIndex = 0
                TreeView1.SelectedNode.SelectedImageIndex = 0
                TreeView1.SelectedNode.Collapse()
            Case 2 ' Credentials
                If TreeView1.SelectedNode.Tag = "True" Then
                    TreeView1.Sorted = True
                End If
            Case 4 ' Connect from notcreated to connecting
                rdpConnect()
            Case 5 ' Tab Select
                Dim i As Integer
                For i = 0 To TabControl1.TabPages.Count - 1
                    ' The first tab whose caption equals the node text wins, and focus moves to
                    ' that tab's session control.
                    If TabControl1.TabPages(i).Text = TreeView1.SelectedNode.Text Then
                        TabControl1.SelectedTab = TabControl1.TabPages(i)
                        TabControl1.SelectedTab.Controls(0).Select()
                        Exit For
                    End If
                Next
        End Select
    End Sub
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        'Select the clicked node
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Only the left button moves the selection; after a right click the previous selection
            ' stays.
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
        End If

        'Update toolstrip addbuttontext based on selected child node
        Dim SNode As String = TreeView1.SelectedPath
        ' "Credentials" and "Connections" are both 11 letters, so the first 11 characters name the
        ' root; a path under any other root leaves the tooltip unchanged.
        Select Case Mid(SNode, 1, 11)
            Case "Credentials" 'If child of credentials node allow parent folder to be added
                AddToolStripButton.ToolTipText = "Add Credentials"
            Case "Connections" 'If child of connections node clear parent folder
                AddToolStripButton.ToolTipText = "Add Connection"
        End Select
    End Sub
#End Region
#Region "Overview Events"
    '*******************************************
    'Overview Page Events
    '*******************************************
    Private Sub Overview_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Overview.MouseDoubleClick
        ' Item i of the Overview list belongs to tab i + 1, because tab 0 is the Overview page
        ' itself.
        TabControl1.SelectedIndex = Overview.SelectedItems(0).Index + 1
    End Sub
    '*******************************************
    'Disconnect RDP Sessions
    '*******************************************   
    Sub pDisconnect(Optional Reconnect As Boolean = False)
        ' Public entry so other code can reach the private Disconnect.
        Disconnect(Reconnect)
    End Sub
    ''' <summary>
    ''' Ends or restarts the session of the selected tree node: a node tagged "fullscreen" is looked
    ''' up among the open forms by Tag, any other node among the tabs by Tag, both matched against
    ''' the node's FullPath.
    ''' </summary>
    Private Sub Disconnect(Optional Reconnect As Boolean = False)
        'Disconnect Connection from the TabControl or the Overview Page
        Dim rdpclient As myRdpClient
        If TreeView1.SelectedNode.Tag = "fullscreen" Then
            'Disconnect connection from form.
            For Each RDPform As Form In FormsCollection.Forms
                If RDPform.Tag = TreeView1.SelectedNode.FullPath Then
                    ' Setting SelectedPath changes the selection, so the original node is kept and
                    ' re-selected after its icon is reset to 4, not connected.
                    Dim SelectedNode As TreeNode = TreeView1.SelectedNode
                    TreeView1.SelectedPath = RDPform.Tag
                    TreeView1.SelectedNode.ImageIndex = 4
                    TreeView1.SelectedNode.SelectedImageIndex = 4
                    TreeView1.SelectedNode = SelectedNode

                    ' The first control of the form decides its kind: an RDP client, or a tab
                    ' control holding a PuTTY session.
                    Select Case RDPform.Controls(0).GetType.ToString
                        Case "MyRemoteDesktop.myRdpClient"
                            rdpclient = RDPform.Controls(0)
                            If Reconnect = True Then
                                'disconnect for reconnection
                                rdpclient.Tag = "reconnect"
                                rdpclient.Disconnect()
                                ' The new session reuses the same form and the old DesktopWidth
                                ' and DesktopHeight, so it keeps the previous resolution.
                                ConnectRDP.ConnectNewForm(True, rdpclient.Parent, rdpclient.DesktopWidth, rdpclient.DesktopHeight, False)

                            Else
                                'disconnect permanently
                                rdpclient.Disconnect()
                                rdpclient.Dispose()
                                RDPform.Dispose()
                            End If
                            Exit For
                        Case "MyRemoteDesktop.TabControl"
                            Dim mytabcontrol As TabControl = RDPform.Controls(0)
                            Dim TabPage As TabPage = mytabcontrol.TabPages(0)

                            If Reconnect = True Then

                                'disconnect for reconnection
                                Dim putty1 As New ConnectPutty
                                ' The reconnection goes into a new page with the same caption and
                                ' Tag, added to the form's tab control; the old console is docked
                                ' to the bottom.
                                Dim tabpage2 As New TabPage

                                tabpage2.Text = TabPage.Text
                                tabpage2.Tag = TabPage.Tag
                                mytabcontrol.TabPages.Add(tabpage2)

                                putty1.ConnectTab(True, tabpage2)

                                TabPage.Controls(0).Dock = DockStyle.Bottom
                            Else
                                'disconnect permanently
                                TabPage.Controls(0).Dock = DockStyle.Bottom
                                RDPform.Controls(0).Dispose()
                                RDPform.Dispose()
                            End If
                            Exit For

                    End Select

                End If
            Next
        Else
            'Disconnect connection from control

            'get selected tab
            Dim SelectedTabIndex As Integer = TabControl1.SelectedIndex
            Dim i As Integer
            ' The tab is matched by its Tag against the node path; it is made the selected tab
            ' before ovRemove is given its index.
            For i = 0 To TabControl1.TabPages.Count - 1
                If TabControl1.TabPages(i).Tag = TreeView1.SelectedNode.FullPath Then
                    TreeView1.SelectedNode.ImageIndex = 4
                    TreeView1.SelectedNode.SelectedImageIndex = 4


                    TabControl1.SelectedTab = TabControl1.TabPages(i)
                    ovFunctions.ovRemove(TabControl1.SelectedIndex)

                    ' A TextBox as first control marks a PuTTY tab. On reconnect a new page with
                    ' the same caption and Tag is added, the tree selection follows its Tag, and
                    ' Exit For keeps that new page selected instead of going back to the earlier
                    ' tab.
                    Select Case TabControl1.TabPages(i).Controls(0).GetType.ToString
                        Case "System.Windows.Forms.TextBox"
                            If Reconnect = True Then
                                'disconnect for reconnection
                                Dim putty1 As New ConnectPutty
                                Dim tabpage2 As New TabPage

                                tabpage2.Text = TabControl1.SelectedTab.Text
                                tabpage2.Tag = TabControl1.SelectedTab.Tag

                                TabControl1.TabPages(i).Controls(0).Dock = DockStyle.Bottom
                                TreeView1.SelectedPath = tabpage2.Tag
                                TabControl1.TabPages.Add(tabpage2)

                                putty1.ConnectTab(True, tabpage2)

                                TabControl1.SelectTab(tabpage2)
                                Exit For

                            Else
                                'disconnect permanently
                                TabControl1.TabPages(i).Controls(0).Dock = DockStyle.Bottom

                            End If
                        ' An RDP tab reconnects inside the same page, and Exit For again skips
                        ' re-selecting the earlier tab; a permanent disconnect disposes both the
                        ' client and its page.
                        Case "MyRemoteDesktop.myRdpClient"
                            rdpclient = TabControl1.SelectedTab.Controls(0)
                            If Reconnect = True Then
                                'disconnect for reconnection
                                rdpclient.Tag = "reconnect"
                                rdpclient.Disconnect()
                                ConnectRDP.ConnectTab(True, TabControl1.SelectedTab)
                                Exit For
                            Else
                                'disconnect permanently
                                rdpclient.Disconnect()
                                rdpclient.Dispose()
                                TabControl1.SelectedTab.Dispose()
                            End If
                    End Select
                    'Select tab that was selected prior to disconnect
                    TabControl1.SelectedIndex = SelectedTabIndex
                    Exit For
                End If
            Next
        End If

    End Sub
#End Region
    Function FileExists(FileFullPath As String) As Boolean
        ' FileInfo.Exists is False for a directory and for a path that cannot be checked, not only
        ' for a missing file.
        Dim fi As New FileInfo(FileFullPath)
        Return fi.Exists
    End Function
#Region "Context Menus"
    '*******************************************
    'Connect from context menu
    '*******************************************
    Private Sub TabContextMenu_MouseLeave(sender As Object, e As EventArgs) Handles TabContextMenu.MouseLeave
        TabContextMenu.Hide()
    End Sub
    Private Sub OverviewContextMenu_MouseLeave(sender As Object, e As EventArgs) Handles OverviewContextMenu.MouseLeave
        OverviewContextMenu.Hide()
    End Sub
    Private Sub TabContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles TabContextMenu.Opening
        ' A caption starting with "*" marks a quick-connect tab; for other tabs the Reconnect item
        ' is enabled.
        If TabControl1.SelectedTab.Text.StartsWith("*") = True Then
        Else
            ReconnectToolStripMenuItem1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Quick-connect tabs go through QuickDisconnect; others select the matching tree node by the
    ''' tab's Tag, reconnect, and then put back the node that was selected.
    ''' </summary>
    Private Sub ReconnectToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ReconnectToolStripMenuItem1.Click
        Dim Tnode As TreeNode
        Dim TMP As TabPage = TabControl1.SelectedTab
        Tnode = TreeView1.SelectedNode
        If TMP.Text.StartsWith("*") = True Then
            QuickDisconnect(True, TMP.Controls(0))
        Else
            TreeView1.SelectedPath = TMP.Tag
            Disconnect(True)
            TreeView1.SelectedNode = Tnode
        End If
    End Sub
    Private Sub DisconnectToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DisconnectToolStripMenuItem1.Click
        Dim Tnode As TreeNode
        Dim TMP As TabPage = TabControl1.SelectedTab
        ' Here a quick-connect tab is recognized by its Tag "QuickConnect", whereas other handlers
        ' in this form use the "*" caption prefix.
        If TMP.Tag <> "QuickConnect" Then
            Tnode = TreeView1.SelectedNode
            TreeView1.SelectedPath = TMP.Tag
            Disconnect()
            TreeView1.SelectedNode = Tnode
        Else
            QuickDisconnect()
        End If
    End Sub
    Private Sub DetachToolStripMenuItem_Click(sender As System.Object, e As EventArgs) Handles DetachToolStripMenuItem.Click
        Dim TMP As TabPage = TabControl1.SelectedTab
        ' The type of the tab's first control picks the PuTTY or the RDP detach; no tab is passed
        ' to either call.
        Select Case TMP.Controls(0).GetType.ToString
            Case "System.Windows.Forms.TextBox"
                ConnectPutty.DetachTab()
            Case "MyRemoteDesktop.myRdpClient"
                myRdpClient.DetachTab()
        End Select

    End Sub
    Private Sub ReconnectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReconnectAllToolStripMenuItem.Click
        Dim i As Integer = 1
        ' Tabs 1 to the last are selected one by one, because Disconnect and QuickDisconnect act
        ' on the selected tab; tab 0, the Overview, is skipped.
        For i = 1 To TabControl1.TabCount - 1
            TabControl1.SelectedIndex = i
            If TabControl1.SelectedTab.Text.StartsWith("*") = True Then
                QuickDisconnect(True)
            Else
                TreeView1.SelectedPath = TabControl1.SelectedTab.Tag
                Disconnect(True)
            End If

        Next i
    End Sub
    Private Sub DisconnectAllToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DisconnectAllToolStripMenuItem1.Click

        ' Runs from the last tab down to 1 because each disconnect disposes its tab and shifts the
        ' later ones; with 4 tabs it handles 3, 2 and 1. The first exception ends the loop.
        Dim i As Integer = TabControl1.TabCount - 1

        Try
            While i > 0
                TabControl1.SelectedIndex = i
                If TabControl1.SelectedTab.Text.StartsWith("*") = True Then

                    QuickDisconnect()
                Else
                    TreeView1.SelectedPath = TabControl1.SelectedTab.Tag
                    Disconnect()
                End If


                i = i - 1
            End While
        Catch

        End Try
    End Sub

#End Region
#Region "Quick Connect"
    '*******************************************
    'Connect from Quick Connect Toolstrip
    '*******************************************
    Private Sub QuickConnect_Click(sender As Object, e As EventArgs) Handles QuickConnect.Click
        ' The name is trimmed, an empty one is ignored and one with spaces is refused before the
        ' quick connection starts; the name is then added to the autocomplete list.
        QuickConnectServer.Text = QuickConnectServer.Text.Trim()
        If QuickConnectServer.Text = "" Then Return
        If QuickConnectServer.Text.Contains(" ") Then
            MsgBox("Server name can not contain spaces")
        Else
            rdpConnect(False, Nothing, True)
            'Display Quick Connect Search Results
            QuickConnectServer.AutoCompleteCustomSource.Add(QuickConnectServer.Text)
            'Select tab control
            Try
                ' Moves focus into the new session; the empty Catch covers a tab with no controls.
                TabControl1.SelectedTab.Controls(0).Select()
            Catch
            End Try

        End If
    End Sub
    Private Sub QuickConnectServer_KeyDown(sender As Object, e As KeyEventArgs) Handles QuickConnectServer.KeyDown
        ' Enter runs the same checks and connection as the Quick Connect button.
        If e.KeyValue = Keys.Enter Then
            QuickConnectServer.Text = QuickConnectServer.Text.Trim()
            If QuickConnectServer.Text = "" Then Return
            If QuickConnectServer.Text.Contains(" ") Then
                MsgBox("Server name can not contain spaces")
                Exit Sub
            End If

            rdpConnect(False, Nothing, True)
            'Display Quick Connect Search Results
            QuickConnectServer.AutoCompleteCustomSource.Add(QuickConnectServer.Text)
            'Select tab control
            Try
                TabControl1.SelectedTab.Controls(0).Select()
            Catch
            End Try


        End If

    End Sub
    Private Sub QuickConnectCredentials_KeyDown(sender As System.Object, e As KeyEventArgs) Handles QuickConnectCredentials.KeyDown
        ' Enter starts a quick connection; Up and Down reload the list first and then put back the
        ' index, since Items.Clear drops the selection. Up keeps it only above 0 and Down only
        ' below the last item, so with 3 items an index of 2 is not restored on Down.
        Select Case e.KeyValue
            Case Keys.Enter
                QuickConnectServer.Text = QuickConnectServer.Text.Trim()
                If QuickConnectServer.Text = Nothing Then
                    Exit Sub
                End If
                rdpConnect(False, Nothing, True)
                'Display Quick Connect Search Results
                QuickConnectServer.AutoCompleteCustomSource.Add(QuickConnectServer.Text)
                'Select tab control
                Try
                    TabControl1.SelectedTab.Controls(0).Select()
                Catch
                End Try

            Case Keys.Up
                Dim SInt As Integer = QuickConnectCredentials.SelectedIndex
                QuickConnectCredentialsLoad()
                If SInt > 0 Then
                    QuickConnectCredentials.SelectedIndex = SInt
                End If
            Case Keys.Down
                Dim SInt As Integer = QuickConnectCredentials.SelectedIndex
                QuickConnectCredentialsLoad()
                If SInt < QuickConnectCredentials.Items.Count - 1 Then
                    QuickConnectCredentials.SelectedIndex = SInt
                End If
        End Select
    End Sub
    ' Opening the box with the mouse raises DropDown, and under Mono no Click.
    Private Sub QuickConnectCredentials_Click(sender As Object, e As EventArgs) Handles QuickConnectCredentials.Click, QuickConnectCredentials.DropDown
        ' The index is remembered across the reload; -1 becomes 0, the "-" entry, and an index
        ' past the new end throws, is caught, and leaves nothing selected.
        Dim sindex As Integer = QuickConnectCredentials.SelectedIndex
        QuickConnectCredentialsLoad()
        Try
            If sindex < 0 Then
                QuickConnectCredentials.SelectedIndex = 0
            Else
                QuickConnectCredentials.SelectedIndex = sindex
            End If

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Fills the list with "-" for no credentials, then the names of credential rows with id above
    ''' 1 in query order. If the database cannot be read the list holds only "-" and it is selected.
    ''' </summary>
    Private Sub QuickConnectCredentialsLoad()
        Dim Connection As New Data.SQLite.SQLiteConnection()
        Connection.ConnectionString = myDataSource


        Try
            QuickConnectCredentials.Items.Clear()
            QuickConnectCredentials.Items.Add("-")
            Connection.Open()
            Dim Command As Data.SQLite.SQLiteCommand
            Command = Connection.CreateCommand
            Command.CommandText = "select name from credentials where id>1"

            Dim Reader As Data.SQLite.SQLiteDataReader = Command.ExecuteReader()
            While Reader.Read()
                QuickConnectCredentials.Items.Add(Reader("name"))
            End While
            Reader.Close()
            Command.Dispose()
            Connection.Close()
        Catch
            QuickConnectCredentials.Items.Clear()
            QuickConnectCredentials.Items.Add("-")
            QuickConnectCredentials.SelectedIndex = 0
        End Try

    End Sub
    Sub pQuickDisconnect(Optional Reconnect As Boolean = False, Optional RdpClient As myRdpClient = Nothing)
        ' Public entry so other code can reach the private QuickDisconnect.
        QuickDisconnect(Reconnect, RdpClient)
    End Sub
    Private Sub QuickDisconnect(Optional Reconnect As Boolean = False, Optional RdpClient As myRdpClient = Nothing)
        ' Always acts on the selected tab: the RdpClient argument is replaced by that tab's first
        ' control, and ovRemove is given the tab index first.
        ovFunctions.ovRemove(TabControl1.SelectedIndex)
        RdpClient = TabControl1.SelectedTab.Controls(0)

        If Reconnect = True Then
            'disconnect for reconnection
            RdpClient.Tag = "reconnect"
            RdpClient.Disconnect()
            ' The client's parent and CredGuid go back to rdpConnect, whose reconnect branch
            ' chooses the tab or form quick connect by the parent's type.
            rdpConnect(True, RdpClient.Parent, True, , , RdpClient.CredGuid)
        Else
            'disconnect permanently
            RdpClient.Disconnect()
            RdpClient.Dispose()
            TabControl1.SelectedTab.Dispose()
        End If

    End Sub
#End Region
    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click, CheckForUpdates.Click
        'Show New Updates Form
        UpdateCheck.Show()
    End Sub
    Private Sub UpdateCheckTimer_Tick(sender As Object, e As EventArgs) Handles UpdateCheckTimer.Tick
        'Check for updates result
        Select Case Updates
            Case 0 ' Check Not Complete
                UpdateButton.Visible = False
            Case 1 ' App is out of date
                UpdateButton.Visible = True
                ' Mono does not anchor hidden controls: the button is put back on the status bar it sits on.
                UpdateButton.Top = StatusBar.Top
                UpdateCheckTimer.Stop()
            Case 2, 3 ' App is up to date
                UpdateButton.Visible = False
                UpdateCheckTimer.Stop()
        End Select
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        SearchforServer()
    End Sub

    Private Sub SearchTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles SearchTextBox.KeyDown
        If e.KeyValue = Keys.Enter Then
            SearchforServer()
        End If
    End Sub
    ''' <summary>
    ''' Depth-first search over the tree, skipping the Credentials tree, for the first node whose ID
    ''' equals id; path ends empty when no node matches. Each call starts by clearing path, so a
    ''' caller reads it only after the call returns.
    ''' </summary>
    Private Sub FindConnectionPath(tnode As TreeNode, id As Integer, ByRef path As String)
        path = ""
        'Find Path of connection ID in treeview 'TreeView1
        Dim nodeEnum As TreeNodeCollection
        If tnode Is Nothing Then
            nodeEnum = TreeView1.Nodes
        Else
            nodeEnum = tnode.Nodes
        End If
        For Each childNode As TreeNode In nodeEnum
            If childNode.FullPath.StartsWith("Credentials") = True Then

            Else
                If childNode.ID = id Then
                    path = childNode.FullPath
                    Exit For
                Else
                    'recurse into collection
                    If childNode.Nodes.Count > 0 Then
                        FindConnectionPath(childNode, id, path)
                    End If
                    If path <> "" Then Exit For
                End If
            End If
        Next
    End Sub
    Private Sub SearchforServer()
        Dim connectionpath As String = ""
        Dim SearchResults As New SearchResults
        Dim rowindex As Integer = 0
        Dim nameWidth As Integer = 0
        Dim serverWidth As Integer = 0
        Dim pathWidth As Integer = 0
        ' Single quotes are doubled so the text stays inside the SQL string literal it is pasted
        ' into.
        Dim SearchText As String = SearchTextBox.Text.Trim.Replace("'", "''")

        Dim tSet As DataSet = TreeViewLoad.PDataset("SELECT id, type, name, servername FROM Connections where type='Connection' and name like '%" & SearchText & "%' or servername like '%" & SearchText & "%'")
        'Find Search string in Connections Table
        If tSet.Tables(0).Rows.Count = 0 Then
            'No result, display a popup
            MsgBox("Search String not found")
        Else
            For Each TRow As DataRow In tSet.Tables(0).Rows
                connectionpath = ""
                ' Each result row gets its tree path, or an empty path when no node has that ID.
                FindConnectionPath(Nothing, TRow("id"), connectionpath)
                'Insert Row into Table
                SearchResults.Results.Rows.Add()
                SearchResults.Results.Rows(rowindex).Cells(0).Value = TRow("name")
                SearchResults.Results.Rows(rowindex).Cells(1).Value = TRow("servername")
                SearchResults.Results.Rows(rowindex).Cells(2).Value = connectionpath
                rowindex += 1
            Next

            ' The widths are read after Show, once the auto-size mode has set them, and written
            ' back after auto-size is turned off, so the columns keep that fitted width without
            ' being resized automatically.
            SearchResults.Show()
            nameWidth = SearchResults.Results.Columns(0).Width
            serverWidth = SearchResults.Results.Columns(1).Width
            pathWidth = SearchResults.Results.Columns(2).Width
            SearchResults.Results.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            SearchResults.Results.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            SearchResults.Results.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            SearchResults.Results.Columns(0).Width = nameWidth
            SearchResults.Results.Columns(1).Width = serverWidth
            SearchResults.Results.Columns(2).Width = pathWidth
        End If
    End Sub

#Region "Dockable"
    Private Sub btnPin_Click(sender As Object, e As EventArgs) Handles btnPin.Click
        DockChange()


    End Sub
    ''' <summary>
    ''' Toggles the tree panel. Collapsing saves the splitter position, shrinks Panel1 to 22 pixels,
    ''' pads Panel2 by 22 on the left, moves Logoff 22 to the right and stores "true"; expanding
    ''' reverses each step. The Padding starts empty, so every side other than the left ends at 0.
    ''' </summary>
    Private Sub DockChange()
        Dim pControlLocation As Point = Logoff.Location
        Dim pControlPadding As Padding

        If AutoHide = True Then
            DockTimer.Stop()
            TreeView1.Width = Panel1.Width
            Panel1.Width = SplitterDistance
            TabControl1.SelectedTab.Controls(0).Select()

            PinnedLabel.Visible = False
            AutoHide = False

            pControlPadding.Left = 0
            Panel1.SendToBack()
            My.MySettingsProperty.Settings.ConnectionsPinned = "false"
            pControlLocation.X = Logoff.Location.X - 22

        Else
            SplitterDistance = Splitter1.SplitPosition
            Panel1.Width = 22
            TabControl1.SelectedTab.Controls(0).Select()

            PinnedLabel.Visible = True
            AutoHide = True

            Panel1.BringToFront()


            pControlPadding.Left = 22

            My.MySettingsProperty.Settings.ConnectionsPinned = "true"

            pControlLocation.X = Logoff.Location.X + 22
        End If
        Panel2.Padding = pControlPadding
        Logoff.Location = pControlLocation
    End Sub
    ''' <summary>
    ''' Fires on MouseEnter. While collapsed, and unless ConnectionsPinnedNoMouseOver is True, the
    ''' panel opens as an overlay without unpinning: with a saved width of 200 the panel becomes 222
    ''' and the tree 200, and DockTimer is started to close it again.
    ''' </summary>
    Private Sub PinnedLabel_MouseHover(sender As Object, e As EventArgs) Handles PinnedLabel.MouseEnter
        If My.MySettingsProperty.Settings.ConnectionsPinnedNoMouseOver = True Then
        Else
            If AutoHide = True Then
                Panel1.Width = SplitterDistance + 22
                TreeView1.Width = Panel1.Width - 22
                TreeView1.Width = Panel1.Width - 22
                TabControl1.SelectedTab.Controls(0).Select()
                DockTimer.Start()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each tick either resets the count while the cursor is over the panel or counts a tick
    ''' outside it. After reset, the fourth tick in a row outside the panel shrinks it back to 22
    ''' pixels, leaves the tree at width 0 and stops the timer.
    ''' </summary>
    Private Sub DockTimer_Tick(sender As System.Object, e As EventArgs) Handles DockTimer.Tick
        'Dockable
        Dim tp As Point = Panel1.PointToClient(System.Windows.Forms.Cursor.Position)
        If tp.X >= Panel1.Bounds.Left AndAlso _
            tp.X <= Panel1.Bounds.Right AndAlso _
            tp.Y >= Panel1.Bounds.Top AndAlso _
        tp.Y <= Panel1.Bounds.Bottom Then

            'Cursor within bounds
            DockCount = 0
        Else
            'Cursor Outside of bounds
            If DockCount = 3 Then
                Panel1.Width = 22
                TreeView1.Width = Panel1.Width - 22
                DockTimer.Stop()

            End If
            DockCount = DockCount + 1
        End If
    End Sub
#End Region
#Region "Who & Logoff"
    Private Sub qWho_Click(sender As Object, e As EventArgs) Handles qWho.Click
        ' A new instance each time: the default one would keep the account of an earlier Who.
        Call New TSsessions().qWho()

    End Sub

#End Region

    ''' <summary>
    ''' Lists the logged-on sessions of the server in the selected RDP tab. The client's CredGuid
    ''' gives the username, password and domain used for the query, every unused slot of
    ''' pGetCredentials gets the shared blank variable, and EndImpersonation sits in Finally so it
    ''' runs even when the query throws.
    ''' </summary>
    Private Sub LogoffUser_ButtonClick(sender As Object, e As EventArgs) Handles LogoffUser.ButtonClick
        'Alternative way of enumerating and logging of sessions.

        Dim t As New TS.RDPUtility
        ' The list is cleared before any early exit, so sessions of an earlier tab are never
        ' shown.
        LogoffUser.DropDownItems.Clear()
        ' There is nothing to list on the Overview tab (index 0), nor on a PuTTY tab (its TextBox).
        If TabControl1.SelectedIndex < 1 OrElse Not TypeOf TabControl1.SelectedTab.Controls(0) Is myRdpClient Then Exit Sub
        Dim mySessions As TS.RDPSessionCollection = Nothing
        Dim myRdp As myRdpClient = TabControl1.SelectedTab.Controls(0)

        'Get Credentials
        Dim myGuid As String = myRdp.CredGuid

        Dim domain As String
        Dim username As String
        Dim password As String
        Dim blank As String = ""

        ConnectRDP.pGetCredentials(myGuid, blank, username, password, domain, blank, blank, blank, blank, blank, blank, blank)
        Try
            Dim im As Impersonate = New Impersonate(username, password, domain)
            im.BeginImpersonation()
            Try
                mySessions = t.GetServerSessions(myRdp.Server)
            Finally
                im.EndImpersonation()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

        If IsNothing(mySessions) Then Exit Sub

        ' Sessions with no user are skipped; each item reads "SessionID:User", the form
        ' LogoffUser_DropDownItemClicked splits on.
        For Each sess As TS.RDPSession In mySessions
            If sess.User <> "" Then
                LogoffUser.DropDownItems.Add(sess.SessionID & ":" & sess.User)
            End If
        Next

        LogoffUser.DropDown.Show()
    End Sub
    Private Sub LogoffUser_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles LogoffUser.DropDownItemClicked
        'Log Off User
        Dim myRdp As myRdpClient = TabControl1.SelectedTab.Controls(0)
        Dim myGuid As String = myRdp.CredGuid

        Dim domain As String
        Dim username As String
        Dim password As String
        Dim blank As String = ""
        ConnectRDP.pGetCredentials(myGuid, blank, username, password, domain, blank, blank, blank, blank, blank, blank, blank)
        ' For an item "2:user" the first part, "2", is the session ID sent to LogoffSession; only
        ' the part before the first colon is used.
        Dim myarray() As String = Split(e.ClickedItem.Text, ":")

        Try
            Dim im As Impersonate = New Impersonate(username, password, domain)
            im.BeginImpersonation()
            Try
                TS.RDPUtility.LogoffSession(myRdp.Server, myarray(0))
            Finally
                im.EndImpersonation()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try



    End Sub
    Private Sub LogoffUser_DropDownOpening(sender As Object, e As EventArgs) Handles LogoffUser.DropDownOpening
        ' Opening the arrow of the split button rebuilds the list the same way a click on the
        ' button does.
        LogoffUser_ButtonClick(sender, e)
    End Sub
    Private Sub Logoff_Click(sender As Object, e As EventArgs) Handles Logoff.Click
        ' Same session listing as the split button, shown as a context menu below the Logoff
        ' button; the menu is cleared before the early exit so stale entries never remain.
        Dim t As New TS.RDPUtility
        Logoff.ContextMenu = LogoffMenu
        LogoffMenu.MenuItems.Clear()
        If TabControl1.SelectedIndex < 1 OrElse Not TypeOf TabControl1.SelectedTab.Controls(0) Is myRdpClient Then Exit Sub
        Dim mySessions As TS.RDPSessionCollection = Nothing
        Dim myRdp As myRdpClient = TabControl1.SelectedTab.Controls(0)

        'Get Credentials
        Dim myGuid As String = myRdp.CredGuid

        Dim domain As String
        Dim username As String
        Dim password As String
        Dim blank As String = ""

        ConnectRDP.pGetCredentials(myGuid, blank, username, password, domain, blank, blank, blank, blank, blank, blank, blank)
        Try
            Dim im As Impersonate = New Impersonate(username, password, domain)
            im.BeginImpersonation()
            Try
                mySessions = t.GetServerSessions(myRdp.Server)
            Finally
                im.EndImpersonation()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        If IsNothing(mySessions) Then Exit Sub
        For Each sess As TS.RDPSession In mySessions
            If sess.User <> "" Then
                LogoffMenu.MenuItems.Add(New LogoffMenuItem With {.Text = sess.SessionID & ":" & sess.User})
            End If
        Next
        LogoffMenu.Show(Logoff, New Point(0, Logoff.Height))

    End Sub
    '*******************************************
    'Button 1 Debug
    '*******************************************
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Opens a PuTTY session in a new tab with no reconnect parent.
        Dim cp As New ConnectPutty
        cp.ConnectTab(False, Nothing)


    End Sub
End Class

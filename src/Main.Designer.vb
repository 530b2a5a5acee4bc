<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Credentials", 2, 2)
        Me.ServerContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewCredentialsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReconnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectFullscreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X480ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X600ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X768ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X720ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X800ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X1024ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X1200ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X1050ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X1080ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullscreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisconnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisconnectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortAlphabeticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.RdpCleanUp = New System.Windows.Forms.GroupBox()
        Me.InfoCheckbox = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewRootToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AddToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Reload = New System.Windows.Forms.ToolStripButton()
        Me.ProgramDefaults = New System.Windows.Forms.ToolStripButton()
        Me.CheckForUpdates = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickConnectServer = New System.Windows.Forms.ToolStripTextBox()
        Me.QuickConnectCredentials = New System.Windows.Forms.ToolStripComboBox()
        Me.QuickConnect = New System.Windows.Forms.ToolStripButton()
        Me.qWho = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.SearchTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.SearchButton = New System.Windows.Forms.ToolStripButton()
        Me.LogoffUser = New System.Windows.Forms.ToolStripSplitButton()
        Me.RdpCleanUpTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnPin = New System.Windows.Forms.Button()
        Me.PinnedLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OverviewImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TabContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReconnectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisconnectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetachToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.UserIDLabel = New System.Windows.Forms.Label()
        Me.StatusBar = New System.Windows.Forms.Label()
        Me.UpdateCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OverviewContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReconnectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisconnectAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New MyRemoteDesktop.MyTreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Logoff = New System.Windows.Forms.Button()
        Me.TabControl1 = New MyRemoteDesktop.MyTabControl.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Overview = New System.Windows.Forms.ListView()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.DockTimer = New System.Windows.Forms.Timer(Me.components)
        Me.LogoffMenu = New System.Windows.Forms.ContextMenu()
        Me.ServerContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabContextMenu.SuspendLayout()
        Me.OverviewContextMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ServerContextMenuStrip1
        '
        Me.ServerContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCredentialsToolStripMenuItem, Me.ConnectToolStripMenuItem, Me.ReconnectToolStripMenuItem, Me.ConnectFullscreenToolStripMenuItem, Me.ConnectAllToolStripMenuItem, Me.DisconnectToolStripMenuItem, Me.DisconnectAllToolStripMenuItem, Me.WhoToolStripMenuItem, Me.ToolStripSeparator5, Me.NewFolderToolStripMenuItem, Me.NewConnectionToolStripMenuItem, Me.ToolStripSeparator3, Me.SortAlphabeticalToolStripMenuItem, Me.ToolStripSeparator7, Me.RenameToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator6, Me.PropertiesToolStripMenuItem})
        Me.ServerContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ServerContextMenuStrip1.ShowCheckMargin = True
        Me.ServerContextMenuStrip1.ShowImageMargin = False
        Me.ServerContextMenuStrip1.Size = New System.Drawing.Size(194, 336)
        '
        'NewCredentialsToolStripMenuItem
        '
        Me.NewCredentialsToolStripMenuItem.Name = "NewCredentialsToolStripMenuItem"
        Me.NewCredentialsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.NewCredentialsToolStripMenuItem.Text = "New Credentials"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ConnectToolStripMenuItem.Text = "Connect"
        '
        'ReconnectToolStripMenuItem
        '
        Me.ReconnectToolStripMenuItem.Name = "ReconnectToolStripMenuItem"
        Me.ReconnectToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ReconnectToolStripMenuItem.Text = "Reconnect"
        '
        'ConnectFullscreenToolStripMenuItem
        '
        Me.ConnectFullscreenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.X480ToolStripMenuItem, Me.X600ToolStripMenuItem, Me.X768ToolStripMenuItem, Me.X720ToolStripMenuItem, Me.X800ToolStripMenuItem, Me.X1024ToolStripMenuItem, Me.X1200ToolStripMenuItem, Me.X1050ToolStripMenuItem, Me.X1080ToolStripMenuItem, Me.FullscreenToolStripMenuItem})
        Me.ConnectFullscreenToolStripMenuItem.Name = "ConnectFullscreenToolStripMenuItem"
        Me.ConnectFullscreenToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ConnectFullscreenToolStripMenuItem.Text = "Connect New Window"
        '
        'X480ToolStripMenuItem
        '
        Me.X480ToolStripMenuItem.Name = "X480ToolStripMenuItem"
        Me.X480ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X480ToolStripMenuItem.Text = "640 x 480"
        '
        'X600ToolStripMenuItem
        '
        Me.X600ToolStripMenuItem.Name = "X600ToolStripMenuItem"
        Me.X600ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X600ToolStripMenuItem.Text = "800 x 600"
        '
        'X768ToolStripMenuItem
        '
        Me.X768ToolStripMenuItem.Name = "X768ToolStripMenuItem"
        Me.X768ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X768ToolStripMenuItem.Text = "1024 x 768"
        '
        'X720ToolStripMenuItem
        '
        Me.X720ToolStripMenuItem.Name = "X720ToolStripMenuItem"
        Me.X720ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X720ToolStripMenuItem.Text = "1280 x 720"
        '
        'X800ToolStripMenuItem
        '
        Me.X800ToolStripMenuItem.Name = "X800ToolStripMenuItem"
        Me.X800ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X800ToolStripMenuItem.Text = "1280 x 800"
        '
        'X1024ToolStripMenuItem
        '
        Me.X1024ToolStripMenuItem.Name = "X1024ToolStripMenuItem"
        Me.X1024ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X1024ToolStripMenuItem.Text = "1280 x 1024"
        '
        'X1200ToolStripMenuItem
        '
        Me.X1200ToolStripMenuItem.Name = "X1200ToolStripMenuItem"
        Me.X1200ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X1200ToolStripMenuItem.Text = "1600 x 1200"
        '
        'X1050ToolStripMenuItem
        '
        Me.X1050ToolStripMenuItem.Name = "X1050ToolStripMenuItem"
        Me.X1050ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X1050ToolStripMenuItem.Text = "1680 x 1050"
        '
        'X1080ToolStripMenuItem
        '
        Me.X1080ToolStripMenuItem.Name = "X1080ToolStripMenuItem"
        Me.X1080ToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.X1080ToolStripMenuItem.Text = "1920 x 1080"
        '
        'FullscreenToolStripMenuItem
        '
        Me.FullscreenToolStripMenuItem.Name = "FullscreenToolStripMenuItem"
        Me.FullscreenToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.FullscreenToolStripMenuItem.Text = "Fullscreen"
        '
        'ConnectAllToolStripMenuItem
        '
        Me.ConnectAllToolStripMenuItem.Name = "ConnectAllToolStripMenuItem"
        Me.ConnectAllToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ConnectAllToolStripMenuItem.Text = "Connect All"
        '
        'DisconnectToolStripMenuItem
        '
        Me.DisconnectToolStripMenuItem.Name = "DisconnectToolStripMenuItem"
        Me.DisconnectToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DisconnectToolStripMenuItem.Text = "Disconnect"
        '
        'DisconnectAllToolStripMenuItem
        '
        Me.DisconnectAllToolStripMenuItem.Name = "DisconnectAllToolStripMenuItem"
        Me.DisconnectAllToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DisconnectAllToolStripMenuItem.Text = "Disconnect All"
        '
        'WhoToolStripMenuItem
        '
        Me.WhoToolStripMenuItem.Name = "WhoToolStripMenuItem"
        Me.WhoToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.WhoToolStripMenuItem.Text = "Who"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(190, 6)
        '
        'NewFolderToolStripMenuItem
        '
        Me.NewFolderToolStripMenuItem.Name = "NewFolderToolStripMenuItem"
        Me.NewFolderToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.NewFolderToolStripMenuItem.Text = "New Folder"
        '
        'NewConnectionToolStripMenuItem
        '
        Me.NewConnectionToolStripMenuItem.Name = "NewConnectionToolStripMenuItem"
        Me.NewConnectionToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.NewConnectionToolStripMenuItem.Text = "New Connection"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(190, 6)
        '
        'SortAlphabeticalToolStripMenuItem
        '
        Me.SortAlphabeticalToolStripMenuItem.Name = "SortAlphabeticalToolStripMenuItem"
        Me.SortAlphabeticalToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.SortAlphabeticalToolStripMenuItem.Text = "Sort Alphabetical"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(190, 6)
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.RenameToolStripMenuItem.Text = "Rename"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(190, 6)
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "folder.ico")
        Me.TreeNodeImageList.Images.SetKeyName(1, "folder-open-3.ico")
        Me.TreeNodeImageList.Images.SetKeyName(2, "system-lock-screen-4.ico")
        Me.TreeNodeImageList.Images.SetKeyName(3, "applications-internet-3.ico")
        Me.TreeNodeImageList.Images.SetKeyName(4, "video-display-2.ico")
        Me.TreeNodeImageList.Images.SetKeyName(5, "network-idle-2.ico")
        Me.TreeNodeImageList.Images.SetKeyName(6, "emblem-unreadable.png")
        Me.TreeNodeImageList.Images.SetKeyName(7, "user.ico")
        Me.TreeNodeImageList.Images.SetKeyName(8, "user.ico")
        Me.TreeNodeImageList.Images.SetKeyName(9, "")
        Me.TreeNodeImageList.Images.SetKeyName(10, "computer.png")
        Me.TreeNodeImageList.Images.SetKeyName(11, "folder.png")
        Me.TreeNodeImageList.Images.SetKeyName(12, "folder-open.png")
        Me.TreeNodeImageList.Images.SetKeyName(13, "network-idle.png")
        Me.TreeNodeImageList.Images.SetKeyName(14, "applications-internet.png")
        '
        'RdpCleanUp
        '
        Me.RdpCleanUp.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.RdpCleanUp.Location = New System.Drawing.Point(894, 4)
        Me.RdpCleanUp.Name = "RdpCleanUp"
        Me.RdpCleanUp.Size = New System.Drawing.Size(86, 14)
        Me.RdpCleanUp.TabIndex = 2
        Me.RdpCleanUp.TabStop = False
        Me.RdpCleanUp.Text = "RdpCleanUp"
        Me.RdpCleanUp.Visible = False
        '
        'InfoCheckbox
        '
        Me.InfoCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoCheckbox.Appearance = System.Windows.Forms.Appearance.Button
        Me.InfoCheckbox.Location = New System.Drawing.Point(80, 5)
        Me.InfoCheckbox.Name = "InfoCheckbox"
        Me.InfoCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.InfoCheckbox.TabIndex = 12
        Me.InfoCheckbox.UseVisualStyleBackColor = True
        Me.InfoCheckbox.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewRootToolStripButton, Me.AddToolStripButton, Me.DeleteToolStripButton, Me.ToolStripSeparator4, Me.Reload, Me.ProgramDefaults, Me.CheckForUpdates, Me.ToolStripSeparator2, Me.QuickConnectServer, Me.QuickConnectCredentials, Me.QuickConnect, Me.qWho, Me.ToolStripSeparator9, Me.ToolStripLabel1, Me.SearchTextBox, Me.SearchButton, Me.LogoffUser})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(989, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewRootToolStripButton
        '
        Me.NewRootToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewRootToolStripButton.Image = CType(resources.GetObject("NewRootToolStripButton.Image"), System.Drawing.Image)
        Me.NewRootToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewRootToolStripButton.Name = "NewRootToolStripButton"
        Me.NewRootToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewRootToolStripButton.Text = "NewRoot"
        Me.NewRootToolStripButton.ToolTipText = "Add New Root Folder"
        '
        'AddToolStripButton
        '
        Me.AddToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddToolStripButton.Image = CType(resources.GetObject("AddToolStripButton.Image"), System.Drawing.Image)
        Me.AddToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddToolStripButton.Name = "AddToolStripButton"
        Me.AddToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.AddToolStripButton.Text = "ToolStripButton1"
        Me.AddToolStripButton.ToolTipText = "Add"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "ToolStripButton2"
        Me.DeleteToolStripButton.ToolTipText = "Delete"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'Reload
        '
        Me.Reload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Reload.Image = CType(resources.GetObject("Reload.Image"), System.Drawing.Image)
        Me.Reload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Reload.Name = "Reload"
        Me.Reload.Size = New System.Drawing.Size(23, 22)
        Me.Reload.Text = "Reload"
        '
        'ProgramDefaults
        '
        Me.ProgramDefaults.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProgramDefaults.Image = CType(resources.GetObject("ProgramDefaults.Image"), System.Drawing.Image)
        Me.ProgramDefaults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProgramDefaults.Name = "ProgramDefaults"
        Me.ProgramDefaults.Size = New System.Drawing.Size(23, 22)
        Me.ProgramDefaults.Text = "Program Defaults"
        '
        'CheckForUpdates
        '
        Me.CheckForUpdates.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CheckForUpdates.Image = CType(resources.GetObject("CheckForUpdates.Image"), System.Drawing.Image)
        Me.CheckForUpdates.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CheckForUpdates.Name = "CheckForUpdates"
        Me.CheckForUpdates.Size = New System.Drawing.Size(23, 22)
        Me.CheckForUpdates.Text = "Check for Updates"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'QuickConnectServer
        '
        Me.QuickConnectServer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.QuickConnectServer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.QuickConnectServer.Name = "QuickConnectServer"
        Me.QuickConnectServer.Size = New System.Drawing.Size(200, 25)
        Me.QuickConnectServer.TextBox.MinimumSize = New System.Drawing.Size(200, 0)
        '
        'QuickConnectCredentials
        '
        Me.QuickConnectCredentials.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QuickConnectCredentials.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.QuickConnectCredentials.Name = "QuickConnectCredentials"
        Me.QuickConnectCredentials.Size = New System.Drawing.Size(121, 25)
        '
        'QuickConnect
        '
        Me.QuickConnect.Image = CType(resources.GetObject("QuickConnect.Image"), System.Drawing.Image)
        Me.QuickConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.QuickConnect.Name = "QuickConnect"
        Me.QuickConnect.Size = New System.Drawing.Size(106, 22)
        Me.QuickConnect.Text = "Quick Connect"
        '
        'qWho
        '
        Me.qWho.Image = CType(resources.GetObject("qWho.Image"), System.Drawing.Image)
        Me.qWho.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.qWho.Name = "qWho"
        Me.qWho.Size = New System.Drawing.Size(52, 22)
        Me.qWho.Text = "Who"
        Me.qWho.ToolTipText = "Who is Logged into the Quick Connect Server"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel1.Text = "Search:"
        '
        'SearchTextBox
        '
        Me.SearchTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SearchTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Size = New System.Drawing.Size(100, 25)
        Me.SearchTextBox.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.SearchTextBox.ToolTipText = "Enter a Server Name"
        '
        'SearchButton
        '
        Me.SearchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SearchButton.Image = CType(resources.GetObject("SearchButton.Image"), System.Drawing.Image)
        Me.SearchButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(23, 22)
        Me.SearchButton.Text = "Search"
        '
        'LogoffUser
        '
        Me.LogoffUser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LogoffUser.Image = CType(resources.GetObject("LogoffUser.Image"), System.Drawing.Image)
        Me.LogoffUser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LogoffUser.Name = "LogoffUser"
        Me.LogoffUser.Size = New System.Drawing.Size(84, 22)
        Me.LogoffUser.Text = "Logoff User"
        Me.LogoffUser.Visible = False
        '
        'RdpCleanUpTimer
        '
        Me.RdpCleanUpTimer.Enabled = True
        Me.RdpCleanUpTimer.Interval = 5000
        '
        'btnPin
        '
        Me.btnPin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPin.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnPin.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPin.Image = CType(resources.GetObject("btnPin.Image"), System.Drawing.Image)
        Me.btnPin.Location = New System.Drawing.Point(105, 1)
        Me.btnPin.Name = "btnPin"
        Me.btnPin.Size = New System.Drawing.Size(19, 17)
        Me.btnPin.TabIndex = 4
        Me.btnPin.UseVisualStyleBackColor = False
        '
        'PinnedLabel
        '
        Me.PinnedLabel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PinnedLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PinnedLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.PinnedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PinnedLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PinnedLabel.Location = New System.Drawing.Point(104, 0)
        Me.PinnedLabel.Name = "PinnedLabel"
        Me.PinnedLabel.Size = New System.Drawing.Size(22, 414)
        Me.PinnedLabel.TabIndex = 3
        Me.PinnedLabel.Text = "      CONNECT I ONS"
        Me.PinnedLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PinnedLabel.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(1, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "My Remote Desktop"
        '
        'OverviewImages
        '
        Me.OverviewImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.OverviewImages.ImageSize = New System.Drawing.Size(200, 170)
        Me.OverviewImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button1.Location = New System.Drawing.Point(546, 445)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 20)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Debug"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TextBox1.Location = New System.Drawing.Point(632, 445)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(123, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Visible = False
        '
        'TabContextMenu
        '
        Me.TabContextMenu.AutoSize = False
        Me.TabContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReconnectToolStripMenuItem1, Me.ToolStripSeparator1, Me.DisconnectToolStripMenuItem1, Me.DetachToolStripMenuItem})
        Me.TabContextMenu.Name = "TabContextMenu"
        Me.TabContextMenu.ShowImageMargin = False
        Me.TabContextMenu.Size = New System.Drawing.Size(75, 78)
        '
        'ReconnectToolStripMenuItem1
        '
        Me.ReconnectToolStripMenuItem1.Name = "ReconnectToolStripMenuItem1"
        Me.ReconnectToolStripMenuItem1.Size = New System.Drawing.Size(108, 22)
        Me.ReconnectToolStripMenuItem1.Text = "Reconnect"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(71, 6)
        '
        'DisconnectToolStripMenuItem1
        '
        Me.DisconnectToolStripMenuItem1.Name = "DisconnectToolStripMenuItem1"
        Me.DisconnectToolStripMenuItem1.Size = New System.Drawing.Size(108, 22)
        Me.DisconnectToolStripMenuItem1.Text = "Disconnect"
        '
        'DetachToolStripMenuItem
        '
        Me.DetachToolStripMenuItem.Name = "DetachToolStripMenuItem"
        Me.DetachToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.DetachToolStripMenuItem.Text = "Detach"
        '
        'ButtonImageList
        '
        Me.ButtonImageList.ImageStream = CType(resources.GetObject("ButtonImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImageList.Images.SetKeyName(0, "tab-new.png")
        '
        'UserIDLabel
        '
        Me.UserIDLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UserIDLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UserIDLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserIDLabel.Location = New System.Drawing.Point(0, 441)
        Me.UserIDLabel.Name = "UserIDLabel"
        Me.UserIDLabel.Size = New System.Drawing.Size(173, 24)
        Me.UserIDLabel.TabIndex = 5
        Me.UserIDLabel.Text = "     "
        Me.UserIDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusBar
        '
        Me.StatusBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBar.Location = New System.Drawing.Point(176, 441)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusBar.Size = New System.Drawing.Size(814, 24)
        Me.StatusBar.TabIndex = 6
        Me.StatusBar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UpdateCheckTimer
        '
        Me.UpdateCheckTimer.Enabled = True
        '
        'OverviewContextMenu
        '
        Me.OverviewContextMenu.AutoSize = False
        Me.OverviewContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReconnectAllToolStripMenuItem, Me.ToolStripSeparator8, Me.DisconnectAllToolStripMenuItem1})
        Me.OverviewContextMenu.Name = "OverviewContextMenu"
        Me.OverviewContextMenu.ShowImageMargin = False
        Me.OverviewContextMenu.Size = New System.Drawing.Size(90, 55)
        '
        'ReconnectAllToolStripMenuItem
        '
        Me.ReconnectAllToolStripMenuItem.Name = "ReconnectAllToolStripMenuItem"
        Me.ReconnectAllToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ReconnectAllToolStripMenuItem.Text = "Reconnect All"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(86, 6)
        '
        'DisconnectAllToolStripMenuItem1
        '
        Me.DisconnectAllToolStripMenuItem1.Name = "DisconnectAllToolStripMenuItem1"
        Me.DisconnectAllToolStripMenuItem1.Size = New System.Drawing.Size(125, 22)
        Me.DisconnectAllToolStripMenuItem1.Text = "Disconnect All"
        '
        'UpdateButton
        '
        Me.UpdateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UpdateButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.UpdateButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateButton.Image = CType(resources.GetObject("UpdateButton.Image"), System.Drawing.Image)
        Me.UpdateButton.Location = New System.Drawing.Point(176, 442)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(147, 23)
        Me.UpdateButton.TabIndex = 8
        Me.UpdateButton.Text = "New Update Available"
        Me.UpdateButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.UpdateButton.UseVisualStyleBackColor = True
        Me.UpdateButton.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnPin)
        Me.Panel1.Controls.Add(Me.PinnedLabel)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(126, 414)
        Me.Panel1.TabIndex = 9
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.TreeNodeImageList
        Me.TreeView1.Location = New System.Drawing.Point(1, 24)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.ImageIndex = 2
        TreeNode1.Name = "Credentials"
        TreeNode1.SelectedImageIndex = 2
        TreeNode1.Text = "Credentials"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.TreeView1.PathSeparator = "/"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(125, 389)
        Me.TreeView1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.Logoff)
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Controls.Add(Me.InfoLabel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(126, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(864, 414)
        Me.Panel2.TabIndex = 10
        '
        'Logoff
        '
        Me.Logoff.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Logoff.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Logoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Logoff.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Logoff.Image = CType(resources.GetObject("Logoff.Image"), System.Drawing.Image)
        Me.Logoff.Location = New System.Drawing.Point(3, 0)
        Me.Logoff.Name = "Logoff"
        Me.Logoff.Size = New System.Drawing.Size(92, 21)
        Me.Logoff.TabIndex = 12
        Me.Logoff.Text = "Logoff User"
        Me.Logoff.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Logoff.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.AllowDrop = True
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ImageList = Me.TreeNodeImageList
        Me.TabControl1.ItemSize = New System.Drawing.Size(57, 19)
        Me.TabControl1.Location = New System.Drawing.Point(4, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(860, 390)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.Overview)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabPage1.Size = New System.Drawing.Size(852, 363)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Overview"
        '
        'Overview
        '
        Me.Overview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Overview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Overview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Overview.LargeImageList = Me.OverviewImages
        Me.Overview.Location = New System.Drawing.Point(3, 3)
        Me.Overview.MultiSelect = False
        Me.Overview.Name = "Overview"
        Me.Overview.Size = New System.Drawing.Size(842, 353)
        Me.Overview.TabIndex = 0
        Me.Overview.UseCompatibleStateImageBehavior = False
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoLabel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.InfoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.InfoLabel.Location = New System.Drawing.Point(3, 0)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(861, 21)
        Me.InfoLabel.TabIndex = 10
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.Splitter1)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Location = New System.Drawing.Point(0, 26)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(990, 414)
        Me.Panel3.TabIndex = 11
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Location = New System.Drawing.Point(126, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 414)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'DockTimer
        '
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(989, 465)
        Me.Controls.Add(Me.RdpCleanUp)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.UserIDLabel)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Panel3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "Main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "My Remote Desktop"
        Me.ServerContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabContextMenu.ResumeLayout(False)
        Me.OverviewContextMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ServerContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NewFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NewConnectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCredentialsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SortAlphabeticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Reload As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConnectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RdpCleanUp As System.Windows.Forms.GroupBox
    Friend WithEvents RdpCleanUpTimer As System.Windows.Forms.Timer
    Friend WithEvents TreeView1 As MyTreeView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OverviewImages As System.Windows.Forms.ImageList
    Friend WithEvents ReconnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectFullscreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReconnectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuickConnectServer As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents QuickConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents QuickConnectCredentials As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents X480ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X600ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X768ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X800ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X1024ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X1200ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullscreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetachToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonImageList As System.Windows.Forms.ImageList
    Friend WithEvents UserIDLabel As System.Windows.Forms.Label
    Friend WithEvents StatusBar As System.Windows.Forms.Label
    Friend WithEvents WhoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateCheckTimer As System.Windows.Forms.Timer
    Friend WithEvents OverviewContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReconnectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectAllToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SearchButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SearchTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ProgramDefaults As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckForUpdates As System.Windows.Forms.ToolStripButton
    Friend WithEvents X720ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X1050ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X1080ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents qWho As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents NewRootToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPin As System.Windows.Forms.Button
    Friend WithEvents PinnedLabel As System.Windows.Forms.Label
    Friend WithEvents InfoCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As MyRemoteDesktop.MyTabControl.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Overview As System.Windows.Forms.ListView
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents DockTimer As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LogoffUser As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents LogoffMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Logoff As System.Windows.Forms.Button

End Class

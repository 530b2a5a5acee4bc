Imports AxMSTSCLib
Imports MSTSCLib
''' <summary>
''' Builds and starts Remote Desktop sessions for the main window, either inside a new tab or in a
''' separate rdpForm window, for saved tree connections and for quick connects typed into the
''' toolbar. Each public entry creates a fresh myRdpClient and hosts it. It then fills the client's
''' settings through GetRdpValues (database row) or GetRdpValuesQC (application settings) and calls
''' Connect last, so every property is in place before the session starts.
''' </summary>
Public Class ConnectRDP
    ''' <summary>
    ''' Public entry point for other classes; it forwards every argument unchanged to the private
    ''' GetCredentials, so the ByRef outputs land back in the caller's variables.
    ''' </summary>
    Public Shared Sub pGetCredentials(ByVal CredentialsGuid As String, ByRef CredentialsName As String, ByRef CredentialsUsername As String, ByRef CredentialsPassword As String, ByRef CredentialsDomain As String, ByRef CredentialsUseSSH As String, ByRef CredentialsSSHSettings As String, ByRef GatewayHostname As String, ByRef GatewayUsername As String, ByRef GatewayPassword As String, ByRef GatewayDomain As String, ByRef UseGateway As String)
        Call GetCredentials(CredentialsGuid, CredentialsName, CredentialsUsername, CredentialsPassword, CredentialsDomain, CredentialsUseSSH, CredentialsSSHSettings, GatewayHostname, GatewayUsername, GatewayPassword, GatewayDomain, UseGateway)
    End Sub
    ''' <summary>
    ''' Fills the ByRef outputs from the stored credential set named by CredentialsGuid and decrypts
    ''' the user and gateway passwords. The all-zero GUID skips the lookup and blanks the username,
    ''' password and domain instead. Outputs that a path does not touch keep whatever the caller
    ''' passed in.
    ''' </summary>
    Private Shared Sub GetCredentials(ByVal CredentialsGuid As String, ByRef CredentialsName As String, ByRef CredentialsUsername As String, ByRef CredentialsPassword As String, ByRef CredentialsDomain As String, ByRef CredentialsUseSSH As String, ByRef CredentialsSSHSettings As String, ByRef GatewayHostname As String, ByRef GatewayUsername As String, ByRef GatewayPassword As String, ByRef GatewayDomain As String, ByRef UseGateway As String)
        ' The current Windows account name and its SID are handed to Decrypt together with the
        ' fixed hash, iteration count, init vector and key size below. GetSSHValues repeats the
        ' same set, and both must stay identical to read secrets stored with these parameters.
        Dim Username As String = Security.Principal.WindowsIdentity.GetCurrent().Name
        Dim UserSID As String = SHA1.UserSID()
        Dim hash As String = "SHA1"
        Dim iterations As Integer = 2
        Dim initVector As String = "@1B2c3D4e5F6g7H8" '16 chars
        Dim keysize As Integer = 256
        Dim TempPassword As String
        Dim TempGatewayPassword As String
        Dim TempCredentialsName As String = ""
        If CredentialsGuid <> "00000000-0000-0000-0000-000000000000" Then
            ' Name, password and gateway password go into temporaries: the name is discarded, and
            ' the passwords are copied out only after decryption.
            ConnectionSettings.GetCredentials(CredentialsGuid, TempCredentialsName, CredentialsUsername, TempPassword, CredentialsDomain, CredentialsUseSSH, CredentialsSSHSettings, GatewayHostname, GatewayUsername, TempGatewayPassword, GatewayDomain, UseGateway)
            ' An empty stored password is not decrypted, so CredentialsPassword keeps the value
            ' the caller passed; the check at the end then turns Nothing into an empty string.
            If TempPassword <> "" Then
                CredentialsPassword = SHA1.Decrypt(TempPassword, Username, UserSID, hash, iterations, initVector, keysize)
            End If
            ' Same rule for the gateway password: an empty stored value means GatewayPassword
            ' keeps its incoming value.
            If TempGatewayPassword <> "" Then
                GatewayPassword = SHA1.Decrypt(TempGatewayPassword, Username, UserSID, hash, iterations, initVector, keysize)
            End If
        Else
            ' Only user, password and domain are blanked here; the SSH and gateway outputs stay as
            ' passed in.
            CredentialsUsername = ""
            CredentialsPassword = ""
            CredentialsDomain = ""
        End If
        ' In VB a Nothing string compares equal to "", so this also catches an already empty
        ' password; either way the caller receives a non-Nothing string to hand to the RDP
        ' control.
        If CredentialsPassword = Nothing Then CredentialsPassword = "" 'fixed problems with key/password
    End Sub
    ''' <summary>
    ''' Decrypts the packed SSH settings string, splits it into host, port, user and password, and
    ''' optionally asks for the password. Example: "h:22:u:pa:ss:true" splits into six parts. The
    ''' password joins parts 3 and 4 (count Max(1, 6-4) = 2) into "pa:ss". The flag at index Max(4,
    ''' 5) = 5 is "true", so the prompt appears.
    ''' </summary>
    Private Shared Sub GetSSHValues(ByVal SSHSettings As String, ByRef sshHost As String, ByRef sshPort As String, ByRef sshUserName As String, ByRef sshPassword As String)
        'decrypt sshsettings
        Dim PW As String
        Dim Username As String = Security.Principal.WindowsIdentity.GetCurrent().Name
        Dim UserSID As String = SHA1.UserSID()
        Dim hash As String = "SHA1"
        Dim iterations As Integer = 2
        Dim initVector As String = "@1B2c3D4e5F6g7H8" '16 chars
        Dim keysize As Integer = 256

        PW = SHA1.Decrypt(SSHSettings, Username, UserSID, hash, iterations, initVector, keysize)
        ' The decrypted text must contain at least three colons, because indexes 0 to 2 are read
        ' outside the Try below.
        Dim sshsplit As String() = PW.Split(":") '0=host,1=port,2=username,3 to the last but one=password (may hold colons),last=prompt to change
        sshHost = sshsplit(0)
        sshPort = sshsplit(1)
        sshUserName = sshsplit(2)
        ' With only four parts, e.g. "h:22:u:pw", the count is Max(1, 0) = 1, so the password is
        ' "pw".
        sshPassword = String.Join(":", sshsplit, 3, Math.Max(1, sshsplit.Length - 4))
        ' For a four-part string the flag index is Max(4, 3) = 4, which is past the end. The
        ' resulting IndexOutOfRangeException is swallowed here, so no prompt is shown.
        Try
            ' Only the exact lowercase string "true" triggers the password prompt.
            If sshsplit(Math.Max(4, sshsplit.Length - 1)) = "true" Then
                Dim frmSSHPrompt As New frmPrompt
                frmSSHPrompt.ShowDialog("", "Enter SSH Password", "", sshPassword, False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens a quick-connect session in a tab. On first use it builds a tab titled "*" plus the
    ''' toolbar's server text. On reconnect it reuses ReconnectParent, whose title already carries
    ''' the leading star, and passes CredGuid on so the same credential set is applied again.
    ''' </summary>
    Public Shared Sub QuickConnectTab(Optional ByVal reconnect As Boolean = False, Optional ByVal ReconnectParent As Object = Nothing, Optional ByVal CredGuid As String = Nothing)
        'RDP Client
        Dim RDPClient As New myRdpClient
        Dim TempTabTT As String
        Dim TempTabServer As String
        If reconnect = True Then
            ' ReconnectParent is typed Object, so Controls and Text are resolved at run time; a
            ' parent without them throws here.
            ReconnectParent.controls.add(rdpclient) 'add rdpclient to tabpage
            ' Drops the first character of the title to get the server, e.g. "*srv01" becomes
            ' "srv01"; the full title, star included, becomes the client name.
            TempTabServer = ReconnectParent.text.remove(0, 1) 'remove *'s
            TempTabTT = ReconnectParent.text
        Else
            'Create Tab Items
            TempTabTT = "*" + Main.QuickConnectServer.Text
            TempTabServer = Main.QuickConnectServer.Text
            Dim newTab As New TabPage
            newTab.Text = TempTabTT
            newTab.BorderStyle = BorderStyle.Fixed3D
            ' TempTabTT was just built with a leading "*", so this branch tags the tab
            ' "QuickConnect".
            If TempTabTT.StartsWith("*") Then 'quick connect
                newTab.Tag = "QuickConnect"
            Else 'regular connection
                newTab.Tag = Main.TreeView1.SelectedNode.FullPath
                Main.TreeView1.SelectedNode.Tag = "tab"
            End If
            newTab.ContextMenuStrip = Main.TabContextMenu
            newTab.Controls.Add(RDPClient) 'add rdpclient to tab
            RDPClient.Dock = DockStyle.Fill
            ' The tab is added before it is selected, so Count - 1 points at the new page.
            ' Selection matters later, because GetRdpValuesQC sizes an auto-size desktop from the
            ' selected tab.
            Main.TabControl1.TabPages.Add(newTab)
            Main.TabControl1.SelectedIndex = Main.TabControl1.TabPages.Count - 1 'select the tab we just added
        End If

        ' Parent, docking and tab selection must already be in place here, since auto-size reads
        ' Main.TabControl1.SelectedTab's client size.
        RDPClient = GetRdpValuesQC(reconnect, CredGuid, TempTabTT, TempTabServer, RDPClient)

        RDPClient.AdvancedSettings2.GrabFocusOnConnect = True 'grab the keyboard/mouse
        ' The overview entry is added only when the client sits in a TabPage, which a late-bound
        ' reconnect parent need not be.
        If RDPClient.Parent.GetType.ToString = "System.Windows.Forms.TabPage" Then
            ovFunctions.ovAdd()
            ' A reconnected tab's entry was removed and is added last: put the entries back in tab order.
            If reconnect = True Then ovFunctions.ovReIndex()
        End If
        ' Encryption is set after all settings are filled and just before Connect, which must run
        ' last.
        RDPClient.AdvancedSettings.EncryptionEnabled = 1
        RDPClient.Connect()
    End Sub
    ''' <summary>
    ''' Opens a quick-connect session in its own rdpForm window, registered in
    ''' FormsCollection.Forms. The window size comes from My.Settings: AutoSize fills the primary
    ''' screen and switches to full screen, otherwise the Resolution text picks a fixed client size.
    ''' On reconnect the existing parent is reused and only the RDP settings are applied again.
    ''' </summary>
    Public Shared Sub QuickConnectNewForm(Optional ByVal reconnect As Boolean = False, Optional ByVal ReconnectParent As Object = Nothing, Optional ByVal CredGuid As String = Nothing)
        Dim RDPClient As New myRdpClient
        Dim TempFormTT As String
        Dim TempFormServer As String
        Dim rdpForm As New rdpForm
        Dim screenSize As System.Drawing.Size
        Dim ResX As String, ResY As String
        If reconnect = True Then
            ReconnectParent.controls.add(rdpclient) 'add rdpclient to parent
            ' Same star-stripping as QuickConnectTab: "*srv01" gives the server "srv01".
            TempFormServer = ReconnectParent.text.remove(0, 1) 'remove *'s
            TempFormTT = ReconnectParent.text
        Else
            TempFormTT = "*" + Main.QuickConnectServer.Text
            TempFormServer = Main.QuickConnectServer.Text

            ' Maps the Resolution setting text onto width and height strings; an unlisted value
            ' leaves ResX and ResY unset.
            Select Case My.Settings.Resolution
                Case "640 x 480"
                    ResX = "640"
                    ResY = "480"
                Case "800 x 600"
                    ResX = "800"
                    ResY = "600"
                Case "1024 x 768"
                    ResX = "1024"
                    ResY = "768"
                Case "1280 x 800"
                    ResX = "1280"
                    ResY = "800"
                Case "1280 x 1024"
                    ResX = "1280"
                    ResY = "1024"
                Case "1600 x 1200"
                    ResX = "1600"
                    ResY = "1200"
                Case "1280 x 720"
                    ResX = "1280"
                    ResY = "720"
                Case "1680 x 1050"
                    ResX = "1680"
                    ResY = "1050"
                Case "1920 x 1080"
                    ResX = "1920"
                    ResY = "1080"
            End Select


            FormsCollection.Forms.Add(rdpForm)
            rdpForm.Text = TempFormTT
            ' Auto-size sizes the form to the primary screen bounds, caps it there through
            ' MaximumSize, and switches the client to full screen after Show.
            If CBool(My.Settings.AutoSize) Then
                rdpForm.Width = Screen.PrimaryScreen.Bounds.Width
                rdpForm.Height = Screen.PrimaryScreen.Bounds.Height
                screenSize.Width = rdpForm.Width
                screenSize.Height = rdpForm.Height
                rdpForm.MaximumSize = screenSize
                rdpForm.Controls.Add(rdpclient)
                rdpForm.Show()
                RDPClient.FullScreen = True
            Else
                rdpForm.WindowState = FormWindowState.Normal
                rdpForm.FormBorderStyle = FormBorderStyle.Sizable
                ' Adds the window frame to the requested client size so the client area matches
                ' the resolution. Example: ResX "1024" with a 300-wide form whose client area is
                ' 284 gives 1024 + 16 = 1040. VB converts the string to a number for the addition.
                rdpForm.Width = (ResX + (rdpForm.Width - rdpForm.ClientRectangle.Width))
                rdpForm.Height = (ResY + (rdpForm.Height - rdpForm.ClientRectangle.Height))
                screenSize.Width = rdpForm.Width
                screenSize.Height = rdpForm.Height
                ' MaximumSize equal to the computed size stops the user from enlarging the window
                ' past the remote desktop.
                rdpForm.MaximumSize = screenSize
                rdpForm.Controls.Add(rdpclient)
                rdpForm.Show()
                ' DesktopLocation is set after Show, which places the window at the top-left of
                ' the working area.
                rdpForm.DesktopLocation = New Point(0, 0)
            End If
            ' FullScreenTitle takes the starred title, matching the form caption.
            RDPClient.FullScreenTitle = TempFormTT
            rdpForm.Tag = "QuickConnect"
        End If

        ' Unlike the tab path, the client is not docked before this call; GetRdpValuesQC sets Dock
        ' = Fill itself on both the SSH and the direct branch.
        RDPClient = GetRdpValuesQC(reconnect, CredGuid, TempFormTT, TempFormServer, RDPClient)

        ' Windowed sessions leave focus where it is, which overrides the True that GetRdpValuesQC
        ' sets.
        RDPClient.AdvancedSettings2.GrabFocusOnConnect = False 'don't grab the keyboard/mouse
        RDPClient.AdvancedSettings.EncryptionEnabled = 1
        RDPClient.Connect()
    End Sub
    ''' <summary>
    ''' Opens the saved connection for the tree's selected node in its own window. Size comes from
    ''' the caller, or from the node when ResolutionX is empty, or from the primary screen when
    ''' Autosize is set. On reconnect ReconnectParent must be the rdpForm itself, and its Tag path
    ''' reselects the node so GetRdpValues reads the right database row.
    ''' </summary>
    Public Shared Sub ConnectNewForm(Optional ByVal reconnect As Boolean = False, Optional ByVal ReconnectParent As Object = Nothing, Optional ByVal ResolutionX As String = "", Optional ByVal ResolutionY As String = "", Optional ByVal Autosize As Boolean = False)
        Dim RDPClient As New myRdpClient
        Dim rdpForm As New rdpForm
        Dim screenSize As System.Drawing.Size
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        If reconnect = True Then
            ' The reconnect form replaces the one created above, and that new instance is not
            ' used.
            rdpForm = ReconnectParent
            rdpForm.Controls.Add(rdpclient) 'add rdpclient to form
            ' Must happen before GetRdpValues, which reads Main.TreeView1.SelectedNode rather than
            ' taking a node argument.
            Main.TreeView1.SelectedPath = rdpForm.Tag ' select the node this form belongs to
            node = Main.TreeView1.SelectedNode 'reset node to select node
            ' A form that is not visible gets its client put into full screen instead of being
            ' shown as a window.
            If rdpForm.Visible = False Then
                RDPClient.FullScreen = True
            End If
        Else
            FormsCollection.Forms.Add(rdpForm)
            ' The caption is the node text, with " - " and the description appended when one
            ' exists.
            If node.Description = "" Then
                rdpForm.Text = node.Text
            Else
                rdpForm.Text = node.Text + " - " + node.Description
            End If
            If Autosize = True Then
                ' The screen sizes are stored into the String parameters and converted back to
                ' numbers for the form size and, further down, for DesktopWidth and DesktopHeight.
                ResolutionX = Screen.PrimaryScreen.Bounds.Width
                ResolutionY = Screen.PrimaryScreen.Bounds.Height
                rdpForm.Width = ResolutionX
                rdpForm.Height = ResolutionY
                screenSize.Width = rdpForm.Width
                screenSize.Height = rdpForm.Height
                rdpForm.MaximumSize = screenSize
                rdpForm.Controls.Add(rdpclient)
                rdpForm.Show()
                rdpForm.DesktopLocation = New Point(0, 0)
                RDPClient.FullScreen = True
                ' Maximized is set after Show and full screen so the form covers the screen.
                rdpForm.WindowState = FormWindowState.Maximized
            Else
                ' An empty ResolutionX marks a call without an explicit size, so both values are
                ' taken from the node; Convert.ToInt32 throws if the node's values are not
                ' numeric.
                If ResolutionX = "" Then 'advanced menu
                    ResolutionX = Convert.ToInt32(node.ResolutionX)
                    ResolutionY = Convert.ToInt32(node.ResolutionY)
                End If
                rdpForm.WindowState = FormWindowState.Normal
                rdpForm.FormBorderStyle = FormBorderStyle.Sizable
                ' Same frame-adding arithmetic as QuickConnectNewForm, so the client area equals
                ' the requested resolution.
                rdpForm.Width = (ResolutionX + (rdpForm.Width - rdpForm.ClientRectangle.Width))
                rdpForm.Height = (ResolutionY + (rdpForm.Height - rdpForm.ClientRectangle.Height))
                screenSize.Width = rdpForm.Width
                screenSize.Height = rdpForm.Height
                rdpForm.MaximumSize = screenSize
                rdpForm.Controls.Add(rdpclient)
                rdpForm.Show()
                rdpForm.DesktopLocation = New Point(0, 0)
            End If
        End If

        ' GetRdpValues sets its own desktop size from the database, and the next two lines
        ' override it with the size this window was built for.
        RDPClient = GetRdpValues(RDPClient)

        RDPClient.DesktopWidth = ResolutionX
        RDPClient.DesktopHeight = ResolutionY
        RDPClient.FullScreenTitle = RDPClient.Name
        ' RDPClient.Name is the connection's Name column, so the "QuickConnect" tag applies only
        ' when that stored name starts with "*". Otherwise the Tag holds the node's tree path,
        ' which a reconnect uses to reselect the node.
        If RDPClient.Name.StartsWith("*") Then 'quick connect
            rdpForm.Tag = "QuickConnect"
        Else 'regular connection
            rdpForm.Tag = Main.TreeView1.SelectedNode.FullPath
            ' The node's Tag records that its session runs in a separate window, as ConnectTab
            ' records "tab".
            Main.TreeView1.SelectedNode.Tag = "fullscreen"
        End If
        RDPClient.AdvancedSettings2.GrabFocusOnConnect = False 'don't grab the keyboard/mouse
        ' Icon image 5 is assigned to the node for both its normal and selected states once a
        ' session is started.
        Main.TreeView1.SelectedNode.ImageIndex = 5
        Main.TreeView1.SelectedNode.SelectedImageIndex = 5
        RDPClient.AdvancedSettings.EncryptionEnabled = 1
        RDPClient.Connect()
    End Sub
    ''' <summary>
    ''' Opens the saved connection for the selected tree node inside a tab. On reconnect
    ''' ReconnectParent is the existing TabPage and the node must already be selected; otherwise a
    ''' new tab is built whose Tag holds the node's full path. GetRdpValues supplies the settings,
    ''' then the description is copied to the tooltip and the node.
    ''' </summary>
    Public Shared Sub ConnectTab(Optional ByVal reconnect As Boolean = False, Optional ByVal ReconnectParent As TabPage = Nothing)
        Dim RDPClient As New myRdpClient
        Dim newTab As TabPage
        ' The node is captured before anything changes; GetRdpValues still reads SelectedNode
        ' itself, so both must refer to the same node.
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        If reconnect = True Then
            newTab = ReconnectParent
            newTab.Controls.Add(RDPClient) 'add rdpclient to tabpage
        Else
            newTab = New TabPage
            newTab.Text = node.Text
            newTab.BorderStyle = BorderStyle.Fixed3D
            newTab.Tag = Main.TreeView1.SelectedNode.FullPath
            Main.TreeView1.SelectedNode.Tag = "tab"
            newTab.ContextMenuStrip = Main.TabContextMenu
            newTab.Controls.Add(RDPClient) 'add rdpclient to tab
            RDPClient.Dock = DockStyle.Fill
            Main.TabControl1.TabPages.Add(newTab)
            ' Selecting the new tab before GetRdpValues matters when AutoSize is on, because the
            ' desktop size is read from the selected tab.
            Main.TabControl1.SelectedIndex = Main.TabControl1.TabPages.Count - 1 'select the tab we just added
        End If

        RDPClient = GetRdpValues(RDPClient)
        newTab.ToolTipText = RDPClient.Description 'set tooltip
        ' The description just read from the database is written back onto the node.
        node.Description = RDPClient.Description
        RDPClient.AdvancedSettings2.GrabFocusOnConnect = True 'grab the keyboard/mouse
        ovFunctions.ovAdd()
        ' Reindexing follows ovAdd only on reconnect, matching QuickConnectTab.
        If reconnect = True Then ovFunctions.ovReIndex()
        Main.TreeView1.SelectedNode.ImageIndex = 5
        Main.TreeView1.SelectedNode.SelectedImageIndex = 5
        RDPClient.AdvancedSettings.EncryptionEnabled = 1
        RDPClient.Connect()
    End Sub
    ''' <summary>
    ''' Reads the selected node's row from the connections table and applies it to RdpClient. Any
    ''' column that is missing or fails to convert falls back to My.Settings. Credentials come from
    ''' the row, or from the parent row when InheritCredentials is "true", and an SSH-enabled
    ''' credential set sends the client through a local tunnel on a random port. The RdpClient
    ''' argument must be supplied; it is changed in place and returned.
    ''' </summary>
    Private Shared Function GetRdpValues(Optional ByVal RdpClient As myRdpClient = Nothing) As myRdpClient
        Dim Connect_Console As Boolean
        Dim Connect_Name As String
        Dim Connect_Server As String
        Dim Connect_Port As String
        Dim Connect_Credentials As String
        Dim Connect_Credential As String 'from db
        Dim Connect_Password As String = ""
        Dim Connect_Username As String
        Dim Connect_Domain As String
        Dim Connect_Use_SSH As String
        Dim Connect_SSHSettings As String
        Dim Connect_Hostname As String
        Dim Connect_GatewayUsername As String
        Dim Connect_GatewayPassword As String
        Dim Connect_Gateway_Domain As String
        Dim Connect_UseGateway As String
        Dim Connect_SSHHost As String
        Dim Connect_SSHPort As String
        Dim Connect_SSHUser As String
        Dim Connect_SSHPWord As String
        Dim Connect_Separate_Window As Boolean
        Dim Connect_AudioSetting As Integer
        Dim Connect_ResX, Connect_ResY As String
        Dim Connect_AutoSize As Boolean
        Dim Connect_LocalDrives As Boolean
        Dim Connect_Printer As Boolean
        Dim Connect_Serial As Boolean
        Dim Connect_SmartCard As Boolean
        Dim Connect_Clipboard As String
        Dim Connect_Color As Integer
        Dim Connect_keyboard As Integer
        Dim Connect_DesktopBackground As Integer
        Dim Connect_ShowContentsWhenDragging As Integer
        Dim Connect_Themes As Integer
        Dim Connect_BitmapCaching As Integer
        Dim ConCredUseParent As Boolean
        ' Ticks Mod Int32.MaxValue is always below Int32.MaxValue, so CInt cannot overflow.
        Dim randGen As New Random(CInt(DateTime.Now.Ticks Mod Int32.MaxValue)) 'seed with the current time
        ' The upper bound of Next is exclusive, giving a local tunnel port from 10000 to 32000;
        ' the port is used only when SSH is on.
        Dim rand_port = randGen.Next(10000, 32001)
        Dim plinkProcessID As String
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        ' The connection stays open until after the loop, and the parent-credentials query runs on
        ' it while the main reader is still open.
        Dim cn As New SQLite.SQLiteConnection
        cn.ConnectionString = Main.myDataSource
        Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
        cn.Open()
        cmd.CommandText = "select * from connections where id=@id"
        ' node.ID selects the row; if none matches, the loop body never runs and every Connect_
        ' value keeps its default.
        cmd.Parameters.AddWithValue("@id", CStr(node.ID))
        Dim reader As SQLite.SQLiteDataReader = cmd.ExecuteReader
        While reader.Read
            Connect_Name = reader("Name")
            Connect_Server = reader("ServerName")
            ' Description is written straight onto the client, and ConnectTab later copies it to
            ' the tab tooltip and the node.
            RDPClient.Description = reader("Description")
            Connect_Console = Convert.ToBoolean(reader("Console"))
            Try
                ' A DBNull or non-numeric Port makes Convert.ToInt32 throw, and the RDPPort
                ' setting is used instead; the same Try/Catch fallback covers the columns below.
                Connect_Port = Convert.ToInt32(reader("Port"))
            Catch ex As Exception
                Connect_Port = My.Settings.RDPPort
            End Try
            ' Only the exact strings "true" and "false" are matched; any other value leaves
            ' Connect_Credentials unset.
            Select Case reader("InheritCredentials")
                Case "true"
                    ConCredUseParent = True
                    Dim cmd_parentid As SQLite.SQLiteCommand = cn.CreateCommand
                    ' Reads the parent connection's own credentials column; only one level is
                    ' followed, so a parent that itself inherits contributes whatever is stored in
                    ' its column.
                    cmd_parentid.CommandText = "select credentials from connections where id=@parentid"
                    cmd_parentid.Parameters.AddWithValue("@parentid", CStr(node.ParentID))
                    Dim reader_parentid As SQLite.SQLiteDataReader = cmd_parentid.ExecuteReader
                    While reader_parentid.Read
                        ' A NULL parent column becomes an empty string rather than leaving the
                        ' variable unset.
                        If IsDBNull(reader_parentid("credentials")) Then
                            Connect_Credentials = ""
                        Else
                            Connect_Credentials = reader_parentid("credentials")
                        End If
                    End While
                    reader_parentid.Close()
                    cmd_parentid.Dispose()
                Case "false"
                    ConCredUseParent = False
                    Connect_Credentials = reader("credentials")
            End Select
            Try
                Connect_Separate_Window = Convert.ToBoolean(reader("SeparateWindow"))
            Catch ex As Exception
                Connect_Separate_Window = My.Settings.FullScreen
            End Try
            Try
                Connect_AutoSize = Convert.ToBoolean(reader("AutoSize"))
            Catch ex As Exception
                Connect_AutoSize = My.Settings.AutoSize
            End Try
            Try
                Connect_LocalDrives = Convert.ToBoolean(reader("LocalDrives"))
            Catch ex As Exception
                Connect_LocalDrives = My.Settings.LocalDrives
            End Try
            Try
                Connect_Printer = Convert.ToBoolean(reader("Printer"))
            Catch ex As Exception
                Connect_Printer = My.Settings.Printer
            End Try
            Try
                Connect_Serial = Convert.ToBoolean(reader("Serial"))
            Catch ex As Exception
                Connect_Serial = My.Settings.Serial
            End Try
            Try
                Connect_SmartCard = Convert.ToBoolean(reader("SmartCard"))
            Catch ex As Exception
                Connect_SmartCard = My.Settings.SmartCard
            End Try
            Try
                ' Stored audio may be the boolean form "true"/"false" or a numeric "0" to "2"
                ' string. "true" maps to 0 and "false" to 2, and the fallback applies the same
                ' mapping to the Audio setting.
                Select Case reader("Audio")
                    Case "true"
                        Connect_AudioSetting = 0
                    Case "false"
                        Connect_AudioSetting = 2
                    Case "0"
                        Connect_AudioSetting = 0
                    Case "1"
                        Connect_AudioSetting = 1
                    Case "2"
                        Connect_AudioSetting = 2
                End Select
            Catch ex As Exception
                Select Case My.Settings.Audio
                    Case "true"
                        Connect_AudioSetting = 0
                    Case "false"
                        Connect_AudioSetting = 2
                    Case "0"
                        Connect_AudioSetting = 0
                    Case "1"
                        Connect_AudioSetting = 1
                    Case "2"
                        Connect_AudioSetting = 2
                End Select
            End Try
            Try
                ' Convert.ToBoolean returns a Boolean, which is stored in its string form in
                ' Connect_Clipboard.
                Connect_Clipboard = Convert.ToBoolean(reader("ClipBoard"))
            Catch ex As Exception
                Connect_Clipboard = My.Settings.Clipboard
            End Try
            Try
                Connect_Color = Convert.ToInt32(reader("colors"))
            Catch ex As Exception
                Connect_Color = My.Settings.Colors
            End Try
            Try
                ' Resolution has no fallback: on failure ResX and ResY stay unset, which matters
                ' only when AutoSize is off and they are converted to Int32.
                Connect_ResX = reader("ResolutionX")
                Connect_ResY = reader("ResolutionY")
            Catch ex As Exception

            End Try
            Try
                Connect_keyboard = Convert.ToInt32(reader("keyboard"))
            Catch ex As Exception
                Connect_keyboard = My.Settings.Keyboard
            End Try
            Try
                ' Each display feature maps to 0 when enabled and to its own nonzero value when
                ' disabled (1, 2 and 8), and the three are summed into PerformanceFlags below.
                Select Case reader("DesktopBackground")
                    Case "false"
                        Connect_DesktopBackground = 1
                    Case "true"
                        Connect_DesktopBackground = 0
                End Select
            Catch ex As Exception
                Select Case My.Settings.DesktopBackground
                    Case "false"
                        Connect_DesktopBackground = 1
                    Case "true"
                        Connect_DesktopBackground = 0
                End Select
            End Try
            Try
                Select Case reader("ShowContentsDrag")
                    Case "false"
                        Connect_ShowContentsWhenDragging = 2
                    Case "true"
                        Connect_ShowContentsWhenDragging = 0
                End Select
            Catch ex As Exception
                Select Case My.Settings.ShowContentsDrag
                    Case "false"
                        Connect_ShowContentsWhenDragging = 2
                    Case "true"
                        Connect_ShowContentsWhenDragging = 0
                End Select
            End Try
            Try

                Select Case reader("Themes")
                    Case "false"
                        Connect_Themes = 8
                    Case "true"
                        Connect_Themes = 0
                End Select
            Catch ex As Exception
                Select Case My.Settings.Themes
                    Case "false"
                        Connect_Themes = 8
                    Case "true"
                        Connect_Themes = 0

                End Select
            End Try
            Try
                ' Bitmap caching maps the other way round: "true" gives 1 and "false" gives 0.
                Select Case reader("BitmapCaching")
                    Case "false"
                        Connect_BitmapCaching = 0
                    Case "true"
                        Connect_BitmapCaching = 1
                End Select
            Catch ex As Exception
                Select Case My.Settings.BitmapCaching
                    Case "false"
                        Connect_BitmapCaching = 0
                    Case "true"
                        Connect_BitmapCaching = 1

                End Select
            End Try
        End While
        reader.Close()
        cmd.Dispose()
        cn.Close()
        ' The credential GUID actually used, whether inherited or direct, is recorded on the
        ' client.
        RdpClient.CredGuid = Connect_Credentials
        ' A stored colour depth of 0 is replaced by the Colors setting when that is 8, 15, 16 or
        ' 24; any other setting keeps 0.
        If Connect_Color = 0 Then
            Select Case My.Settings.Colors
                Case 8
                    Connect_Color = 8
                Case 15
                    Connect_Color = 15
                Case 16
                    Connect_Color = 16
                Case 24
                    Connect_Color = 24
            End Select
        End If
        'get credentials for connection
        GetCredentials(Connect_Credentials, Connect_Credential, Connect_Username, Connect_Password, Connect_Domain, Connect_Use_SSH, Connect_SSHSettings, Connect_Hostname, Connect_GatewayUsername, Connect_GatewayPassword, Connect_Gateway_Domain, Connect_UseGateway)
        'decrypt sshsettings
        If Connect_Use_SSH = "true" Then
            GetSSHValues(Connect_SSHSettings, Connect_SSHHost, Connect_SSHPort, Connect_SSHUser, Connect_SSHPWord)
        End If
        If Connect_Use_SSH = "true" Then
            RdpClient.Server = "127.0.0.1"
            RdpClient.AdvancedSettings6.RDPPort = rand_port
            RdpClient.Dock = DockStyle.Fill
            ' DisconnectedText shows the SSH message while sshConnect runs and is set back to
            ' "Disconnected" once the call returns.
            RdpClient.DisconnectedText = "Attempting to connect to SSH server"
            SSH.sshConnect(Connect_SSHPort, Connect_SSHUser, Connect_SSHPWord, rand_port, Connect_Server, Connect_Port, Connect_SSHHost, plinkProcessID)
            ' Tag holds the plink process id for SSH sessions and "" otherwise, so code reading
            ' Tag can tell the two kinds of session apart.
            RdpClient.Tag = plinkProcessID
            RdpClient.DisconnectedText = "Disconnected"
        Else
            RdpClient.Server = Connect_Server
            RdpClient.AdvancedSettings6.RDPPort = Connect_Port
            RdpClient.Tag = ""
            RdpClient.Dock = DockStyle.Fill
        End If
        RdpClient.ConnectingText = "Connecting"
        RdpClient.Name = Connect_Name
        RdpClient.AdvancedSettings2.ConnectToServerConsole = Connect_Console
        RdpClient.AdvancedSettings6.ConnectToAdministerServer = Connect_Console
        RdpClient.UserName = Connect_Username
        RdpClient.AdvancedSettings2.ClearTextPassword = Connect_Password
        RdpClient.Domain = Connect_Domain
        RdpClient.AdvancedSettings2.RedirectDrives = Connect_LocalDrives
        RdpClient.AdvancedSettings2.RedirectPrinters = Connect_Printer
        RdpClient.AdvancedSettings2.RedirectPorts = Connect_Serial
        RdpClient.AdvancedSettings2.RedirectSmartCards = Connect_SmartCard
        RdpClient.SecuredSettings2.AudioRedirectionMode = Connect_AudioSetting
        RdpClient.ColorDepth = Connect_Color
        RdpClient.SecuredSettings2.KeyboardHookMode = Connect_keyboard
        ' Summing works because 1, 2 and 8 are separate bits. Example: background off, dragging on
        ' and themes off give 1 + 0 + 8 = 9, and all three on give 0.
        RdpClient.AdvancedSettings2.PerformanceFlags = Connect_DesktopBackground + Connect_ShowContentsWhenDragging + Connect_Themes
        RdpClient.AdvancedSettings2.BitmapPersistence = Connect_BitmapCaching
        RdpClient.AdvancedSettings3.EnableAutoReconnect = True 'reconnect if disconnected
        'gateway
        If Connect_UseGateway = "true" Then
            RdpClient.TransportSettings2.GatewayHostname = Connect_Hostname
            RdpClient.TransportSettings2.GatewayUsername = Connect_GatewayUsername
            RdpClient.TransportSettings2.GatewayPassword = Connect_GatewayPassword
            RdpClient.TransportSettings2.GatewayDomain = Connect_Gateway_Domain
            RdpClient.TransportSettings2.GatewayCredsSource = 0
            RdpClient.TransportSettings2.GatewayUsageMethod = 2
            RdpClient.TransportSettings2.GatewayProfileUsageMethod = 1
        End If
        ' A fixed size uses the stored resolution. Auto-size takes the selected tab's client area,
        ' so Main.TabControl1 needs a selected tab here.
        If Connect_AutoSize = False Then
            RdpClient.DesktopWidth = Convert.ToInt32(Connect_ResX)
            RdpClient.DesktopHeight = Convert.ToInt32(Connect_ResY)
            RdpClient.AdvancedSettings2.SmartSizing = True
        Else
            RdpClient.DesktopHeight = Main.TabControl1.SelectedTab.ClientSize.Height
            RdpClient.DesktopWidth = Main.TabControl1.SelectedTab.ClientSize.Width
            RdpClient.AdvancedSettings2.SmartSizing = True
        End If
        RdpClient.AdvancedSettings2.GrabFocusOnConnect = True
        RdpClient.AdvancedSettings7.EnableCredSspSupport = True
        Return RdpClient
    End Function
    ''' <summary>
    ''' Quick-connect counterpart of GetRdpValues. Every option comes from My.Settings instead of a
    ''' database row, and the server and name come from the caller. The credential set is chosen
    ''' from the toolbar's credentials box or, on reconnect, from CredGuid. The SSH, gateway and
    ''' sizing steps match GetRdpValues.
    ''' </summary>
    Private Shared Function GetRdpValuesQC(Optional ByVal Reconnect As Boolean = False, Optional ByVal CredGuid As String = Nothing, Optional ByVal ConName As String = Nothing, Optional ByVal ConServer As String = Nothing, Optional ByVal RdpClient As myRdpClient = Nothing) As myRdpClient
        Dim Connect_Separate_Window As Boolean
        Dim Connect_Port As String
        Dim Connect_Console As Boolean
        Dim Connect_LocalDrives As Boolean
        Dim Connect_Printer As Boolean
        Dim Connect_Serial As Boolean
        Dim Connect_SmartCard As Boolean
        Dim Connect_Clipboard As String
        Dim Connect_Credentials As String
        Dim Connect_Credential As String 'from db
        Dim Connect_Username As String
        Dim Connect_Password As String = ""
        Dim Connect_Domain As String
        Dim Connect_Use_SSH As String
        Dim Connect_SSHSettings As String
        Dim Connect_Hostname As String
        Dim Connect_GatewayUsername As String
        Dim Connect_GatewayPassword As String
        Dim Connect_Gateway_Domain As String
        Dim Connect_UseGateway As String
        Dim Connect_SSHHost As String
        Dim Connect_SSHPort As String
        Dim Connect_SSHUser As String
        Dim Connect_SSHPWord As String
        Dim Connect_AudioSetting As Integer
        Dim Connect_Color As Integer
        Dim Connect_Keyboard As Integer
        Dim Connect_DesktopBackground As Integer
        Dim Connect_ShowContentsWhenDragging As Integer
        Dim Connect_Themes As Integer
        Dim Connect_BitmapCaching As Integer
        Dim Connect_AutoSize As Boolean
        Dim plinkProcessID As String

        ' Same seeding and 10000 to 32000 port range as GetRdpValues.
        Dim randGen As New Random(CInt(DateTime.Now.Ticks Mod Int32.MaxValue)) 'seed with the current time
        Dim rand_port = randGen.Next(10000, 32001)

        Dim myconfig As My.MySettings = My.Settings
        Connect_Console = Convert.ToBoolean(myconfig.Console)
        Connect_LocalDrives = Convert.ToBoolean(myconfig.LocalDrives)
        Connect_Serial = Convert.ToBoolean(myconfig.Serial)
        Connect_Printer = Convert.ToBoolean(myconfig.Printer)
        Connect_Clipboard = Convert.ToBoolean(myconfig.Clipboard)
        Connect_SmartCard = Convert.ToBoolean(myconfig.SmartCard)
        Select Case myconfig.Audio
            Case "true"
                Connect_AudioSetting = 0
            Case "false"
                Connect_AudioSetting = 2
            Case "0"
                Connect_AudioSetting = 0
            Case "1"
                Connect_AudioSetting = 1
            Case "2"
                Connect_AudioSetting = 2
        End Select
        ' Unlike GetRdpValues there is no Try here, so a non-numeric RDPPort setting throws out of
        ' this method.
        Connect_Port = Convert.ToInt32(myconfig.RDPPort)
        ' The Keyboard setting's "0", "1" and "2" are remapped to hook modes 2, 0 and 1; any other
        ' value leaves 0.
        Select Case myconfig.Keyboard
            Case "0"
                Connect_Keyboard = 2
            Case "1"
                Connect_Keyboard = 0
            Case "2"
                Connect_Keyboard = 1
        End Select
        Select Case myconfig.Colors
            Case 8
                Connect_Color = 8
            Case 15
                Connect_Color = 15
            Case 16
                Connect_Color = 16
            Case 24
                Connect_Color = 24
        End Select
        Dim ResX As String, ResY As String
        ' Same resolution table as QuickConnectNewForm; an unlisted text leaves ResX and ResY
        ' unset for the fixed-size branch below.
        Select Case myconfig.Resolution
            Case "640 x 480"
                ResX = "640"
                ResY = "480"
            Case "800 x 600"
                ResX = "800"
                ResY = "600"
            Case "1024 x 768"
                ResX = "1024"
                ResY = "768"
            Case "1280 x 800"
                ResX = "1280"
                ResY = "800"
            Case "1280 x 1024"
                ResX = "1280"
                ResY = "1024"
            Case "1600 x 1200"
                ResX = "1600"
                ResY = "1200"
            Case "1280 x 720"
                ResX = "1280"
                ResY = "720"
            Case "1680 x 1050"
                ResX = "1680"
                ResY = "1050"
            Case "1920 x 1080"
                ResX = "1920"
                ResY = "1080"
        End Select
        Connect_Separate_Window = Convert.ToBoolean(myconfig.FullScreen)
        Connect_AutoSize = Convert.ToBoolean(myconfig.AutoSize)

        ' LCase makes these comparisons case-insensitive, e.g. "False" becomes "false";
        ' GetRdpValues compares the raw value instead.
        Select Case LCase(myconfig.DesktopBackground)
            Case "false"
                Connect_DesktopBackground = 1
            Case "true"
                Connect_DesktopBackground = 0
        End Select
        Select Case LCase(myconfig.ShowContentsDrag)
            Case "false"
                Connect_ShowContentsWhenDragging = 2
            Case "true"
                Connect_ShowContentsWhenDragging = 0
        End Select
        Select Case LCase(myconfig.Themes)
            Case "false"
                Connect_Themes = 8
            Case "true"
                Connect_Themes = 0
        End Select
        Select Case LCase(myconfig.BitmapCaching)
            Case "false"
                Connect_BitmapCaching = 0
            Case "true"
                Connect_BitmapCaching = 1
        End Select
        ' This only clears the local reference; the settings object itself is unaffected.
        myconfig = Nothing
        If Reconnect = False Then 'initial connect
            ' Index 0 of the credentials box is the current Windows user: only the domain is
            ' filled, and Connect_Credentials stays unset.
            If Main.QuickConnectCredentials.SelectedIndex = 0 Then
                'Use Current User
                Connect_Domain = Environment.UserDomainName
            Else
                ' "-" selects no credentials: the all-zero GUID makes GetCredentials blank the
                ' username, password and domain.
                If Main.QuickConnectCredentials.Text = "-" Then
                    'No Credentials
                    Connect_Credentials = "00000000-0000-0000-0000-000000000000"
                Else
                    Dim cn As New SQLite.SQLiteConnection
                    cn.ConnectionString = Main.myDataSource
                    cn.Open()
                    Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                    ' Credentials are looked up by display name; with duplicate names the last row
                    ' read wins, and with no match the GUID stays unset.
                    cmd.CommandText = "select guid from credentials where name=@name"
                    cmd.Parameters.AddWithValue("@name", Main.QuickConnectCredentials.Text)
                    Dim reader As SQLite.SQLiteDataReader = cmd.ExecuteReader
                    While reader.Read
                        Connect_Credentials = reader("guid")
                    End While
                    reader.Close()
                    cmd.Dispose()
                    cn.Close()
                End If
                RdpClient.CredGuid = Connect_Credentials
            End If
        ElseIf Reconnect = True Then
            ' Reconnects skip the toolbar and reuse the GUID passed in, so the session keeps its
            ' original credentials even if the toolbar selection has changed.
            Connect_Credentials = CredGuid
            RdpClient.CredGuid = Connect_Credentials
        End If

        If Connect_Color = 0 Then
            Select Case My.Settings.Colors
                Case 8
                    Connect_Color = 8
                Case 15
                    Connect_Color = 15
                Case 16
                    Connect_Color = 16
                Case 24
                    Connect_Color = 24
            End Select
        End If
        'get credentials for connection
        GetCredentials(Connect_Credentials, Connect_Credential, Connect_Username, Connect_Password, Connect_Domain, Connect_Use_SSH, Connect_SSHSettings, Connect_Hostname, Connect_GatewayUsername, Connect_GatewayPassword, Connect_Gateway_Domain, Connect_UseGateway)
        'decrypt sshsettings
        If Connect_Use_SSH = "true" Then
            GetSSHValues(Connect_SSHSettings, Connect_SSHHost, Connect_SSHPort, Connect_SSHUser, Connect_SSHPWord)
        End If

        ' Same tunnel arrangement as GetRdpValues, except that the remote server is the caller's
        ' ConServer.
        If Connect_Use_SSH = "true" Then
            RdpClient.Server = "127.0.0.1"
            RdpClient.AdvancedSettings2.RDPPort = rand_port
            RdpClient.Dock = DockStyle.Fill
            RdpClient.DisconnectedText = "Attempting to connect to SSH server"
            SSH.sshConnect(Connect_SSHPort, Connect_SSHUser, Connect_SSHPWord, rand_port, ConServer, Connect_Port, Connect_SSHHost, plinkProcessID)
            RdpClient.Tag = plinkProcessID
            RdpClient.DisconnectedText = "Disconnected"
        Else
            RdpClient.Server = ConServer
            RdpClient.AdvancedSettings2.RDPPort = Connect_Port
            RdpClient.Tag = ""
            RdpClient.Dock = DockStyle.Fill
        End If
        RdpClient.ConnectingText = "Connecting"
        ' Name is the starred title, e.g. "*srv01"; the leading star is what marks a quick-connect
        ' client.
        RdpClient.Name = ConName
        RdpClient.AdvancedSettings2.ConnectToServerConsole = Connect_Console
        RdpClient.UserName = Connect_Username
        RdpClient.AdvancedSettings2.ClearTextPassword = Connect_Password
        RdpClient.Domain = Connect_Domain
        RdpClient.AdvancedSettings2.RedirectDrives = Connect_LocalDrives
        RdpClient.AdvancedSettings2.RedirectPrinters = Connect_Printer
        RdpClient.AdvancedSettings2.RedirectPorts = Connect_Serial
        RdpClient.AdvancedSettings2.RedirectSmartCards = Connect_SmartCard
        RdpClient.SecuredSettings2.AudioRedirectionMode = Connect_AudioSetting
        RdpClient.ColorDepth = Connect_Color
        RdpClient.SecuredSettings2.KeyboardHookMode = Connect_Keyboard
        RdpClient.AdvancedSettings2.PerformanceFlags = Connect_DesktopBackground + Connect_ShowContentsWhenDragging + Connect_Themes
        RdpClient.AdvancedSettings2.BitmapPersistence = Connect_BitmapCaching
        RdpClient.AdvancedSettings3.EnableAutoReconnect = True 'reconnect if disconnected
        'gateway
        If Connect_UseGateway = "true" Then
            RdpClient.TransportSettings2.GatewayHostname = Connect_Hostname
            RdpClient.TransportSettings2.GatewayUsername = Connect_GatewayUsername
            RdpClient.TransportSettings2.GatewayPassword = Connect_GatewayPassword
            RdpClient.TransportSettings2.GatewayDomain = Connect_Gateway_Domain
            RdpClient.TransportSettings2.GatewayCredsSource = 0
            RdpClient.TransportSettings2.GatewayUsageMethod = 2
            RdpClient.TransportSettings2.GatewayProfileUsageMethod = 1
        End If
        ' A fixed size comes from the Resolution setting table, and auto-size uses the selected
        ' tab, as in GetRdpValues.
        If Connect_AutoSize = False Then
            RdpClient.DesktopWidth = Convert.ToInt32(ResX)
            RdpClient.DesktopHeight = Convert.ToInt32(ResY)
            RdpClient.AdvancedSettings2.SmartSizing = True
        Else
            RdpClient.DesktopHeight = Main.TabControl1.SelectedTab.ClientSize.Height
            RdpClient.DesktopWidth = Main.TabControl1.SelectedTab.ClientSize.Width
            RdpClient.AdvancedSettings2.SmartSizing = True
        End If
        RdpClient.AdvancedSettings2.GrabFocusOnConnect = True
        RdpClient.AdvancedSettings7.EnableCredSspSupport = True
        Return RdpClient

    End Function

End Class

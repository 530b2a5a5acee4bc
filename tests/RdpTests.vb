Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' RDP sessions against a TCP listener on 127.0.0.1 standing for the
''' server. The client posts its disconnects to the UI thread, so the checks pump messages.
''' </summary>
Public Class RdpTests
    Implements IDisposable

    ''' <summary>
    ''' One listener per test instance plays the RDP server. Port 0 picks a free port, which is read
    ''' back after Start.
    ''' </summary>
    Private ReadOnly server As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly port As Integer

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test gets its own listener, data
    ''' folder, rows and settings.
    ''' </summary>
    Public Sub New()
        server.Start()
        port = CType(server.LocalEndpoint, IPEndPoint).Port
        NewDataFolder()
        dbFunctions.CheckRDPGatewayDB()
        ' Two credentials: alice with domain LAB and bob with none. Connection rows refer to them
        ' by their Guid strings.
        Exec("insert into Credentials (id, Name, Guid, UserName, Password, Domain, UseSSH, UseGateway, ParentID) values " &
             "(2, 'alice-cred', 'g-alice', 'alice', '', 'LAB', 'false', 'false', 1), (3, 'bob-cred', 'g-bob', 'bob', '', '', 'false', 'false', 1)")
        ' Folder Lab carries bob's credential, which a row that inherits receives instead of its
        ' own.
        Exec("insert into Connections (id, Type, Name, Description, Credentials, ParentID, OrderBy) values (2, 'Folder', 'Lab', '', 'g-bob', 1, 1)")
        ' web01 uses alice directly, db01 inherits from Lab, and win01 uses alice but opens in a
        ' separate window.
        AddConnection(3, "web01", "g-alice", "false", "false")
        AddConnection(4, "db01", "00000000-0000-0000-0000-000000000000", "true", "false")
        AddConnection(5, "win01", "g-alice", "false", "true")
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
        ' Full screen is switched off, and the default RDP port is set to the listener's port for
        ' every test.
        Dim config = MyRemoteDesktop.My.MySettingsProperty.Settings
        config.FullScreen = "false"
        config.RDPPort = CStr(port)
    End Sub

    ''' <summary>
    ''' Main and its tab control outlive each test. Resetting to the first page and an empty
    ''' Overview gives later tests the counts they assert, such as Items(0) and one thumbnail.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        ' Disposing a page removes it from TabPages, so index 1 is taken again until only the
        ' first page is left.
        While Main.TabControl1.TabPages.Count > 1
            Main.TabControl1.TabPages(1).Dispose()
        End While
        Main.Overview.Items.Clear()
        Main.OverviewImages.Images.Clear()
    End Sub

    Private Sub AddConnection(id As Integer, name As String, credentials As String, inherit As String, separate As String)
        Exec("insert into Connections (id, Type, Name, Description, Credentials, ServerName, AutoSize, Console, InheritCredentials, ResolutionX, ResolutionY, Port, SeparateWindow, ParentID, OrderBy, Protocol) values " &
             $"({id}, 'Connection', '{name}', 'about {name}', '{credentials}', '127.0.0.1', 'false', 'false', '{inherit}', '1024', '768', '{port}', '{separate}', 2, {id}, 'RDP')")
    End Sub

    ''' <summary>
    ''' Accepts the next client and returns the user name of its mstshash cookie. A client that closes
    ''' without sending (the SSH tunnel's port probes) is passed over.
    ''' </summary>
    Private Function Accept(ByRef client As TcpClient) As String
        ' Waiting with messages pumped lets the client's UI-thread work go ahead until its
        ' connection is queued.
        PumpUntil(Function() server.Pending())
        client = server.AcceptTcpClient()
        Dim stream = client.GetStream()
        ' With a 5 s read timeout, a client that never finishes its first line makes the read
        ' throw instead of hanging the test.
        stream.ReadTimeout = 5000
        Dim received As New StringBuilder
        ' Reads byte by byte up to the first CRLF, which ends the cookie. For "...Cookie:
        ' mstshash=alice" plus CRLF, the 17 characters of the prefix are skipped and TrimEnd
        ' strips the CRLF, leaving "alice".
        While Not received.ToString().EndsWith(vbCrLf)
            Dim b As Integer = stream.ReadByte()
            ' -1 means the client closed without sending. Recursing accepts the next client into
            ' the same ByRef variable.
            If b < 0 Then Return Accept(client)
            received.Append(ChrW(b))
        End While
        Dim text As String = received.ToString()
        Return text.Substring(text.IndexOf("Cookie: mstshash=") + 17).TrimEnd()
    End Function

    Private Shared Function SelectNode(path As String) As TreeNode
        ' Main's tree selects by a slash path. The node returned is the one the program's commands
        ' act on.
        Main.TreeView1.SelectedPath = path
        Return Main.TreeView1.SelectedNode
    End Function

    Private Shared Function TabOf(path As String) As TabPage
        ' Compares each page's Tag with the path and returns Nothing when no tab is open for it.
        Return Main.TabControl1.TabPages.Cast(Of TabPage).FirstOrDefault(Function(t) t.Tag = path)
    End Function

    Private Shared Function WindowOf(path As String) As Form
        ' Only rdpForm windows count, so another open form with the same Tag is passed over.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f Is rdpForm AndAlso f.Tag = path)
    End Function

    <Fact>
    Public Sub ConnectInTab_SendsOwnOrFolderUser_ThumbnailAndIcon5()
        Dim web As TcpClient = Nothing, db As TcpClient = Nothing
        Dim node = SelectNode("Connections/Lab/web01")
        Main.rdpConnect()
        ' web01 sends its own user, and its tab is titled with the node's name.
        Assert.Equal("alice", Accept(web))
        Assert.Equal("web01", TabOf(node.FullPath).Text)
        Assert.Equal(5, node.ImageIndex)
        ' One thumbnail image and one Overview item per session, named after the node.
        Assert.Equal(1, Main.OverviewImages.Images.Count)
        Assert.Equal("web01", Main.Overview.Items(0).Text)
        SelectNode("Connections/Lab/db01")
        Main.rdpConnect()
        ' db01 inherits, so Lab's bob is sent rather than any user of its own.
        Assert.Equal("bob", Accept(db))
        Assert.Equal(2, Main.Overview.Items.Count)
    End Sub

    <Fact>
    Public Sub NewWindowAt800x600_AndSeparateWindowRow()
        Dim web As TcpClient = Nothing, win As TcpClient = Nothing
        Dim node = SelectNode("Connections/Lab/web01")
        ' The 800x600 entry opens a window whose client control is 800 by 600 and sets the node's
        ' Tag to "fullscreen".
        cMenuFunctions.X600ToolStripMenuItem()
        Assert.Equal("alice", Accept(web))
        Dim window = WindowOf(node.FullPath)
        Assert.Equal(New Drawing.Size(800, 600), window.Controls(0).Size)
        Assert.Equal("fullscreen", node.Tag)
        SelectNode("Connections/Lab/win01")
        Main.rdpConnect()
        ' win01 is stored as a separate window, so plain rdpConnect opens a window too and no tab.
        Assert.Equal("alice", Accept(win))
        Assert.NotNull(WindowOf("Connections/Lab/win01"))
        Assert.Null(TabOf("Connections/Lab/win01"))
        ' Each Disconnect acts on the selected node, so the node is selected again before each
        ' one.
        SelectNode("Connections/Lab/win01")
        cMenuFunctions.DisconnectToolStripMenuItem()
        SelectNode("Connections/Lab/web01")
        cMenuFunctions.DisconnectToolStripMenuItem()
        Assert.Null(WindowOf(node.FullPath))
    End Sub

    ''' <summary>
    ''' A full-screen window turned into a tab stays full screen; leaving full screen there finds a tab
    ''' page as the client's parent. The stand-in raises OnLeaveFullScreenMode from a posted call, whose
    ''' exceptions Mono drops: a handler added after the program's shows that the program's ran through.
    ''' </summary>
    <Fact>
    Public Sub FullScreenWindowTurnedIntoTab_LeavesFullScreenInItsTab()
        Dim web As TcpClient = Nothing
        Dim node = SelectNode("Connections/Lab/web01")
        cMenuFunctions.FullscreenToolStripMenuItem()
        Assert.Equal("alice", Accept(web))
        Dim window = WindowOf(node.FullPath)
        Dim client As myRdpClient = window.Controls(0)
        ' The full-screen form is found by two traits: no border, and the client's FullScreenTitle
        ' as its text.
        Dim full = Application.OpenForms.Cast(Of Form).First(Function(f) f.FormBorderStyle = FormBorderStyle.None AndAlso f.Text = client.FullScreenTitle)
        ' The window's Convert to Tab button, then Ctrl+Alt+Break in the full-screen session.
        GetType(rdpForm).GetMethod("t_MinTrayBtnClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window, {Nothing, EventArgs.Empty})
        ' After the conversion, the same client control sits in the node's tab page.
        Assert.Same(TabOf(node.FullPath), client.Parent)
        Dim handled As Boolean = False
        AddHandler client.OnLeaveFullScreenMode, Sub() handled = True
        ' OnKeyDown is invoked on the full-screen form with Ctrl, Alt and Pause, the key that
        ' Break shares.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(full, {New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.Pause)})
        PumpUntil(Function() handled)
        ' Full screen is left and the client stays in its tab, not moved back to a window.
        Assert.False(client.FullScreen)
        Assert.Same(TabOf(node.FullPath), client.Parent)
    End Sub

    <Fact>
    Public Sub ReconnectInSameTab_DisconnectAndDroppedServerCloseTab()
        Dim first As TcpClient = Nothing, second As TcpClient = Nothing, third As TcpClient = Nothing
        Dim node = SelectNode("Connections/Lab/web01")
        Main.rdpConnect()
        Accept(first)
        Dim tab = TabOf(node.FullPath)
        ' Reconnect reuses the tab. The first connection is closed, which the zero-byte read
        ' shows, and the tab ends with the new client as its only control.
        cMenuFunctions.ReconnectToolStripMenuItem()
        Assert.Equal("alice", Accept(second))
        Assert.Equal(0, first.GetStream().Read(New Byte(0) {}, 0, 1))
        PumpUntil(Function() tab.Controls.Count = 1)
        Assert.Same(tab, TabOf(node.FullPath))
        ' When the server side drops, the program itself must close the tab, set icon 4 and empty
        ' the Overview.
        second.Close()
        PumpUntil(Function() TabOf(node.FullPath) Is Nothing)
        Assert.Equal(4, node.ImageIndex)
        Assert.Equal(0, Main.Overview.Items.Count)
        ' The node is selected again before the third connect, since commands act on the
        ' selection.
        SelectNode(node.FullPath)
        Main.rdpConnect()
        Accept(third)
        ' An explicit Disconnect removes the tab at once, with no waiting, and the server reads
        ' the close.
        cMenuFunctions.DisconnectToolStripMenuItem()
        Assert.Null(TabOf(node.FullPath))
        Assert.Equal(0, third.GetStream().Read(New Byte(0) {}, 0, 1))
        Assert.Equal(4, node.ImageIndex)
    End Sub

    <Fact>
    Public Sub DetachToWindow_ReachedByReconnectAndDisconnect()
        Dim first As TcpClient = Nothing, second As TcpClient = Nothing
        Dim node = SelectNode("Connections/Lab/web01")
        Main.rdpConnect()
        Accept(first)
        Dim client = TabOf(node.FullPath).Controls(0)
        ' Called on the type, not an instance. It moves the connected client out of its tab into
        ' an rdpForm tagged with the node's path.
        myRdpClient.DetachTab()
        Dim window = WindowOf(node.FullPath)
        Assert.Same(window, client.Parent)
        Assert.Null(TabOf(node.FullPath))
        SelectNode(node.FullPath)
        cMenuFunctions.ReconnectToolStripMenuItem()
        Assert.Equal("alice", Accept(second))
        ' In a window, Reconnect swaps the client control in that same window for a new one.
        PumpUntil(Function() window.Controls.Count = 1 AndAlso window.Controls(0) IsNot client)
        cMenuFunctions.DisconnectToolStripMenuItem()
        ' Disconnect closes the whole window, not just its client.
        Assert.True(window.IsDisposed)
        Assert.Equal(4, node.ImageIndex)
    End Sub

    <Fact>
    Public Sub QuickConnect_WithNoneAndSavedCredential_ThenDisconnect()
        Dim plain As TcpClient = Nothing, saved As TcpClient = Nothing
        Main.QuickConnectCredentials.PerformClick()
        ' A server name of spaces only must open nothing, leaving only the first page.
        Main.QuickConnectServer.Text = "  "
        Main.QuickConnect.PerformClick()
        Assert.Equal(1, Main.TabControl1.TabPages.Count)
        Main.QuickConnectServer.Text = "127.0.0.1"
        Main.QuickConnect.PerformClick()
        ' With no saved credential chosen, the cookie carries an empty user name.
        Assert.Equal("", Accept(plain))
        ' A quick-connect tab is titled with the server name after a "*".
        Assert.Equal("*127.0.0.1", Main.TabControl1.SelectedTab.Text)
        Main.QuickConnectCredentials.SelectedItem = "alice-cred"
        Main.QuickConnectServer.Text = "localhost"
        Main.QuickConnect.PerformClick()
        Assert.Equal("alice", Accept(saved))
        ' A saved credential chosen by name sends its user. The tab is tagged "QuickConnect"
        ' rather than a tree path.
        Assert.Equal("QuickConnect", Main.TabControl1.SelectedTab.Tag)
        Main.pQuickDisconnect()
        Assert.Equal(0, saved.GetStream().Read(New Byte(0) {}, 0, 1))
        Assert.Equal(2, Main.TabControl1.TabPages.Count)
    End Sub

    Private Shared Sub Sh(command As String)
        ' Runs the command through /bin/sh -c with the command quoted as a single argument. A
        ' non-zero exit fails the test with the command as the message.
        Using shell = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/bin/sh", "-c " & SSH.QuoteArgument(command)) With {.UseShellExecute = False})
            shell.WaitForExit()
            Assert.True(shell.ExitCode = 0, command)
        End Using
    End Sub

    ''' <summary>
    ''' Credentials with "Use SSH tunnel" make the program start plink with a -L forward to
    ''' Debian's sshd (started here on a free loopback port, own host key, a throwaway user whose
    ''' password holds a colon, the stored SSH settings' field separator) and connect the client
    ''' through it; Disconnect ends that plink.
    ''' </summary>
    <Fact>
    Public Sub SshTunnel_CarriesTheSession_DisconnectEndsPlink()
        ' Binding to port 0 and releasing it yields a free loopback port for sshd to take.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim sshPort As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "mrdsshd-" & Guid.NewGuid().ToString("N"))
        Try
            ' The user is created only when missing, so runs on the same machine don't fail at
            ' useradd. Its password "tunnel:pw" holds a colon.
            Sh("id -u mrdcolon >/dev/null 2>&1 || (useradd -M mrdcolon && echo mrdcolon:tunnel:pw | chpasswd)")
            ' sshd runs with an empty config from /dev/null, a fresh ed25519 host key, and a pid
            ' file in the temp folder used to stop it afterwards.
            Sh($"mkdir -p /run/sshd {folder} && ssh-keygen -q -t ed25519 -N '' -f {folder}/key && " &
               $"/usr/sbin/sshd -f /dev/null -h {folder}/key -o PidFile={folder}/pid -o ListenAddress=127.0.0.1:{sshPort} -o PasswordAuthentication=yes")
            ' Waits up to 5 s (50 × 0.1 s) for the pid file, then logs in once with plink and
            ' answers y, so the new host key is accepted before the program's own plink connects.
            Sh($"for i in $(seq 50); do [ -s {folder}/pid ] && break; sleep 0.1; done; echo y | plink -ssh -P {sshPort} 127.0.0.1 -l mrdcolon -pw tunnel:pw exit")
            ' The settings string, host, port, user, password and a final "false" joined by
            ' colons, is encrypted with the current user's name and SID. This is the form the
            ' SSHSettings column holds.
            Dim settings As String = SHA1.Encrypt($"127.0.0.1:{sshPort}:mrdcolon:tunnel:pw:false", Global.System.Security.Principal.WindowsIdentity.GetCurrent().Name, SHA1.UserSID(), "SHA1", 2, "@1B2c3D4e5F6g7H8", 256)
            Exec("insert into Credentials (id, Name, Guid, UserName, Password, Domain, UseSSH, SSHSettings, UseGateway, ParentID) values " &
                 $"(4, 'tunnel-cred', 'g-tunnel', 'carol', '', '', 'true', '{settings}', 'false', 1)")
            AddConnection(6, "tunneled", "g-tunnel", "false", "false")
            TreeViewLoad.CredentialsLoadSQL()
            TreeViewLoad.ConnectionsLoadSQL()
            Dim through As TcpClient = Nothing
            Dim node = SelectNode("Connections/Lab/tunneled")
            Main.rdpConnect()
            ' The credential's own user, carol, reaches the listener through the tunnel.
            Assert.Equal("carol", Accept(through))
            Dim client As myRdpClient = TabOf(node.FullPath).Controls(0)
            ' The client went to plink's local port; its Tag is the id of the plink the program started.
            Assert.NotEqual(port, client.AdvancedSettings6.RDPPort)
            ' The client's Tag is parsed as plink's process id, so the process can be watched
            ' running and then exiting.
            Dim plink = Diagnostics.Process.GetProcessById(CInt(client.Tag))
            Assert.False(plink.HasExited)
            cMenuFunctions.DisconnectToolStripMenuItem()
            ' Allows plink up to 5 s to exit after Disconnect.
            Assert.True(plink.WaitForExit(5000))
        Finally
            ' Kills sshd only when its pid file is non-empty, then removes the folder. This runs
            ' even when the test failed.
            Sh($"[ ! -s {folder}/pid ] || kill $(cat {folder}/pid); rm -rf {folder}")
        End Try
    End Sub
End Class

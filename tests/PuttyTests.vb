Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>PuTTY protocols: a RAW session in a tab through plink (stubs/plink.exe).</summary>
Public Class PuttyTests
    ''' <summary>
    ''' The listener plays the RAW server. ConnectRaw starts it, and it is stopped once plink's
    ''' single connection is accepted.
    ''' </summary>
    Private Listener As TcpListener
    ''' <summary>
    ''' The connection's node, kept so tests can check its icon and Tag and find its page by
    ''' FullPath.
    ''' </summary>
    Private Node As MyRemoteDesktop.TreeNode

    ' A RAW connection row to a listener on 127.0.0.1, its node selected, connected as a double-click does.
    Private Function ConnectRaw() As TcpClient
        NewDataFolder()
        ' Port 0 lets the system pick a free port. The port goes into both the row's Port and its
        ' name: port 40123 gives the node "raw40123".
        Listener = New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Exec("insert into Connections (Type, Name, Description, Credentials, ServerName, InheritCredentials, Port, SeparateWindow, AutoSize, ParentID, OrderBy, Protocol, PuttySession) values ('Connection', 'raw" & port & "', '', '00000000-0000-0000-0000-000000000000', '127.0.0.1', 'false', '" & port & "', 'false', 'false', 1, 0, 'RAW', '')")
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
        Main.TreeView1.SelectedPath = "Connections/raw" & port
        Node = Main.TreeView1.SelectedNode
        ' rdpConnect acts on the selected node, so the selection has to come first.
        Main.rdpConnect()
        ' Waiting until plink's connection is queued means AcceptTcpClient returns at once instead
        ' of blocking the UI thread.
        WaitFor(Function() Listener.Pending)
        Dim client As TcpClient = Listener.AcceptTcpClient()
        ' Only one connection is expected, so the listener closes right away. The window half of
        ' the Disconnect All test opens a new one on the same port.
        Listener.Stop()
        Return client
    End Function

    ''' <summary>
    ''' Pumps messages every 20 ms so UI-thread work such as creating or removing pages can happen
    ''' while waiting. After 10 s it stops and asserts the condition, so a timeout fails the test
    ''' instead of hanging it.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(10)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    Private Function SessionPage() As TabPage
        For Each page As TabPage In Main.TabControl1.TabPages
            ' A session page's Tag holds the node's full path. Nothing is returned once no page
            ' matches, as after a disconnect.
            If page.Tag = Node.FullPath Then Return page
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub RawTab_ShowsWhatTheListenerSends_AndSendsATypedLine()
        Using client As TcpClient = ConnectRaw()
            ' The session page's first control is the terminal TextBox.
            Dim box As TextBox = SessionPage().Controls(0)
            ' Icon 5 and the Tag "tab" are what a node connected in a tab shows.
            Assert.Equal(5, Node.ImageIndex)
            Assert.Equal("tab", Node.Tag)
            Dim stream As NetworkStream = client.GetStream()
            ' 20 bytes: the 19 characters of the message plus the line feed.
            stream.Write(Text.Encoding.ASCII.GetBytes("hello from listener" & vbLf), 0, 20)
            WaitFor(Function() box.Text.Contains("hello from listener"))

            box.AppendText("typed line")
            ' The text is appended directly, and then the protected OnKeyPress is invoked with a
            ' carriage return, which sends the line without the form being shown.
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(vbCr)})
            stream.ReadTimeout = 10000
            Dim reader As New StreamReader(stream)
            ' ReadLine drops the line ending, so the typed text comes back alone.
            Assert.Equal("typed line", reader.ReadLine())
            Main.pDisconnect()
        End Using
    End Sub

    <Fact>
    Public Sub Disconnect_EndsPlink_RemovesThePage_AndSetsIcon4()
        Using client As TcpClient = ConnectRaw()
            Dim page As TabPage = SessionPage()
            ' The count before disconnecting, so the test can check that exactly one Overview
            ' entry goes.
            Dim entries As Integer = Main.Overview.Items.Count
            Main.pDisconnect()
            Assert.True(page.IsDisposed)
            Assert.Null(SessionPage())
            Assert.Equal(4, Node.ImageIndex)
            Assert.Equal(entries - 1, Main.Overview.Items.Count)
            ' plink is gone: the listener's side reads the end of the stream.
            client.GetStream().ReadTimeout = 10000
            ' A read returning 0 means plink closed its end. The 10 s timeout makes a still-open
            ' connection fail the test rather than hang it.
            Assert.Equal(0, client.GetStream().Read(New Byte(0) {}, 0, 1))
        End Using
    End Sub

    ' Disconnect All on the Connections root: the session's page or window goes, plink ends, icon 4.
    Private Sub DisconnectAllEnds(closed As Control, client As TcpClient)
        Main.TreeView1.SelectedPath = "Connections"
        ' Disconnect All acts on the selected node, here the root, so it reaches the session below
        ' it.
        cMenuFunctions.DisconnectAllToolStripMenuItem()
        Assert.True(closed.IsDisposed)
        Assert.Equal(4, Node.ImageIndex)
        client.GetStream().ReadTimeout = 10000
        Assert.Equal(0, client.GetStream().Read(New Byte(0) {}, 0, 1))
    End Sub

    <Fact>
    Public Sub DisconnectAll_EndsPlinkInATabAndInAWindow()
        Using client As TcpClient = ConnectRaw()
            DisconnectAllEnds(SessionPage(), client)
        End Using
        ' The same row again, now in a window: its name carries the listener's port.
        Listener = New TcpListener(IPAddress.Loopback, CInt(Node.Text.Substring(3)))
        Listener.Start()
        Main.TreeView1.SelectedNode = Node
        ' The 800x600 entry opens the same row in a separate rdpForm window instead of a tab.
        cMenuFunctions.X600ToolStripMenuItem()
        WaitFor(Function() Listener.Pending)
        Using client As TcpClient = Listener.AcceptTcpClient()
            Listener.Stop()
            DisconnectAllEnds(Application.OpenForms.Cast(Of Form).First(Function(f) TypeOf f Is rdpForm AndAlso f.Tag = Node.FullPath), client)
        End Using
    End Sub

    <Fact>
    Public Sub PlinkEndingByItself_RemovesThePage_AndSetsIcon4()
        Dim client As TcpClient = ConnectRaw()
        Dim page As TabPage = SessionPage()
        ' Closing the listener's side ends plink's connection. The program has to notice on its
        ' own, with no command issued.
        client.Close()
        ' The page goes later, on the UI thread, so the test waits for it with messages pumped.
        WaitFor(Function() page.IsDisposed)
        Assert.Null(SessionPage())
        Assert.Equal(4, Node.ImageIndex)
    End Sub
End Class

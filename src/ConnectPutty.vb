Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' A session over one of PuTTY's protocols (SSH1, SSH2, Telnet, RAW, Serial, Rlogin) for the
''' selected node's row. plink runs with redirected input and output; a multiline TextBox filling
''' the page shows what it prints and sends each line typed into it. Docking that TextBox to Bottom
''' ends plink and removes its page, which is how Main.Disconnect ends a session.
''' </summary>
Public Class ConnectPutty
    Private WithEvents Terminal As TextBox
    Private Plink As Process
    ' Text before this position came from plink; what follows is the line being typed.
    Private InputStart As Integer
    ' Set once the session is ended from here, so plink's exit does no second clean-up.
    Private Ended As Boolean

    Public Sub ConnectTab(reconnect As Boolean, tabPage As TabPage)
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Dim description As String = ""
        Dim arguments As String = GetPlinkArguments(node, description)
        If reconnect = False Then
            tabPage = New TabPage
            tabPage.Text = node.Text
            tabPage.BorderStyle = BorderStyle.Fixed3D
            tabPage.Tag = node.FullPath
            node.Tag = "tab"
            Main.TabControl1.TabPages.Add(tabPage)
        End If
        tabPage.ContextMenuStrip = Main.TabContextMenu
        tabPage.ToolTipText = description
        node.Description = description
        AddTerminal(tabPage)
        Dim tabs As System.Windows.Forms.TabControl = tabPage.Parent
        tabs.SelectedTab = tabPage
        ' Only a page of the main window has an Overview entry.
        If tabs Is Main.TabControl1 Then ovFunctions.ovAdd()
        node.ImageIndex = 5
        node.SelectedImageIndex = 5
        Start(arguments)
    End Sub

    ''' <summary>
    ''' Opens the session in an rdpForm whose first control is a TabControl with one page, at a
    ''' client size of width x height; an empty width (the Fullscreen item) opens it maximized.
    ''' The menu flag tells a Connect New Window item from a SeparateWindow row; both open alike.
    ''' </summary>
    Public Sub ConnectForm(width As String, height As String, menu As Boolean)
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        Dim description As String = ""
        Dim arguments As String = GetPlinkArguments(node, description)
        Dim form As New rdpForm
        Dim page As New TabPage
        FormsCollection.Forms.Add(form)
        If description = "" Then
            form.Text = node.Text
        Else
            form.Text = node.Text + " - " + description
        End If
        page.Text = node.Text
        page.Tag = node.FullPath
        page.ContextMenuStrip = Main.TabContextMenu
        node.Description = description
        AddTerminal(page)
        NewWindowTabs(form).TabPages.Add(page)
        form.Tag = node.FullPath
        node.Tag = "fullscreen"
        form.FormBorderStyle = FormBorderStyle.Sizable
        If width = "" Then
            form.Bounds = Screen.PrimaryScreen.Bounds
            form.WindowState = FormWindowState.Maximized
        Else
            form.WindowState = FormWindowState.Normal
            form.ClientSize = New Size(CInt(width), CInt(height))
        End If
        form.Show()
        node.ImageIndex = 5
        node.SelectedImageIndex = 5
        Start(arguments)
    End Sub

    ''' <summary>
    ''' Moves the selected session page into a window of the page's size, as myRdpClient.DetachTab
    ''' does for RDP.
    ''' </summary>
    Public Shared Sub DetachTab()
        Dim myTab As TabPage = Main.TabControl1.SelectedTab
        Dim focus As Integer = Main.TabControl1.SelectedIndex
        Dim myChildform As New rdpForm
        FormsCollection.Forms.Add(myChildform)
        myChildform.Text = myTab.Text
        myChildform.FormBorderStyle = FormBorderStyle.Sizable
        myChildform.ClientSize = myTab.Size
        myChildform.Tag = myTab.Tag
        Try
            Main.TreeView1.SelectedPath = myTab.Tag
            Main.TreeView1.SelectedNode.Tag = "fullscreen"
        Catch
        End Try
        ovFunctions.ovRemove(focus)
        Dim tabs As TabControl = NewWindowTabs(myChildform)
        ' Under Mono a page moved into a control without a handle stays unpainted: show first.
        myChildform.Show()
        Main.TabControl1.TabPages.Remove(myTab)
        tabs.TabPages.Add(myTab)
    End Sub

    Private Shared Function NewWindowTabs(form As Form) As TabControl
        Dim tabs As New TabControl
        tabs.Dock = DockStyle.Fill
        tabs.TabsVisible = False
        form.Controls.Add(tabs)
        Return tabs
    End Function

    ''' <summary>
    ''' plink's arguments from the node's row: protocol, PuttySession, Port, ServerName, and the
    ''' user name and password of its credentials, its own or its folder's.
    ''' </summary>
    Private Function GetPlinkArguments(node As TreeNode, ByRef description As String) As String
        Dim row As DataRow = ConnectionSettings.GetTable("select * from connections where id=@id", New Dictionary(Of String, Object) From {{"@id", CStr(node.ID)}}).Rows(0)
        Dim protocol As String = row("Protocol").ToString, server As String = row("ServerName").ToString
        Dim port As String = row("Port").ToString, session As String = row("PuttySession").ToString
        Dim credentials As String = row("Credentials").ToString
        description = row("Description").ToString
        If row("InheritCredentials").ToString = "true" Then
            credentials = Convert.ToString(ConnectionSettings.RunSql("select credentials from connections where id=@parentid", New Dictionary(Of String, Object) From {{"@parentid", CStr(node.ParentID)}}))
        End If

        Dim name As String = "", username As String = "", password As String = "", domain As String = ""
        Dim usessh As String = "", sshsettings As String = "", gwhost As String = "", gwuser As String = "", gwpassword As String = "", gwdomain As String = "", usegw As String = ""
        If credentials <> "" And credentials <> "00000000-0000-0000-0000-000000000000" Then
            ConnectRDP.pGetCredentials(credentials, name, username, password, domain, usessh, sshsettings, gwhost, gwuser, gwpassword, gwdomain, usegw)
        End If

        ' SSH runs with -T, no pseudo-terminal: the TextBox shows plain lines and echoes typing itself.
        Dim arguments As String
        Select Case protocol
            Case "SSH1"
                arguments = "-ssh -1 -T"
            Case "SSH2"
                arguments = "-ssh -2 -T"
            Case "Telnet"
                arguments = "-telnet"
            Case "Serial"
                arguments = "-serial"
            Case "Rlogin"
                arguments = "-rlogin"
            Case Else
                arguments = "-raw"
        End Select
        If session <> "" Then arguments += " -load " + SSH.QuoteArgument(session)
        If port <> "" Then arguments += " -P " + SSH.QuoteArgument(port)
        If username <> "" Then arguments += " -l " + SSH.QuoteArgument(username)
        ' plink refuses -pw for protocols other than SSH.
        If password <> "" And protocol.StartsWith("SSH") Then arguments += " -pw " + SSH.QuoteArgument(password)
        Return arguments + " " + SSH.QuoteArgument(server)
    End Function

    Private Sub AddTerminal(page As TabPage)
        Terminal = New TextBox
        Terminal.Multiline = True
        Terminal.ScrollBars = ScrollBars.Vertical
        Terminal.Font = New Font(FontFamily.GenericMonospace, 9)
        Terminal.Dock = DockStyle.Fill
        page.Controls.Add(Terminal)
    End Sub

    Private Sub Start(arguments As String)
        Plink = Process.Start(New ProcessStartInfo("plink.exe", arguments) With {.UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' The readers hand text to the TextBox through BeginInvoke, which needs its handle.
        Dim handle As IntPtr = Terminal.Handle
        Dim errors As New Thread(Sub() ReadOutput(Plink.StandardError, False))
        Dim output As New Thread(Sub() ReadOutput(Plink.StandardOutput, True))
        errors.IsBackground = True
        output.IsBackground = True
        errors.Start()
        output.Start()
    End Sub

    ' Runs on its own thread. The end of standard output ends the session: plink exits once its
    ' input is closed too (a RAW session whose server closed would otherwise wait for input).
    Private Sub ReadOutput(reader As StreamReader, isOutput As Boolean)
        Dim buffer(1023) As Char
        Try
            Dim count As Integer = reader.Read(buffer, 0, buffer.Length)
            Do While count > 0
                Terminal.BeginInvoke(New Action(Of String)(AddressOf ShowText), New String(buffer, 0, count))
                count = reader.Read(buffer, 0, buffer.Length)
            Loop
            If isOutput Then
                Plink.StandardInput.Close()
                Plink.WaitForExit()
                Terminal.BeginInvoke(New Action(AddressOf PlinkExited))
            End If
        Catch
            ' The TextBox is gone: the session was ended here.
        End Try
    End Sub

    Private Sub ShowText(text As String)
        InputStart = Math.Min(InputStart, Terminal.TextLength)
        Dim typed As String = Terminal.Text.Substring(InputStart)
        Terminal.Select(InputStart, typed.Length)
        Terminal.SelectedText = Regex.Replace(text, "\r?\n", vbCrLf)
        InputStart = Terminal.TextLength
        Terminal.AppendText(typed)
    End Sub

    Private Sub Terminal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Terminal.KeyPress
        InputStart = Math.Min(InputStart, Terminal.TextLength)
        If Terminal.SelectionStart < InputStart Then Terminal.Select(Terminal.TextLength, 0)
        If e.KeyChar = vbBack And Terminal.SelectionStart = InputStart And Terminal.SelectionLength = 0 Then e.Handled = True
        If e.KeyChar <> vbCr Then Exit Sub
        e.Handled = True
        Dim line As String = Terminal.Text.Substring(InputStart)
        Terminal.AppendText(vbCrLf)
        InputStart = Terminal.TextLength
        Try
            Plink.StandardInput.Write(line + vbLf)
            Plink.StandardInput.Flush()
        Catch
        End Try
    End Sub

    ' Main.Disconnect docks the TextBox to Bottom to end the session; its page goes with it.
    Private Sub Terminal_DockChanged(sender As Object, e As EventArgs) Handles Terminal.DockChanged
        If Terminal.Dock <> DockStyle.Bottom Then Exit Sub
        EndPlink()
        RemovePage(Terminal.Parent)
    End Sub

    ' Mono's TabControl throws when a page holding the focus goes: the TabControl takes it first.
    Private Shared Sub RemovePage(page As TabPage)
        page.Parent.Select()
        page.Dispose()
    End Sub

    Private Sub Terminal_Disposed(sender As Object, e As EventArgs) Handles Terminal.Disposed
        EndPlink()
    End Sub

    Private Sub EndPlink()
        Ended = True
        Try
            If Not Plink.HasExited Then Plink.Kill()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' plink ended by itself: as myRdpClient_OnDisconnected does, a tab goes with its Overview
    ''' entry and its node gets icon 4; a window is closed (its Disposed handler sets icon 4).
    ''' </summary>
    Private Sub PlinkExited()
        If Ended Then Exit Sub
        Ended = True
        Dim myTab As TabPage = Terminal.Parent
        Dim myTabs As Control = myTab.Parent
        If myTabs Is Main.TabControl1 Then
            Dim myTreeNode As TreeNode = Main.TreeView1.SelectedNode
            Try
                Main.TreeView1.SelectedPath = myTab.Tag
                Main.TreeView1.SelectedNode.ImageIndex = 4
                Main.TreeView1.SelectedNode.SelectedImageIndex = 4
                Main.TreeView1.SelectedNode = myTreeNode
            Catch
            End Try
            ovFunctions.ovRemove(Main.TabControl1.TabPages.IndexOf(myTab))
            RemovePage(myTab)
            ovFunctions.ovUpdate()
        Else
            RemovePage(myTab)
            myTabs.FindForm().Dispose()
        End If
    End Sub
End Class

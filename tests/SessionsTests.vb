Imports System.Linq
Imports System.Reflection

''' <summary>Terminal-server sessions, read from the wtsapi32 stand-in's files.</summary>
Public Class SessionsTests
    ''' <summary>
    ''' Each line reads id, station, state, user, host, and only sessions 1 and 2 carry a user. The
    ''' trailing empty entry makes the text end in a line feed, so appended lines start on a line of
    ''' their own.
    ''' </summary>
    Private Shared ReadOnly Sessions As String = String.Join(vbLf, {"0,Services,Disconnected,,", "1,Console,Active,alice,ALICE-PC", "2,RDP-Tcp#4,Disconnected,bob,", "65536,RDP-Tcp,Listen,,", ""})

    ''' <summary>Writes the server's sessions file in a fresh folder that the stand-in reads.</summary>
    Private Shared Function SessionsFile(server As String) As String
        ' Every call makes a fresh folder and points the process-wide WTS_SESSIONS_DIR at it. The
        ' variable therefore names the folder written last.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "mrdwts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("WTS_SESSIONS_DIR", folder)
        ' The file is named after the server, so only that server name finds these sessions.
        File.WriteAllText(Path.Combine(folder, server), Sessions)
        Return Path.Combine(folder, server)
    End Function

    <Fact>
    Public Sub Who_OnConnectionNode_ListsUsersSessionsAndRefreshReadsAgain()
        NewDataFolder()
        Dim sessionsPath = SessionsFile("srv15")
        Exec("insert into Connections (Type, Name, Description, Credentials, ServerName, InheritCredentials, ParentID) values ('Connection', 'one', '', '00000000-0000-0000-0000-000000000000', 'srv15', 'false', 1)")
        ' The node is built by hand with only ID and ParentID set. The srv15 in the window title
        ' therefore has to come from the database row.
        Dim node As New MyRemoteDesktop.TreeNode With {.ID = 2, .ParentID = 1}
        Main.TreeView1.Nodes.Add(node)
        Main.TreeView1.SelectedNode = node

        cMenuFunctions.WhoToolStripMenuItem()
        Dim window = Application.OpenForms.OfType(Of TSsessions).Last()
        Try
            Assert.Equal("Terminal Server Sessions on srv15", window.Text)
            Dim rows = window.tsGrid.Rows
            ' The file has four sessions but the grid two rows: the two without a user name are
            ' left out.
            Assert.Equal(2, rows.Count)
            Assert.Equal({"alice", "ALICE-PC", "1", "Active"}, {rows(0).Cells("UserName").Value, rows(0).Cells("HostName").Value, CStr(rows(0).Cells("SessionID").Value), rows(0).Cells("State").Value})
            Assert.Equal({"bob", "2", "Disconnected"}, {rows(1).Cells("UserName").Value, CStr(rows(1).Cells("SessionID").Value), rows(1).Cells("State").Value})

            ' A new line for carol. Refresh has to read the file again, giving three rows with
            ' carol last.
            File.AppendAllText(sessionsPath, "3,RDP-Tcp#5,Active,carol,CAROL-PC" & vbLf)
            window.Refresh.PerformClick()
            Assert.Equal(3, window.tsGrid.Rows.Count)
            Assert.Equal("carol", window.tsGrid.Rows(2).Cells("UserName").Value)
        Finally
            window.Dispose()
            ' Removing the hand-made node keeps it out of the tree for later tests.
            Main.TreeView1.Nodes.Remove(node)
        End Try
    End Sub

    <Fact>
    Public Sub LogoffButton_MenuItemLogsTheSessionOffOnTheTabsServer()
        NewDataFolder()
        Dim sessionsPath = SessionsFile("srv16")
        Dim tab As New TabPage("srv16")
        ' A bare client with only Server and CredGuid set is enough for the log-off button to find
        ' the tab's server.
        tab.Controls.Add(New myRdpClient With {.Server = "srv16", .CredGuid = "00000000-0000-0000-0000-000000000000"})
        Main.TabControl1.TabPages.Add(tab)
        Main.TabControl1.SelectedTab = tab
        ' The button's handler fills its menu and opens it. Timers do not tick in Mono's modal menu
        ' loop, so bob's entry is clicked as the menu opens, and the menu emptied so the loop ends.
        Dim listed As String = ""
        Dim pick As EventHandler = Sub()
                                       Dim items = Main.LogoffMenu.MenuItems.OfType(Of LogoffMenuItem).ToList()
                                       listed = String.Join(",", items.Select(Function(i) i.Text))
                                       ' Clicking bob's item logs off session 2, and clearing the
                                       ' items lets the menu loop end.
                                       items.First(Function(i) i.Text = "2:bob").PerformClick()
                                       Main.LogoffMenu.MenuItems.Clear()
                                   End Sub
        AddHandler Main.LogoffMenu.Popup, pick
        Try
            ' Button.PerformClick needs the window shown: the button's own OnClick raises its Click.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.Logoff, {EventArgs.Empty})
            ' Only sessions with a user are listed, each as "id:user".
            Assert.Equal("1:alice,2:bob", listed)
            Dim lines = File.ReadAllLines(sessionsPath)
            Assert.DoesNotContain(lines, Function(l) l.Contains("bob"))
            ' The file had four lines (the final line feed adds none). With bob's removed, three
            ' are left.
            Assert.Equal(3, lines.Length)
        Finally
            RemoveHandler Main.LogoffMenu.Popup, pick
            Main.TabControl1.TabPages.Remove(tab)
        End Try
    End Sub

    <Fact>
    Public Sub LogoffButtons_OnAPuttyTab_ListNothing()
        ' A PuTTY session's page holds its terminal TextBox, not an RDP client.
        Dim tab As New TabPage("raw16")
        tab.Controls.Add(New TextBox With {.Multiline = True})
        Main.TabControl1.TabPages.Add(tab)
        Main.TabControl1.SelectedTab = tab
        Try
            ' Both the button's menu and the tool strip's drop-down are tried. With a TextBox in
            ' place of an RDP client, neither may list anything.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.Logoff, {EventArgs.Empty})
            Main.LogoffUser.PerformButtonClick()
            Assert.Empty(Main.LogoffMenu.MenuItems)
            Assert.Empty(Main.LogoffUser.DropDownItems)
        Finally
            Main.TabControl1.TabPages.Remove(tab)
        End Try
    End Sub

    <Fact>
    Public Sub ServerWithNoSessionsFile_ShowsUnableToEnumerateAndListsNothing()
        ' The folder gets only srv17's file, so nosuchserver has none there.
        SessionsFile("srv17")
        ' The message box is modal: a timer running inside its loop closes it.
        Dim boxes As Integer = 0
        ' The timer counts each message box it closes, so the test can check exactly one appeared.
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    ' ToList takes a snapshot, since closing a box changes
                                    ' OpenForms during the loop.
                                    For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        boxes += 1
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        ' When the server's sessions cannot be read, GetServerSessions shows one message and
        ' returns Nothing.
        Dim sessions = New TS.RDPUtility().GetServerSessions("nosuchserver")
        ' The timer is disposed before the asserts, so it cannot close boxes from later tests.
        closer.Dispose()
        Assert.Null(sessions)
        Assert.Equal(1, boxes)
    End Sub
End Class

Imports System.Reflection

''' <summary>The tree's right-click menu, sorting, dragging nodes and tabs, copying a server's name and address.</summary>
Public Class TreeTests
    ''' <summary>Connections/Servers holds zeta, alpha, mike; Connections/Lab holds alpha, beta; one credential.</summary>
    Private Shared Sub LoadTree()
        ' Servers gets id 2 and Lab id 3, the ParentID values the tests query by; Servers' OrderBy
        ' puts zeta before alpha, so sorting has something to change, and alpha sits in both
        ' folders for the name-clash checks.
        NewDataFolder()
        Exec("insert into Connections (id, Type, Name, Description, Credentials, ServerName, ParentID, OrderBy) values " &
                    "(2, 'Folder', 'Servers', '', '00000000-0000-0000-0000-000000000000', null, 1, 0), (3, 'Folder', 'Lab', '', '00000000-0000-0000-0000-000000000000', null, 1, 1), " &
                    "(4, 'Connection', 'zeta', '', '00000000-0000-0000-0000-000000000000', 'localhost', 2, 0), (5, 'Connection', 'alpha', '', '00000000-0000-0000-0000-000000000000', '127.0.0.1', 2, 1), " &
                    "(6, 'Connection', 'mike', '', '00000000-0000-0000-0000-000000000000', 'localhost', 2, 2), (7, 'Connection', 'alpha', '', '00000000-0000-0000-0000-000000000000', 'localhost', 3, 0), " &
                    "(8, 'Connection', 'beta', '', '00000000-0000-0000-0000-000000000000', 'localhost', 3, 1);" &
                    "insert into Credentials (id, Name, ParentID, OrderBy) values (2, 'admin', 1, 0)")
        ' Loads both roots from the database into Main.TreeView1, credentials first.
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
    End Sub

    Private Shared Function Node(path As String) As MyRemoteDesktop.TreeNode
        ' Selecting by path is a side effect the helpers rely on: MenuFor and Drop both act on the
        ' current selection.
        Main.TreeView1.SelectedPath = path
        Return Main.TreeView1.SelectedNode
    End Function

    ''' <summary>Selects the node and builds its menu, as MyTreeView.WndProc does on a right-click.</summary>
    Private Shared Function MenuFor(path As String) As ServerContextMenu
        Node(path)
        ' The menu is created only after the node is selected, so its items match that node.
        Main.TreeView1.ContextMenu = New ServerContextMenu()
        Return Main.TreeView1.ContextMenu
    End Function

    Private Shared Function Names(rows As DataTable) As String
        ' Joins the Name column in row order, e.g. "alpha,mike,zeta" for Servers after sorting.
        Return String.Join(",", rows.Rows.Cast(Of DataRow).Select(Function(r) r("Name").ToString()))
    End Function

    Private Shared Sub Drop(dropNode As MyRemoteDesktop.TreeNode, target As MyRemoteDesktop.TreeNode)
        ' The target is given as the selected node, and the event's point is 0,0.
        Main.TreeView1.SelectedNode = target
        Dim drag As New DragEventArgs(New DataObject(dropNode), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
        ' OnDragDrop is not public, so it is reached through reflection with a Move effect.
        GetType(MyTreeView).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.TreeView1, {drag})
    End Sub

    <Fact>
    Public Sub SortAlphabetical_WritesOrderToDbAndChecksItem()
        LoadTree()
        Dim menu = MenuFor("Connections/Servers")
        ' On a folder's menu, item 14 is Sort Alphabetical, unchecked before the first sort.
        Assert.Equal("Sort Alphabetical", menu.MenuItems(14).Text)
        Assert.False(menu.MenuItems(14).Checked)
        menu.MenuItems(14).PerformClick()

        Assert.Equal("alpha,mike,zeta", Names(Query("select Name from Connections where ParentID=2 order by OrderBy")))
        ' The check is read from a freshly built menu, and the reload shows the order came from
        ' OrderBy in the database, not from the old tree.
        Assert.True(MenuFor("Connections/Servers").MenuItems(14).Checked)
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
        Assert.Equal("alpha,mike,zeta", String.Join(",", Node("Connections/Servers").Nodes.Cast(Of MyRemoteDesktop.TreeNode).Select(Function(n) n.Text)))
    End Sub

    <Fact>
    Public Sub DropIntoFolder_WritesNewParentAndOrder()
        LoadTree()
        ' Dropping Lab/beta on the Servers folder puts beta first with OrderBy 0 and moves zeta,
        ' alpha and mike to 1, 2 and 3; Lab keeps only alpha.
        Drop(Node("Connections/Lab/beta"), Node("Connections/Servers"))

        Dim servers = Query("select id, Name, OrderBy from Connections where ParentID=2 order by OrderBy")
        Assert.Equal("beta,zeta,alpha,mike", Names(servers))
        Assert.Equal(New Long() {0, 1, 2, 3}, servers.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("OrderBy"))).ToArray())
        Assert.Equal("alpha", Names(Query("select Name from Connections where ParentID=3")))
        Assert.Equal(2, Node("Connections/Servers/beta").ParentID)
    End Sub

    <Fact>
    Public Sub RefusedDrops_SameNameOwnSubtreeOrOtherRoot()
        LoadTree()
        Dim tree As MyTreeView = Main.TreeView1
        Dim check = Function(name As String, dropNode As MyRemoteDesktop.TreeNode, target As MyRemoteDesktop.TreeNode) As Boolean
                        ' The checks set their third argument ByRef; Invoke writes it back into
                        ' args, so args(2) holds the result.
                        Dim args As Object() = {dropNode, target, False}
                        GetType(MyTreeView).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, args)
                        Return args(2)
                    End Function
        Dim labAlpha = Node("Connections/Lab/alpha")
        Dim servers = Node("Connections/Servers")
        ' Lab/alpha clashes with Servers/alpha whether dropped on the folder or on mike inside it;
        ' on Lab/beta it stays in its own folder, so no clash.
        Assert.True(check("TreeNodeDupeCheck", labAlpha, servers))
        Assert.True(check("TreeNodeDupeCheck", labAlpha, Node("Connections/Servers/mike")))
        Assert.False(check("TreeNodeDupeCheck", labAlpha, Node("Connections/Lab/beta")))
        ' A folder can't go into its own child zeta, but Lab may go into Servers.
        Assert.True(check("TreeNodeChildCheck", servers, Node("Connections/Servers/zeta")))
        Assert.False(check("TreeNodeChildCheck", Node("Connections/Lab"), servers))

        ' A credential dropped among connections is refused without a message, and nothing is written.
        Drop(Node("Credentials/admin"), servers)
        ' Neither the credential's ParentID nor the order in Servers changes.
        Assert.Equal(1L, Query("select ParentID from Credentials where id=2").Rows(0)(0))
        Assert.Equal("zeta,alpha,mike", Names(Query("select Name from Connections where ParentID=2 order by OrderBy")))
    End Sub

    <Fact>
    Public Sub CopyServerNameAndIP_PutThemOnClipboard()
        LoadTree()
        ' Items 8 and 9 copy the server name and the address; zeta's name is localhost, so the
        ' address only has to be a loopback, IPv4 or IPv6.
        MenuFor("Connections/Servers/zeta").MenuItems(8).PerformClick()
        Assert.Equal("localhost", Clipboard.GetText())
        MenuFor("Connections/Servers/zeta").MenuItems(9).PerformClick()
        Assert.True(Net.IPAddress.IsLoopback(Net.IPAddress.Parse(Clipboard.GetText())))
    End Sub

    <Fact>
    Public Sub DisconnectAll_ClosesTheFolderSessionTabs()
        LoadTree()
        For Each path In {"Connections/Servers/zeta", "Connections/Lab/beta"}
            Dim session = Node(path)
            ' ImageIndex 5 marks a session as connected, and the tab's Tag holds the node's full
            ' path, which ties the tab to it.
            session.ImageIndex = 5
            Dim tab As New TabPage(session.Text) With {.Tag = session.FullPath}
            tab.Controls.Add(New myRdpClient())
            Main.TabControl1.TabPages.Add(tab)
        Next
        ' Item 6 on Servers closes zeta's tab only; beta in Lab keeps its tab, and zeta's icon
        ' goes back to 4.
        MenuFor("Connections/Servers").MenuItems(6).PerformClick()

        Assert.Equal({"Overview", "beta"}, Main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
        Assert.Equal(4, Node("Connections/Servers/zeta").ImageIndex)
        ' Removes the leftover beta tab so later tests start with only Overview.
        Main.TabControl1.TabPages.RemoveAt(1)
    End Sub

    <Fact>
    Public Sub DropConnectedConnection_ItsTabFollows_DisconnectClosesIt()
        LoadTree()
        Dim session = Node("Connections/Servers/zeta")
        session.ImageIndex = 5
        Dim tab As New TabPage(session.Text) With {.Tag = session.FullPath}
        tab.Controls.Add(New myRdpClient())
        Main.TabControl1.TabPages.Add(tab)
        Try
            ' After the drop, zeta's path is Connections/Lab/zeta; item 5 on that node closing the
            ' tab shows the tab followed the move.
            Drop(session, Node("Connections/Lab"))
            MenuFor("Connections/Lab/zeta").MenuItems(5).PerformClick()
            Assert.Equal({"Overview"}, Main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
            Assert.Equal(4, Node("Connections/Lab/zeta").ImageIndex)
        Finally
            ' Removes the tab in case Disconnect failed to close it.
            Main.TabControl1.TabPages.Remove(tab)
        End Try
    End Sub

    <Fact>
    Public Sub SwapTabPages_SwapsTabsAndOverviewFollows()
        NewDataFolder()
        Dim tabs = Main.TabControl1
        For Each name In {"alpha", "beta", "mike"}
            tabs.TabPages.Add(New TabPage(name))
            Main.OverviewImages.Images.Add(New Drawing.Bitmap(1, 1))
            Main.Overview.Items.Add(name).ImageIndex = Main.Overview.Items.Count
        Next
        ' Swaps alpha (tab 1) and mike (tab 3), tab 0 being Overview; the Overview list must swap
        ' the same way while image indexes stay 0, 1, 2 by position.
        GetType(MyTabControl.TabControl).GetMethod("SwapTabPages", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tabs, {tabs.TabPages(3), tabs.TabPages(1)})

        Assert.Equal({"Overview", "mike", "beta", "alpha"}, tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
        Assert.Equal({"mike", "beta", "alpha"}, Main.Overview.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal({0, 1, 2}, Main.Overview.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToArray())
        ' Clears tabs, items and images so only Overview is left for other tests.
        While tabs.TabPages.Count > 1 : tabs.TabPages.RemoveAt(1) : End While
        Main.Overview.Items.Clear()
        Main.OverviewImages.Images.Clear()
    End Sub
End Class

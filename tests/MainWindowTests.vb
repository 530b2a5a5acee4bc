''' <summary>Search, Program Defaults, the pinned tree panel and the info bar.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' Runs the optional insert first, then rebuilds the tree from nothing. Clearing the nodes
    ''' keeps nodes left by earlier tests out of it. The Credentials root is added by hand before
    ''' the two loaders run, credentials before connections.
    ''' </summary>
    Private Shared Sub LoadTree(sql As String)
        ' An empty argument skips the insert, so a test can reload the tree from the rows the data
        ' folder already holds.
        If sql <> "" Then Exec(sql)
        Main.TreeView1.Nodes.Clear()
        Main.TreeView1.Nodes.Add("Credentials", "Credentials", 2, 2)
        TreeViewLoad.CredentialsLoadSQL()
        TreeViewLoad.ConnectionsLoadSQL()
    End Sub

    <Fact>
    Public Sub Search_FindsByNameOrServerWithTreePath()
        NewDataFolder()
        ' Lab (id 2) sits under parent 1 and holds web01, while mail sits directly under parent 1.
        ' The expected paths below show parent 1 as the Connections root.
        LoadTree("insert into Connections (id, Type, Name, Description, Credentials, ServerName, ParentID, OrderBy) values " &
                 "(2, 'Folder', 'Lab', '', '00000000-0000-0000-0000-000000000000', null, 1, 0), " &
                 "(3, 'Connection', 'web01', '', '00000000-0000-0000-0000-000000000000', 'web.lan', 2, 0), " &
                 "(4, 'Connection', 'mail', '', '00000000-0000-0000-0000-000000000000', 'smtp.lan', 1, 1)")
        ' "eb0" occurs in web01's name but not in its server web.lan, while "smtp" occurs only in
        ' mail's server smtp.lan. One search therefore matches by name and the other by server.
        For Each search In {"eb0", "smtp"}
            Main.SearchTextBox.Text = search
            Main.SearchButton.PerformClick()
            ' Each search opens another SearchResults form, so Last takes the one just opened. It
            ' is disposed at the end of the pass, so the next pass cannot pick it up.
            Dim results = Application.OpenForms.OfType(Of SearchResults).Last()
            Dim row = results.Results.Rows(0)
            ' The third cell holds the tree path. Swapping the tree's PathSeparator for "/" keeps
            ' the expectation independent of the separator: Connections, separator, mail becomes
            ' "Connections/mail".
            Assert.Equal(If(search = "eb0", "Connections/Lab/web01", "Connections/mail"), row.Cells(2).Value.ToString().Replace(Main.TreeView1.PathSeparator, "/"))
            results.Dispose()
        Next
    End Sub

    ''' <summary>Starts a timer that, inside a modal loop, answers each message box Yes, adding it to boxes, and cancels any other dialog.</summary>
    Private Shared Function AnswerDialogs(boxes As List(Of Form)) As Timer
        ' The timer's ticks arrive through the message loop, so it keeps firing while a modal
        ' dialog's own loop runs inside PerformClick. The 50 ms interval keeps each wait short.
        Dim answers As New Timer With {.Interval = 50}
        AddHandler answers.Tick, Sub()
                                     ' ToList takes a snapshot, since setting DialogResult on a
                                     ' modal form closes it and changes OpenForms during the loop.
                                     For Each dialog In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList()
                                         ' Forms are matched by type name. Only message boxes are
                                         ' recorded, so the list counts messages shown, not other
                                         ' dialogs the timer cancels.
                                         If dialog.GetType().Name = "MessageBoxForm" Then boxes.Add(dialog)
                                         dialog.DialogResult = If(dialog.GetType().Name = "MessageBoxForm", DialogResult.Yes, DialogResult.Cancel)
                                     Next
                                 End Sub
        answers.Start()
        Return answers
    End Function

    <Fact>
    Public Sub Search_WithoutDatabase_ShowsTheErrorThenNotFound()
        NewDataFolder(False)
        Dim boxes As New List(Of Form)
        Dim answers = AnswerDialogs(boxes)
        Try
            Main.SearchTextBox.Text = "web"
            Main.SearchButton.PerformClick()
        Finally
            ' Disposing in Finally stops the timer even when the click throws, so it cannot answer
            ' dialogs opened by later tests.
            answers.Dispose()
        End Try
        ' Exactly two message boxes must have appeared. Each was answered Yes, which let the
        ' search carry on past the first.
        Assert.Equal(2, boxes.Count)
    End Sub

    <Fact>
    Public Sub ProgramDefaults_BrowseCancelledOrDoubledSeparator_KeepsDatabase()
        Dim folder = NewDataFolder()
        LoadTree("insert into Connections (Type, Name, Description, ParentID) values ('Connection', 'kept', '', 1)")
        ' The folder as the program keeps it: StartupPath and a backslash.
        Main.XMLConfigFilePath = folder.TrimEnd(Path.DirectorySeparatorChar) & "\"
        Dim boxes As New List(Of Form)
        Dim answers = AnswerDialogs(boxes)
        Try
            Dim defaults = MyRemoteDesktop.My.MyProject.Forms.Defaults
            defaults.Show()
            defaults.Browse.PerformClick()
            ' The browse dialog is cancelled by the timer, and the path field must come back
            ' unchanged, trailing backslash included.
            Assert.Equal(Main.XMLConfigFilePath, defaults.XMLPathDir.Text)
            ' A second backslash makes the text differ only in form from the current folder. OK
            ' must treat it as the same folder: no message, no lost row.
            defaults.XMLPathDir.Text &= "\"
            defaults.OK.PerformClick()
        Finally
            answers.Dispose()
        End Try
        ' Any message box would have been answered Yes and counted here, so none may have
        ' appeared.
        Assert.Empty(boxes)
        ' The "kept" row inserted before the dialog is still readable, so the database stayed
        ' where it was.
        Assert.Equal(1, Query("select * from Connections where Name='kept'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ProgramDefaults_SaveComesBackAndMovesDatabase()
        Dim oldFolder = NewDataFolder()
        LoadTree("")
        ' A uniquely named temp folder, so the move target never holds a database left by an
        ' earlier run.
        Dim newFolder = Path.Combine(Path.GetTempPath(), "mrdmove-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(newFolder)
        Dim defaults = MyRemoteDesktop.My.MyProject.Forms.Defaults
        defaults.Show()
        defaults.RdpPort.Text = "3390"
        defaults.audio.SelectedIndex = 1
        defaults.XonTABS.Checked = True
        defaults.XMLPathDir.Text = newFolder
        defaults.OK.PerformClick()
        ' One OK press applies all three settings and moves mrd.db. The XonTABS check shows in the
        ' tab control's drawing mode.
        Assert.Equal("3390", MyRemoteDesktop.My.MySettings.Default.RDPPort)
        Assert.Equal(TabDrawMode.OwnerDrawFixed, Main.TabControl1.DrawMode)
        Assert.True(File.Exists(Path.Combine(newFolder, "mrd.db")))
        ' The moved file is read and written at once: a new connection lands in it.
        Main.TreeView1.SelectedPath = "Connections"
        cMenuFunctions.NewConnectionToolStripMenuItem()
        MyRemoteDesktop.My.MyProject.Forms.ConnectionSettings.OK.PerformClick()
        ' No connection row was inserted in this test, so the single row counted is the one just
        ' saved through ConnectionSettings.
        Assert.Equal(1, Query("select * from Connections where Type='Connection'").Rows.Count)
        Assert.StartsWith("Data Source=" & newFolder, Main.myDataSource)
        Assert.False(File.Exists(oldFolder & "mrd.db"))

        ' A fresh Defaults form must read the saved audio choice back. Then XonTABS is switched
        ' off again and confirmed with OK.
        defaults = MyRemoteDesktop.My.MyProject.Forms.Defaults
        defaults.Show()
        Assert.Equal(1, defaults.audio.SelectedIndex)
        defaults.XonTABS.Checked = False
        defaults.OK.PerformClick()
    End Sub

    ''' <summary>The pin button's own handler: PerformClick needs the window shown, and showing it starts the whole program.</summary>
    Private Shared Sub ClickPin()
        ' The non-public handler is looked up by name on Main's type. Renaming it breaks this
        ' lookup at run time, not at compile time. A null sender and empty arguments are passed as
        ' a click would pass them.
        GetType(MyRemoteDesktop.Main).GetMethod("btnPin_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub PinCollapsesAndRestoresTree_InfoBarShowsDescription()
        NewDataFolder()
        LoadTree("")
        ' The width before pinning is kept so the second click can be checked to restore it
        ' exactly.
        Dim width As Integer = Main.Panel1.Width
        ClickPin()
        ' Pinned, the panel narrows to 22 pixels and the setting is stored as the string "true".
        ' Unpinning stores "false".
        Assert.Equal(22, Main.Panel1.Width)
        Assert.Equal("true", MyRemoteDesktop.My.MySettings.Default.ConnectionsPinned)
        ClickPin()
        Assert.Equal(width, Main.Panel1.Width)
        Assert.Equal("false", MyRemoteDesktop.My.MySettings.Default.ConnectionsPinned)

        ' The info bar shows the description of the node the selected page stands for. The page
        ' below is tagged with the same path as the node selected here.
        Main.TreeView1.SelectedPath = "Connections"
        CType(Main.TreeView1.SelectedNode, MyRemoteDesktop.TreeNode).Description = "the root"
        Dim page As New TabPage("Connections") With {.Tag = "Connections"}
        page.Controls.Add(New Label())
        Main.TabControl1.TabPages.Add(page)
        Main.TabControl1.SelectedTab = page
        ' CheckedChanged fires only on a change. Clearing and then setting the box forces the
        ' handler to run and fill the label from the current page.
        Main.InfoCheckbox.Checked = False
        Main.InfoCheckbox.Checked = True
        Assert.Equal("the root", Main.InfoLabel.Text)
        ' Switching the bar off and disposing the page leaves Main as other tests expect it.
        Main.InfoCheckbox.Checked = False
        page.Dispose()
    End Sub
End Class

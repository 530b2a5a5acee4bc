''' <summary>A new or older mrd.db at start, and the saved settings.</summary>
Public Class StartTests
    ''' <summary>
    ''' A fresh data folder with CreateDB must give the Credentials and Connections roots id 1 each,
    ''' and the Connections root the Type "RootFolder"; SQLite integer columns come back as Long,
    ''' hence 1L.
    ''' </summary>
    <Fact>
    Public Sub CreateDB_MakesBothRootsWithIdOne()
        NewDataFolder()
        Dim creds = Query("select id, ParentID from Credentials where Name='Credentials'")
        Dim conns = Query("select id, ParentID, Type from Connections where Name='Connections'")
        Assert.Equal(1L, creds.Rows(0)("id"))
        Assert.Equal(1L, conns.Rows(0)("id"))
        Assert.Equal("RootFolder", conns.Rows(0)("Type"))
    End Sub

    <Fact>
    Public Sub TreeLoads_AfterTheCredentialsRootIsDeleted()
        NewDataFolder()
        ' Reload fills the tree first, so Nodes(0) is the Credentials root when it is selected and
        ' deleted.
        Main.Reload.PerformClick()
        Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0)
        Main.DeleteToolStripButton.PerformClick()
        ' After the second Reload only the Connections root is left, and it must be both the first
        ' node and the selected one.
        Main.Reload.PerformClick()
        Assert.Equal({"Connections"}, Main.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Same(Main.TreeView1.Nodes(0), Main.TreeView1.SelectedNode)
    End Sub

    <Fact>
    Public Sub OlderDatabase_GetsPuttyAndGatewayColumns()
        ' False skips CreateDB, so the tables made next have the older layout, without
        ' PuttySession, Protocol or GatewayHostname; both checks must add those columns.
        NewDataFolder(False)
        Exec("CREATE TABLE Credentials (id integer PRIMARY KEY NOT NULL, Name text NOT NULL, Guid text, UseSSH text, SSHSettings text, Description text, UserName text, Password text, Domain text, PasswordPrompt text, ParentID integer NOT NULL, Sorted text, OrderBy integer);" &
                    "CREATE TABLE Connections (id integer PRIMARY KEY NOT NULL, Type text NOT NULL, Name text NOT NULL, Description text, Credentials text, Sorted text, ServerName text, ParentID integer, OrderBy integer);")
        dbFunctions.CheckPuttyDB()
        dbFunctions.CheckRDPGatewayDB()
        ' The tables have no rows, so only the column sets filled into each DataTable are
        ' compared.
        Dim conns = Query("select * from Connections")
        Dim creds = Query("select * from Credentials")
        Assert.True(conns.Columns.Contains("PuttySession"))
        Assert.True(conns.Columns.Contains("Protocol"))
        Assert.True(creds.Columns.Contains("GatewayHostname"))
    End Sub

    <Fact>
    Public Sub ConfigSave_ComesBackThroughLoad()
        Dim home As String = Path.Combine(Path.GetTempPath(), "mrdcfg-" & Guid.NewGuid().ToString("N"))
        ' Points XDG_CONFIG_HOME at a new temp folder for this test only; the Finally block clears
        ' it again so later tests don't see it.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        Try
            Dim config = MyRemoteDesktop.My.MySettings.Default
            config.FormSize = New Drawing.Size(812, 611)
            config.Location = New Drawing.Point(40, 50)
            config.FullScreen = "true"
            config.InfoCheckbox = "True"
            MyRemoteDesktop.My.MySettings.Save()
            ' Overwrites the saved values after Save, so only Load can bring back the ones
            ' asserted below; "true" and "True" differ in case to show the strings come back
            ' exactly.
            config.FormSize = New Drawing.Size(1, 1)
            config.FullScreen = "false"
            config.InfoCheckbox = "False"
            MyRemoteDesktop.My.MySettings.Load()
            Assert.Equal(New Drawing.Size(812, 611), config.FormSize)
            Assert.Equal(New Drawing.Point(40, 50), config.Location)
            Assert.Equal("true", config.FullScreen)
            Assert.Equal("True", config.InfoCheckbox)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        End Try
    End Sub
End Class

''' <summary>credentials.xml and servers.xml beside a new mrd.db are imported by CreateDB.</summary>
Public Class ImportTests
    ''' <summary>
    ''' Two credentials mix attributes and child elements. The second sets UseSSH and PasswordPrompt
    ''' to True, to check that they are stored as lowercase true.
    ''' </summary>
    Private Const CredentialsXml As String = "<CredentialsFolder>" &
        "<Credentials Name='Admin' UseSSH='False' SSHSettings='' Guid='g-1'><Description>Domain admin</Description><UserName>administrator</UserName><Password>pw1</Password><Domain>CORP</Domain><PasswordPrompt>False</PasswordPrompt></Credentials>" &
        "<Credentials Name='Operator' UseSSH='True' SSHSettings='s' Guid='g-2'><Description>Night</Description><UserName>operator</UserName><Password>pw2</Password><Domain>LAB</Domain><PasswordPrompt>True</PasswordPrompt></Credentials>" &
        "</CredentialsFolder>"

    ' Office holds a subfolder between its two connections; Gateway and Lab follow the whole subtree.
    Private Const ServersXml As String = "<Connections>" &
        "<Folder Name='Office' Description='Office servers' Credentials='g-1' Sorted='false'>" &
        "<Connection Name='Mail' ServerName='mail.local'><Description>Mail server</Description><Port>3390</Port><ResolutionY>1080</ResolutionY><Credentials>g-2</Credentials><InheritCredentials>False</InheritCredentials><Clipboard>False</Clipboard></Connection>" &
        "<Folder Name='Inner' Description='' Credentials='' Sorted='false'><Connection Name='Deep' ServerName='deep'><Port>3393</Port></Connection></Folder>" &
        "<Connection Name='Files' ServerName='files'><Description>File server</Description><Port>3391</Port><ResolutionY>600</ResolutionY></Connection>" &
        "</Folder>" &
        "<Connection Name='Gateway' ServerName='gw'><Description>Edge</Description><Port>3392</Port><ResolutionY>1024</ResolutionY></Connection>" &
        "<Folder Name='Lab' Description='' Credentials='' Sorted='false'><Connection Name='Probe' ServerName='probe'/></Folder>" &
        "</Connections>"

    <Fact>
    Public Sub CreateDB_ImportsBothFiles_ChildrenNestingAndClose()
        ' NewDataFolder(False) returns a folder path that the file names are appended to directly,
        ' so it ends with a separator.
        Dim folder As String = NewDataFolder(False)
        File.WriteAllText(folder & "credentials.xml", CredentialsXml)
        File.WriteAllText(folder & "servers.xml", ServersXml)
        ' CreateDB finds both files beside the new database, imports them and logs each item to
        ' dbConvertForm.
        dbFunctions.CreateDB()
        ' Runs the disabling of Main that dbConvertForm's Load posts.
        Application.DoEvents()
        Dim convertForm = MyRemoteDesktop.My.MyProject.Forms.dbConvertForm
        ' The log and Main's state are read before CloseMe, which closes the form and enables Main
        ' again.
        Dim log As String = convertForm.Status.Text
        Dim mainWasDisabled As Boolean = Not Main.Enabled
        convertForm.CloseMe.PerformClick()
        Assert.True(mainWasDisabled)
        Assert.True(Main.Enabled)
        Assert.Contains("Adding Credential: Operator", log)
        Assert.Contains("Adding Connection: Probe", log)

        Dim ids As New Dictionary(Of String, Long)
        Dim rows As New Dictionary(Of String, DataRow)
        ' Rows are keyed by Name, which is unique in the fixture.
        For Each row As DataRow In Query("select * from Connections").Rows
            ids(row("Name")) = row("id")
            rows(row("Name")) = row
        Next
        Assert.Equal(1L, rows("Office")("ParentID"))
        Assert.Equal("Office servers", rows("Office")("Description"))
        Assert.Equal(ids("Office"), rows("Mail")("ParentID"))
        ' Inner and Files both sit under Office, so the subfolder between the two connections does
        ' not shift the later connection's parent.
        Assert.Equal(ids("Office"), rows("Inner")("ParentID"))
        Assert.Equal(ids("Inner"), rows("Deep")("ParentID"))
        Assert.Equal(ids("Office"), rows("Files")("ParentID"))
        ' Gateway comes after the whole Office subtree and goes back to the top level, with
        ' ParentID 1.
        Assert.Equal(1L, rows("Gateway")("ParentID"))
        Assert.Equal(ids("Lab"), rows("Probe")("ParentID"))

        Assert.Equal("Mail server", rows("Mail")("Description"))
        Assert.Equal("3390", rows("Mail")("Port"))
        ' Only ResolutionY is in the XML, and the import derives ResolutionX from it: 1080 gives
        ' 1920 here, and 600 gives 800 for Files.
        Assert.Equal("1920", rows("Mail")("ResolutionX"))
        Assert.Equal("1080", rows("Mail")("ResolutionY"))
        Assert.Equal("g-2", rows("Mail")("Credentials"))
        ' Clipboard False and InheritCredentials False are stored as lowercase false.
        Assert.Equal("false", rows("Mail")("Clipboard"))
        Assert.Equal("false", rows("Mail")("InheritCredentials"))
        Assert.Equal("3393", rows("Deep")("Port"))
        Assert.Equal("800", rows("Files")("ResolutionX"))
        Assert.Equal("3392", rows("Gateway")("Port"))
        Assert.Equal("Edge", rows("Gateway")("Description"))

        ' The condition id > 1 skips the Credentials root, and the two imported rows follow in
        ' file order.
        Dim creds = Query("select * from Credentials where id > 1 order by id")
        Assert.Equal(2, creds.Rows.Count)
        ' Rows(1) is Operator, imported under the root with ParentID 1, with its password kept as
        ' written in the XML.
        Assert.Equal(1L, creds.Rows(1)("ParentID"))
        Assert.Equal("true", creds.Rows(1)("UseSSH"))
        Assert.Equal("true", creds.Rows(1)("PasswordPrompt"))
        Assert.Equal("pw2", creds.Rows(1)("Password"))
        Assert.Equal("g-2", creds.Rows(1)("Guid"))
    End Sub
End Class

' Creates and upgrades the SQLite database that holds the credential and connection trees, and
' fills a new database from XML files. CreateDB builds both tables, each with a root row. When
' credentials.xml or servers.xml is found under Main.XMLConfigFilePath, it runs the credential
' import and then the recursive connection import, logging each item to dbConvertForm. Each Check
' routine reads the column schema and calls its Add partner only when a marker column is missing,
' which brings older databases up to date. Every method opens its own connection from
' Main.myDataSource, and the imports share the ImportCount tally.
Imports System.Data.SQLite
Imports System.Xml

Public Class dbFunctions
    ''' <summary>
    ''' Running tally of rows added by ImportCredentials and ImportConnections. It is only ever
    ''' incremented, never reset in this class, so the total reported after the servers import also
    ''' includes credentials imported earlier in the same process.
    ''' </summary>
    Private Shared ImportCount As Integer = 0
    ''' <summary>
    ''' Intended for a new database file, because CREATE TABLE fails if a table already exists. Any
    ''' failure, including one thrown partway through either import, ends in the single Catch and is
    ''' reported in a message box.
    ''' </summary>
    Public Shared Sub CreateDB()
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource
        Try
            sqliteConnection.Open()
            Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()
            myCommand.CommandText = "CREATE TABLE Credentials (id integer PRIMARY KEY NOT NULL, Name text NOT NULL, Guid text, UseSSH text, SSHSettings text, Description text, UserName text, Password text, Domain text, PasswordPrompt text, ParentID integer NOT NULL, Sorted text, OrderBy integer);"
            myCommand.ExecuteNonQuery()
            ' The first row in an empty table gets id 1, so this root row is the parent that
            ' ImportCredentials refers to with ParentID 1; ParentID 0 marks it as having no
            ' parent.
            myCommand.CommandText = "insert into Credentials (Name, ParentID, Sorted) values ('Credentials', '0', 'true')"
            myCommand.ExecuteNonQuery()
            ' PuttySession and Protocol are already present, so CheckPuttyDB adds nothing to a
            ' database made here. The Credentials table above has no gateway columns; those come
            ' only from AddRDPGatewayDB.
            myCommand.CommandText = "CREATE TABLE Connections (id integer PRIMARY KEY NOT NULL, Type text NOT NULL, Name text NOT NULL, Description text, Credentials text, Sorted text, ServerName text, Audio text, AutoSize text, Console text, InheritCredentials text, LocalDrives text, Printer text, ResolutionX text, ResolutionY text, Serial text, SmartCard text, Port text, SeparateWindow text, Clipboard text, Colors text, Keyboard text, DesktopBackground text, ShowContentsDrag text, Themes text, BitmapCaching text, ParentID integer, OrderBy integer, PuttySession text, Protocol text);"
            myCommand.ExecuteNonQuery()
            ' Root of the connection tree, with id 1; preImportConnections passes 1 as the parent
            ' of top-level servers.xml entries, and ImportConnections counts ids on from it.
            myCommand.CommandText = "insert into Connections (Name, Type, Credentials, Description, ParentID, Sorted) values ('Connections', 'RootFolder', '00000000-0000-0000-0000-000000000000', '', '0', 'true')"
            myCommand.ExecuteNonQuery()
            myCommand.Dispose()
            ' Closed before the imports, each of which opens its own connection.
            sqliteConnection.Close()

            ' The path and file name are joined by plain concatenation, so XMLConfigFilePath must
            ' already end with a path separator.
            If Main.FileExists(Main.XMLConfigFilePath & "credentials.xml") Then
                dbConvertForm.Show()
                dbConvertForm.TopMost = True
                dbConvertForm.Status.AppendText("*** Importing Credentials.xml to Database ***" & vbNewLine)
                ImportCredentials()
                ' Reached only if the import returns normally; an exception jumps to the Catch and
                ' leaves the close button disabled.
                dbConvertForm.CloseMe.Enabled = True
            End If

            If Main.FileExists(Main.XMLConfigFilePath & "servers.xml") Then
                dbConvertForm.Show()
                dbConvertForm.Status.AppendText("*** Importing Servers.xml to Database ***" & vbNewLine)
                preImportConnections()
                ' The count covers credentials, folders and connections together, because all
                ' three imports increment the same shared field.
                dbConvertForm.Status.AppendText("Successfully Imported " & ImportCount & " items." & vbNewLine)
                dbConvertForm.CloseMe.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
            sqliteConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' GetSchema("columns") returns one row for each column of every table, and DataTable.Select
    ''' filters those rows by column and table name. Only PuttySession is tested, because AddPuttyDB
    ''' adds it together with Protocol; a database that already had just Protocol would make the
    ''' second ALTER fail and show the message.
    ''' </summary>
    Public Shared Sub CheckPuttyDB()
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource

        Try
            ' Open the connection
            sqliteConnection.Open()
            ' Get the table information
            Dim objDataTable As System.Data.DataTable
            objDataTable = sqliteConnection.GetSchema("columns")
            ' See if Connections table has the PuttySession column
            Dim blnPuttyColumn As Boolean = (objDataTable.Select("COLUMN_NAME='PuttySession' AND TABLE_NAME='Connections'").Length > 0)
            ' Close the connection
            sqliteConnection.Close()
            ' If the Connections table is missing the PuttySession column, add it
            If blnPuttyColumn = False Then
                ' Called after the schema connection is closed, because AddPuttyDB opens its own
                ' connection.
                AddPuttyDB()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Existing rows get NULL in both new columns, since SQLite's ADD COLUMN without a default
    ''' leaves them empty. Running this a second time fails with a duplicate-column error caught
    ''' below; CheckPuttyDB guards against that.
    ''' </summary>
    Public Shared Sub AddPuttyDB()
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource
        Try
            sqliteConnection.Open()
            Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()
            myCommand.CommandText = "ALTER TABLE Connections ADD COLUMN PuttySession text;"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "ALTER TABLE Connections ADD COLUMN Protocol text;"
            myCommand.ExecuteNonQuery()
            myCommand.Dispose()
            sqliteConnection.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as CheckPuttyDB, but for the Credentials table, with GatewayHostname standing
    ''' in for all five gateway columns that AddRDPGatewayDB adds together.
    ''' </summary>
    Public Shared Sub CheckRDPGatewayDB()
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource

        Try
            ' Open the connection
            sqliteConnection.Open()
            ' Get the table information
            Dim objDataTable As System.Data.DataTable
            objDataTable = sqliteConnection.GetSchema("columns")
            ' See if Credentials table has the GatewayHostname column
            Dim blnRDPGatewayColumn As Boolean = (objDataTable.Select("COLUMN_NAME='GatewayHostname' AND TABLE_NAME='Credentials'").Length > 0)
            ' Close the connection
            sqliteConnection.Close()
            ' If the Credentials table is missing the gateway columns, add them
            If blnRDPGatewayColumn = False Then
                AddRDPGatewayDB()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Columns are added first and back-filled afterwards, because UPDATE cannot name a column that
    ''' does not exist yet.
    ''' </summary>
    Public Shared Sub AddRDPGatewayDB()
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource
        Try
            sqliteConnection.Open()
            Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()
            myCommand.CommandText = "ALTER TABLE Credentials ADD COLUMN GatewayHostname text;"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "ALTER TABLE Credentials ADD COLUMN GatewayUsername text;"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "ALTER TABLE Credentials ADD COLUMN GatewayPassword text;"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "ALTER TABLE Credentials ADD COLUMN GatewayDomain text;"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "ALTER TABLE Credentials ADD COLUMN UseGateway text;"
            myCommand.ExecuteNonQuery()
            ' The new columns start as NULL in every existing row. These updates give existing
            ' credentials empty gateway fields and UseGateway 'false', but only rows present now
            ' are affected; a later insert that omits these columns leaves them NULL.
            myCommand.CommandText = "update Credentials set GatewayHostname = '';"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "update Credentials set GatewayUsername = '';"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "update Credentials set GatewayPassword = '';"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "update Credentials set GatewayDomain = '';"
            myCommand.ExecuteNonQuery()
            myCommand.CommandText = "update Credentials set UseGateway = 'false';"
            myCommand.ExecuteNonQuery()
            myCommand.Dispose()
            sqliteConnection.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one Credentials row for each /CredentialsFolder/Credentials element, all under the
    ''' root row, reusing one open connection and one command for the whole loop. If an element
    ''' makes the code throw, the rows already inserted stay, and the exception goes to CreateDB's
    ''' Catch.
    ''' </summary>
    Private Shared Sub ImportCredentials()
        ' Load the config file
        Dim xmlConnectionsDoc As XmlDocument = New XmlDocument()
        ' Load throws on a missing file or malformed XML, and that exception ends the whole
        ' CreateDB import.
        xmlConnectionsDoc.Load(Main.XMLConfigFilePath & "credentials.xml")

        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource
        sqliteConnection.Open()
        Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()

        Dim Credentials As XmlNodeList
        Credentials = xmlConnectionsDoc.SelectNodes("/CredentialsFolder/Credentials")
        Dim Credential As XmlNode
        For Each Credential In Credentials
            ' GetNamedItem returns Nothing for a missing attribute, so Name, UseSSH, SSHSettings
            ' and Guid must all be present, or .Value throws and the loop stops at this element.
            Dim strName As String = Credential.Attributes.GetNamedItem("Name").Value
            ' UseSSH and PasswordPrompt are lowercased, so "True" is stored as "true", matching
            ' the lowercase 'true' written elsewhere in this class.
            Dim strUseSSH As String = Credential.Attributes.GetNamedItem("UseSSH").Value.ToLower
            Dim strSSHSettings As String = Credential.Attributes.GetNamedItem("SSHSettings").Value
            ' Child elements are read by position, not by name. They must appear in the order
            ' Description, UserName, Password, Domain, PasswordPrompt; any extra node before them,
            ' such as a comment, shifts every field. Fewer than five children makes Item return
            ' Nothing, and InnerText then throws.
            Dim strDescription As String = Credential.ChildNodes.Item(0).InnerText
            Dim strUserName As String = Credential.ChildNodes.Item(1).InnerText
            Dim strPassword As String = Credential.ChildNodes.Item(2).InnerText
            Dim strDomain As String = Credential.ChildNodes.Item(3).InnerText
            Dim strPasswordPrompt As String = Credential.ChildNodes.Item(4).InnerText.ToLower
            Dim strGuid As String = Credential.Attributes.GetNamedItem("Guid").Value

            dbConvertForm.Status.AppendText("Adding Credential: " & strName & vbNewLine)
            ImportCount += 1
            ' ParentID '1' attaches every credential to the root row created in CreateDB; SQLite's
            ' integer affinity stores the string '1' as the number 1. Sorted is left as an empty
            ' string.
            myCommand.CommandText = "insert into Credentials (Name, ParentID, Sorted, usessh, sshsettings, description, username, password, domain, passwordprompt, guid) values (@Name, '1', '', @UseSSH, @SSHSettings, @Description, @UserName, @Password, @Domain, @PasswordPrompt, @Guid)"
            ' The same command is reused on every pass, so the previous element's parameters are
            ' removed first; otherwise AddWithValue would add second copies beside the old ones.
            myCommand.Parameters.Clear()
            myCommand.Parameters.AddWithValue("@Name", strName)
            myCommand.Parameters.AddWithValue("@UseSSH", strUseSSH)
            myCommand.Parameters.AddWithValue("@SSHSettings", strSSHSettings)
            myCommand.Parameters.AddWithValue("@Description", strDescription)
            myCommand.Parameters.AddWithValue("@UserName", strUserName)
            myCommand.Parameters.AddWithValue("@Password", strPassword)
            myCommand.Parameters.AddWithValue("@Domain", strDomain)
            myCommand.Parameters.AddWithValue("@PasswordPrompt", strPasswordPrompt)
            myCommand.Parameters.AddWithValue("@Guid", strGuid)
            myCommand.ExecuteNonQuery()
        Next
        myCommand.Dispose()
        sqliteConnection.Close()
    End Sub

    Private Shared Sub preImportConnections()
        Dim xFileName = "servers.xml", elem As XmlNode
        Dim FullString As String = "/*"
        Dim xDoc As New XmlDocument
        xDoc.Load(Main.XMLConfigFilePath & xFileName)
        elem = xDoc.SelectSingleNode(FullString)
        Dim intEndingID As Integer
        ImportConnections(elem, 1, intEndingID)
    End Sub

    ''' <summary>
    ''' Walks the child nodes of X recursively, inserting each Connection and Folder element as a
    ''' row whose ParentID is the database id of its parent. Ids are never read back from SQLite.
    ''' Instead, EndingID predicts each one by counting inserts up from the root's id 1. The
    ''' prediction holds only if the Connections table held just the root row when the import began
    ''' and SQLite hands out consecutive ids. EndingID is passed ByRef through the recursion, so
    ''' nested inserts advance the same counter.
    ''' </summary>
    Private Shared Sub ImportConnections(ByVal X As XmlNode, ByVal ParentID As Integer, ByRef EndingID As Integer)
        ' Position of the current node among X's children, stored as OrderBy. It advances for
        ' every child node, including comments or other elements that are not inserted, so OrderBy
        ' values can skip numbers.
        Dim Count As Integer = 0
        ' The top-level call restarts the count at the root id. Nested calls always pass a folder
        ' id of 2 or more, so they never reset it.
        If ParentID = 1 Then EndingID = 1
        ' One connection object is opened and closed around each single insert, rather than held
        ' open for the whole walk.
        Dim sqliteConnection As New System.Data.SQLite.SQLiteConnection
        sqliteConnection.ConnectionString = Main.myDataSource
        For Each e As XmlNode In X.ChildNodes
            If e.Name = "Connection" Then
                Dim strName As String = ""
                Dim strServerName As String = ""
                Dim strDescription As String = ""
                ' Defaults used when a Connection element lacks the matching child; the port
                ' default comes from the application setting RDPPort, and the Credentials default
                ' is the same value written for the root row.
                Dim strCredentials As String = "00000000-0000-0000-0000-000000000000"
                Dim strAutoSize As String = "true"
                Dim strConsole As String = "false"
                Dim strInheritCredentials As String = "true"
                Dim strLocalDrives As String = "false"
                Dim strPrinter As String = "false"
                Dim strResolutionY As String = "768"
                Dim strResolutionX As String = "1024"
                Dim strSerial As String = "false"
                Dim strSmartCard As String = "false"
                Dim strPort As String = My.Settings.RDPPort
                Dim strSeparateWindow As String = "false"
                Dim strclipboard As String = "true"
                Dim strbitsperpixel As String = "16"
                Dim strsound As String = "1"
                Dim strKeyboard As String = "0"
                Dim strDesktopBackground As String = "false"
                Dim strShowContentsDrag As String = "false"
                Dim strThemes As String = "false"
                Dim strBitmapCaching As String = "false"
                ' Name and ServerName are required attributes; if either is missing, .Value throws
                ' and the import stops here.
                strName = e.Attributes.GetNamedItem("Name").Value
                strServerName = e.Attributes.GetNamedItem("ServerName").Value

                ' Children are matched by LocalName, so their order does not matter. Unknown
                ' children are ignored, and if a child repeats, the last one wins.
                For Each child As XmlNode In e.ChildNodes
                Select Case child.LocalName
                    Case "Description"
                        strDescription = child.InnerText
                    Case "Credentials"
                        strCredentials = child.InnerText
                    Case "AutoSize"
                        strAutoSize = child.InnerText
                    Case "Console"
                        strConsole = child.InnerText
                    Case "InheritCredentials"
                        ' InheritCredentials, Clipboard, DesktopBackground, ShowContentsDrag,
                        ' Themes and BitmapCaching are lowercased. The other text values, such as
                        ' Console or AutoSize, are stored exactly as written.
                        strInheritCredentials = child.InnerText.ToLower
                    Case "LocalDrives"
                        strLocalDrives = child.InnerText
                    Case "Printer"
                        strPrinter = child.InnerText
                    Case "ResolutionY"
                        ' Only the height is read from the XML, and the width is derived from it.
                        ' For example, "1050" gives 1680 by 1050, while a height not listed here,
                        ' such as "900", keeps the 1024 by 768 defaults. Both "800" and "1024" map
                        ' to a width of 1280.
                        Select Case child.InnerText
                            Case "480"
                                strResolutionX = "640"
                                strResolutionY = "480"
                            Case "600"
                                strResolutionX = "800"
                                strResolutionY = "600"
                            Case "768"
                                strResolutionX = "1024"
                                strResolutionY = "768"
                            Case "800"
                                strResolutionX = "1280"
                                strResolutionY = "800"
                            Case "1024"
                                strResolutionX = "1280"
                                strResolutionY = "1024"
                            Case "1200"
                                strResolutionX = "1600"
                                strResolutionY = "1200"
                            Case "720"
                                strResolutionX = "1280"
                                strResolutionY = "720"
                            Case "1050"
                                strResolutionX = "1680"
                                strResolutionY = "1050"
                            Case "1080"
                                strResolutionX = "1920"
                                strResolutionY = "1080"
                        End Select
                    Case "Serial"
                        strSerial = child.InnerText
                    Case "SmartCard"
                        strSmartCard = child.InnerText
                    Case "Port"
                        strPort = child.InnerText
                    Case "SeparateWindow"
                        strSeparateWindow = child.InnerText
                    Case "Clipboard"
                        strclipboard = child.InnerText.ToLower
                    Case "Colors"
                        strbitsperpixel = child.InnerText
                    Case "Audio"
                        strsound = child.InnerText
                    Case "Keyboard"
                        strKeyboard = child.InnerText
                    Case "DesktopBackground"
                        strDesktopBackground = child.InnerText.ToLower
                    Case "ShowContentsDrag"
                        strShowContentsDrag = child.InnerText.ToLower
                    Case "Themes"
                        strThemes = child.InnerText.ToLower
                    Case "BitmapCaching"
                        strBitmapCaching = child.InnerText.ToLower
                End Select
                Next
                sqliteConnection.Open()
                ' A new command is created for each insert, so its parameter list starts empty and
                ' needs no Clear. Sorted, PuttySession and Protocol are not in this INSERT, so
                ' they are stored as NULL.
                Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()
                dbConvertForm.Status.AppendText("Adding Connection: " & strName & vbNewLine)
                ImportCount += 1
                myCommand.CommandText = "INSERT INTO Connections (Type, Name, Description, Credentials, ServerName, Audio, AutoSize, Console, InheritCredentials, LocalDrives, Printer, ResolutionX, ResolutionY, Serial, SmartCard, Port, SeparateWindow, Clipboard, Colors, Keyboard, DesktopBackground, ShowContentsDrag, Themes, BitmapCaching, ParentID, OrderBy) VALUES ('Connection', @Name, @Description, @Credentials, @ServerName, @Audio, @AutoSize, @Console, @InheritCredentials, @LocalDrives, @Printer, @ResolutionX, @ResolutionY, @Serial, @SmartCard, @Port, @SeparateWindow, @Clipboard, @Colors, @Keyboard, @DesktopBackground, @ShowContentsDrag, @Themes, @BitmapCaching, @ParentID, @OrderBy)"
                myCommand.Parameters.AddWithValue("@Name", strName)
                myCommand.Parameters.AddWithValue("@Description", strDescription)
                myCommand.Parameters.AddWithValue("@Credentials", strCredentials)
                myCommand.Parameters.AddWithValue("@ServerName", strServerName)
                myCommand.Parameters.AddWithValue("@Audio", strsound)
                myCommand.Parameters.AddWithValue("@AutoSize", strAutoSize)
                myCommand.Parameters.AddWithValue("@Console", strConsole)
                myCommand.Parameters.AddWithValue("@InheritCredentials", strInheritCredentials)
                myCommand.Parameters.AddWithValue("@LocalDrives", strLocalDrives)
                myCommand.Parameters.AddWithValue("@Printer", strPrinter)
                myCommand.Parameters.AddWithValue("@ResolutionX", strResolutionX)
                myCommand.Parameters.AddWithValue("@ResolutionY", strResolutionY)
                myCommand.Parameters.AddWithValue("@Serial", strSerial)
                myCommand.Parameters.AddWithValue("@SmartCard", strSmartCard)
                myCommand.Parameters.AddWithValue("@Port", strPort)
                myCommand.Parameters.AddWithValue("@SeparateWindow", strSeparateWindow)
                myCommand.Parameters.AddWithValue("@Clipboard", strclipboard)
                myCommand.Parameters.AddWithValue("@Colors", strbitsperpixel)
                myCommand.Parameters.AddWithValue("@Keyboard", strKeyboard)
                myCommand.Parameters.AddWithValue("@DesktopBackground", strDesktopBackground)
                myCommand.Parameters.AddWithValue("@ShowContentsDrag", strShowContentsDrag)
                myCommand.Parameters.AddWithValue("@Themes", strThemes)
                myCommand.Parameters.AddWithValue("@BitmapCaching", strBitmapCaching)
                myCommand.Parameters.AddWithValue("@ParentID", ParentID)
                myCommand.Parameters.AddWithValue("@OrderBy", Count)
                myCommand.ExecuteNonQuery()
                sqliteConnection.Close()
                ' EndingID now equals the id SQLite is expected to have given this row.
                EndingID = EndingID + 1
            ElseIf e.Name = "Folder" Then
                ' Description, Credentials and Sorted are all required attributes on a Folder; a
                ' missing one throws on .Value.
                Dim strName As String = e.Attributes.GetNamedItem("Name").Value
                Dim strDescription As String = e.Attributes.GetNamedItem("Description").Value
                Dim strCredentials As String = e.Attributes.GetNamedItem("Credentials").Value
                Dim strSorted As String = e.Attributes.GetNamedItem("Sorted").Value

                sqliteConnection.Open()
                Dim myCommand As SQLiteCommand = sqliteConnection.CreateCommand()
                dbConvertForm.Status.AppendText("Adding Folder: " & strName & vbNewLine)
                ImportCount += 1
                myCommand.CommandText = "INSERT INTO Connections (Type, Name, Description, Credentials, ParentID, OrderBy) VALUES ('Folder', @Name, @Description, @Credentials, @ParentID, @OrderBy)"
                myCommand.Parameters.AddWithValue("@Name", strName)
                myCommand.Parameters.AddWithValue("@Description", strDescription)
                myCommand.Parameters.AddWithValue("@Credentials", strCredentials)
                myCommand.Parameters.AddWithValue("@ParentID", ParentID)
                myCommand.Parameters.AddWithValue("@OrderBy", Count)
                myCommand.ExecuteNonQuery()
                sqliteConnection.Close()

                ' EndingID is now this folder's predicted id, and it becomes the ParentID of the
                ' folder's children.
                EndingID = EndingID + 1

                If e.ChildNodes.Count > 0 Then
                    ' Example, with the root at id 1: Folder A holding Connection B, followed by
                    ' Connection C. A gets id 2, then the recursion inserts B with ParentID 2 as
                    ' id 3; back at this level, C gets ParentID 1 and id 4. Their OrderBy values
                    ' are A 0, C 1 and B 0.
                    ImportConnections(e, EndingID, EndingID)
                End If

            End If
            ' Advanced for every child node, whatever its type.
            Count += 1
        Next
    End Sub

End Class

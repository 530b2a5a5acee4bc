Imports System.Data.SQLite

Public Class ConnectionSettings

    ''' <summary>The Credentials value of a row that uses no credentials ("-" in the lists).</summary>
    Friend Const NoCredentials As String = "00000000-0000-0000-0000-000000000000"
    ' Stored Audio and Colors values by list position, as Defaults keeps them in Config.xml.
    Private Shared ReadOnly AudioValues() As String = {"0", "1", "2"}
    Private Shared ReadOnly ColorValues() As String = {"8", "15", "16", "24"}

#Region "Subs"
    Private Sub ConnectionSettings_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Main.Enabled = True
    End Sub

    ''' <summary>
    ''' With Tag "new" the values the caller set before Show stay; only lists still without a choice
    ''' get the Program Defaults. Otherwise the selected node's row fills the form.
    ''' </summary>
    Private Sub ConnectionSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.Enabled = False
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), CInt(Main.Location.Y + Main.Size.Height / 4))
        Dim credential As String = Credentials.Text
        If Tag <> "new" Then
            Dim node As TreeNode = Main.TreeView1.SelectedNode
            Dim row As DataRow = GetTable("select * from Connections where id=@id", New Dictionary(Of String, Object) From {{"@id", node.ID}}).Rows(0)
            ConName.Text = row("Name").ToString
            ServerName.Text = row("ServerName").ToString
            Description.Text = row("Description").ToString
            Port.Text = row("Port").ToString
            PuttySession.Text = row("PuttySession").ToString
            Protocol.SelectedIndex = Protocol.FindStringExact(row("Protocol").ToString)
            For Each flag In FlagFields()
                flag.Value.Checked = (row(flag.Key).ToString.ToLower = "true")
            Next
            SeparateWindowFalse.Checked = Not SeparateWindowTrue.Checked
            Resolution.SelectedIndex = Resolution.FindStringExact(row("ResolutionX").ToString & " x " & row("ResolutionY").ToString)
            ' The older "true" and "false" values are items 0 and 2, as the New Connection defaults map them.
            Audio.SelectedIndex = Array.IndexOf(AudioValues, row("Audio").ToString.Replace("true", "0").Replace("false", "2"))
            Colors.SelectedIndex = Array.IndexOf(ColorValues, row("Colors").ToString)
            If IsNumeric(row("Keyboard")) Then Keyboard.SelectedIndex = CInt(row("Keyboard"))
            credential = CredentialName(row("Credentials").ToString)
        End If
        If Protocol.SelectedIndex < 0 Then Protocol.SelectedIndex = 0
        If Resolution.SelectedIndex < 0 Then Resolution.SelectedIndex = Resolution.FindStringExact(My.Settings.Resolution)
        If Audio.SelectedIndex < 0 Then Audio.SelectedIndex = Array.IndexOf(AudioValues, My.Settings.Audio)
        If Colors.SelectedIndex < 0 Then Colors.SelectedIndex = Array.IndexOf(ColorValues, My.Settings.Colors)
        If Keyboard.SelectedIndex < 0 Then Keyboard.SelectedIndex = CInt(Val(My.Settings.Keyboard))
        If Not SeparateWindowTrue.Checked Then SeparateWindowFalse.Checked = True
        FillCredentials(Credentials, credential)
    End Sub

    Private Sub AutoSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoSize.CheckedChanged
        Resolution.Enabled = Not AutoSize.Checked
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With Tag "new" inserts a Connection row, last among the selected folder's children (the
    ''' selected connection's folder when a connection is selected), and adds its node there.
    ''' Otherwise saves the form into the selected node's row and node.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Dim node As TreeNode = Main.TreeView1.SelectedNode
        ' "1024 x 768" is kept as ResolutionX 1024 and ResolutionY 768.
        Dim size() As String = Resolution.Text.Split("x"c)
        Dim values As New Dictionary(Of String, Object) From {
            {"@Name", ConName.Text}, {"@Description", Description.Text}, {"@Credentials", CredentialGuid(Credentials.Text)},
            {"@ServerName", ServerName.Text}, {"@Port", Port.Text}, {"@Protocol", Protocol.Text}, {"@PuttySession", PuttySession.Text},
            {"@ResolutionX", size(0).Trim}, {"@ResolutionY", size(1).Trim}, {"@Audio", AudioValues(Audio.SelectedIndex)},
            {"@Colors", ColorValues(Colors.SelectedIndex)}, {"@Keyboard", Keyboard.SelectedIndex.ToString}}
        For Each flag In FlagFields()
            values.Add("@" & flag.Key, flag.Value.Checked.ToString.ToLower)
        Next
        If Tag = "new" Then
            If node.Type = "Connection" Then node = node.Parent
            values.Add("@ParentID", node.ID)
            Dim newNode As New TreeNode(ConName.Text, 4, 4)
            newNode.ID = CInt(RunSql("insert into Connections (Type, Name, Description, Credentials, ServerName, Audio, AutoSize, Console, InheritCredentials, LocalDrives, Printer, ResolutionX, ResolutionY, Serial, SmartCard, Port, SeparateWindow, Clipboard, Colors, Keyboard, DesktopBackground, ShowContentsDrag, Themes, BitmapCaching, ParentID, OrderBy, PuttySession, Protocol) " &
                "values ('Connection', @Name, @Description, @Credentials, @ServerName, @Audio, @AutoSize, @Console, @InheritCredentials, @LocalDrives, @Printer, @ResolutionX, @ResolutionY, @Serial, @SmartCard, @Port, @SeparateWindow, @Clipboard, @Colors, @Keyboard, @DesktopBackground, @ShowContentsDrag, @Themes, @BitmapCaching, @ParentID, " &
                "(select ifnull(max(OrderBy) + 1, 0) from Connections where ParentID = @ParentID), @PuttySession, @Protocol); select last_insert_rowid()", values))
            newNode.ParentID = node.ID
            newNode.Type = "Connection"
            node.Nodes.Add(newNode)
            node.Expand()
            node = newNode
        Else
            values.Add("@id", node.ID)
            RunSql("update Connections set Name=@Name, Description=@Description, Credentials=@Credentials, ServerName=@ServerName, Audio=@Audio, AutoSize=@AutoSize, Console=@Console, " &
                "InheritCredentials=@InheritCredentials, LocalDrives=@LocalDrives, Printer=@Printer, ResolutionX=@ResolutionX, ResolutionY=@ResolutionY, Serial=@Serial, SmartCard=@SmartCard, " &
                "Port=@Port, SeparateWindow=@SeparateWindow, Clipboard=@Clipboard, Colors=@Colors, Keyboard=@Keyboard, DesktopBackground=@DesktopBackground, " &
                "ShowContentsDrag=@ShowContentsDrag, Themes=@Themes, BitmapCaching=@BitmapCaching, PuttySession=@PuttySession, Protocol=@Protocol where id=@id", values)
            node.Text = ConName.Text
        End If
        node.ToolTipText = node.ID & "," & node.ParentID
        node.Description = Description.Text
        node.ResolutionX = values("@ResolutionX")
        node.ResolutionY = values("@ResolutionY")
        Main.TreeView1.SelectedNode = node
        Me.Close()
    End Sub

    ''' <summary>The Connections columns kept as "true" or "false", each with the box showing it.</summary>
    Private Function FlagFields() As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {
            {"Console", Console}, {"InheritCredentials", Inherit}, {"LocalDrives", LocalDrives}, {"Printer", Printer},
            {"Serial", Serial}, {"Clipboard", Clipboard}, {"SmartCard", SmartCard}, {"SeparateWindow", SeparateWindowTrue},
            {"AutoSize", AutoSize}, {"DesktopBackground", DesktopBackground}, {"ShowContentsDrag", ShowContentsDrag},
            {"Themes", Themes}, {"BitmapCaching", BitmapCaching}}
    End Function

    ''' <summary>Removes the node's row, every row below it, and the node: in Credentials for credential nodes, else in Connections.</summary>
    Public Shared Sub DeleteConnection(node As TreeNode)
        Dim table As String = If(node.Type = "Credentials" OrElse node.Type = "CredentialsRoot", "Credentials", "Connections")
        RunSql("with recursive below(id) as (select @id union select " & table & ".id from " & table & " join below on " & table & ".ParentID = below.id) " &
               "delete from " & table & " where id in below", New Dictionary(Of String, Object) From {{"@id", node.ID}})
        node.Remove()
    End Sub
#End Region

#Region "Database"
    ''' <summary>Opens a connection and returns a command on it with sql and the given @name values.</summary>
    Private Shared Function NewCommand(sql As String, values As Dictionary(Of String, Object)) As SQLiteCommand
        Dim mycon As New SQLiteConnection
        Dim mycmd As SQLiteCommand
        mycon.ConnectionString = Main.myDataSource
        mycon.Open()
        mycmd = mycon.CreateCommand
        mycmd.CommandText = sql
        For Each value In values
            mycmd.Parameters.AddWithValue(value.Key, value.Value)
        Next
        Return mycmd
    End Function

    ''' <summary>Runs sql with the given @name values and returns the first column of its first row, if any.</summary>
    Friend Shared Function RunSql(sql As String, values As Dictionary(Of String, Object)) As Object
        Dim mycmd As SQLiteCommand = NewCommand(sql, values)
        Dim result As Object = mycmd.ExecuteScalar()
        mycmd.Connection.Close()
        mycmd.Dispose()
        Return result
    End Function

    Friend Shared Function GetTable(sql As String, values As Dictionary(Of String, Object)) As DataTable
        Dim mycmd As SQLiteCommand = NewCommand(sql, values)
        Dim table As New DataTable
        Dim myAdapter As New SQLiteDataAdapter(mycmd)
        myAdapter.Fill(table)
        myAdapter.Dispose()
        mycmd.Connection.Close()
        mycmd.Dispose()
        Return table
    End Function

    ''' <summary>Lists "-" and the credential names, and selects name ("-" when it is not listed).</summary>
    Friend Shared Sub FillCredentials(box As ComboBox, name As String)
        box.Items.Clear()
        box.Items.Add("-")
        For Each row As DataRow In GetTable("select Name from Credentials where id>1", New Dictionary(Of String, Object)).Rows
            box.Items.Add(row("Name"))
        Next
        box.SelectedIndex = Math.Max(0, box.FindStringExact(name))
    End Sub

    Friend Shared Function CredentialGuid(name As String) As String
        Dim guid As Object = RunSql("select Guid from Credentials where Name=@Name and id>1", New Dictionary(Of String, Object) From {{"@Name", name}})
        If guid Is Nothing OrElse IsDBNull(guid) Then Return NoCredentials
        Return guid
    End Function

    Friend Shared Function CredentialName(guid As String) As String
        Dim name As Object = RunSql("select Name from Credentials where Guid=@Guid and id>1", New Dictionary(Of String, Object) From {{"@Guid", guid}})
        If name Is Nothing Then Return "-"
        Return name
    End Function
#End Region

End Class

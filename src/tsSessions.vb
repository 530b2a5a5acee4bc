' Lists the user sessions on a remote Terminal Server in a grid and lets the user log one off or
' reload the list. The two public entry points, qWho for the quick-connect box and Who for the
' selected tree node, look up a credential GUID in the SQLite database, may impersonate that
' account, and then call the private Who(Server). Who(Server) opens a new TSsessions window filled
' with the server's sessions. The server name and credential fields are copied into that new
' window, so its Refresh and Logoff buttons can repeat the query or log off under the same
' account. Every impersonation is ended in a Finally block around the remote call.
Imports MyRemoteDesktop.TS
Imports System.Data.SQLite

Public Class TSsessions
    ''' <summary>
    ''' Server and account fields hold the values a window needs to re-query or log off on its own;
    ''' Who(Server) copies them into each new window.
    ''' </summary>
    Dim ServerName As String = ""
    Dim user As String = ""
    Dim password As String = ""
    Dim domain As String = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub qWho()

        Dim StoredCredentialGUID As String = ""
        ' User's typed in server name, not the complete name.
        Main.QuickConnectServer.Text = Main.QuickConnectServer.Text.Trim
        ' An empty or "-" credential name skips the database and chooses the unimpersonated branch
        ' further down.
        Select Case Main.QuickConnectCredentials.Text
            Case ""
                StoredCredentialGUID = "00000000-0000-0000-0000-000000000000"
            Case "-"
                StoredCredentialGUID = "00000000-0000-0000-0000-000000000000"
            Case Else
                Dim mySelectQuery As String = "select guid from credentials where name=@name"
                Dim mycon As New SQLiteConnection
                mycon.ConnectionString = Main.myDataSource
                mycon.Open()
                Dim sqlite_cmd As SQLiteCommand
                sqlite_cmd = mycon.CreateCommand
                sqlite_cmd.CommandText = mySelectQuery
                sqlite_cmd.Parameters.AddWithValue("@name", Main.QuickConnectCredentials.Text)
                Dim myReader = sqlite_cmd.ExecuteReader()
                ' If no credential row matches the name, the GUID stays empty and the server is
                ' queried without impersonation. If several rows match, the last one read wins.
                While myReader.Read()
                    StoredCredentialGUID = myReader.Item("guid")
                End While
                myReader.Close()
                sqlite_cmd.Dispose()
                mycon.Close()
        End Select

        ServerName = Main.QuickConnectServer.Text
        Dim blank As String = ""
        If StoredCredentialGUID <> "" Then
            If StoredCredentialGUID = "00000000-0000-0000-0000-000000000000" Then

                Who(Main.QuickConnectServer.Text)
            Else
                Try

                    ' The GUID is passed to pGetCredentials together with the user, password and
                    ' domain fields, which the impersonation and the new window then read.
                    ConnectRDP.pGetCredentials(StoredCredentialGUID, blank, Me.user, Me.password, Me.domain, blank, blank, blank, blank, blank, blank, blank)
                    Dim im As New Impersonate(user, password, domain)
                    im.BeginImpersonation()
                    ' The inner Finally ends impersonation even when Who throws. The outer Catch
                    ' then shows the message instead of letting it escape.
                    Try
                        Who(ServerName)
                    Finally
                        im.EndImpersonation()
                    End Try

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information, Nothing)
                End Try
            End If
        Else
            Who(Main.QuickConnectServer.Text)
        End If
    End Sub
    Public Sub Who()
        Dim blank As String = ""
        Dim CredentialsGUID As String = ""

        ' The selected node's ID keys the connections row. Its ParentID is used when that row
        ' inherits credentials.
        Dim thisNode = CType(Main.TreeView1.SelectedNode, TreeNode)
        Dim inheritingcredentials As Boolean = False
        Dim mycon As New SQLiteConnection
        mycon.ConnectionString = Main.myDataSource
        mycon.Open()
        Dim sqlite_cmd As SQLiteCommand
        Dim myReader As SQLiteDataReader
        sqlite_cmd = mycon.CreateCommand

        sqlite_cmd.CommandText = "select * from connections where id=@id"
        sqlite_cmd.Parameters.AddWithValue("@id", CStr(thisNode.ID))
        myReader = sqlite_cmd.ExecuteReader()

        While myReader.Read()
            ' The column is compared with the string "false". Any other value, such as "true", is
            ' treated as inheriting.
            If myReader.Item("inheritcredentials") = "false" Then
                CredentialsGUID = myReader.Item("credentials")
            Else
                inheritingcredentials = True
            End If
            ServerName = myReader.Item("servername")
        End While

        myReader.Close()
        ' Inheritance is followed only one level, to the parent row's credentials column. Whatever
        ' that row holds is used even if the parent inherits too.
        If inheritingcredentials Then
            sqlite_cmd.CommandText = "select * from connections where id=@id"
            ' The @id parameter from the first query is cleared before it is added again for the
            ' parent ID.
            sqlite_cmd.Parameters.Clear()
            sqlite_cmd.Parameters.AddWithValue("@id", CStr(thisNode.ParentID))
            myReader = sqlite_cmd.ExecuteReader()
            While myReader.Read()
                CredentialsGUID = myReader.Item("credentials")
            End While
            myReader.Close()
        End If
        sqlite_cmd.Dispose()
        mycon.Close()
        If CredentialsGUID <> "" Then
            If CredentialsGUID = "00000000-0000-0000-0000-000000000000" Then
                'An all-zero GUID means no credentials are assigned to this node or folder.
                Who(ServerName)
            Else
                Try

                    ConnectRDP.pGetCredentials(CredentialsGUID, blank, Me.user, Me.password, Me.domain, blank, blank, blank, blank, blank, blank, blank)
                    Dim im As New Impersonate(Me.user, Me.password, Me.domain)
                    im.BeginImpersonation()
                    Try
                        Who(ServerName)
                    Finally
                        im.EndImpersonation()
                    End Try

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information, Nothing)
                End Try
            End If
        Else
            Who(ServerName)
        End If

    End Sub
    Private Sub Who(ByVal Server As String)
        Dim rdpUtil As New RDPUtility
        Dim rdpSessions As RDPSessionCollection
        Dim rdpSession As RDPSession
        ' A separate TSsessions window is built for each call. This instance only supplies the
        ' credentials, its own width and its background colour.
        Dim sessionsForm As New TSsessions
        Dim i As Integer = 0
        Dim GridWidth As Integer = 0

        sessionsForm.ServerName = Server
        sessionsForm.user = user
        sessionsForm.password = password
        sessionsForm.domain = Me.domain

        rdpSessions = rdpUtil.GetServerSessions(Server)
        If rdpSessions Is Nothing Then
            Return
        End If
        ' The row index i advances only for sessions that have a user. Skipped sessions leave no
        ' gaps: with sessions A, (blank), B, B goes into row 1.
        For Each rdpSession In rdpSessions
            If rdpSession.User <> "" Then
                sessionsForm.tsGrid.Rows.Add()
                sessionsForm.tsGrid.Rows(i).Cells("UserName").Value = rdpSession.User
                sessionsForm.tsGrid.Rows(i).Cells("HostName").Value = rdpSession.ClientName
                sessionsForm.tsGrid.Rows(i).Cells("LogonTime").Value = rdpSession.LogonTime
                sessionsForm.tsGrid.Rows(i).Cells("SessionID").Value = rdpSession.SessionID
                ' The first three characters of the state text are dropped before it is shown.
                sessionsForm.tsGrid.Rows(i).Cells("State").Value = rdpSession.State.Substring(3)
                sessionsForm.tsGrid.Rows(i).Cells("Type").Value = rdpSession.Type
                sessionsForm.tsGrid.Rows(i).Cells("IdleTime").Value = rdpSession.IdleTime
                i += 1
            End If
        Next

        ' The visible columns' widths are summed by hand: Mono's GetColumnsWidth answers 0.
        For Each GridColumn As DataGridViewColumn In sessionsForm.tsGrid.Columns
            If GridColumn.Visible Then GridWidth += GridColumn.Width
        Next
        ' The form is widened past the columns by the border space outside the grid, scaled by
        ' 1.4. For example, visible columns totalling 600, a form width of 800 and a grid client
        ' width of 760 give 600 + 40 * 1.4 = 656.
        sessionsForm.Width = GridWidth + ((Me.Width - tsGrid.ClientRectangle.Width) * 1.4)

        If Me.user <> "" Then
            sessionsForm.Text = "Terminal Server Sessions on " & Server & " : (" & Me.domain & "\" & Me.user & ")"
        Else
            sessionsForm.Text = "Terminal Server Sessions on " & Server
        End If

        sessionsForm.tsGrid.BackgroundColor = Me.BackColor
        sessionsForm.Show()
    End Sub
    Private Sub RefreshWho()
        Dim rdpUtil As New RDPUtility
        Dim rdpSessions As RDPSessionCollection = Nothing
        Dim rdpSession As RDPSession
        Dim i As Integer = 0
        Dim GridWidth As Integer = 0
        ' An empty user means the window was opened without impersonation, so the refresh runs
        ' under the current account.
        Select Case user
            Case ""
                rdpSessions = rdpUtil.GetServerSessions(ServerName)
            Case Else
                Try
                    Dim im As New Impersonate(user, password, domain)
                    im.BeginImpersonation()
                    Try
                        rdpSessions = rdpUtil.GetServerSessions(ServerName)
                    Finally
                        im.EndImpersonation()
                    End Try

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information, Nothing)
                End Try
        End Select

        ' If the query fails or returns nothing, the old rows stay in the grid rather than being
        ' cleared.
        If rdpSessions Is Nothing Then
            Return
        End If
        Me.tsGrid.Rows.Clear()

        For Each rdpSession In rdpSessions
            If rdpSession.User <> "" Then
                tsGrid.Rows.Add()
                tsGrid.Rows(i).Cells("UserName").Value = rdpSession.User
                tsGrid.Rows(i).Cells("HostName").Value = rdpSession.ClientName
                tsGrid.Rows(i).Cells("LogonTime").Value = rdpSession.LogonTime
                tsGrid.Rows(i).Cells("SessionID").Value = rdpSession.SessionID
                tsGrid.Rows(i).Cells("State").Value = rdpSession.State.Substring(3)
                tsGrid.Rows(i).Cells("Type").Value = rdpSession.Type
                tsGrid.Rows(i).Cells("IdleTime").Value = rdpSession.IdleTime
                i += 1
            End If
        Next

        GridWidth = tsGrid.Columns.GetColumnsWidth(DataGridViewElementStates.Visible)
        GridWidth = GridWidth + ((Me.Width - tsGrid.ClientRectangle.Width) * 1.4)
        tsGrid.BackgroundColor = Me.BackColor

    End Sub
    Private Sub LogOffUser()
        ' Nothing happens when no cell is selected.
        If tsGrid.CurrentCell Is Nothing OrElse tsGrid.CurrentCell.RowIndex = -1 Then Return
        Try
            Dim im As New Impersonate(user, password, domain)
            im.BeginImpersonation()
            Try
                ' The session ID comes from the hidden-or-shown SessionID cell of the selected row
                ' and is converted to an Integer for the logoff call.
                RDPUtility.LogoffSession(ServerName, CInt(tsGrid.Rows(tsGrid.CurrentCell.RowIndex).Cells("SessionID").Value))
            Finally
                im.EndImpersonation()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Nothing)
        End Try
        ' The list is reloaded even when the logoff failed, so the grid reflects the server's
        ' current state.
        RefreshWho()
    End Sub

    Private Sub LogoffUserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogoffUserToolStripMenuItem.Click
        LogOffUser()

    End Sub

    Private Sub Close_Click_1(sender As Object, e As EventArgs) Handles Close.Click
        ' Disposing closes this window only. The main form and other session windows stay open.
        Me.Dispose()

    End Sub

    Private Sub Refresh_Click(sender As Object, e As EventArgs) Handles Refresh.Click
        RefreshWho()
    End Sub

    Private Sub Logoff_Click(sender As Object, e As EventArgs) Handles Logoff.Click
        LogOffUser()
    End Sub
End Class

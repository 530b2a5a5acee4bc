' Builds Main.TreeView1 from two SQLite tables, Credentials and Connections, whose rows form trees
' through their ParentID column. Each load routine reads its whole table and adds a top-level node
' for every row whose ParentID is 0. It then hands that node to a recursive fill routine, which
' queries the rows naming the node's ID as parent and attaches them depth-first. Every query goes
' through PDataset, which opens and closes its own connection per call, so a tree costs one query
' per node. CredentialsLoadSQL clears the tree first while ConnectionsLoadSQL only appends, so
' running credentials first and then connections leaves credential roots ahead of connection
' roots.
Imports System.Data.SQLite

Public Class TreeViewLoad

    Public Shared Sub CredentialsLoadSQL()

        ' The whole table is read, but only ParentID 0 rows are used here; deeper rows are fetched
        ' again, level by level, by CredentialsFillChild.
        Dim Credentials_DataSet As DataSet = PDataset("SELECT * FROM Credentials")
        ' Clearing here also removes any connection nodes already loaded.
        Main.TreeView1.Nodes.Clear()
        Dim Credentials_root As DataRow
        For Each Credentials_root In Credentials_DataSet.Tables(0).Rows
            ' CInt throws on a DBNull or non-numeric ParentID, which ends the whole load at that
            ' row.
            If (CInt(Credentials_root("ParentID")) = 0) Then
                Dim MyRemoteDesktop_Treenode1 As New MyRemoteDesktop.Treenode
                MyRemoteDesktop_Treenode1.Text = Credentials_root("Name").ToString
                MyRemoteDesktop_Treenode1.ImageIndex = 2
                MyRemoteDesktop_Treenode1.SelectedImageIndex = 2
                Dim MyRemoteDesktop_Treenode1_id As String = Credentials_root("ID").ToString
                ' The tooltip holds "id,ParentID"; a root row with id 7 shows "7,0".
                MyRemoteDesktop_Treenode1.ToolTipText = Credentials_root("id").ToString.Trim & "," & Credentials_root("ParentID").ToString.Trim
                MyRemoteDesktop_Treenode1.ID = Credentials_root("id").ToString.Trim
                MyRemoteDesktop_Treenode1.ParentID = Credentials_root("ParentID").ToString.Trim
                MyRemoteDesktop_Treenode1.Type = "CredentialsRoot"
                MyRemoteDesktop_Treenode1.Expand()
                'Add child nodes
                Main.TreeView1.Nodes.Add(MyRemoteDesktop_Treenode1)
                ' The untrimmed ID string is passed on and bound as the @ParentID value for the
                ' child query.
                CredentialsFillChild(MyRemoteDesktop_Treenode1, MyRemoteDesktop_Treenode1_id)

            End If
        Next


    End Sub

    ''' <summary>
    ''' Recursive; it returns 0 on every path, so callers get nothing from the result. There is no
    ''' depth limit; recursion stops only when a node has no child rows.
    ''' </summary>
    Public Shared Function CredentialsFillChild(ByVal [parent] As TreeNode, ByVal IID As String) As Integer

        ' Sorting by OrderBy makes sibling order in the tree follow that column rather than row
        ' order.
        Dim Q As String = "SELECT * FROM credentials WHERE ParentID = @ParentID ORDER BY OrderBy"
        Dim Credentials_Child_dataSet As DataSet = PDataset(Q, IID)
        If Credentials_Child_dataSet.Tables(0).Rows.Count > 0 Then
            Dim Credentials_Child As DataRow
            For Each Credentials_Child In Credentials_Child_dataSet.Tables(0).Rows
                Dim Credentials_Child_MyRemoteDesktop_Treenode As New MyRemoteDesktop.Treenode

                Credentials_Child_MyRemoteDesktop_Treenode.Text = Credentials_Child("Name").ToString.Trim
                Credentials_Child_MyRemoteDesktop_Treenode.ToolTipText = Credentials_Child("id").ToString.Trim & "," & Credentials_Child("ParentID").ToString.Trim
                Credentials_Child_MyRemoteDesktop_Treenode.ID = Credentials_Child("id").ToString.Trim
                Credentials_Child_MyRemoteDesktop_Treenode.ParentID = Credentials_Child("ParentID").ToString.Trim
                ' Every non-root credential node gets the fixed Type "Credentials", unlike
                ' connection nodes, whose Type comes from the row.
                Credentials_Child_MyRemoteDesktop_Treenode.Type = "Credentials"
                Credentials_Child_MyRemoteDesktop_Treenode.ImageIndex = 2
                Credentials_Child_MyRemoteDesktop_Treenode.SelectedImageIndex = 2
                Dim Credentials_Child_MyRemoteDesktop_Treenode_id = Credentials_Child("ID").ToString
                Credentials_Child_MyRemoteDesktop_Treenode.Collapse()

                Try
                    [parent].Nodes.Add(Credentials_Child_MyRemoteDesktop_Treenode)
                Catch ex As Exception
                    ' A failed add is reported and the loop goes on; the recursive call below
                    ' still runs and fills the unattached node.
                    MsgBox(ex.Message)
                End Try

                ' Depth-first: a child's whole subtree is loaded before its next sibling is read.
                CredentialsFillChild(Credentials_Child_MyRemoteDesktop_Treenode, Credentials_Child_MyRemoteDesktop_Treenode_id)
            Next
            Return 0
        Else
            Return 0
        End If
    End Function

    Public Shared Sub ConnectionsLoadSQL()
        Dim selectSQL As String = "SELECT * FROM Connections"
        Dim Connections_DataSet As DataSet = PDataset(selectSQL)

        For Each Connections_root As DataRow In Connections_DataSet.Tables(0).Rows
            ' Same CInt conversion as in CredentialsLoadSQL, with the same failure on a null or
            ' non-numeric ParentID.
            If (CInt(Connections_root("ParentID")) = 0) Then
                Dim MyRemoteDesktop_Treenode As New MyRemoteDesktop.Treenode
                MyRemoteDesktop_Treenode.Text = Connections_root("Name").ToString

                MyRemoteDesktop_Treenode.ImageIndex = 3
                MyRemoteDesktop_Treenode.SelectedImageIndex = 3
                Dim MyRemoteDesktop_Treenode_id As String = Connections_root("ID").ToString
                MyRemoteDesktop_Treenode.ToolTipText = Connections_root("id").ToString.Trim & "," & Connections_root("ParentID").ToString.Trim
                MyRemoteDesktop_Treenode.ID = Connections_root("id").ToString.Trim
                MyRemoteDesktop_Treenode.ParentID = Connections_root("ParentID").ToString.Trim
                ' Root Type is taken straight from the row, not fixed as it is for credential
                ' roots.
                MyRemoteDesktop_Treenode.Type = Connections_root("Type")
                MyRemoteDesktop_Treenode.Expand()
                'Add child nodes

                Main.TreeView1.Nodes.Add(MyRemoteDesktop_Treenode)
                ConnectionsFillChild(MyRemoteDesktop_Treenode, MyRemoteDesktop_Treenode_id)
            End If

        Next
        ' Expands the second top-level node, when the tree has one.
        If Main.TreeView1.Nodes.Count > 1 Then Main.TreeView1.Nodes(1).Expand()
    End Sub

    Public Shared Function ConnectionsFillChild(ByVal [parent] As TreeNode, ByVal IID As String) As Integer

        Dim Q As String = "SELECT * FROM connections WHERE ParentID = @ParentID ORDER BY OrderBy"
        Dim Connections_Child_dataSet As DataSet = PDataset(Q, IID)
        ' Declared outside the loop and set only for three Type values, so a row with any other
        ' Type keeps the previous sibling's index, or 0 for the first row.
        Dim Node_ImageIndex As Integer
        If Connections_Child_dataSet.Tables(0).Rows.Count > 0 Then
            Dim Connections_Child As DataRow

            For Each Connections_Child In Connections_Child_dataSet.Tables(0).Rows
                Select Case Connections_Child("Type").ToString.Trim
                    Case "Connection"
                        Node_ImageIndex = 4
                    Case "Folder"
                        Node_ImageIndex = 0
                    Case "RootFolder"
                        Node_ImageIndex = 3
                End Select

                Dim Connections_Child_MyRemoteDesktop_Treenode As New MyRemoteDesktop.TreeNode

                Connections_Child_MyRemoteDesktop_Treenode.Text = Connections_Child("Name").ToString.Trim
                Connections_Child_MyRemoteDesktop_Treenode.ToolTipText = Connections_Child("id").ToString.Trim & "," & Connections_Child("ParentID").ToString.Trim
                Connections_Child_MyRemoteDesktop_Treenode.ID = Connections_Child("id").ToString.Trim
                Connections_Child_MyRemoteDesktop_Treenode.ParentID = Connections_Child("ParentID").ToString.Trim
                Connections_Child_MyRemoteDesktop_Treenode.Description = Connections_Child("Description")
                Connections_Child_MyRemoteDesktop_Treenode.Type = Connections_Child("Type")
                ' The resolution columns are copied only when not DBNull, so the node keeps its
                ' own default for a missing value.
                If IsDBNull(Connections_Child("ResolutionX")) = False Then
                    Connections_Child_MyRemoteDesktop_Treenode.ResolutionX = Connections_Child("ResolutionX")
                End If
                If IsDBNull(Connections_Child("ResolutionY")) = False Then
                    Connections_Child_MyRemoteDesktop_Treenode.ResolutionY = Connections_Child("ResolutionY")
                End If

                Connections_Child_MyRemoteDesktop_Treenode.ImageIndex = Node_ImageIndex
                Connections_Child_MyRemoteDesktop_Treenode.SelectedImageIndex = Node_ImageIndex
                Dim Connections_Child_MyRemoteDesktop_Treenode_id = Connections_Child("ID").ToString
                Connections_Child_MyRemoteDesktop_Treenode.Collapse()

                Try
                    [parent].Nodes.Add(Connections_Child_MyRemoteDesktop_Treenode)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' Recursion uses the untrimmed ID, bound as text to @ParentID.
                ConnectionsFillChild(Connections_Child_MyRemoteDesktop_Treenode, Connections_Child_MyRemoteDesktop_Treenode_id)
            Next
            Return 0
        Else
            Return 0
        End If

    End Function

    Public Shared Function PDataset(ByVal select_statement As String) As DataSet
        Return PDataset(select_statement, Nothing)
    End Function

    ''' <summary>
    ''' Opens a fresh connection on every call. Open and fill errors are shown in a message box
    ''' instead of being thrown; a failed fill returns an empty table.
    ''' </summary>
    Private Shared Function PDataset(ByVal select_statement As String, ByVal parentID As String) As DataSet
        Dim conn As New SQLiteConnection()
        conn.ConnectionString = Main.myDataSource
        Try
            ' A failed open is only reported; execution continues to build and run the command.
            conn.Open()
        Catch myError As Exception
            MsgBox(myError.Message, MsgBoxStyle.Information)
        End Try
        Dim cmd As SQLiteCommand = conn.CreateCommand()
        cmd.CommandText = select_statement
        ' The parent ID is bound as a string value, not spliced into the SQL text.
        If parentID IsNot Nothing Then cmd.Parameters.AddWithValue("@ParentID", parentID)
        Dim myData As DataSet = New DataSet()
        Dim myAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)
        Try
            myAdapter.Fill(myData)
        Catch myError As Exception
            MsgBox(myError.Message, MsgBoxStyle.Information)
            ' Adding an empty table keeps Tables(0) valid, so every caller, which all index
            ' Tables(0), sees zero rows instead of an exception.
            myData.Tables.Add()
        End Try
        ' The connection is closed before the filled DataSet is returned, so callers work only on
        ' the detached copy.
        conn.Close()
        Return myData
    End Function

    ''' <summary>
    ''' Only direct children of Folder are checked; deeper levels are not visited.
    ''' </summary>
    Public Shared Sub SortTreeView(Folder As TreeNode)
        Dim subNd As TreeNode
        For Each subNd In Folder.Nodes
            If subNd.Tag = "true" Then
                ' The selection is set first because Main.SortNode is called without a node
                ' argument; afterwards the selection is left on the last child whose Tag is
                ' "true".
                Main.TreeView1.SelectedNode = subNd
                Main.SortNode(SortOrder.Ascending)
            End If
        Next
    End Sub
End Class

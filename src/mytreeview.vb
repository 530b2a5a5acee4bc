Imports System.Runtime.CompilerServices, System.Runtime.Serialization, System.Security.Permissions

Module FormsCollection
    Public Forms As New FormsCollectionClass
End Module

''' <summary>
''' Wraps a 1-based VB Collection of forms; Remove drops only the first reference that matches and
''' does nothing when the form is absent.
''' </summary>
Class FormsCollectionClass : Implements IEnumerable

    Dim c As New Collection

    Sub Add(ByVal f As Form)
        c.Add(f)
    End Sub

    Sub Remove(ByVal f As Form)
        Dim i, Count As Integer
        Count = c.Count

        ' Collection indexes start at 1; leaving right after the removal keeps the shifted indexes
        ' from being walked.
        For i = 1 To Count
            If f Is c(i) Then
                c.Remove(i)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The index goes straight to the Collection, so a number is 1-based and a string is taken as a
    ''' key.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index) As Form
        Get
            Item = c(index)
        End Get
    End Property

    Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = c.GetEnumerator
    End Function

End Class

Public Class MyTreeView
    Inherits TreeView

    Dim GCursorTreeView As New gCursorLib.gCursor
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Returns the selected node's FullPath, joined with PathSeparator, or an empty string when
    ''' nothing is selected.
    ''' </summary>
    <System.ComponentModel.DefaultValue("")> _
    Public Property SelectedPath() As String
        Get

            If SelectedNode Is Nothing Then
                Return String.Empty
            Else
                Return SelectedNode.FullPath
            End If
        End Get
        Set(ByVal value As String)
            Dim Parts() As String
            Dim currentRoot As TreeNodeCollection
            Dim currentNode As TreeNode

            ' An empty path clears the selection instead of searching.
            If value = String.Empty Then
                SelectedNode = Nothing
                Exit Property
            End If

            ' Each part names one level: the first part is matched among the root nodes, and each
            ' later part among the children of the last match.
            Parts = Split(value, PathSeparator)

            ' Find the last known item in the tree
            For Each searchString As String In Parts
                If currentRoot Is Nothing Then
                    currentRoot = Nodes
                ElseIf Not currentNode Is Nothing Then
                    currentRoot = currentNode.Nodes
                End If


                For Each node As TreeNode In currentRoot
                    If node.Text = searchString Then
                        currentNode = node
                        Exit For
                    End If
                Next
            Next

            ' Only an exact match of the whole path selects the node; a path that only partly
            ' matches throws.
            If Not currentNode Is Nothing AndAlso value = currentNode.FullPath Then
                SelectedNode = currentNode
            Else
                Throw New ArgumentOutOfRangeException("SelectedPath", value, "SelectedPath not found")
            End If

        End Set
    End Property


#Region " Constructors "

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Setting these to true will make sure
        ' the control automatically takes care
        ' of workstate for you
        Me.AllowDrop = True
    End Sub

#End Region


    ''' <summary>
    ''' Replaces the system drag cursors with the gCursor image, shown in move style only while a
    ''' move is allowed.
    ''' </summary>
    Private Sub MyTreeView_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback


        e.UseDefaultCursors = False

        If (e.Effect And DragDropEffects.Move) = DragDropEffects.Move Then
            GCursorTreeView.gEffect = gCursorLib.gCursor.eEffect.Move
        Else
            GCursorTreeView.gEffect = gCursorLib.gCursor.eEffect.None
        End If
        System.Windows.Forms.Cursor.Current = GCursorTreeView.gCursor
    End Sub
    ''' <summary>
    ''' Builds a drag cursor that shows the node's text; the width is 11 pixels per character, so a
    ''' 10-character name gives 110.
    ''' </summary>
    Private Sub MyTreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles MyBase.ItemDrag


        Dim TempTreeViewNode As TreeNode = e.Item

        GCursorTreeView = New gCursorLib.gCursor(TempTreeViewNode, (TempTreeViewNode.Text.Length * 11), 16, 16, 80, 16, 16, 0, 80)
        With GCursorTreeView

            .gTextAutoFit = gCursorLib.gCursor.eTextAutoFit.Height


            .gHotSpot = ContentAlignment.TopLeft
            .gTextMultiline = False

            .gTextAlignment = ContentAlignment.MiddleCenter


            .gTextColor = Color.Blue
            .gTextShadower.Font = .gFont

            .gTextShadowColor = Color.Black
            .gTextShadower.OffsetXY(0.2)
            .gTextShadower.Blur = 0.2

            .gTextShadower.ShadowTransp = 128


            .gTextBoxColor = Color.Blue

            .gTextBorderColor = Color.Black

            .gImageBorderColor = Color.Black
            .gImageBoxColor = Color.Orange
            .gShowTextBox = True
            .gBlackBitBack = False
            .gShowImageBox = False
            .gBoxShadow = True
            .gTextShadow = False
            .gTextFade = gCursorLib.gCursor.eTextFade.FontFade
            .MakeCursor(True)
        End With


        System.Windows.Forms.Cursor.Current = GCursorTreeView.gCursor

        ' DoDragDrop blocks until the drop ends or is cancelled.
        DoDragDrop(TempTreeViewNode, DragDropEffects.Move)

    End Sub

    ''' <summary>
    ''' The base call raises ItemDrag, so the handler above runs before this DoDragDrop. Once that
    ''' drag has ended no button is down; Mono would then start a drag that drops on the next click.
    ''' </summary>
    Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
        ' Let the base dispatch the event.  
        MyBase.OnItemDrag(e)
        If MouseButtons <> MouseButtons.None Then DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


    Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        ' Let the control dispatch the event.  
        MyBase.OnDragEnter(e)


        ' Only drags that carry a node in this format are accepted; anything else shows no-drop.
        If e.Data.GetDataPresent("MyRemoteDesktop.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub


    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragOver(e)

        If e.Data.GetDataPresent("MyRemoteDesktop.TreeNode", True) Then
            ' As the DragOver event occures we verify if the mouse pointer 
            ' is over a Node, and if so, we Select it so the end user  
            ' knows the exact Node where the drop will occure.  

            Dim TargetPoint As Point = Me.PointToClient(New Point(e.X, e.Y))
            Dim TargetNode As TreeNode = GetNodeAt(TargetPoint)
            ' The hovered node becomes SelectedNode, which OnDragDrop then uses as the drop
            ' target.
            If Not TargetNode Is SelectedNode Then
                ' Select the node currently under the cursor 
                SelectedNode = TargetNode
                ' Check that the selected node is not the dropNode 
                ' and also that it's not a child of the DropNode. 
                ' If it is, do not allow the drop. 

                Dim DropNode As TreeNode = CType(e.Data.GetData("MyRemoteDesktop.TreeNode"), TreeNode)
                ' Walks up from the target; if the dragged node is the target or any of its
                ' ancestors, the drop is refused, since a node can't move into its own subtree.
                Do Until TargetNode Is Nothing
                    If TargetNode Is DropNode Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                    TargetNode = TargetNode.Parent
                Loop
            End If

            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragDrop(e)
        If e.Data.GetDataPresent("MyRemoteDesktop.TreeNode", True) Then


            Dim DropNode As TreeNode = CType(e.Data.GetData("MyRemoteDesktop.TreeNode"), TreeNode)
            ' The target is the node selected during DragOver, not the node under the release
            ' point.
            Dim TargetNode As TreeNode = CType(SelectedNode, TreeNode)

            ' Dropped on nothing so just lets undo the drop.
            If TargetNode Is Nothing Then
                Exit Sub
            End If

            'prevent moving nodes between credentials and sessions
            Dim DropNodePath As String() = DropNode.FullPath.Split(New Char() {"/"c})
            Dim TargetNodePath As String() = TargetNode.FullPath.Split(New Char() {"/"c})
            If DropNodePath(0) <> TargetNodePath(0) Then
                If DropNodePath(0) = "Credentials" Then
                    Exit Sub
                End If
                If TargetNodePath(0) = "Credentials" Then
                    Exit Sub
                End If
            End If

            ' Dropping on itself can't happen, so we do nothing in that case.
            If DropNode Is TargetNode Then Exit Sub

            Dim Destination As Integer
            ' Destination is taken before DropNode is removed. With siblings A(0),B(1),C(2),
            ' dropping A on C gives 2, and after removal the order becomes B,C,A; dropping C on A
            ' gives 0, so the order becomes C,A,B.
            If DropNode.Parent Is TargetNode Then
                'dropping on folder or parent
                Destination = 0
            Else
                Destination = TargetNode.Index
            End If

            'check for dupe via text object
            Dim isDupe As Boolean = False
            ' Compares Text among the children of the destination folder, leaving out the dragged
            ' node itself.
            Call TreeNodeDupeCheck(DropNode, TargetNode, isDupe)
            If isDupe Then
                MsgBox("Target already contains a node by that name")
                Exit Sub
            End If
            'check for child being parent
            Dim isChild As Boolean = False
            Call TreeNodeChildCheck(DropNode, TargetNode, isChild)
            If isChild Then
                MsgBox("Invalid destination")
                Exit Sub
            End If

            'do stuff based on type
            Select Case DropNode.ImageIndex
                Case 2  'rename node

                    'dropped ontop of new peer for reorder
                    If DropNode.Parent Is TargetNode.Parent Then
                        DropNode.Remove()
                        TargetNode.Parent.Nodes.Insert(Destination, DropNode)
                        ' A Tag of False marks the container's children as no longer sorted.
                        TargetNode.Parent.Tag = False 'Sorted
                    End If

                    Call MyTreeView.SqlMove(DropNode, TargetNode)
                Case 0, 1, 4  'folder,rootfolder reorder/move
                    DropNode.Remove()
                    Select Case TargetNode.ImageIndex
                        ' Targets with image 0, 1 or 3 are containers and take the node as a
                        ' child; images 4 and 5 take it as a peer.
                        Case 0, 1, 3
                            'if target is folder or rootfolder add as child of target
                            TargetNode.Nodes.Insert(Math.Min(Destination, TargetNode.Nodes.Count), DropNode)
                            TargetNode.Tag = False 'Sorted
                        Case 4, 5
                            'else add as peer of target
                            TargetNode.Parent.Nodes.Insert(Destination, DropNode)
                            TargetNode.Parent.Tag = False 'Sorted
                    End Select
                    Call MyTreeView.SqlMove(DropNode, TargetNode)
                    'folder,rootfolder reorder/move

                Case 5 'connection reorder/move
                    ' The old path must be read before Remove, because FullPath changes once the
                    ' node is re-parented; it is used to find the open session's tab.
                    Dim OldPath As String = DropNode.FullPath
                    DropNode.Remove()
                    Select Case TargetNode.ImageIndex
                        Case 0, 1, 3
                            'if target is folder or rootfolder add as child of target
                            TargetNode.Nodes.Insert(Math.Min(Destination, TargetNode.Nodes.Count), DropNode)
                            TargetNode.Tag = False 'Sorted
                        Case 4, 5
                            'else add as peer of target
                            TargetNode.Parent.Nodes.Insert(Destination, DropNode)
                            TargetNode.Parent.Tag = False 'Sorted
                    End Select

                    'reset tabpages tag with new path
                    For Each TabPage As TabPage In Main.TabControl1.TabPages
                        If TabPage.Tag = OldPath Then
                            TabPage.Tag = DropNode.FullPath
                            Exit For
                        End If
                    Next

                    Call MyTreeView.SqlMove(DropNode, TargetNode)
            End Select ' connection reorder/move


            ' Finally, we select the DropNode and expand the Destination Node.
            DropNode.EnsureVisible()
            Me.SelectedNode = DropNode

            Dim ParentNode As TreeNode
            ParentNode = CType(DropNode.Parent, TreeNode)
            ' Keeps the node's in-memory ParentID in step with its new parent.
            DropNode.ParentID = ParentNode.ID
        End If
    End Sub

#Region " IDisposable "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region ' IDisposable 

#Region " Rightclick and show menu fix "


    ''' <summary>
    ''' &amp;H21 is WM_MOUSEACTIVATE and &amp;H7B WM_CONTEXTMENU, the one Mono sends. The node under
    ''' the cursor is selected before the menu opens, so a right-click acts on the clicked node.
    ''' Main.TreeView1 is used rather than Me, so this expects to be that control.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case &H21, &H7B
                Dim TreePos As System.Drawing.Point
                With Main.TreeView1
                    TreePos = .PointToClient(System.Windows.Forms.Cursor.Position)
                End With

                Try
                    Main.TreeView1.SelectedNode = Main.TreeView1.GetNodeAt(TreePos.X, TreePos.Y)
                Catch
                    Exit Sub
                End Try

                ' Clicking empty space removes the menu; clicking a node builds a new
                ' ServerContextMenu each time. The previous one is disposed.
                If Not Me.ContextMenu Is Nothing Then Me.ContextMenu.Dispose()
                If SelectedPath = "" Then
                    Me.ContextMenuStrip = Nothing
                    Me.ContextMenu = Nothing
                Else
                    Dim cms1 As ServerContextMenu = New ServerContextMenu()
                    Me.ContextMenu = cms1
                End If
        End Select
        ' The message is always passed on, so normal mouse handling still runs.
        MyBase.WndProc(m)
    End Sub

#End Region 'Rightclick and show menu fix End

    ''' <summary>
    ''' Public entry point for SqlMove.
    ''' </summary>
    Public Shared Sub pSqlMove(ByVal dropTreeNode As TreeNode, ByVal targetTreeNode As TreeNode)
        MyTreeView.SqlMove(dropTreeNode, targetTreeNode)
    End Sub

    ''' <summary>
    ''' Writes the dragged node's new parentid, then renumbers orderby for every node of the
    ''' destination container in tree order, so it must run after the tree has been changed.
    ''' </summary>
    Private Shared Sub SqlMove(ByVal dropTreeNode As TreeNode, ByVal targetTreeNode As TreeNode)
        'resort nodes and update db on drop and drag
        Dim asqliteconnection1 As New System.Data.SQLite.SQLiteConnection
        asqliteconnection1.ConnectionString = Main.myDataSource
        Dim asqlitecommand1 As System.Data.SQLite.SQLiteCommand

        Dim dropTreeType As String = ""
        Dim targetTreeParentID As Integer = 0


        ' The table name can only be one of these two literals; all values go through parameters.
        If dropTreeNode.Type = "Credentials" Then
            dropTreeType = "Credentials"
        Else
            dropTreeType = "Connections"
        End If
        asqliteconnection1.Open()
        asqlitecommand1 = asqliteconnection1.CreateCommand


        '/////////fix parents

        'get drpTreeParentID
        If targetTreeNode.Type = "Connection" Then
            targetTreeParentID = targetTreeNode.ParentID
        ElseIf targetTreeNode.Type = "Credentials" Then
            targetTreeParentID = 1
        Else
            targetTreeParentID = targetTreeNode.ID
        End If

        asqlitecommand1.CommandText = "update " & dropTreeType & " set parentid=@parentid where id=@id"
        asqlitecommand1.Parameters.AddWithValue("@parentid", CStr(targetTreeParentID))
        asqlitecommand1.Parameters.AddWithValue("@id", CStr(dropTreeNode.ID))
        asqlitecommand1.ExecuteNonQuery()

        '//////// reorder nodes

        Dim orderByID As Integer = 0
        Dim dropNodes As TreeNodeCollection

        ' Containers renumber their own children; a connection target renumbers its parent's
        ' children. For children X, Y, Z the orderby values written are 0, 1, 2.
        If targetTreeNode.Type = "RootFolder" Then
            dropNodes = targetTreeNode.Nodes
        ElseIf targetTreeNode.Type = "CredentialsRoot" Then
            dropNodes = targetTreeNode.Nodes
        ElseIf targetTreeNode.Type = "Folder" Then
            dropNodes = targetTreeNode.Nodes
        Else 'targetTreeNode is connection. treat as peer
            dropNodes = targetTreeNode.Parent.Nodes
        End If
        For Each mytreenode As TreeNode In dropNodes
            ' AddWithValue appends, so parameters are cleared on every pass.
            asqlitecommand1.Parameters.Clear()
            asqlitecommand1.CommandText = "update " & dropTreeType & " set orderby=@orderby where id=@id"
            asqlitecommand1.Parameters.AddWithValue("@orderby", CStr(orderByID))
            asqlitecommand1.Parameters.AddWithValue("@id", CStr(mytreenode.ID))
            asqlitecommand1.ExecuteNonQuery()
            orderByID = orderByID + 1
        Next
        asqlitecommand1.Dispose()
        asqliteconnection1.Close()
    End Sub

    ''' <summary>
    ''' Renumbers the selected node's children in their current tree order, for use after a sort; a
    ''' node must be selected. CredentialsRoot writes to Credentials, and every other node to
    ''' Connections.
    ''' </summary>
    Public Shared Sub SqlSortConnections()

        'resort nodes and update db for context menu sort
        Dim asqliteconnection1 As New System.Data.SQLite.SQLiteConnection
        asqliteconnection1.ConnectionString = Main.myDataSource
        Dim asqlitecommand1 As System.Data.SQLite.SQLiteCommand

        Dim orderByID As Integer = 0
        Dim dropTreeType As String = ""
        Dim selectedNode As TreeNode = Main.TreeView1.SelectedNode

        If selectedNode.Type = "CredentialsRoot" Then
            dropTreeType = "Credentials"
        Else
            dropTreeType = "Connections"
        End If
        asqliteconnection1.Open()
        asqlitecommand1 = asqliteconnection1.CreateCommand

        For Each mytreenode As TreeNode In Main.TreeView1.SelectedNode.Nodes
            asqlitecommand1.Parameters.Clear()
            asqlitecommand1.CommandText = "update " & dropTreeType & " set orderby=@orderby where id=@id"
            asqlitecommand1.Parameters.AddWithValue("@orderby", CStr(orderByID))
            asqlitecommand1.Parameters.AddWithValue("@id", CStr(mytreenode.ID))
            asqlitecommand1.ExecuteNonQuery()
            orderByID += 1
        Next

        asqlitecommand1.Dispose()
        asqliteconnection1.Close()
    End Sub


    ''' <summary>
    ''' Sets isDupe when a child of the destination folder has the same Text as the dragged node.
    ''' The node itself is skipped, so a reorder within the same folder is not a duplicate.
    ''' </summary>
    Private Sub TreeNodeDupeCheck(ByVal dropTreeNode As TreeNode, ByVal targetTreeNode As TreeNode, ByRef isDupe As Boolean)
        '////////// dupe check
        Dim checkNode As TreeNode = Nothing
        isDupe = False
        'setting var if targetnode is * connection, set type to parent folder
        Select Case targetTreeNode.ImageIndex
            ' Images 0 to 3 are checked by their own children; images 4 and 5 by their parent's
            ' children.
            Case 0, 1, 2, 3
                checkNode = targetTreeNode
            Case 4, 5
                checkNode = CType(targetTreeNode.Parent, TreeNode)
        End Select
        For Each mynode As TreeNode In checkNode.Nodes
            If mynode IsNot dropTreeNode Then
                If mynode.Text = dropTreeNode.Text Then
                    isDupe = True
                End If
            End If
        Next
        '////////////// dupe check end

    End Sub
    ''' <summary>
    ''' Recurses up the target's parents looking for the dragged node. At the root the next call
    ''' reads Parent of Nothing, and the empty Catch turns that into "not a child".
    ''' </summary>
    Private Sub TreeNodeChildCheck(ByVal dropTreeNode As TreeNode, ByVal targetTreeNode As TreeNode, ByRef isChild As Boolean)
        '////////// child cant be parent
        isChild = False
        Try
            If targetTreeNode.Parent Is dropTreeNode Then
                isChild = True
                Exit Sub
            Else
                TreeNodeChildCheck(dropTreeNode, CType(targetTreeNode.Parent, TreeNode), isChild)
                If isChild Then
                    Exit Sub
                End If
            End If
        Catch
        End Try
        '////////////// child cant be parent end

    End Sub

#Region " Save, Load Methods "
    ''' <summary>
    ''' Serializable snapshot of the whole tree. An empty tree leaves Nodes as Nothing, and
    ''' PopulateTree then leaves the target tree untouched.
    ''' </summary>
    <Serializable()> _
    Public Structure TreeViewData
        Public Sub New(ByVal treeview As TreeView)
            If treeview.Nodes.Count = 0 Then Exit Sub

            ReDim Nodes(treeview.Nodes.Count - 1)

            For i As Integer = 0 To treeview.Nodes.Count - 1
                Nodes(i) = New TreeNodeData(CType(treeview.Nodes(i), TreeNode))
            Next
        End Sub
        Public Nodes() As TreeNodeData

        Public Sub PopulateTree(ByVal treeview As TreeView)
            If Nodes Is Nothing OrElse Nodes.Length = 0 Then Exit Sub

            ' The existing nodes are cleared before the snapshot's roots are added.
            treeview.Nodes.Clear()
            treeview.BeginUpdate()

            For i As Integer = 0 To Nodes.Length - 1
                treeview.Nodes.Add(Nodes(i).ToTreeNode)
            Next
            treeview.EndUpdate()
        End Sub
    End Structure
    <Serializable()> _
    Public Structure TreeNodeData
        ''' <summary>
        ''' Copies only text, image indexes, check state, expansion and a serializable Tag,
        ''' recursing through the children. A Tag that can't be serialized is dropped so that
        ''' serializing the snapshot doesn't fail.
        ''' </summary>
        Public Sub New(ByVal node As TreeNode)
            Text = node.Text
            ImageIndex = node.ImageIndex
            SelectedImageIndex = node.SelectedImageIndex
            Checked = node.Checked
            Expanded = node.IsExpanded
            If node.Tag IsNot Nothing AndAlso node.Tag.GetType.IsSerializable Then Tag = node.Tag

            If node.Nodes.Count = 0 Then Exit Sub

            ReDim Nodes(node.Nodes.Count - 1)
            For i As Integer = 0 To node.Nodes.Count - 1
                Nodes(i) = New TreeNodeData(CType(node.Nodes(i), TreeNode))
            Next
        End Sub

        Public Text As String
        Public ImageIndex As Integer
        Public SelectedImageIndex As Integer
        Public [Checked] As Boolean
        Public Expanded As Boolean
        Public Tag As Object
        Public Nodes() As TreeNodeData

        Public Function ToTreeNode() As TreeNode
            Dim tn As New TreeNode(Text, ImageIndex, SelectedImageIndex)
            tn.Checked = [Checked]
            tn.Tag = Tag
            If Expanded Then tn.Expand()

            If Not (Nodes Is Nothing OrElse Nodes.Length = 0) Then
                For i As Integer = 0 To Nodes.Length - 1
                    tn.Nodes.Add(Nodes(i).ToTreeNode())
                Next
            End If

            Return tn
        End Function
    End Structure
#End Region
End Class

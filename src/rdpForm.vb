' A floating window that hosts a remote desktop client or a tab control can be folded back into
' the main window's tab strip, and the connection's tree node is updated to match. The title-bar
' button moves the hosted control into a tab page, sets Converting and disposes the form, so the
' Disposed handler only removes the form from FormsCollection. An ordinary close instead restores
' the node's icon to 4. A system-menu Reconnect item disconnects through Main, and maximizing a
' connected client switches it to full screen.
Imports System.Windows
Public Class rdpForm
    Friend WithEvents t As New TitleButton(Me)
    Private WithEvents ReconnectItem As SysMenuItem
    Private Converting As Boolean = False

    Private Sub t_MinTrayBtnClicked(sender As Object, e As EventArgs) Handles t.MinTrayBtnClicked
        ' The branch is chosen by the runtime type name of the first child control; any other type
        ' skips both cases and runs only the shared tail.
        Select Case Me.Controls(0).GetType.ToString

            Case "MyRemoteDesktop.myRdpClient"
                Dim NewTab As New TabPage
                Dim Temp As MyRemoteDesktop.myRdpClient = Me.Controls(0)
                NewTab.Text = Me.Text
                NewTab.BorderStyle = BorderStyle.Fixed3D
                NewTab.ContextMenuStrip = Main.TabContextMenu
                NewTab.Controls.Add(Temp)
                Temp.Dock = DockStyle.Fill
                Main.TabControl1.TabPages.Add(NewTab)
                ' Titles starting with "*" mark quick connections, which have no tree node, so
                ' only the tag is set.
                If NewTab.Text.StartsWith("*") Then
                    NewTab.Tag = "QuickConnect"
                Else
                    Try
                        NewTab.Tag = Me.Tag
                        Me.Tag = "converted"
                        ' The node is found by its path; any failure here is swallowed so the
                        ' conversion still completes.
                        Main.TreeView1.SelectedPath = NewTab.Tag
                        Main.TreeView1.SelectedNode.Tag = ""
                        Main.TreeView1.SelectedNode.ImageIndex = 5
                        Main.TreeView1.SelectedNode.SelectedImageIndex = 5
                    Catch
                    End Try
                End If

            Case "MyRemoteDesktop.TabControl"
                Dim Temp As TabControl = Me.Controls(0)
                Dim NewTab As TabPage = Temp.TabPages(0)
                ' Adding the inner control's first page to the main tab control moves it out of
                ' the inner one.
                Temp.TabsVisible = False
                Main.TabControl1.TabPages.Add(NewTab)
                Try
                    NewTab.Tag = Me.Tag
                    Me.Tag = "converted"
                    Main.TreeView1.SelectedPath = NewTab.Tag
                    Main.TreeView1.SelectedNode.Tag = ""
                    Main.TreeView1.SelectedNode.ImageIndex = 5
                    Main.TreeView1.SelectedNode.SelectedImageIndex = 5
                Catch
                End Try
        End Select
        ovFunctions.ovAdd()
        ' This is set before Dispose so the Disposed handler skips the icon reset and the tree
        ' lookup.
        Converting = True
        Me.Dispose()
        Main.TabControl1.SelectedIndex = Main.TabControl1.TabPages.Count - 1

    End Sub

    Private Sub t_MinTrayBtnIndexChange(sender As Object, e As System.EventArgs) Handles t.MinTrayBtnIndexChange

    End Sub

    Private Sub ReconnectItem_LaunchDialog() Handles ReconnectItem.LaunchDialog
        If Me.Text.StartsWith("*") Then
            Main.pQuickDisconnect(True, Me.Controls(0))
        Else
            ' pDisconnect takes no node, so this form's path is selected first.
            Main.TreeView1.SelectedPath = Me.Tag
            Main.pDisconnect(True)
        End If
    End Sub

    Private Sub rdpForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        t.ButtonImageList = Main.ButtonImageList
        t.ButtonMenuText = "Convert to Tab"
        ' This is created on Load because it needs the window handle.
        ReconnectItem = New SysMenuItem(Me.Handle.ToInt32, "&Reconnect")
    End Sub

    Private Sub rdpForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If Converting Then
            FormsCollection.Forms.Remove(Me)
            Exit Sub
        End If
        If Not Me.Tag Is "QuickConnect" Then
            Dim SelectedNode As TreeNode = Main.TreeView1.SelectedNode
            Main.TreeView1.SelectedPath = Me.Tag
            Main.TreeView1.SelectedNode.ImageIndex = 4
            Main.TreeView1.SelectedNode.SelectedImageIndex = 4
            ' The user's earlier tree selection is restored after the icon change.
            Main.TreeView1.SelectedNode = SelectedNode
        End If
        FormsCollection.Forms.Remove(Me)
    End Sub

    Private Sub rdpForm_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        Dim rdp As myRdpClient
        Try
            rdp = Me.Controls(0)
            ' The method exits if the child is not a myRdpClient (the cast throws), is not
            ' connected, or is already full screen.
            If rdp.Connected = 0 Then Exit Sub
            If rdp.FullScreen Then Exit Sub
        Catch
            Exit Sub
        End Try
        If Me.WindowState = FormWindowState.Maximized Then
            Me.Hide()
            rdp.FullScreen = True
            rdp.FullScreenTitle = Me.Text
        End If
    End Sub


End Class

' Wraps the RDP ActiveX client so each session carries a credential id and a description, and
' moves the control between a tab page of Main.TabControl1 and a separate rdpForm window.
' DetachTab takes the selected tab's client into a new window sized to the remote desktop, then
' removes the tab and its overview entry. OnLeaveFullScreenMode sizes such a window back to the
' session resolution. OnDisconnected dismantles the owning tab or window, resets the tree node
' icon unless the session is QuickConnect, and parks the control in Main.RdpCleanUp.
Imports System.ComponentModel
Imports AxMSTSCLib

Public Class myRdpClient
    Inherits AxMsRdpClient6NotSafeForScripting

    Private components As IContainer

    '
    'Property Credentials for every Tab (add as Property to Subform ;)
    '
    Private myCredGuid As System.String

    Public Property CredGuid() As String
        Get
            Return myCredGuid
        End Get
        Set(value As String)
            myCredGuid = value
        End Set
    End Property

    Private myDescription As System.String

    Public Property Description() As String
        Get
            Return myDescription
        End Get
        Set(value As String)
            myDescription = value
        End Set
    End Property


    'WindowsMessage
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Sent when the user clicks this control while its window is inactive; selecting it first
        ' gives the session keyboard focus on that click.
        Const WM_MOUSEACTIVATE As Integer = &H21

        Select Case m.Msg
            Case WM_MOUSEACTIVATE
                MyBase.Select()
        End Select

        ' Every message still reaches the base control, so normal activation continues.
        MyBase.WndProc(m)
    End Sub

    '
    'Detach and Attach Tabs as Windows
    '
    Public Shared Sub DetachTab()
        Dim myChildform = New rdpForm()
        Dim myRdp As myRdpClient
        Dim myTab As TabPage = Main.TabControl1.SelectedTab
        ' The selected tab's first control must be a myRdpClient, or this assignment throws.
        myRdp = myTab.Controls(0)
        Dim myNewSize As Size


        FormsCollection.Forms.Add(myChildform)

        myChildform.Text = Main.TabControl1.SelectedTab.Text
        myChildform.WindowState = FormWindowState.Normal
        myChildform.FormBorderStyle = FormBorderStyle.Sizable
        ' Adds the form's border and title size (outer size minus client size) to the remote
        ' desktop size. Example: a 1024-wide desktop with a 16 pixel border gives a width of 1040,
        ' so the client area is exactly 1024.
        myChildform.Width = myRdp.DesktopWidth + (myChildform.Width - myChildform.ClientRectangle.Width)
        myChildform.Height = myRdp.DesktopHeight + (myChildform.Height - myChildform.ClientRectangle.Height)

        ' The border difference is unchanged after the resize, so the maximum equals the size just
        ' set and the window cannot grow past the remote desktop.
        myNewSize.Width = myRdp.DesktopWidth + (myChildform.Width - myChildform.ClientRectangle.Width)
        myNewSize.Height = myRdp.DesktopHeight + (myChildform.Height - myChildform.ClientRectangle.Height)
        myChildform.MaximumSize = myNewSize

        Dim myMinSize As Size
        myMinSize.Width = 640
        myMinSize.Height = 480
        myChildform.MinimumSize = myMinSize

        ' A control has one parent, so adding the client here takes it out of the tab; disposing
        ' the tab below then leaves the session alive.
        myChildform.Controls.Add(myRdp)

        Dim focus As Integer
        Dim myTabpage As TabPage
        ' Finds the tab's index by reference for ovRemove; focus stays 0 if the tab is not found.
        Dim myIndex As Integer = 0
        For Each myTabpage In Main.TabControl1.TabPages
            If myTabpage Is myTab Then focus = myIndex
            myIndex += 1
        Next

        ' The window inherits the tab's Tag (a tree path or "QuickConnect") so that the disconnect
        ' handler can find its tree node later.
        myChildform.Tag = myTab.Tag


        ' Fails silently when the Tag is not a valid tree path, such as for QuickConnect.
        Try
            Main.TreeView1.SelectedPath = myTab.Tag
            Main.TreeView1.SelectedNode.Tag = "fullscreen"
        Catch
        End Try

        Try
            ' The overview entry is removed by index before the tab is disposed.
            ovFunctions.ovRemove(focus)
            myTab.Dispose()
        Catch
        End Try

        myChildform.Show()
    End Sub

    '
    'Sender is Parent RDP Tab otherwise Parent Window
    '
    Private Sub myRdpClient_OnLeaveFullScreenMode(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.OnLeaveFullScreenMode
        Dim myRdp As myRdpClient = sender

        Dim myParent As Form = TryCast(sender.parent, Form)
        ' A client in a tab page stays docked in its tab: there is no window to restore.
        If myParent Is Nothing Then Exit Sub

        '
        'Bugworkaround for fullscreentoggle
        '
        myParent.Hide()
        '
        'Resize back to Innit Resolution
        '
        myParent.WindowState = System.Windows.Forms.FormWindowState.Normal
        myParent.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

        ' A DesktopWidth of 0 counts as unknown. The window then falls back to its minimum size
        ' only when that minimum is wider than 640; otherwise the size is left unchanged.
        If myRdp.DesktopWidth = Nothing Then
            If myParent.MinimumSize.Width > 640 Then
                myParent.Width = myParent.MinimumSize.Width
                myParent.Height = myParent.MinimumSize.Height
                myParent.MaximumSize = myParent.Size
            End If
        Else
            myParent.Width = myRdp.DesktopWidth + (myParent.Width - myParent.ClientRectangle.Width)
            myParent.Height = myRdp.DesktopHeight + (myParent.Height - myParent.ClientRectangle.Height)

            Dim myNewSize As Size
            myNewSize.Width = myRdp.DesktopWidth + (myParent.Width - myParent.ClientRectangle.Width)
            myNewSize.Height = myRdp.DesktopHeight + (myParent.Height - myParent.ClientRectangle.Height)
            myParent.MaximumSize = myNewSize
        End If

        ' Full screen is cleared only after the window has been sized for the session.
        myRdp.FullScreen = False

        ' Restores the window to its maximum size, which in the else branch fits the remote
        ' desktop exactly.
        myParent.Size = myParent.MaximumSize

        Dim myMinSize As Size
        myMinSize.Width = 640
        myMinSize.Height = 480
        ' The 640x480 minimum is set again after the resize.
        myParent.MinimumSize = myMinSize

        myParent.Show()
    End Sub


    '
    'kill mstsc.exe process
    '
    Private Sub myRdpClient_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

        Try
            ' A non-empty Tag is read as a process id and that process is killed. A non-numeric
            ' Tag or a process that has already ended raises an exception, which the empty Catch
            ' swallows.
            If Not sender.Tag Is "" Then
                Dim rdp2kill As Process = Process.GetProcessById(Convert.ToInt32(sender.Tag))
                rdp2kill.Kill()
            End If
        Catch
        End Try
    End Sub
    '
    '
    'if client dicsonnected- add control to rdpcleanup
    '
    Private Sub myRdpClient_OnDisconnected(ByVal sender As Object, ByVal e As IMsTscAxEvents_OnDisconnectedEvent) Handles MyBase.OnDisconnected
        Dim myTreeNode As TreeNode
        Dim mySender As myRdpClient
        Dim myParenttype As String = Nothing

        '
        'Convert sender to myRdpClient
        '
        mySender = sender

        '
        'Get Parent Type
        '
        myParenttype = mySender.Parent.GetType.ToString

        '
        'Tab
        '
        If myParenttype = "System.Windows.Forms.TabPage" Then
            '
            'get myTab
            '
            Dim myTab As TabPage
            myTab = sender.Parent

            '
            'Tab Reconnect Handling
            '
            If mySender.Tag Is "reconnect" Then
                '
                'do Reconnect on same Parent
                '
                myTab.Controls.Remove(mySender)
                ' When reconnecting, only the client is moved to RdpCleanUp and the tab stays open
                ' for a new session.
                Main.RdpCleanUp.Controls.Add(mySender)
            Else

                '
                'get index
                '
                Dim focus As Integer
                Dim myTabpage As TabPage
                Dim myIndex As Integer = 0
                ' Finds the tab's index by reference; ovRemove needs it below.
                For Each myTabpage In Main.TabControl1.TabPages
                    If myTabpage Is myTab Then focus = myIndex
                    myIndex += 1
                Next

                '
                'get selected Node
                '
                If Not myTab.Tag Is "QuickConnect" Then
                    ' Saves the user's tree selection, selects the tab's node to set its icon to
                    ' image 4, then restores the saved selection.
                    myTreeNode = Main.TreeView1.SelectedNode
                    Main.TreeView1.SelectedPath = myTab.Tag
                    Main.TreeView1.SelectedNode.ImageIndex = 4
                    Main.TreeView1.SelectedNode.SelectedImageIndex = 4
                    Main.TreeView1.SelectedNode = myTreeNode
                End If

                Try
                    ' Removes the overview entry first, and takes the client out of the tab before
                    ' the tab is disposed so the client survives to be parked; any error is shown
                    ' in a message box.
                    ovFunctions.ovRemove(focus)
                    myTab.Controls.Remove(mySender)
                    myTab.Dispose()
                    Main.RdpCleanUp.Controls.Add(mySender)
                Catch ex As Exception
                    MsgBox(ex, , )
                End Try
            End If

            ' Runs in both tab cases, after reconnect or after removal.
            ovFunctions.ovUpdate()
        Else
            '
            ' On DisconnectNormal Window
            '
            Dim myWindow As Form
            ' In this branch the parent is treated as the detached rdpForm window.
            myWindow = sender.Parent
            '
            'Window Reconnect Handling
            '
            If mySender.Tag Is "reconnect" Then
                '
                'do Reconnect on same Parent
                '
                myWindow.Controls.Remove(mySender)
                Main.RdpCleanUp.Controls.Add(mySender)

            Else

                If Not myWindow.Tag Is "QuickConnect" Then
                    myTreeNode = Main.TreeView1.SelectedNode
                    Main.TreeView1.SelectedPath = myWindow.Tag
                    Main.TreeView1.SelectedNode.ImageIndex = 4
                    Main.TreeView1.SelectedNode.SelectedImageIndex = 4
                    Main.TreeView1.SelectedNode = myTreeNode
                End If
                '
                'Add Rdp to RdpCleanUp Container
                '
                Try
                    ' Clearing the controls detaches the client before the window is disposed.
                    ' Only AccessViolationException is caught here, so any other exception
                    ' propagates.
                    myWindow.Controls.Clear()
                    myWindow.Dispose()
                    Main.RdpCleanUp.Controls.Add(mySender)

                Catch ex As AccessViolationException
                    MsgBox(ex, , )
                End Try
            End If
        End If
    End Sub

End Class

Namespace MyTabControl
''' <summary>
''' Tab strip whose tab 0 is the overview and whose later tabs hold connections. Drag state is kept
''' across the mouse handlers below.
''' </summary>
Public Class TabControl
    Inherits System.Windows.Forms.TabControl

    Private DragStartPosition As Point = Point.Empty
    Private Dragging As Boolean = False

    ''' <summary>
    ''' While a tab is dragged, the cursor becomes a screenshot of the selected tab page instead of
    ''' the default drag cursor.
    ''' </summary>
    Private Sub TabControl_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback

        Dim MyScreenshot As New ScreenShot.ScreenCapture

        'setup a custom mouse cursor, and display it instead of the default cursor
        e.UseDefaultCursors = False
        Dim myCursor As Object = New gCursorLib.gCursor(CType(MyScreenshot.CaptureWindow(Me.SelectedTab.Handle), Bitmap), 120, 100, 30, 80)
        With myCursor
            .gHotSpot = ContentAlignment.TopLeft
            .gBlackBitBack = False
            .gBoxShadow = True
            .gShowImageBox = False
            .gIBTransp = 80
            .MakeCursor()
        End With
        ' Effect is a flags value, so Move is tested by masking rather than by equality.
        If (e.Effect And DragDropEffects.Move) = DragDropEffects.Move Then
            myCursor.gEffect = gCursorLib.gCursor.eEffect.Move
        Else : myCursor.gEffect = gCursorLib.gCursor.eEffect.None
        End If
        Windows.Forms.Cursor.Current = myCursor.gCursor

    End Sub

    ' Function to Close a Tab if MouseClick is on X
    Private Sub me_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        Try
            ' If RightClick Show ContextMenu
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Select new Tab, if clicked
                Dim r As Rectangle
                For i = 0 To Me.TabCount - 1
                    r = Me.GetTabRect(i)
                    If e.X >= r.X AndAlso e.X <= (r.X + r.Width) Then
                        If e.Y >= r.Y AndAlso e.Y <= (r.Y + r.Height) Then
                            Me.SelectedIndex = i

                            ' Tab 0 is the overview. When it is the only tab, no menu is shown.
                            If i = 0 Then
                                If Me.TabCount = 1 Then
                                    Exit Sub
                                End If
                                Main.OverviewContextMenu.Show(Me, e.X - 10, e.Y - 10)
                            Else
                                ' Tag holds the tree path of the connection. QuickConnect tabs are
                                ' skipped, so the tree selection is left unchanged for them.
                                If Me.SelectedTab.Tag <> "QuickConnect" Then
                                    Main.TreeView1.SelectedPath = Me.SelectedTab.Tag
                                End If

                                Main.TabContextMenu.Show(Me, e.X - 10, e.Y - 10)

                                Exit For
                            End If
                        End If
                    End If

                Next
            End If
            ' Close Tab, if X was clicked
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' In Normal draw mode no close image is drawn, so a left click never closes a tab.
                If Me.DrawMode = Windows.Forms.TabDrawMode.Normal Then
                    Exit Sub
                Else
                    Dim r As Rectangle
                    ' The loop starts at 1, so the overview tab can never be closed from here.
                    For i = 1 To Me.TabCount - 1
                        r = Me.GetTabRect(i)
                        ' The hit box is 16 pixels wide and matches the image drawn at (Right -
                        ' 18, Y + 2). For a tab spanning X 100 to 200, clicks from X 182 to 198
                        ' hit it.
                        If e.X >= (r.X + r.Width - 18) AndAlso e.X <= (r.X + r.Width - 18 + 16) AndAlso e.Y >= (r.Y + 2) Then
                            If e.Y <= (r.Y + 18) Then
                                ' Both disconnects act on the selected tab or tree node, so the
                                ' clicked tab is selected and the tree pointed at it first.
                                Me.SelectedIndex = i
                                If Me.SelectedTab.Tag = "QuickConnect" Then
                                    Main.pQuickDisconnect(False, Nothing)
                                Else
                                    Main.TreeView1.SelectedPath = Me.SelectedTab.Tag
                                    Main.pDisconnect(False)
                                End If
                                Exit For
                            End If
                        End If
                    Next

                End If
            End If
        Catch
        End Try
    End Sub
    ' Function to Draw a X in each Tab
    Private Sub me_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem

        If Me.DrawMode = Windows.Forms.TabDrawMode.Normal Then 'Exit if Standard is selected
            Exit Sub
        End If

        Dim tp As TabPage = Me.TabPages(e.Index)
        Dim r As Rectangle = Me.GetTabRect(e.Index)
        Dim t As Rectangle = Me.RectangleToScreen(r)
        Dim s As String = ""

        Dim br As New SolidBrush(Me.BackColor)
        Dim bx As New SolidBrush(Color.Black)
        Dim sf As New StringFormat()

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        ' Tab 0 is always labelled Overview, whatever its Text holds.
        If e.Index > 0 Then ' TabHeader
            s = tp.Text
        Else
            s = "Overview"
        End If


        'change button layout on MouseHover
        If Windows.Forms.Control.MousePosition.X >= t.X AndAlso Windows.Forms.Control.MousePosition.X <= t.Right - 1 AndAlso Windows.Forms.Control.MousePosition.Y >= t.Y AndAlso Windows.Forms.Control.MousePosition.Y <= t.Bottom - 1 Then
            bx.Color = Color.DarkBlue
        Else
            bx.Color = Color.Black
        End If


        ' A page with no image gets index 6 of the tree node image list before drawing.
        If tp.ImageIndex < 0 Then tp.ImageIndex = 6
        e.Graphics.FillRectangle(br, r)
        e.Graphics.DrawString("  " & s, e.Font, bx, r, sf)

        ' Draw close button
        If e.Index > 0 Then ' TabHeader
            ' The image sits in the same 16 pixel area that the click handler tests.
            e.Graphics.DrawImage(Main.TreeNodeImageList.Images(tp.ImageIndex), (r.Right - 18), (r.Y + 2))
        End If

        e.Graphics.ResetTransform()
        bx.Dispose()
        br.Dispose()
        sf.Dispose()

    End Sub

    ' Function to Update Infobar
    Private Sub me_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged

        'check if Info is disabled
        If My.MySettingsProperty.Settings.InfoCheckbox = "false" Then
            Exit Sub
        End If

        ' If the tag is not a valid tree path or no node is selected, the label is cleared
        ' instead.
        If Main.InfoCheckbox.Checked = True Then
            Try
                Dim mn As TreeNode
                Main.TreeView1.SelectedPath = Me.SelectedTab.Tag
                mn = Main.TreeView1.SelectedNode
                Main.InfoLabel.Text = mn.Description
            Catch

                Main.InfoLabel.Text = ""
            End Try
        Else

            Main.InfoLabel.Text = ""

        End If

    End Sub

    ' Function to Drag n Drop a Tab

    Private Sub me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        DragStartPosition = New Point(e.X, e.Y)
        Dragging = True
    End Sub

    Private Sub me_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        Dragging = False
    End Sub

    Private Sub me_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        ' A DragSize box around the press point. The drag only starts once the pointer leaves it,
        ' so small jitter still counts as a click.
        Dim rec As New Rectangle(DragStartPosition, System.Drawing.Size.Empty)
        rec.Inflate(System.Windows.Forms.SystemInformation.DragSize)
        Dim tp As TabPage = HoverTab()
        If tp IsNot Nothing Then
            If Not (rec.Contains(e.X, e.Y)) Then
                ' Only Move is offered: Mono hands GiveFeedback the first effect offered, not the
                ' one DragOver sets, and Copy would show as refused.
                DoDragDrop(tp, DragDropEffects.Move)
                DragStartPosition = Point.Empty
            End If
        End If

        ovFunctions.ovReIndex()
        ovFunctions.ovUpdate()

    End Sub

    Private Sub me_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragOver
        Dim tp As TabPage = HoverTab()
        If tp Is Nothing Then
            e.Effect = DragDropEffects.None
        Else
            If e.Data.GetDataPresent(GetType(TabPage)) Then
                e.Effect = DragDropEffects.Move
                Dim tpDragged As TabPage = e.Data.GetData(GetType(TabPage))
                ' Hovering over the dragged tab itself changes nothing.
                If tp Is tpDragged Then Exit Sub
                Dim rec As Rectangle = GetTabRect(TabPages.IndexOf(tp))
                ' The swap needs the pointer at least 3 pixels inside the target tab, not just on
                ' its border.
                rec.Inflate(-3, -3)
                ' DragEventArgs X and Y are screen coordinates, hence PointToClient.
                If rec.Contains(PointToClient(New Point(e.X, e.Y))) Then
                    SwapTabPages(tpDragged, tp)
                    SelectedTab = tpDragged
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the tab under the cursor, or Nothing. Index 0 is skipped, so the overview can
    ''' neither be dragged nor be a drop target.
    ''' </summary>
    Private Function HoverTab() As TabPage
        Dim TabPageHover As TabPage
        For I As Integer = 1 To TabCount - 1
            If (GetTabRect(I).Contains(PointToClient(Windows.Forms.Cursor.Position))) Then
                TabPageHover = TabPages(I)
                Exit For
            End If
        Next
        Return TabPageHover
    End Function

    ''' <summary>
    ''' After swapping the two pages, the overview is re-indexed to follow the new tab order. Each
    ''' page is taken out and put in at the other's index: Mono's TabPages(i) = page removes the page
    ''' that was at i.
    ''' </summary>
    Private Sub SwapTabPages(tp1 As TabPage, tp2 As TabPage)
        Dim Index1 As Integer = TabPages.IndexOf(tp1)
        Dim Index2 As Integer = TabPages.IndexOf(tp2)
        TabPages.Remove(tp1) : TabPages.Insert(Index2, tp1)
        TabPages.Remove(tp2) : TabPages.Insert(Index1, tp2)

        ovFunctions.ovReIndex()
    End Sub

    ''' <summary>
    ''' Dragging is set on mouse down and cleared on mouse up.
    ''' </summary>
    Private Sub me_Deselecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles Me.Deselecting
        'When switching between Tabs do ovUpdate(), but not after a Drop Action
        If Not Dragging Then
            ovFunctions.ovUpdate()
        End If
    End Sub

End Class
End Namespace

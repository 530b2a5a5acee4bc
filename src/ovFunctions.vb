' Keeps a ListView of thumbnails and its image list in step with the tabs of the main tab control.
' Each thumbnail is a 200 by 170 capture of the selected tab's window. Item and image n belong to
' tab n+1, because tab 0 is left out. ovAdd appends, ovUpdate replaces and ovRemove deletes at
' that offset, while ovReIndex reorders everything after tabs move. Empty Catch blocks swallow
' capture or index failures, so nothing changes then.
Imports MyRemoteDesktop.ScreenShot

Public Class ovFunctions
    Public Shared Sub ovAdd()
        'add new overview
        Try
            Dim VCFull As ScreenCapture = New ScreenCapture()
            ' Tab to slot offset: the third tab, index 2, uses image slot 1.
            Dim tabindex As Integer = Main.TabControl1.SelectedIndex - 1
            Dim captureFull As Image = VCFull.CaptureWindow(Main.TabControl1.SelectedTab.Handle)

            Dim thumb As New Bitmap(captureFull)
            Main.OverviewImages.Images.Add(thumb.GetThumbnailImage(200, 170, Nothing, New IntPtr))
            thumb.Dispose()
            captureFull.Dispose()
            Main.Overview.View = View.LargeIcon
            Dim myitem As ListViewItem = Main.Overview.Items.Add(Main.TabControl1.SelectedTab.Text)
            myitem.ImageIndex = tabindex
        Catch

        End Try

    End Sub
    Public Shared Sub ovRemove(ByVal TabIndex As Integer)
        'remove overview
        Try
            ' Image and item are removed at the same offset, so later items shift down together,
            ' e.g. closing tab 2 removes slot 1.
            Main.OverviewImages.Images.RemoveAt(TabIndex - 1)
            Main.Overview.Items.RemoveAt(TabIndex - 1)
        Catch

        End Try

    End Sub
    Public Shared Sub ovUpdate()
        If Main.TabControl1.SelectedIndex > 0 Then

            'update overview
            Try
                Dim VCFull As ScreenCapture = New ScreenCapture()
                Dim tabindex As Integer = Main.TabControl1.SelectedIndex - 1
                Dim captureFull As Image = VCFull.CaptureWindow(Main.TabControl1.SelectedTab.Handle)

                Dim thumb As New Bitmap(captureFull)
                Main.OverviewImages.Images(tabindex) = thumb.GetThumbnailImage(200, 170, Nothing, New IntPtr)
                thumb.Dispose()
                captureFull.Dispose()
                Main.Overview.Items(tabindex).Text = Main.TabControl1.SelectedTab.Text
                Main.Overview.Items(tabindex).ImageIndex = tabindex
            Catch

            End Try
        End If
    End Sub
    Public Shared Sub ovReIndex()
        'reordering overview images to match current tabs
        Dim myitem As ListViewItem
        Dim count As Integer = 0

        'Reset Overview Item indexes
        For Each myitem In Main.Overview.Items
            ' Numbers the items 0, 1, 2 by list position, so the lookup at 686 reads the buffer by
            ' each item's old place.
            myitem.ImageIndex = count
            count += 1
        Next

        'store image list
        Dim myimagebuffer As Image() = New Image(Main.OverviewImages.Images.Count - 1) {}
        ' The images are copied first so they stay reachable by old index while the list below is
        ' rotated.
        For count = 0 To Main.OverviewImages.Images.Count - 1
            myimagebuffer(count) = Main.OverviewImages.Images(count)
        Next

        Dim myTabpage As TabPage
        count = 0
        'remove and add new overview according to tab order
        For Each myTabpage In Main.TabControl1.TabPages
            If myTabpage.Text <> "Overview" Then
                ' A copy is walked: under Mono the loop would meet the item moved to the end again.
                Dim myitems As ListViewItem() = New ListViewItem(Main.Overview.Items.Count - 1) {}
                Main.Overview.Items.CopyTo(myitems, 0)
                For Each myitem In myitems
                    If myTabpage.Text = myitem.Text Then
                        Main.Overview.Items.Remove(myitem)
                        Main.Overview.Items.Add(myitem)
                        ' Appending the matched image and dropping the front one rotates the list
                        ' into tab order. Tabs ordered B, A over images [A, B] give [B, B] and
                        ' then [B, A].
                        Main.OverviewImages.Images.Add(myimagebuffer(myitem.ImageIndex))
                        Main.OverviewImages.Images.RemoveAt(0)
                        myitem.ImageIndex = count
                        count += 1
                    End If
                Next
            End If

        Next
    End Sub
End Class

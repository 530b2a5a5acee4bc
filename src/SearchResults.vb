''' <summary>
''' Shows search hits in a grid while the main form is disabled, and re-enables it when this window
''' is disposed. Double-clicking a row selects that row's Path in the main tree view, then acts on
''' the selected node's image index: index 4 calls rdpConnect, and index 5 switches to the tab whose
''' text matches the node. On load, the window sizes itself to its columns and rows.
''' </summary>
Public Class SearchResults

    Private Sub Results_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Results.CellDoubleClick
        ' A RowIndex of -1 means the header row was double-clicked.
        If e.RowIndex = -1 Then Exit Sub
        Dim iPage As Integer

        ' Setting SelectedPath changes SelectedNode, which the Select Case below reads.
        Main.TreeView1.SelectedPath = Results.Rows(Results.CurrentCell.RowIndex).Cells("Path").Value

        Select Case Main.TreeView1.SelectedNode.ImageIndex
            Case 4
                Main.rdpConnect(False, Nothing, False, "", "", Nothing, False)
            Case 5
                ' Only the first tab with matching text is activated, and its first child control
                ' gets the selection.
                For iPage = 0 To Main.TabControl1.TabPages.Count - 1
                    If Main.TabControl1.TabPages.Item(iPage).Text = Main.TreeView1.SelectedNode.Text Then
                        Main.TabControl1.SelectedTab = Main.TabControl1.TabPages(iPage)
                        Main.TabControl1.SelectedTab.Controls.Item(0).Select()
                        Exit Sub
                    End If
                Next
        End Select
    End Sub

    Private Sub Close_Click(sender As System.Object, e As System.EventArgs) Handles Close.Click
        ' Disposing raises Disposed, and that handler gives control back to Main.
        Me.Dispose()
    End Sub
    Private Sub SearchResults_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Main.Enabled = True
        Main.Focus()
    End Sub

    Private Sub SearchResults_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim myWidth As Integer = 0
        Dim myHeight As Integer = 0
        Dim myMaxHeight As Integer = 0
        Dim bScrollBar As Boolean = False

        Main.Enabled = False

        ' The grid's own width is passed as prevWidth, so ResizeGrid returns at its equality
        ' check.
        ResizeGrid(Results, Results.Width)

        ' Places the window a quarter of Main's width to the right and a ninth of its height down
        ' from Main's corner.
        Me.SetDesktopLocation(Main.Location.X + Main.Size.Width / 4, Main.Location.Y + Main.Size.Height / 9)
        ' Sized and summed here: under Mono AllCells columns size only once painted, and
        ' GetColumnsWidth(Visible) gives 0.
        Results.AutoResizeColumns()
        For Each myColumn As DataGridViewColumn In Results.Columns
            If myColumn.Visible Then myWidth += myColumn.Width
        Next
        Me.Width = myWidth + (Me.Width - Results.ClientRectangle.Width) * 1.4
        myHeight = Results.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + Label1.Height + 10
        myMaxHeight = myHeight + (Me.Height - Me.ClientRectangle.Height) * 1.6
        ' Height is capped at 75% of the primary screen, so rows can overflow; the width then
        ' grows to make room for the vertical scrollbar.
        If myMaxHeight > Screen.PrimaryScreen.Bounds.Height * 0.75 Then
            myMaxHeight = Screen.PrimaryScreen.Bounds.Height * 0.75
            bScrollBar = True
        End If
        If bScrollBar Then
            Me.Width += SystemInformation.VerticalScrollBarWidth
        End If
        Me.Height = myMaxHeight
        Me.Text = "Search results for " & ControlChars.Quote & Main.SearchTextBox.Text & ControlChars.Quote
        Results.BackgroundColor = Me.BackColor
    End Sub
    ''' <summary>
    ''' Scales visible columns by the change in grid width and writes the new width back through
    ''' prevWidth. A zero prevWidth only records the current width.
    ''' </summary>
    Public Sub ResizeGrid(ByVal dataGrid As DataGridView, ByRef prevWidth As Integer)
        If prevWidth = 0 Then prevWidth = dataGrid.Width

        If prevWidth = dataGrid.Width Then Exit Sub

        Dim colAdjust As Integer = SystemInformation.VerticalScrollBarWidth + dataGrid.RowHeadersWidth + 2
        ' Example: width 600, prevWidth 400, colAdjust 60 gives 100*540/340, rounded to 159. A
        ' column of 100 then becomes (15900+50)\100 = 159.
        Dim pctChange As Integer = 100 * (dataGrid.Width - colAdjust) / (prevWidth - colAdjust)
        Dim newWidth As Integer
        Dim sumWidth As Integer = 0
        Dim LastLastCol As DataGridViewColumn = Nothing

        For iCol As Integer = 0 To dataGrid.ColumnCount - 1
            If dataGrid.Columns(iCol).Visible Then
                newWidth = (dataGrid.Columns(iCol).Width * pctChange + 50) \ 100
                dataGrid.Columns(iCol).Width = Math.Max(newWidth, dataGrid.Columns(iCol).MinimumWidth)
                sumWidth += dataGrid.Columns(iCol).Width
                LastLastCol = dataGrid.Columns(iCol)
            End If
        Next

        If LastLastCol Is Nothing Then Exit Sub

        ' The last visible column absorbs the rounding remainder, so the columns fill the width
        ' minus colAdjust.
        newWidth = dataGrid.Width - sumWidth + LastLastCol.Width - colAdjust
        LastLastCol.Width = Math.Max(newWidth, LastLastCol.MinimumWidth)
        prevWidth = dataGrid.Width
    End Sub

    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs) Handles Label1.Click

    End Sub
End Class

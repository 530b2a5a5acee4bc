<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TSsessions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TSsessions))
        Me.tsGrid = New System.Windows.Forms.DataGridView()
        Me.UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HostName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IdleTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogonTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SessionID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.State = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WhoContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LogoffUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Close = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Refresh = New System.Windows.Forms.Button()
        Me.Logoff = New System.Windows.Forms.Button()
        CType(Me.tsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WhoContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsGrid
        '
        Me.tsGrid.AllowUserToAddRows = False
        Me.tsGrid.AllowUserToDeleteRows = False
        Me.tsGrid.AllowUserToResizeRows = False
        Me.tsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.tsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.tsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.tsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.tsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UserName, Me.HostName, Me.IdleTime, Me.LogonTime, Me.SessionID, Me.State, Me.Type})
        Me.tsGrid.ContextMenuStrip = Me.WhoContextMenu
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.tsGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.tsGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.tsGrid.Location = New System.Drawing.Point(0, 31)
        Me.tsGrid.Name = "tsGrid"
        Me.tsGrid.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.tsGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.tsGrid.RowHeadersVisible = False
        Me.tsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tsGrid.Size = New System.Drawing.Size(747, 133)
        Me.tsGrid.TabIndex = 0
        '
        'UserName
        '
        Me.UserName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.UserName.HeaderText = "UserName"
        Me.UserName.Name = "UserName"
        Me.UserName.ReadOnly = True
        Me.UserName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.UserName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.UserName.Width = 100
        '
        'HostName
        '
        Me.HostName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.HostName.HeaderText = "HostName"
        Me.HostName.Name = "HostName"
        Me.HostName.ReadOnly = True
        Me.HostName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.HostName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.HostName.Width = 120
        '
        'IdleTime
        '
        Me.IdleTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.IdleTime.HeaderText = "IdleTime"
        Me.IdleTime.Name = "IdleTime"
        Me.IdleTime.ReadOnly = True
        Me.IdleTime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IdleTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IdleTime.Visible = False
        '
        'LogonTime
        '
        Me.LogonTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.LogonTime.HeaderText = "LogonTime"
        Me.LogonTime.Name = "LogonTime"
        Me.LogonTime.ReadOnly = True
        Me.LogonTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LogonTime.Visible = False
        Me.LogonTime.Width = 125
        '
        'SessionID
        '
        Me.SessionID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.SessionID.HeaderText = "SessionID"
        Me.SessionID.Name = "SessionID"
        Me.SessionID.ReadOnly = True
        Me.SessionID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SessionID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SessionID.Width = 100
        '
        'State
        '
        Me.State.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.State.HeaderText = "State"
        Me.State.Name = "State"
        Me.State.ReadOnly = True
        Me.State.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.State.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.State.Width = 100
        '
        'Type
        '
        Me.Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Type.HeaderText = "Type"
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        Me.Type.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Type.Width = 100
        '
        'WhoContextMenu
        '
        Me.WhoContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogoffUserToolStripMenuItem})
        Me.WhoContextMenu.Name = "WhoContextMenu"
        Me.WhoContextMenu.Size = New System.Drawing.Size(136, 26)
        '
        'LogoffUserToolStripMenuItem
        '
        Me.LogoffUserToolStripMenuItem.Name = "LogoffUserToolStripMenuItem"
        Me.LogoffUserToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.LogoffUserToolStripMenuItem.Text = "Logoff User"
        '
        'Close
        '
        Me.Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close.Location = New System.Drawing.Point(660, 2)
        Me.Close.Name = "Close"
        Me.Close.Size = New System.Drawing.Size(75, 23)
        Me.Close.TabIndex = 5
        Me.Close.Text = "Close"
        Me.Close.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(747, 27)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ESC to close"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Refresh
        '
        Me.Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Refresh.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Refresh.Location = New System.Drawing.Point(579, 2)
        Me.Refresh.Name = "Refresh"
        Me.Refresh.Size = New System.Drawing.Size(75, 23)
        Me.Refresh.TabIndex = 6
        Me.Refresh.Text = "Refresh"
        Me.Refresh.UseVisualStyleBackColor = True
        '
        'Logoff
        '
        Me.Logoff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Logoff.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Logoff.Location = New System.Drawing.Point(498, 2)
        Me.Logoff.Name = "Logoff"
        Me.Logoff.Size = New System.Drawing.Size(75, 23)
        Me.Logoff.TabIndex = 7
        Me.Logoff.Text = "Logoff"
        Me.Logoff.UseVisualStyleBackColor = True
        '
        'TSsessions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close
        Me.ClientSize = New System.Drawing.Size(747, 164)
        Me.Controls.Add(Me.Logoff)
        Me.Controls.Add(Me.Refresh)
        Me.Controls.Add(Me.Close)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tsGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TSsessions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Terminal Server Sessions"
        CType(Me.tsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WhoContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents UserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HostName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdleTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LogonTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SessionID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents State As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WhoContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LogoffUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Refresh As System.Windows.Forms.Button
    Friend WithEvents Logoff As System.Windows.Forms.Button
End Class

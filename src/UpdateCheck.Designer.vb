<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateCheck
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Upgrade = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.StatusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DownloadProgress = New System.Windows.Forms.ProgressBar
        Me.WarningLabel = New System.Windows.Forms.Label
        Me.Link = New System.Windows.Forms.LinkLabel
        Me.CurrentVersion = New System.Windows.Forms.Label
        Me.AvailableVersion = New System.Windows.Forms.Label
        Me.BetaUpdates = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Checking for Updates..."
        '
        'Upgrade
        '
        Me.Upgrade.Enabled = False
        Me.Upgrade.Location = New System.Drawing.Point(94, 129)
        Me.Upgrade.Name = "Upgrade"
        Me.Upgrade.Size = New System.Drawing.Size(75, 23)
        Me.Upgrade.TabIndex = 1
        Me.Upgrade.Text = "Upgrade"
        Me.Upgrade.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(175, 129)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 2
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'StatusTimer
        '
        Me.StatusTimer.Interval = 250
        '
        'DownloadProgress
        '
        Me.DownloadProgress.Location = New System.Drawing.Point(13, 74)
        Me.DownloadProgress.Name = "DownloadProgress"
        Me.DownloadProgress.Size = New System.Drawing.Size(235, 13)
        Me.DownloadProgress.TabIndex = 3
        '
        'WarningLabel
        '
        Me.WarningLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WarningLabel.Location = New System.Drawing.Point(15, 13)
        Me.WarningLabel.Name = "WarningLabel"
        Me.WarningLabel.Size = New System.Drawing.Size(233, 34)
        Me.WarningLabel.TabIndex = 4
        '
        'Link
        '
        Me.Link.AutoSize = True
        Me.Link.Location = New System.Drawing.Point(1, 139)
        Me.Link.Name = "Link"
        Me.Link.Size = New System.Drawing.Size(87, 13)
        Me.Link.TabIndex = 5
        Me.Link.TabStop = True
        Me.Link.Text = "MRD Homepage"
        '
        'CurrentVersion
        '
        Me.CurrentVersion.AutoSize = True
        Me.CurrentVersion.Location = New System.Drawing.Point(12, 94)
        Me.CurrentVersion.Name = "CurrentVersion"
        Me.CurrentVersion.Size = New System.Drawing.Size(85, 13)
        Me.CurrentVersion.TabIndex = 6
        Me.CurrentVersion.Text = "Current Version: "
        '
        'AvailableVersion
        '
        Me.AvailableVersion.AutoSize = True
        Me.AvailableVersion.Location = New System.Drawing.Point(12, 107)
        Me.AvailableVersion.Name = "AvailableVersion"
        Me.AvailableVersion.Size = New System.Drawing.Size(94, 13)
        Me.AvailableVersion.TabIndex = 7
        Me.AvailableVersion.Text = "Available Version: "
        '
        'BetaUpdates
        '
        Me.BetaUpdates.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BetaUpdates.AutoSize = True
        Me.BetaUpdates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BetaUpdates.Location = New System.Drawing.Point(209, 107)
        Me.BetaUpdates.Name = "BetaUpdates"
        Me.BetaUpdates.Size = New System.Drawing.Size(39, 13)
        Me.BetaUpdates.TabIndex = 8
        Me.BetaUpdates.Text = "BETA"
        Me.BetaUpdates.Visible = False
        '
        'UpdateCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 161)
        Me.Controls.Add(Me.BetaUpdates)
        Me.Controls.Add(Me.AvailableVersion)
        Me.Controls.Add(Me.CurrentVersion)
        Me.Controls.Add(Me.Link)
        Me.Controls.Add(Me.WarningLabel)
        Me.Controls.Add(Me.DownloadProgress)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Upgrade)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "UpdateCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UpdateCheck"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Upgrade As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    Friend WithEvents DownloadProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents WarningLabel As System.Windows.Forms.Label
    Friend WithEvents Link As System.Windows.Forms.LinkLabel
    Friend WithEvents CurrentVersion As System.Windows.Forms.Label
    Friend WithEvents AvailableVersion As System.Windows.Forms.Label
    Friend WithEvents BetaUpdates As System.Windows.Forms.Label
End Class

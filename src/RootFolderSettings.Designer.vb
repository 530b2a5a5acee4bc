<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RootFolderSettings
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Description = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Credentials = New System.Windows.Forms.ComboBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Name:"
        '
        'FolderName
        '
        Me.FolderName.Location = New System.Drawing.Point(98, 12)
        Me.FolderName.Name = "FolderName"
        Me.FolderName.Size = New System.Drawing.Size(200, 20)
        Me.FolderName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Description:"
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(98, 38)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(200, 20)
        Me.Description.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Credentials:"
        '
        'Credentials
        '
        Me.Credentials.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Credentials.Location = New System.Drawing.Point(98, 64)
        Me.Credentials.Name = "Credentials"
        Me.Credentials.Size = New System.Drawing.Size(200, 21)
        Me.Credentials.TabIndex = 2
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(98, 100)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(95, 26)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(203, 100)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(95, 26)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "Cancel"
        '
        'RootFolderSettings
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(312, 138)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FolderName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Description)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Credentials)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancel)
        Me.Name = "RootFolderSettings"
        Me.Text = "Root Folder Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Description As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Credentials As System.Windows.Forms.ComboBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
End Class

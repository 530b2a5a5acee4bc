<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CredentialsSettings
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CredName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Description = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UserName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Domain = New System.Windows.Forms.TextBox()
        Me.PasswordPrompt = New System.Windows.Forms.CheckBox()
        Me.UseSSH = New System.Windows.Forms.CheckBox()
        Me.SSHSettings = New System.Windows.Forms.Button()
        Me.GatewayGroup = New System.Windows.Forms.GroupBox()
        Me.UseGateway = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GatewayHostname = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GatewayUsername = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GatewayPassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GatewayDomain = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.GatewayGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'CredName
        '
        Me.CredName.Location = New System.Drawing.Point(110, 12)
        Me.CredName.Name = "CredName"
        Me.CredName.Size = New System.Drawing.Size(232, 20)
        Me.CredName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description:"
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(110, 38)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(232, 20)
        Me.Description.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "User Name:"
        '
        'UserName
        '
        Me.UserName.Location = New System.Drawing.Point(110, 64)
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(232, 20)
        Me.UserName.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Password:"
        '
        'Password
        '
        Me.Password.Location = New System.Drawing.Point(110, 90)
        Me.Password.Name = "Password"
        Me.Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password.Size = New System.Drawing.Size(232, 20)
        Me.Password.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Domain:"
        '
        'Domain
        '
        Me.Domain.Location = New System.Drawing.Point(110, 116)
        Me.Domain.Name = "Domain"
        Me.Domain.Size = New System.Drawing.Size(232, 20)
        Me.Domain.TabIndex = 9
        '
        'PasswordPrompt
        '
        Me.PasswordPrompt.AutoSize = True
        Me.PasswordPrompt.Location = New System.Drawing.Point(110, 142)
        Me.PasswordPrompt.Name = "PasswordPrompt"
        Me.PasswordPrompt.TabIndex = 10
        Me.PasswordPrompt.Text = "Prompt for password"
        Me.PasswordPrompt.UseVisualStyleBackColor = True
        '
        'UseSSH
        '
        Me.UseSSH.AutoSize = True
        Me.UseSSH.Location = New System.Drawing.Point(12, 172)
        Me.UseSSH.Name = "UseSSH"
        Me.UseSSH.TabIndex = 11
        Me.UseSSH.Text = "Use SSH tunnel"
        Me.UseSSH.UseVisualStyleBackColor = True
        '
        'SSHSettings
        '
        Me.SSHSettings.Location = New System.Drawing.Point(232, 168)
        Me.SSHSettings.Name = "SSHSettings"
        Me.SSHSettings.Size = New System.Drawing.Size(110, 23)
        Me.SSHSettings.TabIndex = 12
        Me.SSHSettings.Text = "SSH Settings..."
        Me.SSHSettings.UseVisualStyleBackColor = True
        '
        'GatewayGroup
        '
        Me.GatewayGroup.Controls.Add(Me.UseGateway)
        Me.GatewayGroup.Controls.Add(Me.Label6)
        Me.GatewayGroup.Controls.Add(Me.GatewayHostname)
        Me.GatewayGroup.Controls.Add(Me.Label7)
        Me.GatewayGroup.Controls.Add(Me.GatewayUsername)
        Me.GatewayGroup.Controls.Add(Me.Label8)
        Me.GatewayGroup.Controls.Add(Me.GatewayPassword)
        Me.GatewayGroup.Controls.Add(Me.Label9)
        Me.GatewayGroup.Controls.Add(Me.GatewayDomain)
        Me.GatewayGroup.Location = New System.Drawing.Point(12, 200)
        Me.GatewayGroup.Name = "GatewayGroup"
        Me.GatewayGroup.Size = New System.Drawing.Size(330, 156)
        Me.GatewayGroup.TabIndex = 13
        Me.GatewayGroup.TabStop = False
        Me.GatewayGroup.Text = "RD Gateway"
        '
        'UseGateway
        '
        Me.UseGateway.AutoSize = True
        Me.UseGateway.Location = New System.Drawing.Point(10, 20)
        Me.UseGateway.Name = "UseGateway"
        Me.UseGateway.TabIndex = 14
        Me.UseGateway.Text = "Use RD Gateway"
        Me.UseGateway.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Hostname:"
        '
        'GatewayHostname
        '
        Me.GatewayHostname.Location = New System.Drawing.Point(98, 45)
        Me.GatewayHostname.Name = "GatewayHostname"
        Me.GatewayHostname.Size = New System.Drawing.Size(222, 20)
        Me.GatewayHostname.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Username:"
        '
        'GatewayUsername
        '
        Me.GatewayUsername.Location = New System.Drawing.Point(98, 71)
        Me.GatewayUsername.Name = "GatewayUsername"
        Me.GatewayUsername.Size = New System.Drawing.Size(222, 20)
        Me.GatewayUsername.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Password:"
        '
        'GatewayPassword
        '
        Me.GatewayPassword.Location = New System.Drawing.Point(98, 97)
        Me.GatewayPassword.Name = "GatewayPassword"
        Me.GatewayPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.GatewayPassword.Size = New System.Drawing.Size(222, 20)
        Me.GatewayPassword.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 126)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Domain:"
        '
        'GatewayDomain
        '
        Me.GatewayDomain.Location = New System.Drawing.Point(98, 123)
        Me.GatewayDomain.Name = "GatewayDomain"
        Me.GatewayDomain.Size = New System.Drawing.Size(222, 20)
        Me.GatewayDomain.TabIndex = 22
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(186, 368)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 23
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(267, 368)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 24
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'CredentialsSettings
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(354, 403)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GatewayGroup)
        Me.Controls.Add(Me.SSHSettings)
        Me.Controls.Add(Me.UseSSH)
        Me.Controls.Add(Me.PasswordPrompt)
        Me.Controls.Add(Me.Domain)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Password)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.UserName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Description)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CredName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "CredentialsSettings"
        Me.Text = "Credentials"
        Me.GatewayGroup.ResumeLayout(False)
        Me.GatewayGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CredName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Description As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Domain As System.Windows.Forms.TextBox
    Friend WithEvents PasswordPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents UseSSH As System.Windows.Forms.CheckBox
    Friend WithEvents SSHSettings As System.Windows.Forms.Button
    Friend WithEvents GatewayGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UseGateway As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GatewayHostname As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GatewayUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GatewayPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GatewayDomain As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionSettings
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ConName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ServerName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Description = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Protocol = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Port = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PuttySession = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Credentials = New System.Windows.Forms.ComboBox()
        Me.Inherit = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Console = New System.Windows.Forms.CheckBox()
        Me.LocalDrives = New System.Windows.Forms.CheckBox()
        Me.Printer = New System.Windows.Forms.CheckBox()
        Me.Serial = New System.Windows.Forms.CheckBox()
        Me.Clipboard = New System.Windows.Forms.CheckBox()
        Me.SmartCard = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Keyboard = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Colors = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Audio = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.SeparateWindowTrue = New System.Windows.Forms.RadioButton()
        Me.SeparateWindowFalse = New System.Windows.Forms.RadioButton()
        Me.AutoSize = New System.Windows.Forms.CheckBox()
        Me.Resolution = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.DesktopBackground = New System.Windows.Forms.CheckBox()
        Me.ShowContentsDrag = New System.Windows.Forms.CheckBox()
        Me.Themes = New System.Windows.Forms.CheckBox()
        Me.BitmapCaching = New System.Windows.Forms.CheckBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ConName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ServerName)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Description)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Protocol)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Port)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.PuttySession)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Credentials)
        Me.GroupBox1.Controls.Add(Me.Inherit)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 228)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connection"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Name:"
        '
        'ConName
        '
        Me.ConName.Location = New System.Drawing.Point(92, 19)
        Me.ConName.Name = "ConName"
        Me.ConName.Size = New System.Drawing.Size(181, 20)
        Me.ConName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Server:"
        '
        'ServerName
        '
        Me.ServerName.Location = New System.Drawing.Point(92, 45)
        Me.ServerName.Name = "ServerName"
        Me.ServerName.Size = New System.Drawing.Size(181, 20)
        Me.ServerName.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Description:"
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(92, 71)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(181, 20)
        Me.Description.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Protocol:"
        '
        'Protocol
        '
        Me.Protocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Protocol.Items.AddRange(New Object() {"RDP", "SSH1", "SSH2", "Telnet", "RAW", "Serial", "Rlogin"})
        Me.Protocol.Location = New System.Drawing.Point(92, 97)
        Me.Protocol.Name = "Protocol"
        Me.Protocol.Size = New System.Drawing.Size(100, 21)
        Me.Protocol.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Port:"
        '
        'Port
        '
        Me.Port.Location = New System.Drawing.Point(92, 123)
        Me.Port.Name = "Port"
        Me.Port.Size = New System.Drawing.Size(100, 20)
        Me.Port.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "PuTTY session:"
        '
        'PuttySession
        '
        Me.PuttySession.Location = New System.Drawing.Point(92, 149)
        Me.PuttySession.Name = "PuttySession"
        Me.PuttySession.Size = New System.Drawing.Size(181, 20)
        Me.PuttySession.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 178)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Credentials:"
        '
        'Credentials
        '
        Me.Credentials.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Credentials.Location = New System.Drawing.Point(92, 175)
        Me.Credentials.Name = "Credentials"
        Me.Credentials.Size = New System.Drawing.Size(181, 21)
        Me.Credentials.TabIndex = 7
        '
        'Inherit
        '
        Me.Inherit.AutoSize = True
        Me.Inherit.Location = New System.Drawing.Point(6, 202)
        Me.Inherit.Name = "Inherit"
        Me.Inherit.TabIndex = 8
        Me.Inherit.Text = "Inherit Credentials from parent folder"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Console)
        Me.GroupBox2.Controls.Add(Me.LocalDrives)
        Me.GroupBox2.Controls.Add(Me.Printer)
        Me.GroupBox2.Controls.Add(Me.Serial)
        Me.GroupBox2.Controls.Add(Me.Clipboard)
        Me.GroupBox2.Controls.Add(Me.SmartCard)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Keyboard)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Colors)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Audio)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 246)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 178)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'Console
        '
        Me.Console.AutoSize = True
        Me.Console.Location = New System.Drawing.Point(6, 19)
        Me.Console.Name = "Console"
        Me.Console.TabIndex = 0
        Me.Console.Text = "Connect to console"
        '
        'LocalDrives
        '
        Me.LocalDrives.AutoSize = True
        Me.LocalDrives.Location = New System.Drawing.Point(150, 19)
        Me.LocalDrives.Name = "LocalDrives"
        Me.LocalDrives.TabIndex = 1
        Me.LocalDrives.Text = "Local drives"
        '
        'Printer
        '
        Me.Printer.AutoSize = True
        Me.Printer.Location = New System.Drawing.Point(6, 42)
        Me.Printer.Name = "Printer"
        Me.Printer.TabIndex = 2
        Me.Printer.Text = "Printer"
        '
        'Serial
        '
        Me.Serial.AutoSize = True
        Me.Serial.Location = New System.Drawing.Point(150, 42)
        Me.Serial.Name = "Serial"
        Me.Serial.TabIndex = 3
        Me.Serial.Text = "Serial ports"
        '
        'Clipboard
        '
        Me.Clipboard.AutoSize = True
        Me.Clipboard.Location = New System.Drawing.Point(6, 65)
        Me.Clipboard.Name = "Clipboard"
        Me.Clipboard.TabIndex = 4
        Me.Clipboard.Text = "Clipboard"
        '
        'SmartCard
        '
        Me.SmartCard.AutoSize = True
        Me.SmartCard.Location = New System.Drawing.Point(150, 65)
        Me.SmartCard.Name = "SmartCard"
        Me.SmartCard.TabIndex = 5
        Me.SmartCard.Text = "SmartCard"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Keyboard"
        '
        'Keyboard
        '
        Me.Keyboard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Keyboard.Items.AddRange(New Object() {"In full screen mode only", "On the local computer", "On the remote computer"})
        Me.Keyboard.Location = New System.Drawing.Point(92, 94)
        Me.Keyboard.Name = "Keyboard"
        Me.Keyboard.Size = New System.Drawing.Size(181, 21)
        Me.Keyboard.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 124)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Colors"
        '
        'Colors
        '
        Me.Colors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Colors.Items.AddRange(New Object() {"256 Colors", "High Color (15 bit)", "High Color (16 bit)", "True Color (24 bit)"})
        Me.Colors.Location = New System.Drawing.Point(92, 121)
        Me.Colors.Name = "Colors"
        Me.Colors.Size = New System.Drawing.Size(181, 21)
        Me.Colors.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 151)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Remote Sound"
        '
        'Audio
        '
        Me.Audio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Audio.Items.AddRange(New Object() {"Bring to this computer", "Leave at remote computer", "Do not play"})
        Me.Audio.Location = New System.Drawing.Point(92, 148)
        Me.Audio.Name = "Audio"
        Me.Audio.Size = New System.Drawing.Size(181, 21)
        Me.Audio.TabIndex = 8
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SeparateWindowTrue)
        Me.GroupBox4.Controls.Add(Me.SeparateWindowFalse)
        Me.GroupBox4.Controls.Add(Me.AutoSize)
        Me.GroupBox4.Controls.Add(Me.Resolution)
        Me.GroupBox4.Location = New System.Drawing.Point(297, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(166, 132)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Remote Desktop Size"
        '
        'SeparateWindowTrue
        '
        Me.SeparateWindowTrue.AutoSize = True
        Me.SeparateWindowTrue.Location = New System.Drawing.Point(18, 19)
        Me.SeparateWindowTrue.Name = "SeparateWindowTrue"
        Me.SeparateWindowTrue.TabIndex = 0
        Me.SeparateWindowTrue.TabStop = True
        Me.SeparateWindowTrue.Text = "Separate Window"
        '
        'SeparateWindowFalse
        '
        Me.SeparateWindowFalse.AutoSize = True
        Me.SeparateWindowFalse.Location = New System.Drawing.Point(18, 42)
        Me.SeparateWindowFalse.Name = "SeparateWindowFalse"
        Me.SeparateWindowFalse.TabIndex = 1
        Me.SeparateWindowFalse.TabStop = True
        Me.SeparateWindowFalse.Text = "Tab View"
        '
        'AutoSize
        '
        Me.AutoSize.AutoSize = True
        Me.AutoSize.Location = New System.Drawing.Point(18, 66)
        Me.AutoSize.Name = "AutoSize"
        Me.AutoSize.TabIndex = 2
        Me.AutoSize.Text = "Auto size"
        '
        'Resolution
        '
        Me.Resolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Resolution.Items.AddRange(New Object() {"640 x 480", "800 x 600", "1024 x 768", "1280 x 720", "1280 x 800", "1280 x 1024", "1600 x 1200", "1680 x 1050", "1920 x 1080"})
        Me.Resolution.Location = New System.Drawing.Point(18, 90)
        Me.Resolution.Name = "Resolution"
        Me.Resolution.Size = New System.Drawing.Size(133, 21)
        Me.Resolution.TabIndex = 3
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DesktopBackground)
        Me.GroupBox7.Controls.Add(Me.ShowContentsDrag)
        Me.GroupBox7.Controls.Add(Me.Themes)
        Me.GroupBox7.Controls.Add(Me.BitmapCaching)
        Me.GroupBox7.Location = New System.Drawing.Point(297, 150)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(166, 140)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Experience"
        '
        'DesktopBackground
        '
        Me.DesktopBackground.AutoSize = True
        Me.DesktopBackground.Location = New System.Drawing.Point(6, 25)
        Me.DesktopBackground.Name = "DesktopBackground"
        Me.DesktopBackground.TabIndex = 0
        Me.DesktopBackground.Text = "Desktop Background"
        '
        'ShowContentsDrag
        '
        Me.ShowContentsDrag.AutoSize = True
        Me.ShowContentsDrag.Location = New System.Drawing.Point(6, 48)
        Me.ShowContentsDrag.Name = "ShowContentsDrag"
        Me.ShowContentsDrag.TabIndex = 1
        Me.ShowContentsDrag.Text = "Show contents of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "window while dragging"
        '
        'Themes
        '
        Me.Themes.AutoSize = True
        Me.Themes.Location = New System.Drawing.Point(6, 84)
        Me.Themes.Name = "Themes"
        Me.Themes.TabIndex = 2
        Me.Themes.Text = "Themes"
        '
        'BitmapCaching
        '
        Me.BitmapCaching.AutoSize = True
        Me.BitmapCaching.Location = New System.Drawing.Point(6, 107)
        Me.BitmapCaching.Name = "BitmapCaching"
        Me.BitmapCaching.TabIndex = 3
        Me.BitmapCaching.Text = "Bitmap caching"
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(212, 436)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(114, 26)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(346, 436)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(114, 26)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "Cancel"
        '
        'ConnectionSettings
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(472, 474)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancel)
        Me.Name = "ConnectionSettings"
        Me.Text = "Connection Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ConName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Description As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Protocol As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Port As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PuttySession As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Credentials As System.Windows.Forms.ComboBox
    Friend WithEvents Inherit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Console As System.Windows.Forms.CheckBox
    Friend WithEvents LocalDrives As System.Windows.Forms.CheckBox
    Friend WithEvents Printer As System.Windows.Forms.CheckBox
    Friend WithEvents Serial As System.Windows.Forms.CheckBox
    Friend WithEvents Clipboard As System.Windows.Forms.CheckBox
    Friend WithEvents SmartCard As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Keyboard As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Colors As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Audio As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SeparateWindowTrue As System.Windows.Forms.RadioButton
    Friend WithEvents SeparateWindowFalse As System.Windows.Forms.RadioButton
    Friend WithEvents AutoSize As System.Windows.Forms.CheckBox
    Friend WithEvents Resolution As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents DesktopBackground As System.Windows.Forms.CheckBox
    Friend WithEvents ShowContentsDrag As System.Windows.Forms.CheckBox
    Friend WithEvents Themes As System.Windows.Forms.CheckBox
    Friend WithEvents BitmapCaching As System.Windows.Forms.CheckBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Defaults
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Defaults))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RdpPort = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.keyboard = New System.Windows.Forms.ComboBox()
        Me.colors = New System.Windows.Forms.ComboBox()
        Me.audio = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SmartCard = New System.Windows.Forms.CheckBox()
        Me.Clipboard = New System.Windows.Forms.CheckBox()
        Me.SerialPorts = New System.Windows.Forms.CheckBox()
        Me.Printer = New System.Windows.Forms.CheckBox()
        Me.LocalDrives = New System.Windows.Forms.CheckBox()
        Me.InheritCredentials = New System.Windows.Forms.CheckBox()
        Me.ConnectToConsole = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Resolution = New System.Windows.Forms.ComboBox()
        Me.SeparateWindowTrue = New System.Windows.Forms.RadioButton()
        Me.SeparateWindowFalse = New System.Windows.Forms.RadioButton()
        Me.AutoSize = New System.Windows.Forms.CheckBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.XMLPathDir = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Browse = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.BitmapCaching = New System.Windows.Forms.CheckBox()
        Me.ShowContentsDrag = New System.Windows.Forms.CheckBox()
        Me.Themes = New System.Windows.Forms.CheckBox()
        Me.DesktopBackground = New System.Windows.Forms.CheckBox()
        Me.InfoCheckbox = New System.Windows.Forms.CheckBox()
        Me.XonTABS = New System.Windows.Forms.CheckBox()
        Me.ConnectionsPinnedBehavior = New System.Windows.Forms.CheckBox()
        Me.BetaUpdates = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 188)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RDP Port:"
        '
        'RdpPort
        '
        Me.RdpPort.Location = New System.Drawing.Point(92, 181)
        Me.RdpPort.Name = "RdpPort"
        Me.RdpPort.Size = New System.Drawing.Size(100, 20)
        Me.RdpPort.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.keyboard)
        Me.GroupBox1.Controls.Add(Me.colors)
        Me.GroupBox1.Controls.Add(Me.audio)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.SmartCard)
        Me.GroupBox1.Controls.Add(Me.Clipboard)
        Me.GroupBox1.Controls.Add(Me.SerialPorts)
        Me.GroupBox1.Controls.Add(Me.Printer)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RdpPort)
        Me.GroupBox1.Controls.Add(Me.LocalDrives)
        Me.GroupBox1.Controls.Add(Me.InheritCredentials)
        Me.GroupBox1.Controls.Add(Me.ConnectToConsole)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 297)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'keyboard
        '
        Me.keyboard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.keyboard.FormattingEnabled = True
        Me.keyboard.Items.AddRange(New Object() {"In full screen mode only", "On the local computer", "On the remote computer"})
        Me.keyboard.Location = New System.Drawing.Point(92, 207)
        Me.keyboard.Name = "keyboard"
        Me.keyboard.Size = New System.Drawing.Size(181, 21)
        Me.keyboard.TabIndex = 14
        '
        'colors
        '
        Me.colors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.colors.FormattingEnabled = True
        Me.colors.Items.AddRange(New Object() {"256 Colors", "High Color (15 bit)", "High Color (16 bit)", "True Color (24 bit)"})
        Me.colors.Location = New System.Drawing.Point(92, 234)
        Me.colors.Name = "colors"
        Me.colors.Size = New System.Drawing.Size(181, 21)
        Me.colors.TabIndex = 13
        '
        'audio
        '
        Me.audio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.audio.FormattingEnabled = True
        Me.audio.Items.AddRange(New Object() {"Bring to this computer", "Leave at remote computer", "Do not play"})
        Me.audio.Location = New System.Drawing.Point(92, 261)
        Me.audio.Name = "audio"
        Me.audio.Size = New System.Drawing.Size(181, 21)
        Me.audio.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 215)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Keyboard"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 242)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Colors"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 269)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Remote Sound"
        '
        'SmartCard
        '
        Me.SmartCard.AutoSize = True
        Me.SmartCard.Location = New System.Drawing.Point(6, 157)
        Me.SmartCard.Name = "SmartCard"
        Me.SmartCard.Size = New System.Drawing.Size(75, 17)
        Me.SmartCard.TabIndex = 8
        Me.SmartCard.Text = "SmartCard"
        Me.SmartCard.UseVisualStyleBackColor = True
        '
        'Clipboard
        '
        Me.Clipboard.AutoSize = True
        Me.Clipboard.Location = New System.Drawing.Point(6, 134)
        Me.Clipboard.Name = "Clipboard"
        Me.Clipboard.Size = New System.Drawing.Size(70, 17)
        Me.Clipboard.TabIndex = 7
        Me.Clipboard.Text = "Clipboard"
        Me.Clipboard.UseVisualStyleBackColor = True
        '
        'SerialPorts
        '
        Me.SerialPorts.AutoSize = True
        Me.SerialPorts.Location = New System.Drawing.Point(6, 111)
        Me.SerialPorts.Name = "SerialPorts"
        Me.SerialPorts.Size = New System.Drawing.Size(78, 17)
        Me.SerialPorts.TabIndex = 6
        Me.SerialPorts.Text = "Serial ports"
        Me.SerialPorts.UseVisualStyleBackColor = True
        '
        'Printer
        '
        Me.Printer.AutoSize = True
        Me.Printer.Location = New System.Drawing.Point(6, 88)
        Me.Printer.Name = "Printer"
        Me.Printer.Size = New System.Drawing.Size(56, 17)
        Me.Printer.TabIndex = 5
        Me.Printer.Text = "Printer"
        Me.Printer.UseVisualStyleBackColor = True
        '
        'LocalDrives
        '
        Me.LocalDrives.AutoSize = True
        Me.LocalDrives.Location = New System.Drawing.Point(6, 65)
        Me.LocalDrives.Name = "LocalDrives"
        Me.LocalDrives.Size = New System.Drawing.Size(83, 17)
        Me.LocalDrives.TabIndex = 4
        Me.LocalDrives.Text = "Local drives"
        Me.LocalDrives.UseVisualStyleBackColor = True
        '
        'InheritCredentials
        '
        Me.InheritCredentials.AutoSize = True
        Me.InheritCredentials.Location = New System.Drawing.Point(6, 42)
        Me.InheritCredentials.Name = "InheritCredentials"
        Me.InheritCredentials.Size = New System.Drawing.Size(195, 17)
        Me.InheritCredentials.TabIndex = 3
        Me.InheritCredentials.Text = "Inherit Credentials from parent folder"
        Me.InheritCredentials.UseVisualStyleBackColor = True
        '
        'ConnectToConsole
        '
        Me.ConnectToConsole.AutoSize = True
        Me.ConnectToConsole.Location = New System.Drawing.Point(6, 19)
        Me.ConnectToConsole.Name = "ConnectToConsole"
        Me.ConnectToConsole.Size = New System.Drawing.Size(118, 17)
        Me.ConnectToConsole.TabIndex = 2
        Me.ConnectToConsole.Text = "Connect to console"
        Me.ConnectToConsole.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Resolution)
        Me.GroupBox4.Controls.Add(Me.SeparateWindowTrue)
        Me.GroupBox4.Controls.Add(Me.SeparateWindowFalse)
        Me.GroupBox4.Controls.Add(Me.AutoSize)
        Me.GroupBox4.Location = New System.Drawing.Point(297, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(166, 132)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Remote Desktop Size"
        '
        'Resolution
        '
        Me.Resolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Resolution.FormattingEnabled = True
        Me.Resolution.Items.AddRange(New Object() {"640 x 480", "800 x 600", "1024 x 768", "1280 x 720", "1280 x 800", "1280 x 1024", "1600 x 1200", "1680 x 1050", "1920 x 1080"})
        Me.Resolution.Location = New System.Drawing.Point(18, 90)
        Me.Resolution.Name = "Resolution"
        Me.Resolution.Size = New System.Drawing.Size(133, 21)
        Me.Resolution.TabIndex = 4
        '
        'SeparateWindowTrue
        '
        Me.SeparateWindowTrue.AutoSize = True
        Me.SeparateWindowTrue.Location = New System.Drawing.Point(18, 19)
        Me.SeparateWindowTrue.Name = "SeparateWindowTrue"
        Me.SeparateWindowTrue.Size = New System.Drawing.Size(73, 17)
        Me.SeparateWindowTrue.TabIndex = 1
        Me.SeparateWindowTrue.TabStop = True
        Me.SeparateWindowTrue.Text = "Fullscreen"
        Me.SeparateWindowTrue.UseVisualStyleBackColor = True
        '
        'SeparateWindowFalse
        '
        Me.SeparateWindowFalse.AutoSize = True
        Me.SeparateWindowFalse.Location = New System.Drawing.Point(18, 42)
        Me.SeparateWindowFalse.Name = "SeparateWindowFalse"
        Me.SeparateWindowFalse.Size = New System.Drawing.Size(70, 17)
        Me.SeparateWindowFalse.TabIndex = 2
        Me.SeparateWindowFalse.TabStop = True
        Me.SeparateWindowFalse.Text = "Tab View"
        Me.SeparateWindowFalse.UseVisualStyleBackColor = True
        '
        'AutoSize
        '
        Me.AutoSize.AutoSize = True
        Me.AutoSize.Location = New System.Drawing.Point(18, 66)
        Me.AutoSize.Name = "AutoSize"
        Me.AutoSize.Size = New System.Drawing.Size(69, 17)
        Me.AutoSize.TabIndex = 3
        Me.AutoSize.Text = "Auto size"
        Me.AutoSize.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(212, 430)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(114, 26)
        Me.OK.TabIndex = 10
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(346, 430)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(114, 25)
        Me.Cancel.TabIndex = 11
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'XMLPathDir
        '
        Me.XMLPathDir.Location = New System.Drawing.Point(12, 394)
        Me.XMLPathDir.Name = "XMLPathDir"
        Me.XMLPathDir.Size = New System.Drawing.Size(451, 20)
        Me.XMLPathDir.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 365)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Database File Path (mrd.db):"
        '
        'Browse
        '
        Me.Browse.Location = New System.Drawing.Point(385, 359)
        Me.Browse.Name = "Browse"
        Me.Browse.Size = New System.Drawing.Size(75, 25)
        Me.Browse.TabIndex = 14
        Me.Browse.Text = "Browse"
        Me.Browse.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.BitmapCaching)
        Me.GroupBox7.Controls.Add(Me.ShowContentsDrag)
        Me.GroupBox7.Controls.Add(Me.Themes)
        Me.GroupBox7.Controls.Add(Me.DesktopBackground)
        Me.GroupBox7.Location = New System.Drawing.Point(297, 150)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(166, 159)
        Me.GroupBox7.TabIndex = 15
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Experience"
        '
        'BitmapCaching
        '
        Me.BitmapCaching.AutoSize = True
        Me.BitmapCaching.Location = New System.Drawing.Point(6, 112)
        Me.BitmapCaching.Name = "BitmapCaching"
        Me.BitmapCaching.Size = New System.Drawing.Size(99, 17)
        Me.BitmapCaching.TabIndex = 7
        Me.BitmapCaching.Text = "Bitmap caching"
        Me.BitmapCaching.UseVisualStyleBackColor = True
        '
        'ShowContentsDrag
        '
        Me.ShowContentsDrag.AutoSize = True
        Me.ShowContentsDrag.Location = New System.Drawing.Point(6, 48)
        Me.ShowContentsDrag.Name = "ShowContentsDrag"
        Me.ShowContentsDrag.Size = New System.Drawing.Size(133, 30)
        Me.ShowContentsDrag.TabIndex = 5
        Me.ShowContentsDrag.Text = "Show contents of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "window while dragging"
        Me.ShowContentsDrag.UseVisualStyleBackColor = True
        '
        'Themes
        '
        Me.Themes.AutoSize = True
        Me.Themes.Location = New System.Drawing.Point(6, 84)
        Me.Themes.Name = "Themes"
        Me.Themes.Size = New System.Drawing.Size(64, 17)
        Me.Themes.TabIndex = 6
        Me.Themes.Text = "Themes"
        Me.Themes.UseVisualStyleBackColor = True
        '
        'DesktopBackground
        '
        Me.DesktopBackground.AutoSize = True
        Me.DesktopBackground.Location = New System.Drawing.Point(6, 25)
        Me.DesktopBackground.Name = "DesktopBackground"
        Me.DesktopBackground.Size = New System.Drawing.Size(127, 17)
        Me.DesktopBackground.TabIndex = 4
        Me.DesktopBackground.Text = "Desktop Background"
        Me.DesktopBackground.UseVisualStyleBackColor = True
        '
        'InfoCheckbox
        '
        Me.InfoCheckbox.AutoSize = True
        Me.InfoCheckbox.Location = New System.Drawing.Point(18, 316)
        Me.InfoCheckbox.Name = "InfoCheckbox"
        Me.InfoCheckbox.Size = New System.Drawing.Size(121, 17)
        Me.InfoCheckbox.TabIndex = 16
        Me.InfoCheckbox.Text = "Display Descriptions"
        Me.InfoCheckbox.UseVisualStyleBackColor = True
        '
        'XonTABS
        '
        Me.XonTABS.AutoSize = True
        Me.XonTABS.Location = New System.Drawing.Point(18, 340)
        Me.XonTABS.Name = "XonTABS"
        Me.XonTABS.Size = New System.Drawing.Size(123, 17)
        Me.XonTABS.TabIndex = 17
        Me.XonTABS.Text = "Close button on tabs"
        Me.XonTABS.UseVisualStyleBackColor = True
        '
        'ConnectionsPinnedBehavior
        '
        Me.ConnectionsPinnedBehavior.AutoSize = True
        Me.ConnectionsPinnedBehavior.Location = New System.Drawing.Point(173, 316)
        Me.ConnectionsPinnedBehavior.Name = "ConnectionsPinnedBehavior"
        Me.ConnectionsPinnedBehavior.Size = New System.Drawing.Size(261, 17)
        Me.ConnectionsPinnedBehavior.TabIndex = 18
        Me.ConnectionsPinnedBehavior.Text = "Pinned Connections don't expand on Mouse Over"
        Me.ConnectionsPinnedBehavior.UseVisualStyleBackColor = True
        '
        'BetaUpdates
        '
        Me.BetaUpdates.AutoSize = True
        Me.BetaUpdates.Location = New System.Drawing.Point(173, 340)
        Me.BetaUpdates.Name = "BetaUpdates"
        Me.BetaUpdates.Size = New System.Drawing.Size(126, 17)
        Me.BetaUpdates.TabIndex = 19
        Me.BetaUpdates.Text = "Beta version updates"
        Me.BetaUpdates.UseVisualStyleBackColor = True
        '
        'Defaults
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(472, 467)
        Me.Controls.Add(Me.BetaUpdates)
        Me.Controls.Add(Me.ConnectionsPinnedBehavior)
        Me.Controls.Add(Me.XonTABS)
        Me.Controls.Add(Me.InfoCheckbox)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Browse)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.XMLPathDir)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Defaults"
        Me.Text = "Defaults"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RdpPort As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents InheritCredentials As System.Windows.Forms.CheckBox
    Friend WithEvents ConnectToConsole As System.Windows.Forms.CheckBox
    Friend WithEvents LocalDrives As System.Windows.Forms.CheckBox
    Friend WithEvents Printer As System.Windows.Forms.CheckBox
    Friend WithEvents SmartCard As System.Windows.Forms.CheckBox
    Friend WithEvents Clipboard As System.Windows.Forms.CheckBox
    Friend WithEvents SerialPorts As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SeparateWindowTrue As System.Windows.Forms.RadioButton
    Friend WithEvents Resolution As System.Windows.Forms.ComboBox
    Friend WithEvents AutoSize As System.Windows.Forms.CheckBox
    Friend WithEvents SeparateWindowFalse As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents XMLPathDir As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Browse As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents keyboard As System.Windows.Forms.ComboBox
    Friend WithEvents colors As System.Windows.Forms.ComboBox
    Friend WithEvents audio As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents BitmapCaching As CheckBox
    Friend WithEvents ShowContentsDrag As CheckBox
    Friend WithEvents Themes As CheckBox
    Friend WithEvents DesktopBackground As CheckBox
    Friend WithEvents InfoCheckbox As CheckBox
    Friend WithEvents XonTABS As CheckBox
    Friend WithEvents ConnectionsPinnedBehavior As CheckBox
    Friend WithEvents BetaUpdates As CheckBox
End Class

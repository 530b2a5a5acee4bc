''' <summary>
''' Shows the default connection options held in My.Settings in this form's controls, lets the user
''' edit them, and writes them back when OK is clicked. Main is disabled while the form is open and
''' enabled again when it closes, so the user cannot use Main until this form is closed. On OK the
''' mrd.db file may first be moved to a newly chosen folder. The settings are then saved, and Main's
''' data source string, info checkbox and tab drawing are updated to match. Cancel closes the form
''' without saving anything.
''' </summary>
Public Class Defaults

#Region "Subs"
    Private Sub Defaults_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main.Enabled = True
    End Sub
    Private Sub Defaults_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.Enabled = False
        ' Places the form a quarter of Main's width and height in from Main's top-left corner. For
        ' example, Main at (100, 50) with size 800x600 puts this form at (300, 200).
        SetDesktopLocation(CInt(Main.Location.X + Main.Size.Width / 4), _
                           CInt(Main.Location.Y + Main.Size.Height / 4))
        With My.Settings
            RdpPort.Text = .RDPPort
            ConnectToConsole.Checked = CBool(.Console)
            InheritCredentials.Checked = CBool(.Inherit)
            LocalDrives.Checked = CBool(.LocalDrives)
            Printer.Checked = CBool(.Printer)
            SerialPorts.Checked = CBool(.Serial)
            Clipboard.Checked = CBool(.Clipboard)
            SmartCard.Checked = CBool(.SmartCard)
            SeparateWindowTrue.Checked = CBool(.FullScreen)
            Resolution.Text = .Resolution
            AutoSize.Checked = CBool(.AutoSize)
            XonTABS.Checked = CBool(.XonTABS)
            InfoCheckbox.Checked = CBool(.InfoCheckbox)
            ConnectionsPinnedBehavior.Checked = CBool(.ConnectionsPinnedNoMouseOver)
            BetaUpdates.Checked = CBool(.BetaUpdates)

            ' The stored audio value is either a list index from 0 to 2 or the word true or false.
            ' "true" maps to index 0 and "false" to index 2. Any other value leaves the list
            ' selection unchanged.
            Select Case (.Audio)
                Case (0)
                    audio.SelectedIndex = 0
                Case (1)
                    audio.SelectedIndex = 1
                Case (2)
                    audio.SelectedIndex = 2
                Case ("true")
                    audio.SelectedIndex = 0
                Case ("false")
                    audio.SelectedIndex = 2
            End Select
            ' The list entries are ordered 8, 15, 16 and 24. OK_Click uses the same order to turn
            ' the index back into the stored number. An unlisted value leaves the selection
            ' unchanged.
            Select Case (.Colors)
                Case (8)
                    colors.SelectedIndex = 0
                Case (15)
                    colors.SelectedIndex = 1
                Case (16)
                    colors.SelectedIndex = 2
                Case (24)
                    colors.SelectedIndex = 3
            End Select
            ' Keyboard is stored as the list index that OK_Click saves. "0" picks the first entry,
            ' and any other value is converted with CInt and used as the index.
            If (.Keyboard = "0") Then
                keyboard.SelectedIndex = 0
            Else
                keyboard.SelectedIndex = CInt(.Keyboard)
            End If
            DesktopBackground.Checked = CBool(.DesktopBackground)
            ShowContentsDrag.Checked = CBool(.ShowContentsDrag)
            Themes.Checked = CBool(.Themes)
            BitmapCaching.Checked = CBool(.Bitmapcaching)
        End With
        ' FullScreen only sets SeparateWindowTrue, so this gives its partner option the opposite
        ' value and leaves exactly one of the pair checked.
        If SeparateWindowTrue.Checked = True Then
            SeparateWindowTrue.Checked = True
            SeparateWindowFalse.Checked = False
        Else
            SeparateWindowTrue.Checked = False
            SeparateWindowFalse.Checked = True
        End If
        ' This repeats the AutoSize_CheckedChanged logic. CheckedChanged fires only when the value
        ' changes, so a loaded value equal to the designer default would otherwise leave
        ' Resolution and the label unset.
        If AutoSize.Checked = True Then
            Resolution.Enabled = False
            SeparateWindowTrue.Text = "Fullscreen"
        Else
            Resolution.Enabled = True
            SeparateWindowTrue.Text = "Separate Window"
        End If
        XMLPathDir.Text = Main.XMLConfigFilePath

    End Sub
    ''' <summary>
    ''' The two window options act as an exclusive pair, because each click unchecks the other
    ''' option.
    ''' </summary>
    Private Sub SeparateWindowTrue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SeparateWindowTrue.Click
        SeparateWindowFalse.Checked = False
    End Sub
    Private Sub SeparateWindowFalse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SeparateWindowFalse.Click
        SeparateWindowTrue.Checked = False
    End Sub
    Private Sub AutoSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoSize.CheckedChanged
        If AutoSize.Checked = True Then
            Resolution.Enabled = False
            SeparateWindowTrue.Text = "Fullscreen"
        Else
            Resolution.Enabled = True
            SeparateWindowTrue.Text = "Separate Window"
        End If
    End Sub
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        ' A backslash is added because "mrd.db" is appended to this folder by plain concatenation,
        ' both here and in the data source string below.
        If Not XMLPathDir.Text.EndsWith("\") Then
            XMLPathDir.Text += "\"
        End If
        ' Full paths are compared, so a doubled separator does not make the same folder look new.
        If Not System.IO.Path.GetFullPath(Main.XMLConfigFilePath) = System.IO.Path.GetFullPath(XMLPathDir.Text) Then
            ' n stays 0 when the new folder has no mrd.db, so no question is needed.
            Dim n As Integer = 0
            If System.IO.File.Exists(XMLPathDir.Text & "mrd.db") Then
                n = MsgBox("Mrd.db already exists, do you want to overwrite it?", _
                           MsgBoxStyle.YesNo, "Destination file already exists")
            End If
            ' The file is moved only when no mrd.db exists in the new folder (n stays 0) or the
            ' user answered Yes.
            If (n = MsgBoxResult.Yes Or n = 0) Then
                Dim fileFrom As String = Main.XMLConfigFilePath & "mrd.db"
                Dim fileTo As String = XMLPathDir.Text & "mrd.db"
                ' If the old folder has no mrd.db, nothing is moved, but the new folder is still
                ' saved and used below.
                If System.IO.File.Exists(fileFrom) Then
                    If Not System.IO.File.Exists(fileTo) Then
                        System.IO.File.Move(fileFrom, fileTo)
                    Else
                        ' File.Move throws when the target exists, so the old copy is deleted
                        ' first, after the user has agreed to overwrite it.
                        System.IO.File.Delete(fileTo)
                        System.IO.File.Move(fileFrom, fileTo)
                    End If
                End If
            End If
        End If
        With My.Settings
            .RDPPort = RdpPort.Text
            ' Check states are stored as the strings "true" or "false", which CBool reads back in
            ' Defaults_Load.
            .Console = ConnectToConsole.Checked.ToString().ToLower()
            .Inherit = InheritCredentials.Checked.ToString().ToLower()
            .LocalDrives = LocalDrives.Checked.ToString().ToLower()
            .Printer = Printer.Checked.ToString().ToLower()
            .Serial = SerialPorts.Checked.ToString().ToLower()
            .Clipboard = Clipboard.Checked.ToString().ToLower()
            .SmartCard = SmartCard.Checked.ToString().ToLower()
            .FullScreen = SeparateWindowTrue.Checked.ToString().ToLower()
            .Resolution = Resolution.Text
            .AutoSize = AutoSize.Checked.ToString().ToLower()
            .XMLPath = XMLPathDir.Text
            ' The list index is stored, as the load above and the RDP connect code read it: 0
            ' (bring here), 1 (leave remote) and 2 (do not play).
            Select Case audio.SelectedIndex
                Case (0)
                    .Audio = 0
                Case (1)
                    .Audio = 1
                Case (2)
                    .Audio = 2
            End Select
            Select Case colors.SelectedIndex
                Case (0)
                    ' This is the reverse of the load mapping, so index 2 stores 16.
                    .Colors = 8
                Case (1)
                    .Colors = 15
                Case (2)
                    .Colors = 16
                Case (3)
                    .Colors = 24
            End Select
            ' The raw index is stored here, matching how Defaults_Load reads it.
            .Keyboard = keyboard.SelectedIndex
            .DesktopBackground = DesktopBackground.Checked.ToString().ToLower()
            .ShowContentsDrag = ShowContentsDrag.Checked.ToString().ToLower()
            .Themes = Themes.Checked.ToString().ToLower()
            .Bitmapcaching = BitmapCaching.Checked.ToString().ToLower()
            .XonTABS = XonTABS.Checked.ToString().ToLower()
            .InfoCheckbox = InfoCheckbox.Checked.ToString().ToLower()
            ' Main's own checkbox is also set, so the change appears at once.
            Main.InfoCheckbox.Checked = InfoCheckbox.Checked
            .ConnectionsPinnedNoMouseOver = ConnectionsPinnedBehavior.Checked.ToString().ToLower()
            .BetaUpdates = BetaUpdates.Checked.ToString().ToLower()
        End With
        Main.XMLConfigFilePath = XMLPathDir.Text
        ' The connection string is folder plus file. For example, "D:\Conf\" gives "Data
        ' Source=D:\Conf\mrd.db;".
        Main.myDataSource = "Data Source=" + Main.XMLConfigFilePath + "mrd.db;"
        If XonTABS.Checked = True Then
            ' With XonTABS on, Main's tabs switch to owner drawing and take their images from
            ' TreeNodeImageList, and the first tab's title becomes blanks. With it off, the normal
            ' drawing and the "Overview" title come back.
            Main.TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
            Main.TabPage1.Text = "         "
            Main.TabControl1.ImageList = Main.TreeNodeImageList
        Else
            Main.TabControl1.DrawMode = TabDrawMode.Normal
            Main.TabPage1.Text = "Overview"
            Main.TabControl1.ImageList = Nothing
        End If
        Me.Close()
    End Sub
    Private Sub Browse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Browse.Click
        FolderBrowserDialog1.SelectedPath = XMLPathDir.Text
        FolderBrowserDialog1.ShowDialog()
        If FolderBrowserDialog1.SelectedPath <> Nothing Then
            ' Any trailing backslashes are trimmed and exactly one is appended, so both "C:\Data"
            ' and "C:\Data\" become "C:\Data\".
            XMLPathDir.Text = FolderBrowserDialog1.SelectedPath.TrimEnd("\"c) & "\"
        End If
    End Sub

#End Region

End Class

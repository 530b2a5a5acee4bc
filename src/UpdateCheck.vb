''' <summary>
''' Checks a remote version file against the running application version, and can download and
''' launch an installer while Main stays disabled. Load, the Upgrade button and the public startup
''' entry each run their network work on a separate thread. Those threads talk to the UI only
''' through shared fields: Status, sError, MaxBytes, CurrentBytes and StopThread. StatusTimer polls
''' them on the UI thread to update labels and the progress bar. BetaCheck must run before any
''' check, because it sets the URLs and user agent. The silent startup variant reports through
''' Main.Updates instead of this form.
''' </summary>
Public Class UpdateCheck

#Region "Variables"

    ''' <summary>
    ''' Status codes read by StatusTimer: 0 and 1 alternate while checking, 2 means an update was
    ''' found, 3 none, 4 error, 5 downloading, 6 installer started, 7 newer already installed or
    ''' cancelled.
    ''' </summary>
    Dim Status As Integer = 0
    Dim sResponseData As String = ""
    Dim sError As String = ""
    Dim Percent As String = ""
    ''' <summary>
    ''' Taken from the response ContentLength, which is -1 when the server sends no length.
    ''' </summary>
    Dim MaxBytes As Integer = 0
    Dim CurrentBytes As Integer = 0
    ''' <summary>
    ''' Set by Cancel or by a failed download, and polled by the download loop before each chunk and
    ''' by DownloadUpdate before it starts the installer.
    ''' </summary>
    Dim StopThread As Boolean = False
    Dim cver As String
    Dim nver As String
    Dim CheckUpdateURL As String = ""
    Dim UpdateURL As String = ""
    Dim BrowserAgent As String = ""

#End Region

#Region "Form"

    Private Sub UpdateCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Main.Enabled = False
        Upgrade.Enabled = False
        StatusTimer.Start()
        Show()
        Label1.Text = "Checking for Updates..."
        AvailableVersion.Text = "Available Version: "
        ' Must run before the thread starts, because CheckForUpdates reads CheckUpdateURL and
        ' BrowserAgent.
        BetaCheck()
        'Check for updates in a new thread so we don't lock up the form
        Dim CheckThread = New Threading.Thread(AddressOf CheckForUpdates)
        CheckThread.start()
    End Sub

    Private Sub BetaCheck()
        ' Both branches append a path straight onto UpdateServer, so that setting must end with a
        ' slash.
        If CBool(My.Settings.BetaUpdates) = False Then
            'Check and Update URL
            CheckUpdateURL = My.Settings.UpdateServer & "version.txt"
            UpdateURL = My.Settings.UpdateServer & "mrdsetup.exe"
            BrowserAgent = "My Remote Desktop " & My.Application.Info.Version.ToString
            BetaUpdates.Visible = False
        Else
            'Check and Update URL
            CheckUpdateURL = My.Settings.UpdateServer & "beta/version.txt"
            UpdateURL = My.Settings.UpdateServer & "beta/mrdsetup.exe"
            BetaUpdates.Visible = True
            BrowserAgent = "My Remote Desktop " & My.Application.Info.Version.ToString & " Beta"
        End If
    End Sub

    Private Sub UpdateCheck_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Main.Enabled = True
    End Sub

#End Region

#Region "Update Checks"

    Private Sub CheckForUpdates()
        Dim wClient As New Net.WebClient
        Dim cver1 As String = ""
        Dim nver1 As String = ""
        Dim cverCheck As String() = Nothing
        Dim newverCheck As String() = Nothing
        Dim Position As Integer = 0
        Try
            Net.ServicePointManager.Expect100Continue = True
            ' These are process-wide settings, so every later connection in the application is
            ' also limited to TLS 1.2.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            wClient.Headers.Add("user-agent", BrowserAgent)
            nver = wClient.DownloadString(CheckUpdateURL)
            cver = My.Application.Info.Version.ToString
            ' A version with fewer than four dot-separated parts makes the loop index past the
            ' array, and the Catch turns that into Status 4.
            newverCheck = nver.Split(".")
            cverCheck = cver.Split(".")
            For Position = 0 To 3
                nver1 &= newverCheck(Position)
                cver1 &= cverCheck(Position)
                If newverCheck(Position) < cverCheck(Position) Then
                    Exit For
                End If
                If nver1 > cver1 Then
                    Exit For
                End If
            Next
            ' Concatenated digits above 2147483647 overflow Int32 and land in the Catch as an
            ' error.
            If Convert.ToInt32(nver1) > Convert.ToInt32(cver1) Then
                Status = 2
            ElseIf Convert.ToInt32(nver1) = Convert.ToInt32(cver1) Then
                Status = 3
            ElseIf Convert.ToInt32(nver1) < Convert.ToInt32(cver1) Then
                Status = 7
            End If
        Catch
            Status = 4
            sError = Err.Description
        End Try
    End Sub

    ''' <summary>
    ''' Starts a check without showing this form, so Load never runs.
    ''' </summary>
    Public Sub CheckForUpdatesAppLoad()
        Dim CheckForUpdatesAppLoadThread = New Threading.Thread(AddressOf CheckForUpdatesSilent)
        CheckForUpdatesAppLoadThread.start()
    End Sub

    Private Sub CheckForUpdatesSilent()
        Dim wClient As New Net.WebClient
        Dim cver1 As String = ""
        Dim nver1 As String = ""
        Dim cverCheck As String() = Nothing
        Dim newverCheck As String() = Nothing
        Dim Position As Integer = 0
        ' Called here because Load, which normally sets the URLs, is skipped on this path.
        BetaCheck()
        Try
            Net.ServicePointManager.Expect100Continue = True
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            wClient.Headers.Add("user-agent", BrowserAgent)
            nver = wClient.DownloadString(CheckUpdateURL)
            cver = My.Application.Info.Version.ToString
            newverCheck = nver.Split(".")
            cverCheck = cver.Split(".")
            For Position = 0 To 3
                nver1 &= newverCheck(Position)
                cver1 &= cverCheck(Position)
                If newverCheck(Position) < cverCheck(Position) Then
                    Exit For
                End If
                If nver1 > cver1 Then
                    Exit For
                End If
            Next
            ' Main.Updates becomes 1 for a newer version, 2 for equal or older, and 3 on any
            ' failure.
            If Convert.ToInt32(nver1) > Convert.ToInt32(cver1) Then
                Main.Updates = 1
            Else
                Main.Updates = 2
            End If
        Catch ex As Exception
            Main.Updates = 3
        End Try
    End Sub

    Private Sub DownloadUpdate()
        Dim TempPath As String = System.Environment.GetEnvironmentVariable("TEMP")
        Dim proc As Process
        ' The installer is always saved as mrdsetup.exe in the TEMP folder, replacing any earlier
        ' copy.
        Dim Info As New ProcessStartInfo(TempPath & "\mrdsetup.exe")
        DownloadFile(UpdateURL, TempPath & "\mrdsetup.exe")
        ' Cancel or a failed download leaves the installer unstarted.
        If StopThread = True Then
            Return
        End If
        Info.WorkingDirectory = TempPath
        proc = Diagnostics.Process.Start(Info)
        ' Status 6 makes the next timer tick close Main.
        Status = 6
    End Sub

#End Region

#Region "Buttons"

    Private Sub Upgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Upgrade.Click
        Dim UpdateThread = New Threading.Thread(AddressOf DownloadUpdate)
        ' Status is set before the thread starts, and the interval is shortened so the progress
        ' display refreshes every 50 ms.
        Status = 5
        Label1.Text = "Downloading..."
        UpdateThread.start()
        StatusTimer.Interval = 50
        Upgrade.Enabled = False
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' Stopping the timer first means this status is never displayed; StopThread is what halts
        ' an active download.
        Status = 7
        StatusTimer.Stop()
        StopThread = True
        Close()
    End Sub

    Private Sub Link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Link.LinkClicked
        System.Diagnostics.Process.Start("https://www.homepage.example")
    End Sub

#End Region

#Region "Timer"

    Private Sub StatusTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusTimer.Tick
        Select Case Status
            ' Cases 0 and 1 swap each tick to animate the dots until the worker thread writes a
            ' result code.
            Case 0
                Label1.Text = "Checking for Updates.."
                Status = 1
            Case 1
                Label1.Text = "Checking for Updates..."
                Status = 0
            Case 2
                Label1.Text = "Updates Found"
                WarningLabel.Text = "WARNING: My Remote Desktop will close to apply updates!"
                Upgrade.Enabled = True
            Case 3
                Label1.Text = "No updates Found."
            Case 4
                Label1.Text = sError
            Case 5
                ' Without a content length (MaxBytes -1) only the bytes so far are known.
                If MaxBytes < 0 Then
                    Label1.Text = "Downloading " & FormatNumber(CurrentBytes / 1024, 0) & "KB"
                    Exit Select
                End If
                'Update progress bar
                DownloadProgress.Maximum = MaxBytes
                If DownloadProgress.Value > DownloadProgress.Maximum Then
                    DownloadProgress.Value = DownloadProgress.Maximum
                Else
                    DownloadProgress.Value = CurrentBytes
                End If
                'Update percentage
                Percent = FormatPercent(CurrentBytes / MaxBytes, 0)
                'Update label
                Label1.Text = "Downloading " & FormatNumber(CurrentBytes / 1024, 0) & "KB of " & _
                        FormatNumber(MaxBytes / 1024, 0) & "KB"
                Me.Text = "Downloading Update " & Percent & " Complete"
            Case 6
                ' Mono ignores Close on a disabled form, and Load disabled Main.
                Main.Enabled = True
                Main.Close()
            Case 7
                WarningLabel.Text = "Newer version already installed!"
                Label1.Text = "Update Check Complete."
        End Select
        ' Refreshed every tick; both versions show blank until the check assigns them.
        CurrentVersion.Text = "Current Version: " & cver
        AvailableVersion.Text = "Available Version: " & nver
    End Sub

#End Region

#Region "Downloads"

    ''' <summary>
    ''' Streams the response to Filename in 1000-byte chunks, updating MaxBytes and CurrentBytes for
    ''' the timer and checking StopThread before each read.
    ''' </summary>
    Public Function DownloadFile(ByVal sURL As String, ByVal Filename As String)
        Dim myRequest As Net.HttpWebRequest
        Dim myResponse As Net.HttpWebResponse
        Dim iStream As IO.Stream
        ' FileMode.Create creates or truncates the target file before any network request is made.
        Dim fs As New IO.FileStream(Filename, IO.FileMode.Create)
        Dim Buffer(999) As Byte
        Dim Length As Integer
        Try
            myRequest = Net.WebRequest.Create(sURL)
            myResponse = myRequest.GetResponse()
            iStream = myRequest.GetResponse.GetResponseStream
            'Retreive Filesize
            MaxBytes = myResponse.ContentLength
            Do
                'Check if thread needs to be stoped
                If StopThread = True Then
                    iStream.Close()
                    fs.Close()
                    Return sResponseData
                End If
                ' Read returns 0 at the end of the stream, and Loop While treats 0 as False.
                Length = iStream.Read(Buffer, 0, 1000)
                fs.Write(Buffer, 0, Length)
                ' CurrentBytes is clamped to a known length so the progress bar value never
                ' exceeds its maximum.
                If MaxBytes > -1 AndAlso CurrentBytes + Length > MaxBytes Then
                    CurrentBytes = MaxBytes
                Else
                    CurrentBytes += Length
                End If
            Loop While Length
            ' Forces a completed download with a known length to show 100%.
            If MaxBytes > -1 Then CurrentBytes = MaxBytes
            iStream.Close()
            fs.Close()
            Return sResponseData
        Catch
            MsgBox(Err.Description)
            ' A failed download starts no installer: DownloadUpdate stops and the form shows the error.
            sError = Err.Description
            Status = 4
            StopThread = True
            fs.Close()
            If iStream IsNot Nothing Then iStream.Close()
        End Try
    End Function

#End Region

End Class

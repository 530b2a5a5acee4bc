Imports System.Linq
Imports System.Net
Imports System.Net.Sockets

''' <summary>The update check at start and the Upgrade download against a server on 127.0.0.1.</summary>
Public Class UpdateTests
    Private Shared ReadOnly Current As Version = MyRemoteDesktop.My.MyProject.Application.Info.Version
    ''' <summary>What the server below answers for version.txt and beta/version.txt.</summary>
    Private Shared RootVersion, BetaVersion As String
    ''' <summary>
    ''' What the server answers for mrdsetup.exe: Nothing is a 404; bytes go out with no content length,
    ''' the first 2048 at once and the rest once SetupGate is set.
    ''' </summary>
    Private Shared Setup As Byte()
    Private Shared ReadOnly SetupGate As New Threading.ManualResetEvent(False)
    Private Shared ReadOnly Server As String = Serve()

    ''' <summary>Serves RootVersion or BetaVersion on a free 127.0.0.1 port and returns the address.</summary>
    Private Shared Function Serve() As String
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(url)
        listener.Start()
        Dim answer As New Threading.Thread(
            Sub()
                Do
                    Dim context = listener.GetContext()
                    If context.Request.Url.AbsolutePath.EndsWith("/mrdsetup.exe") Then
                        SendSetup(context.Response)
                        Continue Do
                    End If
                    Dim body = Text.Encoding.ASCII.GetBytes(If(context.Request.Url.AbsolutePath.StartsWith("/beta/"), BetaVersion, RootVersion))
                    context.Response.ContentLength64 = body.Length
                    context.Response.OutputStream.Write(body, 0, body.Length)
                    context.Response.Close()
                Loop
            End Sub)
        answer.IsBackground = True
        answer.Start()
        Return url
    End Function

    Private Shared Sub SendSetup(response As HttpListenerResponse)
        Try
            If Setup Is Nothing Then
                response.StatusCode = 404
            Else
                response.SendChunked = True
                response.OutputStream.Write(Setup, 0, 2048)
                response.OutputStream.Flush()
                SetupGate.WaitOne()
                response.OutputStream.Write(Setup, 2048, Setup.Length - 2048)
            End If
            response.Close()
        Catch
            ' The program closed the connection (Cancel): Mono's listener then fails in several ways.
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Check for Updates window as the status bar's New Update Available button does, with a
    ''' newer version on the server, and waits until Upgrade can be pressed. The installer lands in TEMP.
    ''' </summary>
    Private Shared Function OpenUpdateWindow() As UpdateCheck
        Dim temp As String = Path.Combine(Path.GetTempPath(), "mrdtemp-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(temp)
        Environment.SetEnvironmentVariable("TEMP", temp)
        RootVersion = New Version(Current.Major, Current.Minor, Current.Build + 1, 0).ToString
        MyRemoteDesktop.My.MySettings.Default.UpdateServer = Server
        MyRemoteDesktop.My.MySettings.Default.BetaUpdates = "false"
        Dim window As New UpdateCheck
        window.Show()
        PumpUntil(Function() window.Upgrade.Enabled)
        Return window
    End Function

    <Fact>
    Public Sub Upgrade_InstallerWithoutContentLength_ShowsTheBytesSoFar()
        Setup = New Byte(2999) {}
        SetupGate.Reset()
        Dim window = OpenUpdateWindow()
        Try
            ' The window's timer ticks while the messages are pumped.
            window.Upgrade.PerformClick()
            PumpUntil(Function() window.Label1.Text = "Downloading 2KB")
        Finally
            window.Cancel.PerformClick()
            SetupGate.Set()
        End Try
    End Sub

    <Fact>
    Public Sub Upgrade_MissingInstaller_ShowsTheErrorInTheWindow()
        Setup = Nothing
        Dim window = OpenUpdateWindow()
        Try
            window.Upgrade.PerformClick()
            ' The error box is modal on the download thread. This thread pumps no messages until it is
            ' closed: Mono crashes when two threads draw at once.
            Dim box As Form = Nothing
            Dim limit As Date = Date.Now.AddSeconds(5)
            While box Is Nothing And Date.Now < limit
                Threading.Thread.Sleep(20)
                box = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
            End While
            Assert.NotNull(box)
            box.Invoke(New MethodInvoker(AddressOf box.Close))
            ' The download thread stops at the error rather than start the empty mrdsetup.exe.
            PumpUntil(Function() window.Label1.Text = "The remote server returned an error: (404) Not Found.")
        Finally
            window.Close()
        End Try
    End Sub

    ''' <summary>Runs the start's check as Main_Load does and waits for Main.Updates.</summary>
    Private Shared Function CheckAtStart(server As String, Optional beta As String = "false") As Integer
        MyRemoteDesktop.My.MySettings.Default.UpdateServer = server
        MyRemoteDesktop.My.MySettings.Default.BetaUpdates = beta
        MyRemoteDesktop.Main.Updates = 0
        MyRemoteDesktop.My.MyProject.Forms.UpdateCheck.CheckForUpdatesAppLoad()
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do While MyRemoteDesktop.Main.Updates = 0 AndAlso waited.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(20)
        Loop
        Return MyRemoteDesktop.Main.Updates
    End Function

    <Fact>
    Public Sub NewerVersion_SetsUpdatesAvailable()
        RootVersion = New Version(Current.Major, Current.Minor, Current.Build + 1, 0).ToString
        Assert.Equal(1, CheckAtStart(Server))
    End Sub

    <Fact>
    Public Sub EqualVersion_IsUpToDate()
        RootVersion = Current.ToString
        Assert.Equal(2, CheckAtStart(Server))
    End Sub

    <Fact>
    Public Sub UnreachableServer_IsReportedAsFailed()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim closed As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Assert.Equal(3, CheckAtStart(closed))
    End Sub

    <Fact>
    Public Sub BetaUpdates_ReadsTheBetaFolder()
        RootVersion = Current.ToString
        BetaVersion = New Version(Current.Major + 1, 0, 0, 0).ToString
        Assert.Equal(1, CheckAtStart(Server, "true"))
    End Sub
End Class

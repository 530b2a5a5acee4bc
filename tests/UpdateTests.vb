Imports System.Net
Imports System.Net.Sockets

''' <summary>Job 17: the update check at start against a server on 127.0.0.1.</summary>
Public Class UpdateTests
    Private Shared ReadOnly Current As Version = MyRemoteDesktop.My.MyProject.Application.Info.Version
    ''' <summary>What the server below answers for version.txt and beta/version.txt.</summary>
    Private Shared RootVersion, BetaVersion As String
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

    ''' <summary>Runs the start's check as Main_Load does and waits for Main.Updates.</summary>
    Private Shared Function CheckAtStart(server As String, Optional beta As String = "false") As Integer
        MyRemoteDesktop.My.MyConfig.Default.UpdateServer = server
        MyRemoteDesktop.My.MyConfig.Default.BetaUpdates = beta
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

' Stand-in for the Remote Desktop ActiveX client (AxMSTSCLib / MSTSCLib), which is Windows-only COM.
' It opens a TCP connection to Server on RDPPort, sends the user name as the first packet of an RDP
' client carries it, and paints where and as whom it is connected. It draws no remote desktop.
Imports System.Net.Sockets
Imports System.Text

Namespace MSTSCLib
    ''' <summary>
    ''' One settings object stands behind AdvancedSettings to AdvancedSettings7, SecuredSettings2 and
    ''' TransportSettings2, as the real control hands out one object through all of them.
    ''' </summary>
    Public Class RdpSettings
        ''' <summary>
        ''' Of these settings the stub reads only RDPPort. The others are stored and returned but
        ''' change nothing, whereas the real client applies them to the session.
        ''' </summary>
        Public Property EncryptionEnabled As Integer
        Public Property GrabFocusOnConnect As Boolean
        Public Property RDPPort As Integer = 3389
        Public Property ConnectToServerConsole As Boolean
        Public Property ConnectToAdministerServer As Boolean
        Public Property ClearTextPassword As String
        Public Property RedirectDrives As Boolean
        Public Property RedirectPrinters As Boolean
        Public Property RedirectPorts As Boolean
        Public Property RedirectSmartCards As Boolean
        Public Property PerformanceFlags As Integer
        Public Property BitmapPersistence As Integer
        Public Property SmartSizing As Boolean
        Public Property EnableAutoReconnect As Boolean
        Public Property EnableCredSspSupport As Boolean
        Public Property AudioRedirectionMode As Integer
        Public Property KeyboardHookMode As Integer
        Public Property GatewayHostname As String
        Public Property GatewayUsername As String
        Public Property GatewayPassword As String
        Public Property GatewayDomain As String
        Public Property GatewayCredsSource As UInteger
        Public Property GatewayUsageMethod As UInteger
        Public Property GatewayProfileUsageMethod As UInteger
    End Class
End Namespace

Namespace AxMSTSCLib
    Public Class IMsTscAxEvents_OnDisconnectedEvent
        Public discReason As Integer
        Public Sub New(reason As Integer)
            discReason = reason
        End Sub
    End Class
    Public Delegate Sub IMsTscAxEvents_OnDisconnectedEventHandler(sender As Object, e As IMsTscAxEvents_OnDisconnectedEvent)

    Public Class AxMsRdpClient6NotSafeForScripting
        Inherits Control

        ' Disconnect reasons as the real client reports them.
        Private Const LocalDisconnect As Integer = 1
        Private Const ServerDisconnect As Integer = 3
        Private Const ConnectFailed As Integer = 516

        Private ReadOnly settings As New MSTSCLib.RdpSettings
        Private ReadOnly gate As New Object
        Private tcp As TcpClient
        Private state As Short ' 0 not connected, 1 connected, 2 connecting
        Private myFullScreen As Boolean
        Private fullScreenWindow As Form

        Public Event OnDisconnected As IMsTscAxEvents_OnDisconnectedEventHandler
        Public Event OnLeaveFullScreenMode As EventHandler
        Public Property Server As String
        Public Property UserName As String
        Public Property Domain As String
        Public Property ColorDepth As Integer
        Public Property DesktopWidth As Integer
        Public Property DesktopHeight As Integer
        Public Property FullScreenTitle As String
        Public Property ConnectingText As String
        Public Property DisconnectedText As String

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.FromArgb(0, 78, 152)
            ForeColor = Color.White
        End Sub

        Public ReadOnly Property Connected As Short
            Get
                ' While a connection is in progress this stub reports 0, whereas the real
                ' Connected property reports 2 for connecting.
                Return If(state = 1, 1S, 0S)
            End Get
        End Property

        ''' <summary>
        ''' Starts the connection and returns at once; the outcome arrives later on the UI thread.
        ''' </summary>
        Public Sub Connect()
            Dim h As IntPtr = Handle ' results are posted through this control's window
            Dim client As New TcpClient
            SyncLock gate
                tcp = client
            End SyncLock
            state = 2
            Invalidate()
            If myFullScreen Then ShowFullScreen()
            Try
                client.BeginConnect(Server, settings.RDPPort, AddressOf ConnectDone, client)
            Catch ex As Exception
                Ended(client, ConnectFailed)
            End Try
        End Sub

        Public Sub Disconnect()
            Ended(tcp, LocalDisconnect)
        End Sub

        Private Sub ConnectDone(ar As IAsyncResult)
            Dim client As TcpClient = ar.AsyncState
            Dim sent As Boolean = False
            Try
                client.EndConnect(ar)
                ' The X.224 Connection Request: TPKT header, X.224 header, then the cookie line.
                Dim cookie As Byte() = Encoding.ASCII.GetBytes("Cookie: mstshash=" & UserName & vbCrLf)
                Dim packet(10 + cookie.Length) As Byte
                packet(0) = 3
                packet(2) = CByte(packet.Length >> 8)
                packet(3) = CByte(packet.Length And &HFF)
                packet(4) = CByte(6 + cookie.Length)
                packet(5) = &HE0
                cookie.CopyTo(packet, 11)
                Dim stream As NetworkStream = client.GetStream()
                stream.Write(packet, 0, packet.Length)
                sent = True
                ' The stub counts the session as connected once the request is written, without
                ' any answer from the server. It raises no event for it, unlike the real control's
                ' OnConnected and OnLoginComplete.
                BeginInvoke(New Action(AddressOf ShowConnected))
                Dim buffer(4095) As Byte
                While stream.Read(buffer, 0, buffer.Length) > 0
                End While
                Ended(client, ServerDisconnect)
            Catch ex As Exception
                Ended(client, If(sent, ServerDisconnect, ConnectFailed))
            End Try
        End Sub

        Private Sub ShowConnected()
            If tcp Is Nothing OrElse IsDisposed Then Return
            state = 1
            Invalidate()
        End Sub

        ''' <summary>
        ''' Ends the session once: the first of Disconnect, a refused or a closed connection posts
        ''' OnDisconnected to the UI thread; later ones, and those after Dispose, are ignored.
        ''' </summary>
        Private Sub Ended(client As TcpClient, reason As Integer)
            SyncLock gate
                If client Is Nothing OrElse client IsNot tcp Then Return
                tcp = Nothing
            End SyncLock
            Try
                client.Client.Shutdown(SocketShutdown.Both) ' also wakes the thread reading it
            Catch ex As Exception
            End Try
            client.Close()
            Try
                BeginInvoke(New Action(Of Integer)(AddressOf RaiseDisconnected), reason)
            Catch ex As Exception ' the window is gone: the control was disposed
            End Try
        End Sub

        Private Sub RaiseDisconnected(reason As Integer)
            If IsDisposed Then Return
            state = 0
            CloseFullScreen()
            Invalidate()
            RaiseEvent OnDisconnected(Me, New IMsTscAxEvents_OnDisconnectedEvent(reason))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                SyncLock gate
                    If tcp IsNot Nothing Then tcp.Close()
                    tcp = Nothing
                End SyncLock
                CloseFullScreen()
            End If
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Full screen shows the session in a borderless window over the whole screen; Ctrl+Alt+Break
        ''' there leaves it and raises OnLeaveFullScreenMode.
        ''' </summary>
        Public Property FullScreen As Boolean
            Get
                Return myFullScreen
            End Get
            Set(value As Boolean)
                myFullScreen = value
                If value And state <> 0 Then ShowFullScreen()
                If Not value Then CloseFullScreen()
            End Set
        End Property

        Private Sub ShowFullScreen()
            If fullScreenWindow IsNot Nothing Then Return
            fullScreenWindow = New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual,
                .Bounds = Screen.FromControl(Me).Bounds, .Text = FullScreenTitle, .KeyPreview = True, .ShowInTaskbar = False, .BackColor = BackColor}
            AddHandler fullScreenWindow.Paint, Sub(s, e) PaintSession(e.Graphics, DirectCast(s, Form).ClientRectangle, FullScreenTitle)
            AddHandler fullScreenWindow.KeyDown, AddressOf FullScreenKeyDown
            fullScreenWindow.Show()
        End Sub

        Private Sub FullScreenKeyDown(sender As Object, e As KeyEventArgs)
            If e.Control And e.Alt And (e.KeyCode = Keys.Cancel Or e.KeyCode = Keys.Pause) Then
                fullScreenWindow.Hide()
                BeginInvoke(New Action(AddressOf LeaveFullScreen))
            End If
        End Sub

        Private Sub LeaveFullScreen()
            If IsDisposed Then Return
            myFullScreen = False
            CloseFullScreen()
            RaiseEvent OnLeaveFullScreenMode(Me, EventArgs.Empty)
        End Sub

        Private Sub CloseFullScreen()
            If fullScreenWindow Is Nothing Then Return
            fullScreenWindow.Dispose()
            fullScreenWindow = Nothing
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            PaintSession(e.Graphics, ClientRectangle, "")
        End Sub

        Private Sub PaintSession(g As Graphics, area As Rectangle, title As String)
            g.Clear(BackColor)
            Dim who As String = If(String.IsNullOrEmpty(Domain), UserName, Domain & "\" & UserName)
            Dim text As String
            Select Case state
                Case 1
                    text = "Connected to " & Server & ":" & settings.RDPPort & vbCrLf & "as " & who & vbCrLf & DesktopWidth & " x " & DesktopHeight
                Case 2
                    text = ConnectingText & " " & Server & ":" & settings.RDPPort
                Case Else
                    text = DisconnectedText
            End Select
            If title <> "" Then text = title & vbCrLf & text
            Using brush As New SolidBrush(ForeColor), format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(text, Font, brush, area, format)
            End Using
        End Sub

        Public ReadOnly Property AdvancedSettings As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property AdvancedSettings2 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property AdvancedSettings3 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property AdvancedSettings6 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property AdvancedSettings7 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property SecuredSettings2 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
        Public ReadOnly Property TransportSettings2 As MSTSCLib.RdpSettings
            Get
                Return settings
            End Get
        End Property
    End Class
End Namespace

' TEMPORARY skeleton
Namespace MSTSCLib
    Public Class RdpSettings
        Public Property EncryptionEnabled As Integer
        Public Property GrabFocusOnConnect As Boolean
        Public Property RDPPort As Integer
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
        Private ReadOnly settings As New MSTSCLib.RdpSettings
        Public Event OnDisconnected As IMsTscAxEvents_OnDisconnectedEventHandler
        Public Event OnLeaveFullScreenMode As EventHandler
        Public Property Server As String
        Public Property UserName As String
        Public Property Domain As String
        Public Property ColorDepth As Integer
        Public Property DesktopWidth As Integer
        Public Property DesktopHeight As Integer
        Public Property FullScreen As Boolean
        Public Property FullScreenTitle As String
        Public Property ConnectingText As String
        Public Property DisconnectedText As String
        Public ReadOnly Property Connected As Short
            Get
                Return 0
            End Get
        End Property
        Public Sub Connect()
        End Sub
        Public Sub Disconnect()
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

Imports System.Runtime.InteropServices

#Region "Terminal Services"
Namespace TS
''' <summary>
''' Members take the values 0 to 9 in declaration order, so inserting or reordering a member changes
''' the number each state carries.
''' </summary>
Public Enum WTS_CONNECTSTATE_CLASS
    WTSActive
    WTSConnected
    WTSConnectQuery
    WTSShadow
    WTSDisconnected
    WTSIdle
    WTSListen
    WTSReset
    WTSDown
    WTSInit
End Enum

''' <summary>
''' Numbering is implicit and starts at 0 in declaration order, so each member's position is its
''' value and must stay fixed.
''' </summary>
Public Enum WTS_INFO_CLASS
    WTSInitialProgram
    WTSApplicationName
    WTSWorkingDirectory
    WTSOEMId
    WTSSessionId
    WTSUserName
    WTSWinStationName
    WTSDomainName
    WTSConnectState
    WTSClientBuildNumber
    WTSClientName
    WTSClientDirectory
    WTSClientProductId
    WTSClientHardwareId
    WTSClientAddress
    WTSClientDisplay
    WTSClientProtocolType
    WTSIdleTime
    WTSLogonTime
End Enum

Public Structure WTS_SESSION_INFO
    Dim SessionId As Int32
    ''' <summary>
    ''' Marshalled as a pointer to an ANSI (single-byte) null-terminated string rather than a UTF-16
    ''' one.
    ''' </summary>
    <MarshalAs(UnmanagedType.LPStr)> Dim pWinStationName As String
    ''' <summary>
    ''' Kept as a raw 32-bit integer, not an enum type, so the field matches a plain 4-byte native
    ''' value.
    ''' </summary>
    Dim state As Int32
End Structure
End Namespace
#End Region

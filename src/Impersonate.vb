Imports System.Runtime.InteropServices
Imports System.Security.Principal

''' <summary>
''' Runs the calls between BeginImpersonation and EndImpersonation as another account. The logon
''' is a new-credentials one: local access stays the current account's, calls to other machines
''' carry the given user, password and domain. A logon that is refused (an empty user name)
''' leaves the calls running as the current account.
''' </summary>
Public Class Impersonate
    Private Const LOGON32_LOGON_NEW_CREDENTIALS As Integer = 9
    Private Const LOGON32_PROVIDER_WINNT50 As Integer = 3
    Private user, password, domain As String
    Private token As IntPtr
    Private loggedOn As Boolean
    Private context As WindowsImpersonationContext

    <DllImport("advapi32.dll", SetLastError:=True)>
    Private Shared Function LogonUser(ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
    End Function

    ' "kernel32" without ".dll": Mono sends every "kernel32.dll" import to its own process.
    <DllImport("kernel32", SetLastError:=True)>
    Private Shared Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function

    Public Sub New(user As String, password As String, domain As String)
        Me.user = user
        Me.password = password
        Me.domain = domain
    End Sub

    Public Sub BeginImpersonation()
        loggedOn = LogonUser(user, domain, password, LOGON32_LOGON_NEW_CREDENTIALS, LOGON32_PROVIDER_WINNT50, token)
        If loggedOn Then
            Using identity As New WindowsIdentity(token)
                context = identity.Impersonate()
            End Using
        End If
    End Sub

    Public Sub EndImpersonation()
        If context IsNot Nothing Then
            context.Undo()
            context = Nothing
        End If
        If loggedOn Then
            CloseHandle(token)
            loggedOn = False
        End If
    End Sub
End Class

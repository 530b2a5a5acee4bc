Imports System.Runtime.InteropServices
Namespace TS
    Public Class RDPUtility

        <StructLayout(LayoutKind.Sequential)>
        Private Class NetResource
            Public dwScope As Integer
            Public dwType As Integer
            Public dwDisplayType As Integer
            Public dwUsage As Integer
            Public LocalName As String
            Public RemoteName As String
            Public Comment As String
            Public Provider As String
        End Class

        ''' <summary>
        ''' Returns Nothing, not an empty collection, when enumeration fails (after showing a
        ''' message) or when the server reports no sessions. Callers must therefore check for
        ''' Nothing.
        ''' </summary>
        Public Function GetServerSessions(ByVal serverName As String) As RDPSessionCollection
            Dim Sessions As New RDPSessionCollection
            Dim wtsSessions() As WTS_SESSION_INFO
            Try
                wtsSessions = Me.EnumerateWTSSession(serverName)
            Catch ex As Exception
                MsgBox("Unable to Enumerate Sessions on " + serverName, MsgBoxStyle.Information)
                Return Nothing
            End Try
            If wtsSessions Is Nothing Then
                Return Nothing
            End If

            For Each wtss As WTS_SESSION_INFO In wtsSessions
                Dim session As New RDPSession
                session.SessionID = wtss.SessionId
                ' State is stored as the enum member's name, and Type holds the session's window
                ' station name.
                session.State = CType(wtss.state, WTS_CONNECTSTATE_CLASS).ToString()
                session.Type = wtss.pWinStationName
                ' Each query opens and closes its own server handle, so every session costs two
                ' extra open/close cycles. A failed query leaves the field as an empty string.
                session.User = Me.QueryWTSSessionInformation(serverName, wtss.SessionId, WTS_INFO_CLASS.WTSUserName)
                session.ClientName = Me.QueryWTSSessionInformation(serverName, wtss.SessionId, WTS_INFO_CLASS.WTSClientName)
                Sessions.Add(session)
            Next

            Return Sessions
        End Function

        Public Sub ConnectIPC(ByVal server As String, ByVal username As String, ByVal domain As String, ByVal password As String)
            Dim source As NetResource = New NetResource
            source.dwScope = 2
            source.dwType = 1
            source.dwUsage = 1

            source.dwDisplayType = 3
            source.LocalName = Nothing
            source.RemoteName = "\\" + server + "\ipc$"
            source.Provider = Nothing
            source.Comment = Nothing

            If domain.Length > 0 Then
                username = domain + "\" + username
            End If
            Dim result As Integer = WNetAddConnection2(source, password, username, 0)

        End Sub

#Region "fields"
        <DllImport("wtsapi32.dll")> _
        Private Shared Function WTSOpenServer(ByVal pServerName As String) As IntPtr
        End Function

        <DllImport("wtsapi32.dll")> _
        Private Shared Function WTSCloseServer(ByVal hServer As IntPtr) As Boolean
        End Function

        <DllImport("wtsapi32.dll")> _
        Private Shared Sub WTSFreeMemory(ByVal pMemory As IntPtr)
        End Sub

        <DllImport("wtsapi32.dll")> _
        Private Shared Function WTSEnumerateSessions(ByVal hServer As IntPtr, ByVal reserved As Int32, ByVal version As Int32, ByRef ppSessionInfo As IntPtr, ByRef pCount As Int32) As Boolean
        End Function

        <DllImport("wtsapi32.dll")> _
        Private Shared Function WTSQuerySessionInformation(ByVal hServer As IntPtr, ByVal SessionId As Integer, ByVal WTSInfoClass As WTS_INFO_CLASS, ByRef ppBuffer As IntPtr, ByRef BytesReturned As Integer) As Boolean
        End Function

        <DllImport("wtsapi32.dll", SetLastError:=True)> _
        Private Shared Function WTSLogoffSession(ByVal hServer As IntPtr, ByVal SessionId As Integer, ByVal bWait As Boolean) As Integer
        End Function

        <DllImport("mpr.dll", CharSet:=CharSet.Ansi)> _
        Private Shared Function WNetAddConnection2(ByVal netResource As NetResource, ByVal password As String, ByVal username As String, ByVal Flag As Integer) As Integer
        End Function
#End Region

#Region "private methods"
        Private Function OpenServerHandle() As IntPtr
            ' Passes Nothing as the server name to WTSOpenServer.
            Return OpenServerHandle(Nothing)
        End Function

        Private Function OpenServerHandle(ByVal serverName As String) As IntPtr
            Dim hServer As IntPtr = WTSOpenServer(serverName)

            ' A zero handle means the open failed. Turning it into an exception means callers
            ' never receive an invalid handle.
            If hServer = IntPtr.Zero Then
                Throw New Exception(String.Format("WTSOpenServer error. Error code: {0}.", Marshal.GetLastWin32Error()))
            End If

            Return hServer
        End Function

        ''' <summary>
        ''' Returns the raw session array, or Nothing when the count is zero. Open failures are
        ''' rethrown with the host name attached.
        ''' </summary>
        Private Function EnumerateWTSSession(ByVal hostName As String) As WTS_SESSION_INFO()
            'sessions - list of sessions
            Dim SessionCount As Int32
            Dim sessionInfoList As IntPtr
            Dim sessions() As WTS_SESSION_INFO = Nothing

            Dim dataSize = Marshal.SizeOf(GetType(WTS_SESSION_INFO))

            Dim hServer As IntPtr
            Try
                hServer = OpenServerHandle(hostName)
            Catch ex As Exception
                Throw New Exception(String.Format("EnumerateETSSession, OpenServerHandle failed. {0}", hostName), ex)
            End Try

            ' A reserved value of 0 and a version of 1 are what WTSEnumerateSessions expects. On
            ' failure the handle is closed before the exception is thrown.
            If WTSEnumerateSessions(hServer, 0, 1, sessionInfoList, SessionCount) = False Then
                WTSCloseServer(hServer)
                Throw New Exception(String.Format("EnumerateWTSSessions error. Error Code: {0}.", Marshal.GetLastWin32Error()))
            End If

            If SessionCount > 0 Then
                ReDim sessions(SessionCount - 1)
                For i As Integer = 0 To SessionCount - 1
                    ' The native result is one contiguous array, so element i sits at base + i *
                    ' dataSize; the third element, for example, is two structure sizes past the
                    ' base. ToInt64 keeps the address arithmetic correct for 64-bit pointers.
                    sessions(i) = CType(Marshal.PtrToStructure(New IntPtr(sessionInfoList.ToInt64() + (dataSize * i)), GetType(WTS_SESSION_INFO)), WTS_SESSION_INFO)
                Next
            End If

            ' Every structure has already been copied into the managed array above. The buffer may
            ' only be freed after those reads, never before them.
            WTSFreeMemory(sessionInfoList)
            WTSCloseServer(hServer)
            Return sessions
        End Function

        ''' <summary>
        ''' Fetches one text attribute of a session, read as an ANSI string up to its terminating
        ''' null. It returns an empty string when the query fails, but does not catch an open
        ''' failure from OpenServerHandle.
        ''' </summary>
        Private Function QueryWTSSessionInformation(ByVal hostName As String, ByVal sessionID As Integer, ByVal wtsInfo As WTS_INFO_CLASS) As String
            Dim hServer As IntPtr = OpenServerHandle(hostName)
            Dim bytesReturned As Integer
            Dim result As String = ""
            Dim buffer As IntPtr

            If WTSQuerySessionInformation(hServer, sessionID, wtsInfo, buffer, bytesReturned) = False Then
                result = ""
            Else
                result = Marshal.PtrToStringAnsi(buffer)
                ' The buffer is freed only on success, after the string has been copied out of it.
                WTSFreeMemory(buffer)
            End If
            WTSCloseServer(hServer)

            Return result
        End Function

#End Region

        ''' <summary>
        ''' Requests a logoff without waiting for it to finish (bWait is False). Returns True when
        ''' the API reports success with a non-zero result.
        ''' </summary>
        Public Shared Function LogoffSession(ByVal ServerName As String, ByVal SessionID As Integer) As Boolean
            Dim result As Boolean = False
            Dim serverHandle As IntPtr
            Try
                serverHandle = WTSOpenServer(ServerName)
                Dim ret As Integer = WTSLogoffSession(serverHandle, SessionID, False)

                If ret <> 0 Then
                    result = True
                End If

            Catch ex As Exception

                ' Rethrows with the last Win32 error code appended on a new line of the message.
                Throw New Exception(ex.Message & vbCrLf & Marshal.GetLastWin32Error)
            Finally

                ' do cleanup of resources used

                Try

                    ' Closes the handle whether or not the logoff succeeded. Any error from
                    ' closing is ignored.
                    WTSCloseServer(serverHandle)

                Catch ex As Exception

                End Try

            End Try

            Return result

        End Function

    End Class


End Namespace

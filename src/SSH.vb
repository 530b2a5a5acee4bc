Imports System.IO
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Net.Sockets

Public Class SSH
    Dim plainText As String = ""
    Dim cipherText As String = ""
    ''' <summary>
    ''' Inputs for SHA1.Encrypt and SHA1.Decrypt: passPhrase is the current Windows account name and
    ''' saltValue comes from SHA1.UserSID(). OK_Click and SSH_Load must pass the same set of values
    ''' for saved settings to read back.
    ''' </summary>
    Dim passPhrase As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name
    Dim saltValue As String = SHA1.UserSID()
    ''' <summary>
    ''' hashAlgorithm, passwordIterations, initVector and keySize go unchanged to both calls.
    ''' Changing any of them can stop settings saved earlier in SSHSettingsTemp from reading back,
    ''' and SSH_Load then falls back to new-server defaults.
    ''' </summary>
    Dim hashAlgorithm As String = "SHA1"
    Dim passwordIterations As Integer = 2
    Dim initVector As String = "@1B2c3D4e5F6g7H8"
    Dim keySize As Integer = 256
    ''' <summary>
    ''' Counts SSHConnectTimer ticks. sshConnect resets it to zero and gives up when it reaches 10.
    ''' </summary>
    Dim TimerCount As Integer = 0

    ''' <summary>
    ''' Starts plink with a local port forward from rLocalPort to RemoteHost:RemotePort through
    ''' sshServer. It then blocks, pumping UI messages, until the forwarded port accepts a
    ''' connection, plink exits, or 10 timer ticks pass. plinkProcessID receives the process id
    ''' converted to text.
    ''' </summary>
    Public Shared Sub sshConnect(ByVal sshPort As String, ByVal UserName As String, ByVal Password As String, ByVal rLocalPort As String, ByVal RemoteHost As String, ByVal RemotePort As String, ByVal sshServer As String, ByRef plinkProcessID As String)
        Dim plinkProcess As Process
        ' Each value passes through QuoteArgument, so spaces or quotes in a password cannot split
        ' the command line. The whole -L forward spec travels as one argument.
        plinkProcess = Process.Start(New ProcessStartInfo("plink.exe", "-P " + QuoteArgument(sshPort) + " -l " + QuoteArgument(UserName) + " -pw " + QuoteArgument(Password) + " -L " + QuoteArgument("localhost:" + rLocalPort + ":" + RemoteHost + ":" + RemotePort) + " -C " + QuoteArgument(sshServer)) With {.CreateNoWindow = False, .RedirectStandardOutput = False, .RedirectStandardInput = False, .RedirectStandardError = False, .UseShellExecute = False})
        plinkProcessID = plinkProcess.Id
        Main.TextBox1.Text = rLocalPort
        Dim IPHostAddress As IPAddress = IPAddress.Loopback
        Try
            ' Picks a localhost address from DNS: the first entry on XP and the second otherwise.
            ' If the lookup fails or returns too few entries, the empty Catch keeps the loopback
            ' address.
            If My.Computer.Info.OSFullName.Contains("XP") = True Then
                IPHostAddress = Dns.GetHostEntry("localhost").AddressList(0)
            Else
                IPHostAddress = Dns.GetHostEntry("localhost").AddressList(1)
            End If
        Catch
        End Try

        ' Integer.Parse throws here if rLocalPort is not a number, after plink has already been
        ' started.
        Dim TCPEnd As New IPEndPoint(IPHostAddress, Integer.Parse(rLocalPort))
        Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        ' SSH here refers to the default form instance. Its SSHConnectTimer_Tick handler
        ' increments TimerCount, which the loop below reads.
        SSH.TimerCount = 0
        SSH.SSHConnectTimer.Start()

        Dim PortIsOpen As Boolean = False

        Do Until PortIsOpen = True
            ' DoEvents lets queued Tick events run on this thread. Without it TimerCount would
            ' never change and the loop could not time out.
            Application.DoEvents()

            If plinkProcess.HasExited = True Then
                Exit Do
            End If

            ' Timeout path: after 10 ticks plink is killed, so a stalled connection does not leave
            ' the process running.
            If SSH.TimerCount = 10 Then
                plinkProcess.Kill()
                SSH.SSHConnectTimer.Stop()
                Exit Do
            End If

            ' Each pass attempts a real TCP connect to the forwarded port. Success means plink is
            ' listening on it.
            PortIsOpen = IsPortOpen("localhost", Convert.ToInt32(rLocalPort))
        Loop
        SSH.SSHConnectTimer.Stop()

        If socket.Connected Then
            socket.Disconnect(False)
        End If
        socket.Close()

    End Sub

    ''' <summary>
    ''' Wraps value in double quotes for a Windows command line. Backslashes before a quote are
    ''' doubled and the quote is escaped, and trailing backslashes are doubled so they don't escape
    ''' the closing quote. Examples: x"y becomes "x\"y", dir\ becomes "dir\\", and Nothing becomes
    ''' "".
    ''' </summary>
    Friend Shared Function QuoteArgument(ByVal value As String) As String
        If value Is Nothing Then value = ""
        Dim escaped As String = Regex.Replace(value, "(\\*)""", "$1$1\""")
        Return """" + Regex.Replace(escaped, "(\\+)$", "$1$1") + """"
    End Function

    ''' <summary>
    ''' Tests the port by connecting, because the TcpClient constructor connects at once. A
    ''' SocketException means nothing is listening, and other exception types propagate. The client
    ''' is closed in Finally either way.
    ''' </summary>
    Private Shared Function IsPortOpen(ByVal Host As String, ByVal PortNumber As Int32) As Boolean
        Dim tcpClient As TcpClient = Nothing
        Try
            tcpClient = New TcpClient(Host, PortNumber)
            Return True
        Catch ex As SocketException
            Return False
        Finally
            If tcpClient IsNot Nothing Then
                tcpClient.Close()
            End If
        End Try
    End Function

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim sshParams As String = ""
        ' Packs the form into colon-separated text as server:port:user:password:flag, where flag
        ' is "true" or "false". The text is encrypted into CredentialsSettings.SSHSettingsTemp,
        ' and SSH_Load reverses the process.
        sshParams = sshServer.Text + ":" + sshPort.Text + ":" + UserName.Text + ":" + Password.Text + ":" + SSHPrompt.Checked.ToString.ToLower
        CredentialsSettings.SSHSettingsTemp = SHA1.Encrypt(sshParams, passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
        Me.Close()
    End Sub

    Private Sub SSH_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        CredentialsSettings.Enabled = True
    End Sub

    Private Sub SSH_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SSHSettings As String = ""
        Dim SSHSettingsSplit() As String = Nothing
        ReDim SSHSettingsSplit(4)
        ' Disables the owner form while this one is open. SSH_FormClosed re-enables it.
        CredentialsSettings.Enabled = False
        ' Places this form a quarter of the owner's width and height in from the owner's top-left
        ' corner.
        Me.SetDesktopLocation(CredentialsSettings.Location.X + (CredentialsSettings.Size.Width / 4), CredentialsSettings.Location.Y + (CredentialsSettings.Size.Height / 4))
        Try
            ' Empty settings and settings that fail to decrypt both fall through to the new-server
            ' defaults below.
            SSHSettings = (SHA1.Decrypt(CredentialsSettings.SSHSettingsTemp, passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize))
        Catch
            SSHSettings = ""
        End Try
        If SSHSettings = "" Then
            Me.Tag = "new"
            sshPort.Text = 22
            sshServer.Text = "NewServer"
        Else
            ' Splits on every colon. Only the password may contain colons, so a colon in the
            ' server, port or user name would shift the later fields.
            SSHSettingsSplit = SSHSettings.Split(":")
            sshServer.Text = SSHSettingsSplit(0)
            sshPort.Text = SSHSettingsSplit(1)
            UserName.Text = SSHSettingsSplit(2)
            ' A password may hold colons: it runs from the fourth field to the last but one (the prompt flag).
            Password.Text = String.Join(":", SSHSettingsSplit, 3, Math.Max(1, SSHSettingsSplit.Length - 4))
            Try
                ' The flag is the last field, at index 4 or later. For example,
                ' srv:22:bob:a:b:true has 6 fields, so the password joins 2 fields into a:b and
                ' the flag is read at index 5. With only 4 fields, index 4 is out of range; the
                ' Catch swallows the error and the box stays unchecked.
                If SSHSettingsSplit(Math.Max(4, SSHSettingsSplit.Length - 1)) = "true" Then
                    ' Checking the box raises SSHPrompt_CheckedChanged, which disables the
                    ' Password box.
                    SSHPrompt.Checked = True
                End If
            Catch
            End Try

        End If
    End Sub

    Private Sub SSHConnectTimer_Tick(sender As Object, e As EventArgs) Handles SSHConnectTimer.Tick
        TimerCount = TimerCount + 1
    End Sub

    Private Sub SSHPrompt_CheckedChanged(sender As Object, e As EventArgs) Handles SSHPrompt.CheckedChanged
        ' Password can be edited only while the prompt option is off.
        If SSHPrompt.Checked = True Then
            Password.Enabled = False
        Else
            Password.Enabled = True
        End If

    End Sub
End Class

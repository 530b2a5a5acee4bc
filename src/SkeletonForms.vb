' TEMPORARY compile skeletons: each class here is replaced by its own file(s).
Public Class ConnectionSettings
    Inherits Form
    Friend WithEvents ConName As New TextBox, Port As New TextBox, Credentials As New ComboBox, ServerName As New TextBox, Description As New TextBox
    Friend WithEvents Console As New CheckBox, Inherit As New CheckBox, LocalDrives As New CheckBox, Printer As New CheckBox, Serial As New CheckBox, Clipboard As New CheckBox, SmartCard As New CheckBox
    Friend WithEvents SeparateWindowTrue As New RadioButton, SeparateWindowFalse As New RadioButton, Resolution As New ComboBox
    Friend WithEvents AutoSize As New CheckBox, DesktopBackground As New CheckBox, ShowContentsDrag As New CheckBox, Themes As New CheckBox, BitmapCaching As New CheckBox
    Friend WithEvents Audio As New ComboBox, Colors As New ComboBox
    Public Sub DeleteConnection(node As TreeNode)
    End Sub
    Public Shared Sub GetCredentials(ByVal guid As String, ByRef name As String, ByRef username As String, ByRef password As String, ByRef domain As String, ByRef usessh As String, ByRef sshsettings As String, ByRef gatewayhost As String, ByRef gatewayuser As String, ByRef gatewaypassword As String, ByRef gatewaydomain As String, ByRef usegateway As String)
    End Sub
End Class
Public Class CredentialsSettings
    Inherits Form
    Public SSHSettingsTemp As String
    Public Sub DeleteCredentials()
    End Sub
End Class
Public Class FolderSettings
    Inherits Form
    Friend WithEvents FolderName As New TextBox, Credentials As New ComboBox, Description As New TextBox
End Class
Public Class RootFolderSettings
    Inherits Form
End Class
Public Class Rename
    Inherits Form
End Class
Public Class frmPrompt
    Inherits Form
    Public Overloads Function ShowDialog(a As String, b As String, c As String, ByRef value As String, masked As Boolean) As DialogResult
        Return DialogResult.Cancel
    End Function
End Class
Public Class SHA1
    Public Shared Function Encrypt(text As String, passPhrase As String, saltValue As String, hashAlgorithm As String, passwordIterations As Integer, initVector As String, keySize As Integer) As String
        Return text
    End Function
    Public Shared Function Decrypt(text As String, passPhrase As String, saltValue As String, hashAlgorithm As String, passwordIterations As Integer, initVector As String, keySize As Integer) As String
        Return text
    End Function
End Class
Public Class Impersonate
    Public Sub New(user As String, password As String, domain As String)
    End Sub
    Public Sub BeginImpersonation()
    End Sub
    Public Sub EndImpersonation()
    End Sub
End Class
Public Class LogoffMenuItem
    Inherits MenuItem
End Class
Public Class ConnectPutty
    Public Sub ConnectTab(reconnect As Boolean, tabPage As TabPage)
    End Sub
    Public Sub ConnectForm(width As Integer, height As Integer, flag As Boolean)
    End Sub
    Public Shared Sub DetachTab()
    End Sub
End Class
Public Class ServerContextMenu
    Inherits ContextMenu
End Class
Public Class ServerContextMenuStrip
    Inherits ContextMenuStrip
End Class
Namespace ScreenShot
    Public Class ScreenCapture
        Public Function CaptureWindow(handle As IntPtr) As Image
            Return New Bitmap(1, 1)
        End Function
    End Class
End Namespace
Public Class TitleButton
    Public Event MinTrayBtnClicked(sender As Object, e As EventArgs)
    Public Event MinTrayBtnIndexChange(sender As Object, e As EventArgs)
    Public ButtonImageList As ImageList
    Public ButtonMenuText As String
    Public Sub New(f As Form)
    End Sub
End Class
Public Class SysMenuItem
    Public Event LaunchDialog()
    Public Sub New(hwnd As Integer, text As String)
    End Sub
End Class
Public Class TabControl
    Inherits System.Windows.Forms.TabControl
    Public Property TabsVisible As Boolean = True
End Class

' TEMPORARY compile skeleton: replace with the real class.
Public Class CredentialsSettings
    Inherits Form
    Public SSHSettingsTemp As String
    Public Sub DeleteCredentials()
    End Sub
End Class

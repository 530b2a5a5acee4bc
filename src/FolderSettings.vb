' TEMPORARY compile skeleton: replace with the real class.
Public Class FolderSettings
    Inherits Form
    Friend WithEvents FolderName As New TextBox, Credentials As New ComboBox, Description As New TextBox
End Class

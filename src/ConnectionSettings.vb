' TEMPORARY compile skeleton: replace with the real class.
Public Class ConnectionSettings
    Inherits Form
    Friend WithEvents ConName As New TextBox, Port As New TextBox, Credentials As New ComboBox, ServerName As New TextBox, Description As New TextBox
    Friend WithEvents Console As New CheckBox, Inherit As New CheckBox, LocalDrives As New CheckBox, Printer As New CheckBox, Serial As New CheckBox, Clipboard As New CheckBox, SmartCard As New CheckBox
    Friend WithEvents SeparateWindowTrue As New RadioButton, SeparateWindowFalse As New RadioButton, Resolution As New ComboBox
    Friend WithEvents AutoSize As New CheckBox, DesktopBackground As New CheckBox, ShowContentsDrag As New CheckBox, Themes As New CheckBox, BitmapCaching As New CheckBox
    Friend WithEvents Audio As New ComboBox, Colors As New ComboBox
    Public Sub DeleteConnection(node As TreeNode)
    End Sub
End Class

' TEMPORARY compile skeleton: replace with the real class.
Public Class frmPrompt
    Inherits Form
    Public Overloads Function ShowDialog(a As String, b As String, c As String, ByRef value As String, masked As Boolean) As DialogResult
        Return DialogResult.Cancel
    End Function
End Class

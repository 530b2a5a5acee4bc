''' <summary>
''' Small modal prompt. ShowDialog(title, prompt, defaultValue, value, showTyping) shows the prompt
''' and, on OK, hands the typed text back through value; Cancel leaves value as it was. With
''' showTyping False the typing is masked, as for a password.
''' </summary>
Public Class frmPrompt
    Public Overloads Function ShowDialog(ByVal title As String, ByVal prompt As String, ByVal defaultValue As String, ByRef value As String, ByVal showTyping As Boolean) As DialogResult
        Me.Text = title
        PromptLabel.Text = prompt
        Answer.Text = defaultValue
        Answer.UseSystemPasswordChar = Not showTyping
        Dim result As DialogResult = ShowDialog()
        If result = DialogResult.OK Then value = Answer.Text
        Return result
    End Function
End Class

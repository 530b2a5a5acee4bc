Public Class dbConvertForm
    Private Sub CloseMe_Click(sender As Object, e As EventArgs) Handles CloseMe.Click
        ' Only place Main is re-enabled; the form has no close box.
        Main.Enabled = True

        Me.Close()
    End Sub

    Private Sub dbConvertForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Posted, not set here: this runs inside Main_Load, and Mono then disables Main's own window
        ' as its handle is finished, which Main.Enabled = True never undoes.
        Me.BeginInvoke(New MethodInvoker(AddressOf DisableMain))
    End Sub

    Private Sub DisableMain()
        Main.Enabled = False
    End Sub
End Class

''' <summary>
''' An entry of the Logoff button's menu, its text "SessionID:User". Clicking it logs that session
''' off on the selected tab's server with the tab's credentials, as the Logoff User split button's
''' items do.
''' </summary>
Public Class LogoffMenuItem
    Inherits MenuItem

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        Dim myRdp As myRdpClient = Main.TabControl1.SelectedTab.Controls(0)
        Dim user As String = ""
        Dim password As String = ""
        Dim domain As String = ""
        Dim blank As String = ""
        ConnectRDP.pGetCredentials(myRdp.CredGuid, blank, user, password, domain, blank, blank, blank, blank, blank, blank, blank)
        Try
            Dim im As New Impersonate(user, password, domain)
            im.BeginImpersonation()
            Try
                TS.RDPUtility.LogoffSession(myRdp.Server, Split(Text, ":")(0))
            Finally
                im.EndImpersonation()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
End Class

' TEMPORARY compile skeleton: replace with the real class.
Public Class TitleButton
    Public Event MinTrayBtnClicked(sender As Object, e As EventArgs)
    Public Event MinTrayBtnIndexChange(sender As Object, e As EventArgs)
    Public ButtonImageList As ImageList
    Public ButtonMenuText As String
    Public Sub New(f As Form)
    End Sub
End Class

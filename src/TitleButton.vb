Imports System.Runtime.InteropServices

''' <summary>
''' An extra button in a window's caption, left of the minimize, maximize and close buttons, drawn
''' with image 0 of ButtonImageList (image 1 while the mouse is over it). Clicking it, or its system
''' menu item ButtonMenuText, raises MinTrayBtnClicked.
''' </summary>
Public Class TitleButton
    Inherits NativeWindow

    Private Const WM_NCPAINT As Integer = &H85
    Private Const WM_NCACTIVATE As Integer = &H86
    Private Const WM_NCMOUSEMOVE As Integer = &HA0
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private ReadOnly form As Form
    Private WithEvents menuItem As SysMenuItem
    Private hot As Boolean

    Public Event MinTrayBtnClicked(sender As Object, e As EventArgs)
    Public Event MinTrayBtnIndexChange(sender As Object, e As EventArgs)
    Public ButtonImageList As ImageList

    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(hWnd As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function

    Public Sub New(f As Form)
        form = f
        AddHandler f.HandleCreated, AddressOf FormHandleCreated
        AddHandler f.HandleDestroyed, Sub() ReleaseHandle()
    End Sub

    ' Only a window with a caption of its own to draw in gets the button.
    Private Sub FormHandleCreated(sender As Object, e As EventArgs)
        Dim hdc As IntPtr = GetWindowDC(form.Handle)
        If hdc = IntPtr.Zero Then Return
        ReleaseDC(form.Handle, hdc)
        AssignHandle(form.Handle)
    End Sub

    Public WriteOnly Property ButtonMenuText As String
        Set(value As String)
            menuItem = New SysMenuItem(form.Handle.ToInt32(), value)
        End Set
    End Property

    Private Sub menuItem_LaunchDialog() Handles menuItem.LaunchDialog
        RaiseEvent MinTrayBtnClicked(Me, EventArgs.Empty)
    End Sub

    ' The button's place in window coordinates, as the window DC and the hit test count them.
    Private Function ButtonBounds() As Rectangle
        Dim size As Size = SystemInformation.CaptionButtonSize
        Dim frame As Size = SystemInformation.FrameBorderSize
        Return New Rectangle(form.Width - frame.Width - 4 * size.Width, frame.Height + 2, size.Width - 2, size.Height - 4)
    End Function

    Private Sub DrawButton()
        If ButtonImageList Is Nothing OrElse ButtonImageList.Images.Count = 0 Then Return
        Dim hdc As IntPtr = GetWindowDC(Handle)
        If hdc = IntPtr.Zero Then Return
        Using g As Graphics = Graphics.FromHdc(hdc)
            g.DrawImage(ButtonImageList.Images(If(hot, 1, 0) Mod ButtonImageList.Images.Count), ButtonBounds())
        End Using
        ReleaseDC(Handle, hdc)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case WM_NCLBUTTONDOWN, WM_NCMOUSEMOVE
                ' lParam holds the screen point as two signed words; the caption counts from the
                ' window's corner.
                Dim b As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim p As New Point(BitConverter.ToInt16(b, 0) - form.Left, BitConverter.ToInt16(b, 2) - form.Top)
                Dim over As Boolean = ButtonBounds().Contains(p)
                If m.Msg = WM_NCLBUTTONDOWN And over Then
                    RaiseEvent MinTrayBtnClicked(Me, EventArgs.Empty)
                    Return
                End If
                MyBase.WndProc(m)
                If over <> hot Then
                    hot = over
                    RaiseEvent MinTrayBtnIndexChange(Me, EventArgs.Empty)
                    DrawButton()
                End If
            Case WM_NCPAINT, WM_NCACTIVATE
                MyBase.WndProc(m)
                DrawButton()
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub
End Class

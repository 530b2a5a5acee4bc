Namespace ScreenShot
    ''' <summary>
    ''' Pictures of the program's own windows, drawn in managed code so it works on Windows and Mono.
    ''' </summary>
    Public Class ScreenCapture
        ''' <summary>
        ''' The window with this handle as an image of its size; a handle that is no control of this
        ''' program gives a blank 1 x 1 image.
        ''' </summary>
        Public Function CaptureWindow(handle As IntPtr) As Image
            Dim window As Control = Control.FromHandle(handle)
            If window Is Nothing Then Return New Bitmap(1, 1)
            Dim picture As New Bitmap(Math.Max(1, window.Width), Math.Max(1, window.Height))
            Draw(window, picture, Point.Empty)
            Return picture
        End Function

        ' Mono's DrawToBitmap paints the control alone, so its visible children are drawn over it
        ' at their places (on Windows they are already in, and come out the same again).
        Private Sub Draw(c As Control, picture As Bitmap, at As Point)
            If c.Width > 0 And c.Height > 0 Then c.DrawToBitmap(picture, New Rectangle(at, c.Size))
            For i As Integer = c.Controls.Count - 1 To 0 Step -1
                Dim child As Control = c.Controls(i)
                If child.Visible Then Draw(child, picture, New Point(at.X + child.Left, at.Y + child.Top))
            Next
        End Sub
    End Class
End Namespace

' TEMPORARY compile skeleton: replace with the real class.
Namespace ScreenShot
    Public Class ScreenCapture
        Public Function CaptureWindow(handle As IntPtr) As Image
            Return New Bitmap(1, 1)
        End Function
    End Class
End Namespace

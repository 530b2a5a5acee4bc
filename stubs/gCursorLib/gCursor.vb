' Stand-in for the gCursor drag-cursor library: draws a tree node's text or a picture as a drag
' image, with the drag effect shown at the pointer, and makes a Cursor from it.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace gCursorLib
    Public Class gCursor
        Public Enum eEffect
            None
            Move
        End Enum
        Public Enum eTextAutoFit
            None
            Height
        End Enum
        Public Enum eTextFade
            None
            FontFade
        End Enum

        ''' <summary>Shadow of the text: Font, offset and blur as parts of the font height, ShadowTransp as alpha.
        ''' Kept for the callers that set it; no shadow is drawn, as gTextShadow is never True.</summary>
        Public Class TextShadower
            Public Property Font As Font = SystemFonts.DefaultFont
            Public Property Blur As Single
            Public Property ShadowTransp As Integer = 128
            Friend Offset As Single
            Public Sub OffsetXY(v As Single)
                Offset = v
            End Sub
        End Class

        Public Property gEffect As eEffect
        Public Property gTextShadower As New TextShadower
        Public Property gFont As Font = SystemFonts.DefaultFont
        Public Property gTextAutoFit As eTextAutoFit
        Public Property gTextFade As eTextFade
        Public Property gHotSpot As ContentAlignment = ContentAlignment.TopLeft
        Public Property gTextMultiline As Boolean
        Public Property gTextAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property gTextColor As Color = Color.Black
        Public Property gTextShadowColor As Color = Color.Black
        Public Property gTextBoxColor As Color = Color.White
        Public Property gTextBorderColor As Color = Color.Black
        Public Property gImageBorderColor As Color = Color.Black
        Public Property gImageBoxColor As Color = Color.White
        Public Property gShowTextBox As Boolean = True
        ' gBlackBitBack, gShowImageBox and gTextShadow are only drawn as False, which both callers set.
        Public Property gBlackBitBack As Boolean
        Public Property gShowImageBox As Boolean
        Public Property gBoxShadow As Boolean
        Public Property gTextShadow As Boolean
        ''' <summary>Alpha (0-255) of the picture.</summary>
        Public Property gIBTransp As Integer = 255

        Private Text As String
        Private Picture As Image
        Private BoxSize As Size
        Private BoxAt As Point
        Private EffectSize As Integer
        Private TextTransp As Integer = 255
        Private DragImage As Bitmap
        Private Made(1) As Cursor

        Public Sub New()
        End Sub

        ''' <summary>A text box of textBoxWidth x textBoxHeight with the node's text, placed at boxX, boxY
        ''' beside an effect mark of effectSize; imageBoxSize and imageBoxTransp size a picture, which a
        ''' node has none of.</summary>
        Public Sub New(node As TreeNode, textBoxWidth As Integer, textBoxHeight As Integer, effectSize As Integer, textBoxTransp As Integer, boxX As Integer, boxY As Integer, imageBoxSize As Integer, imageBoxTransp As Integer)
            Text = node.Text
            BoxSize = New Size(Math.Max(textBoxWidth, 1), Math.Max(textBoxHeight, 1))
            Me.EffectSize = effectSize
            TextTransp = textBoxTransp
            BoxAt = New Point(boxX, boxY)
            gIBTransp = imageBoxTransp
        End Sub

        ''' <summary>The picture scaled into imageBoxWidth x imageBoxHeight, down and right of an effect mark
        ''' of effectSize.</summary>
        Public Sub New(bmp As Bitmap, imageBoxWidth As Integer, imageBoxHeight As Integer, effectSize As Integer, imageBoxTransp As Integer)
            Picture = bmp
            BoxSize = New Size(imageBoxWidth, imageBoxHeight)
            Me.EffectSize = effectSize
            BoxAt = New Point(effectSize, effectSize)
            gIBTransp = imageBoxTransp
        End Sub

        ''' <summary>Draws the drag image; fitWidth widens a text box that the text does not fit.</summary>
        Public Sub MakeCursor(Optional fitWidth As Boolean = False)
            Dim format As New StringFormat
            If Not gTextMultiline Then format.FormatFlags = StringFormatFlags.NoWrap
            format.Alignment = CType(AlignIndex(gTextAlignment, True), StringAlignment)
            format.LineAlignment = CType(AlignIndex(gTextAlignment, False), StringAlignment)
            Dim textSize As SizeF
            If Text IsNot Nothing Then
                Using g = Graphics.FromImage(New Bitmap(1, 1))
                    textSize = g.MeasureString(Text, gFont, If(gTextMultiline, BoxSize.Width, Integer.MaxValue), format)
                End Using
                If gTextAutoFit = eTextAutoFit.Height Then BoxSize.Height = CInt(Math.Ceiling(textSize.Height)) + 2
                If fitWidth AndAlso textSize.Width + 4 > BoxSize.Width Then BoxSize.Width = CInt(Math.Ceiling(textSize.Width)) + 4
            End If
            Dim box As New Rectangle(BoxAt, BoxSize)
            DragImage = New Bitmap(Math.Max(box.Right, EffectSize) + 4, Math.Max(box.Bottom, EffectSize) + 4, PixelFormat.Format32bppArgb)
            Using g = Graphics.FromImage(DragImage)
                g.SmoothingMode = SmoothingMode.AntiAlias
                If gBoxShadow Then
                    Using b As New SolidBrush(Color.FromArgb(70, Color.Black))
                        g.FillRectangle(b, New Rectangle(box.X + 3, box.Y + 3, box.Width, box.Height))
                    End Using
                End If
                If Picture IsNot Nothing Then
                    Dim alpha As New ColorMatrix With {.Matrix33 = gIBTransp / 255.0F}
                    Dim attributes As New ImageAttributes
                    attributes.SetColorMatrix(alpha)
                    g.DrawImage(Picture, box, 0, 0, Picture.Width, Picture.Height, GraphicsUnit.Pixel, attributes)
                Else
                    If gShowTextBox Then
                        Using b As New SolidBrush(Color.FromArgb(TextTransp, gTextBoxColor))
                            g.FillRectangle(b, box)
                        End Using
                        Using p As New Pen(gTextBorderColor)
                            g.DrawRectangle(p, box)
                        End Using
                    End If
                    ' FontFade lets a text too long for the box fade out at its right end.
                    Dim textBrush As Brush = New SolidBrush(gTextColor)
                    If gTextFade = eTextFade.FontFade AndAlso textSize.Width > box.Width Then
                        textBrush = New LinearGradientBrush(New Point(box.Right - box.Width \ 4 - 1, 0), New Point(box.Right, 0), gTextColor, Color.FromArgb(0, gTextColor))
                    End If
                    g.DrawString(Text, gFont, textBrush, box, format)
                    textBrush.Dispose()
                End If
            End Using
            Made = New Cursor(1) {}
        End Sub

        ''' <summary>The cursor for the current gEffect: the drag image with the effect mark at the pointer.</summary>
        Public ReadOnly Property gCursor As Cursor
            Get
                If DragImage Is Nothing Then Return Cursors.Default
                If Made(gEffect) Is Nothing Then
                    Using shape As New Bitmap(DragImage)
                        Using g = Graphics.FromImage(shape)
                            g.SmoothingMode = SmoothingMode.AntiAlias
                            DrawEffect(g, Math.Max(EffectSize, 12))
                        End Using
                        Made(gEffect) = ToCursor(shape, HotSpot(shape.Size))
                    End Using
                End If
                Return Made(gEffect)
            End Get
        End Property

        ''' <summary>An arrow at the hot spot; Move adds a small box at its tail, None a crossed-out circle.</summary>
        Private Sub DrawEffect(g As Graphics, s As Integer)
            Dim arrow() As PointF = {New PointF(0, 0), New PointF(0, s * 0.75F), New PointF(s * 0.2F, s * 0.58F), New PointF(s * 0.45F, s * 0.55F)}
            g.FillPolygon(Brushes.White, arrow)
            g.DrawPolygon(Pens.Black, arrow)
            If gEffect = eEffect.Move Then
                Dim r As New Rectangle(s \ 2, s \ 2, s \ 2 - 1, s \ 3)
                g.FillRectangle(Brushes.White, r)
                Using p As New Pen(Color.Black) With {.DashStyle = DashStyle.Dot}
                    g.DrawRectangle(p, r)
                End Using
            Else
                Dim r As New Rectangle(s \ 2, s \ 2, s \ 2 - 1, s \ 2 - 1)
                Using p As New Pen(Color.Red, Math.Max(2, s \ 8))
                    g.DrawEllipse(p, r)
                    g.DrawLine(p, r.Left + r.Width \ 6, r.Top + r.Height \ 6, r.Right - r.Width \ 6, r.Bottom - r.Height \ 6)
                End Using
            End If
        End Sub

        Private Function HotSpot(s As Size) As Point
            Return New Point(AlignIndex(gHotSpot, True) * (s.Width - 1) \ 2, AlignIndex(gHotSpot, False) * (s.Height - 1) \ 2)
        End Function

        ''' <summary>0, 1 or 2 for near, centre or far, horizontally or vertically.</summary>
        Private Shared Function AlignIndex(a As ContentAlignment, horizontal As Boolean) As Integer
            Dim bit As Integer = CInt(Math.Log(a, 2))
            Return If(horizontal, bit Mod 4, bit \ 4)
        End Function

#Region "Cursor from a bitmap"
        <DllImport("libXcursor.so.1")> Private Shared Function XcursorImageCreate(width As Integer, height As Integer) As IntPtr
        End Function
        <DllImport("libXcursor.so.1")> Private Shared Function XcursorImageLoadCursor(display As IntPtr, image As IntPtr) As IntPtr
        End Function
        <DllImport("libXcursor.so.1")> Private Shared Sub XcursorImageDestroy(image As IntPtr)
        End Sub

        ''' <summary>On Windows an icon handle makes the cursor. Mono on X11 takes a Cursor's handle as an X
        ''' cursor id, so there the ARGB image goes to the X server through libXcursor, on Mono's display.</summary>
        Private Shared Function ToCursor(shape As Bitmap, hot As Point) As Cursor
            Dim x11 As Type = Type.GetType("System.Windows.Forms.XplatUIX11, System.Windows.Forms")
            If Type.GetType("Mono.Runtime") Is Nothing OrElse x11 Is Nothing Then Return New Cursor(shape.GetHicon())
            Dim display As IntPtr = x11.GetField("DisplayHandle", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing)
            Dim image As IntPtr = XcursorImageCreate(shape.Width, shape.Height)
            ' XcursorImage: version, size, width, height, xhot, yhot, delay (32-bit each), then the pixels pointer.
            Marshal.WriteInt32(image, 16, hot.X)
            Marshal.WriteInt32(image, 20, hot.Y)
            Dim data As BitmapData = shape.LockBits(New Rectangle(Point.Empty, shape.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppPArgb)
            Dim pixels(shape.Width * shape.Height - 1) As Integer
            For y As Integer = 0 To shape.Height - 1
                Marshal.Copy(data.Scan0 + y * data.Stride, pixels, y * shape.Width, shape.Width)
            Next
            shape.UnlockBits(data)
            Marshal.Copy(pixels, 0, Marshal.ReadIntPtr(image, If(IntPtr.Size = 8, 32, 28)), pixels.Length)
            Dim handle As IntPtr = XcursorImageLoadCursor(display, image)
            XcursorImageDestroy(image)
            Return New Cursor(handle)
        End Function
#End Region
    End Class
End Namespace

' TEMPORARY skeleton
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
        Public Class TextShadower
            Public Property Font As Font
            Public Property Blur As Single
            Public Property ShadowTransp As Integer
            Public Sub OffsetXY(v As Single)
            End Sub
        End Class
        Public Property gEffect As eEffect
        Public ReadOnly Property gCursor As Cursor
            Get
                Return Cursors.Default
            End Get
        End Property
        Public Property gTextShadower As New TextShadower
        Public Property gFont As Font = SystemFonts.DefaultFont
        Public Property gTextAutoFit As eTextAutoFit
        Public Property gTextFade As eTextFade
        Public Property gHotSpot As ContentAlignment
        Public Property gTextMultiline As Boolean
        Public Property gTextAlignment As ContentAlignment
        Public Property gTextColor As Color
        Public Property gTextShadowColor As Color
        Public Property gTextBoxColor As Color
        Public Property gTextBorderColor As Color
        Public Property gImageBorderColor As Color
        Public Property gImageBoxColor As Color
        Public Property gShowTextBox As Boolean
        Public Property gBlackBitBack As Boolean
        Public Property gShowImageBox As Boolean
        Public Property gBoxShadow As Boolean
        Public Property gTextShadow As Boolean
        Public Property gIBTransp As Integer
        Public Sub New()
        End Sub
        Public Sub New(node As TreeNode, a As Integer, b As Integer, c As Integer, d As Integer, e As Integer, f As Integer, g As Integer, h As Integer)
        End Sub
        Public Sub New(bmp As Bitmap, a As Integer, b As Integer, c As Integer, d As Integer)
        End Sub
        Public Sub MakeCursor(Optional x As Boolean = False)
        End Sub
    End Class
End Namespace

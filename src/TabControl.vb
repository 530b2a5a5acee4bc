''' <summary>
''' TabControl whose tab strip can be hidden: with TabsVisible False the pages fill the whole
''' control and cover the strip. Pages take their bounds from DisplayRectangle, here and on Windows.
''' </summary>
Public Class TabControl
    Inherits System.Windows.Forms.TabControl

    Private myTabsVisible As Boolean = True

    Public Property TabsVisible As Boolean
        Get
            Return myTabsVisible
        End Get
        Set(value As Boolean)
            myTabsVisible = value
            ' Resizing lays the pages out again at the new DisplayRectangle.
            OnResize(EventArgs.Empty)
        End Set
    End Property

    Public Overrides ReadOnly Property DisplayRectangle As Rectangle
        Get
            If myTabsVisible Then Return MyBase.DisplayRectangle
            Return ClientRectangle
        End Get
    End Property
End Class

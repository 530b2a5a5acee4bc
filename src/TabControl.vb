' TEMPORARY compile skeleton: replace with the real class.
Public Class TabControl
    Inherits System.Windows.Forms.TabControl
    Public Property TabsVisible As Boolean = True
End Class

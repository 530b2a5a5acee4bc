' TEMPORARY compile skeleton: replace with the real class.
Public Class ServerContextMenu
    Inherits ContextMenu
End Class

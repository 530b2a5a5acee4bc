' TEMPORARY compile skeleton: replace with the real class.
Public Class ServerContextMenuStrip
    Inherits ContextMenuStrip
End Class

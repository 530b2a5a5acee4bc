' TEMPORARY compile skeleton: replace with the real class.
Public Class LogoffMenuItem
    Inherits MenuItem
End Class

' TEMPORARY compile skeleton: replace with the real class.
Public Class Rename
    Inherits Form
End Class

' TEMPORARY compile skeleton: replace with the real class.
Public Class RootFolderSettings
    Inherits Form
End Class

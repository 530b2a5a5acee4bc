''' <summary>
''' The ContextMenuStrip type that cMenuFunctions.SortAlphabeticalToolStripMenuItem names for OS
''' major versions below 6.
''' </summary>
Public Class ServerContextMenuStrip
    Inherits ContextMenuStrip
End Class

''' <summary>
''' Adds a public RadioCheck flag, initially False, to ToolStripMenuItem.
''' </summary>
Public Class MenuItemPlus
    Inherits ToolStripMenuItem
    ''' <summary>
    ''' A plain field rather than a property, so data binding can't see it.
    ''' </summary>
    Public RadioCheck As Boolean = False
End Class

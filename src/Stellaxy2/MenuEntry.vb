' A menu item's caption and whether it can be chosen.
Namespace Stellaxy2
Public Class MenuEntry
    Public Enabled As Boolean = True
    Public Text As String = ""
End Class
End Namespace

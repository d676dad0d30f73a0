' Holds one menu item's label and whether it can be chosen.
Namespace IxdaRio
Public Class MenuEntry
    Public Enabled As Boolean = True
    Public Text As String = ""

End Class
End Namespace

' Holds a shared vsync flag, and Switch flips it and sets Game1.Change.
Namespace Stellaxy2
Public Class Vsync
    Public Shared Synced As Boolean = True
    Public Shared Function Switch() As Boolean
        If Synced = True Then
            Synced = False
        Else
            Synced = True
        End If
        Game1.Change = True
        Return True
    End Function
End Class
End Namespace

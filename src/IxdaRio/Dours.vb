' Holds a position and an integer direction, starting at zero, as plain public data.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Dours
    Public Pos As Vector2
    Public dir As Integer = 0

End Class
End Namespace

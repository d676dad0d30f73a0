' Moves a projectile by adding its velocity to its position on each Behavior call.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class BB2Bullets
    Public Pos As Vector2
    Public Vel As Vector2
    Public Sub Behavior()
        Pos += Vel
    End Sub


End Class
End Namespace

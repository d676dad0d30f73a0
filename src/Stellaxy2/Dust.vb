' Moves a dust particle by the velocity passed in and, once it leaves the 1280 by 720 area, places
' it again at a random point inside.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class Dust
    Public Pos As Vector2
    Public Vel As Vector2
    Public Sub Fnctn(velocity As Vector2)
        Pos += velocity
        If Pos.X > 1280 Or Pos.X < 0 Or Pos.Y > 720 Or Pos.Y < 0 Then
            Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        End If
    End Sub
End Class
End Namespace

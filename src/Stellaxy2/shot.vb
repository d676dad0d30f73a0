' A projectile moving 15 units per Move call: enemy shots go left and die past X -100, others go
' right and die past X 1400.
Option Explicit On
Option Strict On
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class Shot
    Public Pos As Vector2
    Public emny As Boolean = False
    Public Dead As Boolean = False
    Public Sub Move()
        If emny = True Then
            Pos.X -= 15
            If Pos.X < -100 Then Dead = True
        Else
            Pos.X += 15
            If Pos.X > 1400 Then Dead = True
        End If
    End Sub
End Class
End Namespace

' Holds one asteroid's position, velocity, spin and appearance; each Update call adds RotSpeed to
' Rot and Vel to Pos once.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class AsteroidObj
    Public Pos As Vector2
    Public Rot As Single
    Public RotSpeed As Single
    Public Vel As Vector2
    Public colour As Color
    Public Type As Integer
    Public Size As Vector2

    Sub New()

    End Sub

    Sub Update()
        Rot += RotSpeed
        Pos.X += Vel.X
        Pos.Y += Vel.Y
    End Sub
End Class
End Namespace

' Drives a drone that drifts sideways on a signed countdown and falls at speed Vel. It respawns at
' the top when it passes Y 1000, and parks off-screen once its HP drops to zero.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class CDrones
    Public Pos As Vector2
    Public HP As Integer
    Public Vel As Single
    Public Dead As Boolean
    Public cd As Integer = 200
    Public Sub AI()

        If cd = 0 Then
            cd = RNG.Free(-800, 800)
        ElseIf cd > 0 And Pos.X > 0 Then
            Pos.X -= 1
            cd -= 1
        ElseIf cd < 0 And Pos.X < 1280 Then
            Pos.X += 1
            cd += 1
        ElseIf Pos.X <= 0 Or Pos.X >= 1280 Then
            ' At an edge with a nonzero countdown, flipping its sign reverses the drift on the
            ' next call.
            cd *= -1
        End If
        If Pos.Y > 1000 Then
            Pos.Y = -100
            Pos.X = 640
            HP = 10
        End If
        Pos.Y += Vel

        If HP <= 0 Then
            Dead = True
            Pos = New Vector2(-500, -500)
        End If
    End Sub
End Class
End Namespace

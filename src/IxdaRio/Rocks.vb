' Holds one debris fragment for Missile: Gen scatters it with random velocity, size and decay, and
' AI moves it while shrinking each positive axis.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Rocks
    Public loc As Point
    Public vel As Vector2
    Public size As Vector2
    Public decay As Double

    Public Sub Gen(ByVal locc As Point)
        loc = New Point(locc.X, locc.Y)
        vel = New Vector2(GetRandom(-20, 20), GetRandom(-20, 20))
        ' Dividing by 10 turns the whole-number draws into tenths, such as 37 into 3.7.
        size = New Vector2(GetRandom(10, 100) / 10, GetRandom(10, 100) / 10)
        decay = GetRandom(1, 20) / 10
    End Sub

    Public Sub AI()
        loc.X += vel.X
        loc.Y += vel.Y
        If size.X > 0 Then
            size.X -= decay
        End If
        If size.Y > 0 Then
            size.Y -= decay
        End If
    End Sub
End Class
End Namespace

' Moves one enemy ship in a battle. DRIVE steers it toward a wandering random goal with damped
' velocity, and Fight wobbles its heading, fires from a fixed bullet pool and handles death.
' Hitbox tests it against a fixed screen box. DRIVE and Fight share location, velocity and rotre,
' and Fight reads Battle.pos and lowers Battle.survivors.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Dortero_AI

    Public location As Vector2
    Public velocity As Vector2
    Public HP As Single
    Public Strength As Integer
    Public goal As Vector2
    Public speed As Single = 0.1
    Public rotre As Single
    Private range As Integer = 5
    Public Bullets(10) As Bullet
    Public hit As Integer = 0
    Private fixed As Integer = 20
    Private inst As Integer = 0
    Public alive As Boolean = True
    Public Sub DRIVE()
        ' The dead zone is forced to 100 on every call, overriding the field's initial 5. Inside
        ' it an axis's velocity is zeroed outright rather than braked.
        range = 100

        If location.X + range < goal.X Then
            velocity.X += speed
        Else
            If location.X - range > goal.X Then
                velocity.X -= speed
            Else
                velocity.X = 0
            End If
        End If

        If location.Y + range < goal.Y Then
            velocity.Y += speed
        Else
            If location.Y - range > goal.Y Then
                velocity.Y -= speed
            Else
                velocity.Y = 0
            End If
        End If

        If velocity.X > 10 Then velocity.X = 10
        If velocity.X < -10 Then velocity.X = -10
        If velocity.Y > 10 Then velocity.Y = 10
        If velocity.Y < -10 Then velocity.Y = -10

        location.X += velocity.X
        location.Y += velocity.Y

        ' Each call adds 0.1 and then damps by 0.9, so speed settles where v = 0.9(v + 0.1), about
        ' 0.9. The ship then moves near 1 unit per call, and acceleration alone stays far under
        ' the ±10 clamp.
        velocity.X *= 0.9
        velocity.Y *= 0.9

        ' Heading is measured from up (negative Y): velocity (0, -1) gives 0 and (1, 0) gives π/2.
        rotre = Math.Atan2(velocity.X, -velocity.Y)

        ' Retargets once the Manhattan distance drops below 200, choosing a new goal anywhere
        ' within ±30000 on each axis.
        If Math.Abs(location.X - goal.X) + Math.Abs(location.Y - goal.Y) < 200 Then
            goal = New Vector2(Randomz.GetRandom(-30000, 30000), Randomz.GetRandom(-30000, 30000))
        End If

    End Sub
    Public Sub Fight()
        fixed -= 1
        If fixed = 0 Then
            fixed = Randomz.GetRandom(15, 40)
            inst = Randomz.GetRandom(0, 100)
        Else
            Select Case inst
                Case 0 To 25
                    rotre += 0.05
                Case 26 To 50
                    rotre -= 0.05
                Case Else

            End Select
        End If

        ' Only a roll below 1 fires, so roughly one call in a hundred launches a bullet into the
        ' first free pool slot. When every slot is in use, nothing fires.
        If Randomz.GetRandom(0, 100) < 1 Then
            For a = 0 To Bullets.Length - 1
                If Bullets(a).Inuse = False Then
                    Bullets(a).Inuse = True
                    Bullets(a).loc = location
                    Bullets(a).rot = rotre
                    Bullets(a).vel.X = Math.Sin(Bullets(a).rot) * 2
                    Bullets(a).vel.Y = Math.Cos(Bullets(a).rot) * 2
                    Exit For
                End If
            Next
        End If

        For a = 0 To Bullets.Length - 1
            If alive = True Then
                If Bullets(a).Inuse Then
                    Bullets(a).Phys()
                    Bullets(a).checkfor(Battle.pos, 0)
                End If
            End If
        Next

        If hit > 0 Then hit -= 1
        If HP <= 0 Then
            alive = False
            For a = 0 To Bullets.Length - 1
                Bullets(a).Inuse = False
            Next
            Battle.survivors -= 1
            hit = 0


        End If
    End Sub

    ''' <summary>
    ''' Screen position is location plus StarModule.offset. The result is True only inside the 60×60
    ''' box from 610–670 by 330–390, for example (640, 360). An X inside with a Y outside leaves
    ''' without a Return, which gives the default False.
    ''' </summary>
    Public Function Hitbox() As Boolean
        If location.X + StarModule.offset.X < 670 And location.X + StarModule.offset.X > 610 Then
            If location.Y + StarModule.offset.Y < 390 And location.Y + StarModule.offset.Y > 330 Then Return True
        Else
            Return False
        End If

    End Function

End Class
End Namespace

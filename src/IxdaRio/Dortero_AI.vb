' Steers one enemy ship toward a roaming goal, turns and fires its own bullet pool, and retires it
' when HP runs out. DRIVE moves it; Fight aims, shoots, updates bullets and handles death; Hitbox
' tests the offset position against the screen centre.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Dortero_AI
    Public location As Vector2
    Public velocity As Vector2
    Public HP As Single
    Public Strength As Integer
    Public goal As Vector2
    Public speed As Single = 0.1
    Public rotre As Single
    Dim range As Integer = 5
    Public Bullets(10) As Bullet
    Public hit As Integer = 0
    Dim fixed As Integer = 20
    Dim inst As Integer = 0
    Public alive As Boolean = True

    ''' <summary>
    ''' Each axis gains speed per call while the goal is over 100 units away on it, and stops inside
    ''' that band; velocity is clamped to ±10, applied, then damped by 0.9.
    ''' </summary>
    Public Sub DRIVE()
        range = 100
        If location.X + range < goal.X Then
            velocity.X += speed
        ElseIf location.X - range > goal.X Then
            velocity.X -= speed
        Else
            velocity.X = 0
        End If
        If location.Y + range < goal.Y Then
            velocity.Y += speed
        ElseIf location.Y - range > goal.Y Then
            velocity.Y -= speed
        Else
            velocity.Y = 0
        End If

        If velocity.X > 10 Then velocity.X = 10
        If velocity.X < -10 Then velocity.X = -10
        If velocity.Y > 10 Then velocity.Y = 10
        If velocity.Y < -10 Then velocity.Y = -10

        location.X += velocity.X
        location.Y += velocity.Y
        velocity.X *= 0.9
        velocity.Y *= 0.9
        rotre = Math.Atan2(velocity.X, -velocity.Y)
        ' Within a Manhattan distance of 200, a new goal is drawn in the ±30000 range.
        If Math.Abs(location.X - goal.X) + Math.Abs(location.Y - goal.Y) < 200 Then goal = New Vector2(GetRandom(-30000, 30000), GetRandom(-30000, 30000))
    End Sub

    Public Sub Fight()
        ' When fixed reaches 0, a new hold of 15 to 40 frames and a new inst are drawn; inst 0 to
        ' 25 turns +0.05 per frame, 26 to 50 turns -0.05, and higher values hold course.
        fixed -= 1
        If fixed = 0 Then
            fixed = GetRandom(15, 40)
            inst = GetRandom(0, 100)
        Else
            Select Case inst
                Case 0 To 25
                    rotre += 0.05
                Case 26 To 50
                    rotre -= 0.05
            End Select
        End If

        ' Fires only on a draw of 0, into the first free slot, moving along rotre at 2 per frame.
        If GetRandom(0, 100) < 1 Then
            For u As Integer = 0 To Bullets.Length - 1
                If Bullets(u).Inuse = False Then
                    Bullets(u).Inuse = True
                    Bullets(u).loc = location
                    Bullets(u).rot = rotre
                    Bullets(u).vel.X = Math.Sin(Bullets(u).rot) * 2
                    Bullets(u).vel.Y = Math.Cos(Bullets(u).rot) * 2
                    Exit For
                End If
            Next
        End If

        For x As Integer = 0 To Bullets.Length - 1
            If alive Then
                If Bullets(x).Inuse Then
                    Bullets(x).Phys()
                    Bullets(x).checkfor(pos, 0)
                End If
            End If
        Next

        If hit > 0 Then
            hit -= 1
        End If

        If HP <= 0 Then
            alive = False
            For i As Integer = 0 To Bullets.Length - 1
                Bullets(i).Inuse = False
            Next
            survivors -= 1
            hit = 0
        End If
    End Sub

    ''' <summary>
    ''' True inside the 60x60 square around (640,360), the middle of the 1280x720 screen.
    ''' </summary>
    Public Function Hitbox() As Boolean
        If location.X + StarModule.offset.X < 670 And location.X + StarModule.offset.X > 610 And location.Y + StarModule.offset.Y < 390 And location.Y + StarModule.offset.Y > 330 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace

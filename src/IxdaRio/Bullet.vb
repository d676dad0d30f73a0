' Moves one projectile per frame and tests it against a target point; Dortero_AI.Fight calls Phys
' before checkfor. With num -1 a hit lowers MS_HP and, on each 10-point step below roundlim,
' revives enemies 0 to 9; any other num hurts enemies(num) or HP according to Owner.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Bullet
    Public loc As Vector2
    Public vel As Vector2
    Public speed As Single = 20
    Public rot As Single
    Public Inuse As Boolean = False
    Public Owner As Integer = 1
    ''' <summary>
    ''' One threshold for every bullet of the battle; Battle's New sets it back to 100.
    ''' </summary>
    Public Shared roundlim As Integer = 100
    ''' <summary>
    ''' Y is subtracted, so a positive vel.Y moves the bullet up; leaving the 1280x720 area frees
    ''' the slot.
    ''' </summary>
    Public Sub Phys()
        loc.X += vel.X
        loc.Y -= vel.Y
        rot = Math.Atan2(vel.X, vel.Y)
        If loc.X < 0 Or loc.X > 1280 Or loc.Y < 0 Or loc.Y > 720 Then
            Inuse = False
        End If
    End Sub
    ''' <summary>
    ''' A hit means within 35 units on both axes for num -1 and within 10 otherwise, and it clears
    ''' Inuse.
    ''' </summary>
    Public Sub checkfor(ByVal target As Vector2, ByVal num As Integer)
        If num = -1 Then
            If loc.X < target.X + 35 And loc.X > target.X - 35 And loc.Y < target.Y + 35 And loc.Y > target.Y - 35 Then
                MS_HP = MS_HP - Damage

                ' Only one step is taken per hit: if MS_HP falls from 95 to 70, roundlim becomes
                ' 90, and the next hit steps it again because 70 is still below 80.
                If MS_HP < roundlim - 10 Then
                    roundlim -= 10
                    ShieldUp.Play(PlayerSettings.Sounds / 100, 0, 0)

                    For q As Integer = 0 To 9
                        enemies(q).HP = GetRandom(1, 11)
                        enemies(q).alive = True
                        Select Case GetRandom(0, 100)
                            Case 0 To 25
                                ' Each quarter of the draw puts the enemy on a different edge of
                                ' the square from (540,260) to (740,460).
                                enemies(q).location = New Vector2(540, GetRandom(260, 460))
                            Case 26 To 50
                                enemies(q).location = New Vector2(740, GetRandom(260, 460))
                            Case 51 To 75
                                enemies(q).location = New Vector2(GetRandom(540, 740), 260)
                            Case Else
                                enemies(q).location = New Vector2(GetRandom(540, 740), 460)
                        End Select
                    Next q
                    survivors = 10
                End If
                Inuse = False
            End If
        Else
            If loc.X < target.X + 10 And loc.X > target.X - 10 And loc.Y < target.Y + 10 And loc.Y > target.Y - 10 Then
                ' Owner 0 hurts enemies(num) and sets hit to 5, which Dortero_AI.Fight counts
                ' down. Any other owner hurts HP.
                If Owner = 0 Then
                    enemies(num).HP -= Damage
                    enemies(num).hit = 5 ' define hit value for animations n shiz
                Else
                    HP -= GetRandom(1, 3) * (Difficulty + 1)
                End If
                Inuse = False
            End If
        End If
        If loc.X < -10 And loc.X > 1290 And loc.Y < -10 And loc.Y > 730 Then
            Inuse = False
        End If

    End Sub
End Class
End Namespace

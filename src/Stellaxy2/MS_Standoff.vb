' Runs the mothership boss fight: the player's ship slides sideways and fires while drones
' descend, and the mothership's cannon charges and fires once no drone is left alive. HandleInput
' changes the ship's velocity and spawns bullets. Update advances the fixed-rate simulation, and
' Draw renders its state. The three methods share one field, alive, which serves as both a
' live-drone counter and a phase code: positive means drones remain, 0 starts a charge, -1 to -3
' charge, launch and fly the shot, and -4 is the mothership's explosion. Horizontal movement
' scrolls the whole scene by Offset rather than moving the camera.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
    Public Class MS_Standoff
        Inherits BaseScreen

#Region "Variables"

        'AniTime is used for screen updates to ensure consistency
        Dim AniTime As Double = 0
        Dim Camera As New Vector2(CGame1.Width / 2, CGame1.Height / 2)


        Dim Pos As New Vector2(CGame1.Width / 2, CGame1.Height - 70)
        Dim movingout As Integer = 0
        Dim Drones(50) As CDrones

        Dim Bullets As List(Of BB2Bullets)
        Dim pewcd As Integer = 50
        Dim Blazin As Boolean = False
        Dim aminate As Integer = 0

        Dim rot As Single
        Dim vel As Vector2

        ''' <summary>
        ''' Drone count while non-negative, recounted each tick; negative values are the cannon and
        ''' explosion phases that Update steps through.
        ''' </summary>
        Dim alive As Integer = 20
        Dim Offset As Integer = 0
        ''' <summary>
        ''' Unrounded scroll, so sub-pixel steps add up. Offset is this value rounded.
        ''' </summary>
        Dim OffsetExact As Single = 0

        Dim shield As Boolean = True
        Dim shotpart(50) As Shotparts
        Dim Shoot As Boolean = False
        Dim ShotVel As Vector2
        ''' <summary>
        ''' Built when Offset is still 0; Update resets it with the current Offset when a shot
        ''' launches.
        ''' </summary>
        Dim Shotpos As New Vector2(627 + Offset, 70)

        Dim MSHP As Integer = 100
        Dim MSPOS As Vector2

        ''' <summary>
        ''' Countdown of explosion ticks after the mothership dies; the screen changes when it
        ''' reaches 0.
        ''' </summary>
        Dim Explode As Integer = 200
        Dim Explosions(50) As Explodies


#End Region

#Region "New"
        Public Sub New()

            Name = "MS_Standoff"
            State = ScreenState.Active
            For x = 0 To Drones.Length - 1
                Drones(x) = New CDrones
                Drones(x).HP = 10
                ' Each later drone starts further above the screen, so they arrive in a staggered
                ' stream; drone 10 starts between Y -550 and -650.
                Drones(x).Pos.Y = -50 - RNG.Free(x * 50, (x * 60))
                Drones(x).Pos.X = RNG.Free(1, CGame1.Width - 1)
                ' Speed is a tenth of a random integer, so it falls roughly between 1.0 and 2.5.
                Drones(x).Vel = RNG.Free(10, 25) / 10
                Drones(x).Dead = False
            Next
            Bullets = New List(Of BB2Bullets)
            Blazin = True
            Pos = New Vector2(CGame1.Width / 2, CGame1.Height - 70)

        End Sub
#End Region

#Region "HandleInput"
        Public Overrides Sub HandleInput()


            If Input.KeyDown(Microsoft.Xna.Framework.Input.Keys.Left) Or Input.KeyDown(Microsoft.Xna.Framework.Input.Keys.A) Then
                vel.X -= 0.2
            End If
            If Input.KeyDown(Microsoft.Xna.Framework.Input.Keys.Right) Or Input.KeyDown(Microsoft.Xna.Framework.Input.Keys.D) Then
                vel.X += 0.2
            End If

            ' Cooldown is 5 ticks while at most 5 bullets exist, and 50 once there are more, which
            ' limits bursts. The bullet moves up at 5 against the ship's vertical drift and keeps
            ' the ship's sideways velocity.
            If Input.KeyDown(Microsoft.Xna.Framework.Input.Keys.Y) And pewcd = 0 Then
                Dim Bullet As New BB2Bullets
                Bullet.Vel = New Vector2(vel.X, -5 - vel.Y)
                Bullet.Pos = Pos
                Bullets.Add(Bullet)
                Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
                If Bullets.Count > 5 Then
                    pewcd = 50
                Else
                    pewcd = 5
                End If

            End If

        End Sub
#End Region

#Region "Update"
        Public Overrides Sub Update()

            ' Elapsed time is summed, and a tick runs once it passes 2 ms; the remainder is
            ' dropped when it resets, so at most one tick runs per call.
            AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
            If AniTime > 2 Then

                AniTime = 0

                If pewcd > 0 Then pewcd -= 1

#Region "Movement"

                ' Friction takes 0.1 per tick off each axis toward zero, and the lines after it
                ' snap any leftover under 0.1 to exactly 0 so the ship can't creep.
                If vel.Y > 0 Then
                    vel.Y -= 0.1
                ElseIf vel.Y < 0 Then
                    vel.Y += 0.1
                End If

                If vel.X > 0 Then
                    vel.X -= 0.1
                ElseIf vel.X < 0 Then
                    vel.X += 0.1
                End If

                If vel.X < 0.1 And vel.X > 0 Then vel.X = 0
                If vel.Y < 0.1 And vel.Y > 0 Then vel.Y = 0
                If vel.X > -0.1 And vel.X < 0 Then vel.X = 0
                If vel.Y > -0.1 And vel.Y < 0 Then vel.Y = 0

                Pos.X += vel.X
                If Pos.X < 0 Then
                    Pos.X = 0
                    vel.X = 0
                End If
                If Pos.X > CGame1.Width Then
                    Pos.X = CGame1.Width
                    vel.X = 0
                End If
                If Pos.Y < 0 Then
                    Pos.Y = 0
                    vel.Y = 0
                End If
                If Pos.Y > CGame1.Height Then
                    Pos.Y = CGame1.Height
                    vel.Y = 0
                End If

                ' Tilts the ship by its sideways speed against a base forward speed of 5; with
                ' vel.X = 5 and vel.Y = 0 the angle is 45 degrees.
                rot = Math.Atan2(vel.X, 5 + vel.Y)

                For x = 0 To Constants.Dust.Length - 1
                    ' Dust is given the inverse of the ship's sideways motion plus a constant
                    ' downward 5, which gives the illusion of flying forward.
                    Constants.Dust(x).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
                Next
                ' The recount runs only outside the negative phases, so a cleared wave stays at 0
                ' after the loop and starts the cannon charge.
                If alive >= 0 Then alive = 0
                ' The scene scrolls opposite to the ship; every world object adds Offset or
                ' subtracts vel.X each tick to stay aligned.
                OffsetExact -= vel.X
                Offset = OffsetExact

                For x = 0 To Drones.Length - 1
                    If Drones(x).Dead = False Then

                        Drones(x).AI()
                        Drones(x).Pos.X -= vel.X
                        alive += 1

                        ' A drone crossing Y -30 to -10 is moved to just below the mothership, so
                        ' drones appear to launch from it.
                        If Drones(x).Pos.Y > -30 And Drones(x).Pos.Y < -10 Then
                            Drones(x).Pos.X = 644 + Offset
                            Drones(x).Pos.Y = 65
                        End If


                        'Collision with ship
                        If Pos.X - 1 < Drones(x).Pos.X + 12 And Pos.X + 4 > Drones(x).Pos.X - 12 And
                                Pos.Y - 1 < Drones(x).Pos.Y + 14 And Pos.Y + 4 > Drones(x).Pos.Y - 9 Then
                            Drones(x).Dead = True
                            PlayerSettings.HP -= (1 + ((PlayerSettings.Difficulty) ^ 2))
                        End If
                    End If

                Next

#End Region

                Dim rempew As Boolean = False

                ' Removing a bullet exits the loop, so bullets after it skip this tick's update
                ' and collision checks.
                For x = 0 To Bullets.Count - 1

                    Bullets(x).Behavior()
                    Bullets(x).Pos.X -= vel.X
                    ' Bullets are culled 50 pixels beyond the top, left or right edge of a
                    ' 1280-wide screen.
                    If Bullets(x).Pos.Y < -50 Or Bullets(x).Pos.X < -50 Or Bullets(x).Pos.X > 1280 + 50 Then
                        Bullets.RemoveAt(x)
                        Exit For
                    End If

                    For y = 0 To Drones.Length - 1

                        'Collisions with Drones
                        If Drones(y).Dead = False And Bullets(x).Pos.X - 1 < Drones(y).Pos.X + 12 And Bullets(x).Pos.X + 4 > Drones(y).Pos.X - 12 And
                                Bullets(x).Pos.Y - 1 < Drones(y).Pos.Y + 14 And Bullets(x).Pos.Y + 4 > Drones(y).Pos.Y - 9 Then
                            ' The drone loses HP here but is not marked dead in this loop.
                            Drones(y).HP -= PlayerSettings.Damage
                            Bullets.RemoveAt(x)
                            rempew = True

                            Exit For
                        End If
                    Next
                    If rempew = True Then Exit For

                    ' Mothership hitbox centre, matching where Draw places it; bullets hit only
                    ' while the shield is down.
                    MSPOS = New Vector2(642 + Offset, 50)

                    If Bullets(x).Pos.X - 3 < MSPOS.X + 33 And Bullets(x).Pos.X + 3 > MSPOS.X - 33 And
                                Bullets(x).Pos.Y - 1 < MSPOS.Y + 34 And Bullets(x).Pos.Y + 4 > MSPOS.Y - 26 And
                                shield = False Then

                        MSHP -= PlayerSettings.Damage
                        Bullets.RemoveAt(x)
                        Exit For

                    End If
                Next

                ' No drones are alive, so the shield drops and 51 charge particles are scattered
                ' within ±50 pixels of the cannon.
                If alive = 0 Then

                    shield = False

                    For x = 0 To shotpart.Length - 1
                        shotpart(x) = New Shotparts
                        shotpart(x).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))

                    Next

                    alive = -1

                    Sounds.ChargePew.Play(PlayerSettings.Sounds / 100, 0, 0)

                ElseIf alive = -1 Then

                    Dim availshot As Boolean = False

                    ' The charge completes only when every particle has reached offset (0,0).
                    For x = 0 To shotpart.Length - 1
                        shotpart(x).Amination()
                        If shotpart(x).Pos.X <> 0 Or shotpart(x).Pos.Y <> 0 Then availshot = True
                    Next


                    If availshot = False Then
                        alive = -2

                        ' The shot gets a random sideways speed of about -8 to 8 and falls at 14
                        ' per tick.
                        ShotVel = New Vector2((RNG.Free(-80, 80)) / 10, 14)
                    End If

                ElseIf alive = -2 Then

                    Shoot = True
                    Shotpos = New Vector2(627 + Offset, 70)
                    alive = -3

                ElseIf alive = -3 Then

                    Shotpos.Y += ShotVel.Y
                    Shotpos.X -= vel.X
                    Shotpos.X += ShotVel.X

                    ' Either a miss, once the shot is past Y 900, or a hit on the ship returns
                    ' alive to 0, which starts another charge on the next tick.
                    If Shotpos.Y > 900 Then alive = 0

                    '[Collisions with Ship]
                    If Pos.X - 1 < Shotpos.X + 31 And Pos.X + 4 > Shotpos.X - 1 And
                        Pos.Y - 2 < Shotpos.Y + 22 And Pos.Y + 4 > Shotpos.Y - 1 Then

                        ' Shot damage depends on difficulty: 10, 20, 25 or 50 HP. Other difficulty
                        ' values deal none.
                        Select Case PlayerSettings.Difficulty
                            Case 0
                                PlayerSettings.HP -= 10
                            Case 1
                                PlayerSettings.HP -= 20
                            Case 2
                                PlayerSettings.HP -= 25
                            Case 3
                                PlayerSettings.HP -= 50
                        End Select
                        alive = 0

                    End If

                ElseIf alive = -4 Then
                    Explode -= 1
                    ' Every third tick, each explosion sprite gets a random size state, and the
                    ' largest ones also jump to a new spot on the hull.
                    If Explode Mod 3 = 0 Then
                        For x = 0 To Explosions.Length - 1
                            Explosions(x).State = RNG.Free(0, 2)
                            If Explosions(x).State = 2 Then Explosions(x).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))

                        Next
                    End If
                    If Explode = 0 Then
                        ScreenManager.AddScreen(New FlyingIntoArm)
                        ' The next screen is added before this one is unloaded by its name.
                        ScreenManager.UnloadScreen("MS_Standoff")

                    End If

                End If
                If MSHP <= 0 Then
                    ' The check keeps the explosion from restarting on every tick while MSHP stays
                    ' at or below 0.
                    If alive > -4 Then
                        alive = -4
                        For x = 0 To Explosions.Length - 1
                            Explosions(x) = New Explodies
                            Explosions(x).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))
                            Explosions(x).State = RNG.Free(0, 2)

                        Next
                    End If
                End If

                ' HP is clamped to 0 before the game-over screen replaces this one.
                If PlayerSettings.HP <= 0 Then
                    PlayerSettings.HP = 0
                    ScreenManager.AddScreen(New GameOver)
                    ScreenManager.UnloadScreen("MS_Standoff")

                End If

            End If

        End Sub


#End Region


#Region "Draw"
        Public Overrides Sub Draw()

            ' Point sampling keeps the scaled sprite-sheet art crisp.
            SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone,
                              Nothing, Nothing)
            SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

            For x = 0 To Constants.Dust.Length - 1
                SpriteBatch.Draw(Textures.Null, New Rectangle(Constants.Dust(x).Pos.X, Constants.Dust(x).Pos.Y, 1, 1), Color.Silver)

            Next


            For x = 0 To Drones.Length - 1
                If Drones(x).Dead = False Then
                    ' Drones are drawn centred on Pos with a vertically flipped sheet sprite.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(x).Pos.X, Drones(x).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19),
                         Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                    ' A red overlay fades in as HP drops: HP 4 gives 60% opacity.
                    If Drones(x).HP < 10 Then SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(x).Pos.X, Drones(x).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19),
                         Color.Red * ((10 - Drones(x).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                End If
            Next

            If alive = -1 Then
                For x = 0 To shotpart.Length - 1
                    ' Charge particles are single red pixels offset around the cannon mouth.
                    SpriteBatch.Draw(Textures.Null, New Rectangle(642 + Offset + shotpart(x).Pos.X, 80 + shotpart(x).Pos.Y, 1, 1), Color.Red)
                Next
            ElseIf alive = -2 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(627 + Offset, 70, 29, 29), New Rectangle(262, 525, 29, 29), Color.Red)
            ElseIf alive = -3 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(Shotpos.X, Shotpos.Y, 30, 19), New Rectangle(739, 31, 30, 19), Color.Red)
            End If

            If alive > -4 Then
                ' The 33x26 source is drawn at 66x52, which doubles it, centred on the same point
                ' as MSPOS.
                SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset, 50, 66, 52), New Rectangle(410, 6, 33, 26),
                              Color.White, 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                If MSHP < 100 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset, 50, 66, 52), New Rectangle(410, 6, 33, 26),
                              Color.Red * ((100 - MSHP) / 100), 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                End If
                If shield = True Then
                    ' The 31x31 shield sprite is scaled 3x and drawn in blue at half opacity.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + Offset, 41, 93, 93), New Rectangle(161, 396, 31, 31),
                              New Color(0, 148, 255) * 0.5, 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                End If
            Else
                ' Once exploding, a wreck sprite replaces the hull, and each explosion's State (0
                ' to 2) selects a small, medium or large burst.
                SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset, 50, 66, 52), New Rectangle(736, 2, 36, 28),
                              Color.White, 0, New Vector2(18, 14), SpriteEffects.None, 0)

                For x = 0 To Explosions.Length - 1
                    Select Case Explosions(x).State
                        Case 0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset + Explosions(x).Pos.X, 50 + Explosions(x).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7),
                              Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0)
                        Case 1
                            SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset + Explosions(x).Pos.X, 50 + Explosions(x).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11),
                              Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0)
                        Case 2
                            SpriteBatch.Draw(Textures.SS, New Rectangle(642 + Offset + Explosions(x).Pos.X, 50 + Explosions(x).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16),
                              Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0)
                    End Select
                Next
            End If

            For x = 0 To Bullets.Count - 1
                ' Each bullet is a 1x5 green streak rotated to point along its velocity.
                SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(x).Pos.X, Bullets(x).Pos.Y, 1, 5), New Rectangle(0, 0, 1, 1),
                              Color.Lime, Math.Atan2(-Bullets(x).Vel.X, Bullets(x).Vel.Y), New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
            Next


            If Blazin = True Then
                ' The counter runs 1 to 20: draws 1 to 10 show the second flame frame, 11 to 20
                ' the first, and it resets after 20.
                aminate += 1

                If aminate > 10 Then
                    SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds,
                               Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds,
                               Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)

                Else
                    SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds,
                               Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds,
                               Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)

                End If
                If aminate > 19 Then aminate = 0
            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds,
                               Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

            End If

            ' Health bar under the ship: the full 40 px is green and the lime part scales with HP.
            ' 50 of 100 HP gives 20 px.
            SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, 40, 3), Color.Green)

            If PlayerSettings.HP > 0 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, PlayerSettings.HP / PlayerSettings.HPmax * 40, 3), Color.Lime)
            End If

            SpriteBatch.End()

        End Sub


#End Region

    End Class
End Namespace

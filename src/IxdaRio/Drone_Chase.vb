' A vertical shooter screen: the ship near the bottom drifts sideways with momentum and fires
' upward at drones falling from above the screen. HandleInput changes velocity and spawns bullets.
' Update advances the ship, dust, drones and bullets in one step, then checks collisions. Draw
' renders them back to front. The screen replaces itself with MS_Standoff when no drone is flagged
' alive, and with GameOver when the shared PlayerSettings.HP reaches zero.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Drone_Chase
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last step. Update runs at most one step per call and drops
    ''' any time beyond the 2 ms gate.
    ''' </summary>
    Private AniTime As Double = 0
    Private Camera As New Vector2(640, 360)
    ''' <summary>
    ''' Ship centre in screen pixels, clamped to 0..1280 horizontally and 0..720 vertically.
    ''' </summary>
    Private Pos As New Vector2(640, 650)

    Private movingout As Integer = 0
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 51 drones.
    ''' </summary>
    Private Drones(50) As CDrones

    Private Bullets As List(Of BB2Bullets)
    ''' <summary>
    ''' Firing cooldown in update steps; a shot is only possible at zero.
    ''' </summary>
    Private pewcd As Integer = 50
    Private Blazin As Boolean = False
    Private aminate As Integer = 0
    Private rot As Single
    ''' <summary>
    ''' Ship velocity per step. Input changes X, and both components decay toward zero in Update.
    ''' </summary>
    Private vel As Vector2

    Private alive As Integer = 0

    Public Sub New()
        Name = "Drone Chase"
        State = ScreenState.Active
        For x = 0 To Drones.Length - 1
            Drones(x) = New CDrones
            Drones(x).HP = 10
            ' Both bounds grow with x, so higher indices start further above the top edge and
            ' arrive later.
            Drones(x).Pos.Y = -50 - RNG.Free(x * 100, x * 200)
            Drones(x).Pos.X = RNG.Free(1, 8 * 160 - 1)
            ' Integer tenths give a fall speed between 1.0 and 2.5.
            Drones(x).Vel = RNG.Free(10, 25) / 10
            Drones(x).Dead = False
        Next

        Bullets = New List(Of BB2Bullets)

        Blazin = True
    End Sub


#Region "Handle Input"
    Public Overrides Sub HandleInput()

        ' Each input call adds 0.2 while each update step removes 0.1, so holding a key gives net
        ' acceleration.
        If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
            vel.X -= 0.2
        End If
        If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
            vel.X += 0.2
        End If


        If Input.KeyDown(Keys.Y) And pewcd = 0 Then
            Dim tempb As New BB2Bullets
            ' Bullets inherit the ship's sideways drift and start at an upward speed of 5.
            tempb.Vel = New Vector2(vel.X, -5 - vel.Y)
            tempb.Pos = Pos
            Bullets.Add(tempb)
            Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            ' More than 5 bullets in flight forces a 50-step wait instead of 5. For example, the
            ' sixth live bullet triggers the long cooldown.
            If Bullets.Count > 5 Then pewcd = 50 Else pewcd = 5
        End If

    End Sub
#End Region

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then

            AniTime = 0

            If pewcd > 0 Then pewcd -= 1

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
            ' Snapping small values to zero stops oscillation: 0.05 would otherwise swing to -0.05
            ' and back forever.
            If vel.X < 0.1 And vel.X > 0 Then vel.X = 0
            If vel.Y < 0.1 And vel.Y > 0 Then vel.Y = 0
            If vel.X > -0.1 And vel.X < 0 Then vel.X = 0
            If vel.Y > -0.1 And vel.Y < 0 Then vel.Y = 0

            Pos.X += vel.X
            ' Hitting a wall also stops movement in that axis.
            If Pos.X < 0 Then Pos.X = 0 : vel.X = 0
            If Pos.X > 8 * 160 Then Pos.X = 8 * 160 : vel.X = 0
            If Pos.Y < 0 Then Pos.Y = 0 : vel.Y = 0
            If Pos.Y > 720 Then Pos.Y = 720 : vel.Y = 0

            ' Tilts the ship away from vertical by its drift. With vel.X = 5 and vel.Y = 0, the
            ' angle is 45 degrees.
            rot = Math.Atan2(vel.X, 5 + vel.Y)

            For x = 0 To Constants.Dust.Length - 1
                ' Dust moves opposite the ship's sideways drift and falls at base speed 5, giving
                ' a sense of forward motion.
                Constants.Dust(x).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
            Next


            alive = 0
            'Update everything before drawing
            For x = 0 To Drones.Length - 1
                If Not Drones(x).Dead Then
                    Drones(x).AI()
                    ' Drones, like bullets and dust, shift opposite the ship's sideways drift.
                    Drones(x).Pos.X -= vel.X
                    alive += 1
                    ' Box overlap test: ship box from -1 to +4 on each axis, drone box ±12 wide,
                    ' -9 to +14 tall.
                    If Pos.X - 1 < Drones(x).Pos.X + 12 And Pos.X + 4 > Drones(x).Pos.X - 12 And Pos.Y - 1 < Drones(x).Pos.Y + 14 And Pos.Y + 4 > Drones(x).Pos.Y - 9 Then
                        Drones(x).Dead = True
                        ' Contact removes the drone and costs 1 + difficulty squared HP, for
                        ' example 5 at difficulty 2.
                        PlayerSettings.HP -= (1 + Math.Pow(PlayerSettings.Difficulty, 2))
                    End If
                End If
            Next

            Dim Removedone As Boolean = False
            ' The upper bound is fixed when the loop starts, so every RemoveAt is followed by
            ' leaving the loop. At most one bullet is removed per step.
            For x = 0 To Bullets.Count - 1
                Bullets(x).Behavior()
                Bullets(x).Pos.X -= vel.X
                If Bullets(x).Pos.Y < -50 Or Bullets(x).Pos.X < -50 Or Bullets(x).Pos.X > 8 * 160 + 50 Then
                    Bullets.RemoveAt(x)
                    Exit For
                End If

                'If it's hit someone
                For e = 0 To Drones.Length - 1
                    ' A hit subtracts damage from the drone's HP and removes the bullet. The Dead
                    ' flag is not changed here.
                    If Not Drones(e).Dead And Bullets(x).Pos.X - 3 < Drones(e).Pos.X + 12 And Bullets(x).Pos.X + 3 > Drones(e).Pos.X - 12 And Bullets(x).Pos.Y - 1 < Drones(e).Pos.Y + 14 And Bullets(x).Pos.Y + 4 > Drones(e).Pos.Y - 9 Then
                        Drones(e).HP -= PlayerSettings.Damage
                        Bullets.RemoveAt(x)
                        Removedone = True
                        Exit For
                    End If
                Next

                If Removedone Then Exit For
            Next

            ' Also true on the step where the last drone is flagged Dead, since alive is recounted
            ' each step.
            If alive = 0 Then
                ScreenManager.AddScreen(New MS_Standoff)
                ScreenManager.UnloadScreen("Drone Chase")
            End If

            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver())
                ScreenManager.UnloadScreen("Drone Chase")
            End If
        End If

    End Sub

#Region "Draw"

    Public Overrides Sub Draw()

        ' Immediate mode draws in call order, so later sprites appear on top.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        'Stars
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 8 * 160, 4.5 * 160), Color.White)

        For x = 0 To Constants.Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Constants.Dust(x).Pos.X), CInt(Constants.Dust(x).Pos.Y), 1, 1), Color.Silver)
        Next

        For x = 0 To Drones.Length - 1
            If Not Drones(x).Dead Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Drones(x).Pos.X), CInt(Drones(x).Pos.Y), 25, 19), New Rectangle(444, 14, 25, 19), Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                ' The red overlay grows more opaque as HP falls. For example, HP 4 gives 60% red.
                If Drones(x).HP < 10 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Drones(x).Pos.X), CInt(Drones(x).Pos.Y), 25, 19), New Rectangle(444, 14, 25, 19), Color.Red * ((10 - Drones(x).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
            End If
        Next


        For x = 0 To Bullets.Count - 1
            ' Each bullet is rotated to point along its velocity.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Bullets(x).Pos.X), CInt(Bullets(x).Pos.Y), 1, 5), New Rectangle(0, 0, 1, 1), Color.Lime, Math.Atan2(-Bullets(x).Vel.X, Bullets(x).Vel.Y), New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
        Next

        'Drawing the ship
        If Blazin = True Then
            aminate += 1
            ' aminate advances once per Draw call. Values 1–10 show ShipF2 and 11–20 show ShipF1,
            ' then it resets, so the flame alternates every 10 frames.
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(CSng(PCInfo.ShipF1.Width / 2), CSng(PCInfo.ShipF1.Height / 2)), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(CSng(PCInfo.ShipF2.Width / 2), CSng(PCInfo.ShipF2.Height / 2)), SpriteEffects.None, 0)
            End If
            If aminate > 19 Then aminate = 0
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
        End If

        ' 40-pixel health bar under the ship, with a lime fill proportional to HP. For example, HP
        ' 30 of 40 fills 30 pixels.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Pos.X - 20), CInt(Pos.Y + 20), 40, 3), Color.Green)
        If PlayerSettings.HP > 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Pos.X - 20), CInt(Pos.Y + 20), CInt(PlayerSettings.HP / PlayerSettings.HPmax * 40), 3), Color.Lime)

        Globals.SpriteBatch.End()

    End Sub
#End Region

End Class
End Namespace

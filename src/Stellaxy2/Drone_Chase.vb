' Runs a shooter stage where the player's ship sits near the bottom of a 1280x720 field, slides
' sideways and fires upward at a wave of drones. HandleInput changes the shared velocity and
' spawns bullets. Update runs in fixed steps gated by elapsed time: it applies friction and
' clamping, then shifts dust, drones and bullets by the ship's horizontal velocity so the world
' scrolls relative to the ship, and resolves collisions. Draw renders all of it plus a health bar.
' When no drone is left, the screen hands off to MS_Standoff; when HP reaches zero, it hands off
' to GameOver.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Drone_Chase : Inherits BaseScreen
    Dim AniTime As Double = 0
    Dim Camera As Vector2 = New Vector2(1280 / 2, 720 / 2)
    Dim Pos As Vector2 = New Vector2(1280 / 2, 720 - 70)
    Dim movingout As Integer = 0
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 51 drones, each filled in the constructor.
    ''' </summary>
    Dim Drones(50) As CDrones
    Dim Bullets As List(Of BB2Bullets)
    ''' <summary>
    ''' Fire cooldown counted in update steps; firing needs zero, and starting at 50 blocks an
    ''' instant shot.
    ''' </summary>
    Dim pewcd As Integer = 50
    Dim Blazin As Boolean = False
    ''' <summary>
    ''' Flame animation counter, advanced once per Draw call rather than per update step.
    ''' </summary>
    Dim aminate As Integer = 0
    Dim rot As Single
    Dim vel As Vector2
    Dim alive As Integer = 0
    Public Sub New()
        Name = "Drone Chase"
        State = ScreenState.Active

        For i = 0 To Drones.Length - 1
            Drones(i) = New CDrones
            Drones(i).HP = 10
            ' The bounds handed to RNG.Free scale with i (300 and 600 for i = 3), so later drones
            ' start further above the top edge.
            Drones(i).Pos.Y = -50 - RNG.Free(i * 100, i * 200)
            Drones(i).Pos.X = RNG.Free(1, 1280 - 1)
            ' Dividing by 10 turns integer bounds into fractional speeds, 10..25 becoming
            ' 1.0..2.5.
            Drones(i).Vel = RNG.Free(10, 25) / 10
            Drones(i).Dead = False
        Next
        Bullets = New List(Of BB2Bullets)
        Blazin = True
    End Sub
    Public Overrides Sub HandleInput()
        ' Each frame a key is held adds 0.2, while Update's friction removes 0.1 per step.
        If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
            vel.X -= 0.2
        End If
        If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
            vel.X += 0.2
        End If
        If Input.KeyDown(Keys.Y) And pewcd = 0 Then
            Dim b As New BB2Bullets
            ' The bullet inherits the ship's sideways drift and rises at 5 adjusted by vel.Y.
            ' Vector2 is a structure, so b.Pos gets its own copy of Pos.
            b.Vel = New Vector2(vel.X, -5 - vel.Y)
            b.Pos = Pos
            Bullets.Add(b)
            Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            ' A short 5-step cooldown normally, stretched to 50 once more than five bullets are in
            ' flight.
            If Bullets.Count > 5 Then pewcd = 50 Else pewcd = 5
        End If

    End Sub
    Public Overrides Sub Update()
        ' The accumulator resets to 0 instead of subtracting 2, so at most one step runs per call
        ' and leftover time is dropped.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            If pewcd > 0 Then pewcd -= 1
            ' Friction pulls each axis 0.1 toward zero; the snaps below zero out anything under
            ' 0.1 in size, so 0.15 becomes 0.05 and then 0 instead of flipping sign.
            If vel.Y > 0 Then vel.Y -= 0.1 Else If vel.Y < 0 Then vel.Y += 0.1
            If vel.X > 0 Then vel.X -= 0.1 Else If vel.X < 0 Then vel.X += 0.1
            If vel.X < 0.1 And vel.X > 0 Then vel.X = 0
            If vel.Y < 0.1 And vel.Y > 0 Then vel.Y = 0

            If vel.X > -0.1 And vel.X < 0 Then vel.X = 0
            If vel.Y > -0.1 And vel.Y < 0 Then vel.Y = 0

            Pos.X += vel.X
            ' Hitting a wall clamps the ship and kills its velocity on that axis.
            If Pos.X < 0 Then
                Pos.X = 0
                vel.X = 0
            End If
            If Pos.X > 1280 Then
                Pos.X = 1280
                vel.X = 0
            End If

            If Pos.Y < 0 Then
                Pos.Y = 0
                vel.Y = 0
            End If
            If Pos.Y > 720 Then
                Pos.Y = 720
                vel.Y = 0
            End If
            ' Tilts the ship toward its drift; vel.X = 5 with vel.Y = 0 gives Atan2(5, 5), a 45
            ' degree lean.
            rot = Math.Atan2(vel.X, 5 + vel.Y)
            For i = 0 To Constants.Dust.Length - 1
                ' Dust moves opposite the ship's sideways drift and down at a base of 5,
                ' suggesting forward travel.
                Constants.Dust(i).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
            Next
            alive = 0
            For i = 0 To Drones.Length - 1
                If Not Drones(i).Dead Then
                    Drones(i).AI()
                    Drones(i).Pos.X -= vel.X
                    alive += 1
                    ' Box overlap: the ship spans Pos-1..Pos+4, and the drone spans 12 either side
                    ' and 9 above to 14 below its centre. Ramming destroys the drone and costs 1 +
                    ' Difficulty^2 HP, so Difficulty 2 costs 5.
                    If Pos.X - 1 < Drones(i).Pos.X + 12 And Pos.X + 4 > Drones(i).Pos.X - 12 And Pos.Y - 1 < Drones(i).Pos.Y + 14 And Pos.Y + 4 > Drones(i).Pos.Y - 9 Then
                        Drones(i).Dead = True
                        PlayerSettings.HP -= 1 + PlayerSettings.Difficulty ^ 2
                    End If
                End If
            Next
            Dim dead As Boolean = False
            For i = 0 To Bullets.Count - 1
                Bullets(i).Behavior()
                Bullets(i).Pos.X -= vel.X
                ' The loop bound was fixed at entry, so after any removal the loop exits and the
                ' rest waits for the next step.
                If Bullets(i).Pos.Y < -50 Or Bullets(i).Pos.X < -50 Or Bullets(i).Pos.X > 1280 + 50 Then
                    Bullets.RemoveAt(i)
                    Exit For
                End If
                For j = 0 To Drones.Length - 1
                    ' Same box test with a wider bullet span of ±3; the hit subtracts Damage from
                    ' the drone and removes the bullet, and dead ends the outer loop for the same
                    ' index reason.
                    If Not Drones(j).Dead And Bullets(i).Pos.X - 3 < Drones(j).Pos.X + 12 And Bullets(i).Pos.X + 3 > Drones(j).Pos.X - 12 And Bullets(i).Pos.Y - 1 < Drones(j).Pos.Y + 14 And Bullets(i).Pos.Y + 4 > Drones(j).Pos.Y - 9 Then
                        Drones(j).HP -= PlayerSettings.Damage
                        Bullets.RemoveAt(i)
                        dead = True
                        Exit For
                    End If
                Next
                If dead Then Exit For
            Next
            ' alive counts the drones not Dead that were seen during this step's drone pass.
            If alive = 0 Then
                ScreenManager.AddScreen(New MS_Standoff)
                ScreenManager.UnloadScreen("Drone Chase")
            End If
            If PlayerSettings.HP <= 0 Then
                ' Clamped so the health bar never gets a negative width.
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("Drone Chase")
            End If
        End If
    End Sub
    Public Overrides Sub Draw()

        ' Immediate mode draws in call order, so later sprites cover earlier ones; PointClamp
        ' keeps pixel art crisp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For i = 0 To Constants.Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Constants.Dust(i).Pos.X, Constants.Dust(i).Pos.Y, 1, 1), Color.Silver)
        Next
        For i = 0 To Drones.Length - 1
            If Not Drones(i).Dead Then
                ' The origin at the sprite's centre makes Pos the drone's centre, matching the
                ' collision offsets.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(i).Pos.X, Drones(i).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                If Drones(i).HP < 10 Then
                    ' The red overlay's opacity grows with damage: HP 4 gives 0.6.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(i).Pos.X, Drones(i).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.Red * ((10 - Drones(i).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                End If
            End If
        Next
        For i = 0 To Bullets.Count - 1
            ' The rotation aligns the 1x5 streak with the bullet's velocity.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 1, 5), New Rectangle(0, 0, 1, 1), Color.Lime, Math.Atan2(-Bullets(i).Vel.X, Bullets(i).Vel.Y), New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
        Next
        If Blazin Then
            aminate += 1
            ' aminate runs 1..20: values 1..10 show ShipF2 and 11..20 show ShipF1, so each flame
            ' frame lasts ten draws.
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
            If aminate > 19 Then aminate = 0
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, 40, 3), Color.Green)
        ' Lime width is the HP fraction of 40 px; 3 of 6 HP draws 20 px over the green backing.
        If PlayerSettings.HP > 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, PlayerSettings.HP / PlayerSettings.HPmax * 40, 3), Color.Lime)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Runs a shooter minigame screen: the player's ship slides left and right along the bottom and
' fires upward at a wave of drones launched from a shielded mothership near the top. HandleInput
' changes the ship's velocity and spawns bullets; Update advances everything in fixed ticks and
' drives a phase machine held in the alive field; Draw renders from the same fields. Once every
' drone is dead the shield drops and the mothership repeatedly charges and fires a single shot.
' When its HP runs out, an explosion countdown hands over to the FlyingIntoArm screen; when the
' player's HP runs out, GameOver is shown instead.
Option Explicit On
Imports System.Math
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class MS_Standoff : Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last tick. Update does one tick once this passes 2, then
    ''' resets it to 0. Leftover time is dropped, so there is at most one tick per Update call.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim Camera As New Vector2(640, 360)
    Dim Pos As New Vector2(640, 650)
    Dim movingout As Integer = 0
    Dim Drones(50) As CDrones
    Dim Bullets As List(Of BB2Bullets)
    ''' <summary>
    ''' Firing cooldown in ticks. It drops by one each tick, and the ship can fire only when it is
    ''' 0.
    ''' </summary>
    Dim pewcd As Integer = 50
    Dim Blazin As Boolean = False
    Dim aminate As Integer = 0
    Dim rot As Single
    Dim vel As Vector2
    ''' <summary>
    ''' When zero or above, this counts the drones still alive during a tick. Negative values are
    ''' phases: -1 charging, -2 shot spawned, -3 shot in flight, -4 mothership exploding.
    ''' </summary>
    Dim alive As Integer = 20
    ''' <summary>
    ''' Horizontal shift applied to the mothership, its drone launch point and its shot origin. It
    ''' moves opposite to the ship's vel.X, so the ship seems to fly past the scene.
    ''' </summary>
    Dim Offset As Integer = 0
    Dim OffsetExact As Single = 0
    ''' <summary>
    ''' While True, bullets pass through the mothership. It is cleared the first time a tick finds
    ''' no living drone.
    ''' </summary>
    Dim shield As Boolean = True
    Dim shotpart(50) As Shotparts
    Dim Shoot As Boolean = False
    Dim ShotVel As Vector2
    Dim Shotpos As New Vector2(627 + Offset, 70)
    Dim MSHP As Integer = 100
    Dim MSPOS As Vector2
    ''' <summary>
    ''' Ticks left in the explosion sequence before this screen hands over to FlyingIntoArm.
    ''' </summary>
    Dim Explode As Integer = 200
    Dim Explosions(50) As Explodies
    Public Sub New()
        MyBase.New()
        Name = "MS_Standoff"
        State = ScreenState.Active
        ' Each of the 51 drones starts above the top edge at a staggered height, so they come in
        ' over time rather than all at once.
        For I = 0 To Drones.Length - 1
            Drones(I) = New CDrones
            Drones(I).HP = 10
            ' For example, drone 10 starts about 550 to 650 pixels above the screen and drone 0
            ' starts at -50.
            Drones(I).Pos.Y = -50 - RNG.Free(I * 50, I * 60)
            Drones(I).Pos.X = RNG.Free(1, 1279)
            ' Per-drone speed from 1.0 to 2.5, stored as tenths.
            Drones(I).Vel = CType(RNG.Free(10, 25) / 10, Single)
            Drones(I).Dead = False
        Next
        Bullets = New List(Of BB2Bullets)
        Blazin = True
        Pos = New Vector2(640, 650)
    End Sub
    Public Overrides Sub HandleInput()
        ' Each input pass adds 0.2 while a key is held. Update's friction takes off 0.1 per tick,
        ' so holding a key still builds speed.
        If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
            vel.X -= 0.2
        End If
        If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
            vel.X += 0.2
        End If
        If Input.KeyDown(Keys.Y) And pewcd = 0 Then
            Dim temp As New BB2Bullets
            ' The bullet travels up at 5 and keeps the ship's sideways velocity, so shots fired
            ' while moving go out at an angle.
            temp.Vel = New Vector2(vel.X, -5 - vel.Y)
            temp.Pos = Pos
            Bullets.Add(temp)
            Sounds.Pew.Play(CType(PlayerSettings.Sounds / 100, Single), 0, 0)
            ' Short bursts get a 5-tick gap. Once more than 5 bullets are in flight, the gap grows
            ' to 50 ticks.
            If Bullets.Count > 5 Then pewcd = 50 Else pewcd = 5
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
#Region "Const"
            If pewcd > 0 Then pewcd -= 1

            ' Friction moves each velocity component 0.1 toward zero every tick.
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
            ' Values left within 0.1 of zero snap to exactly zero, so the ship doesn't drift from
            ' float leftovers.
            If vel.X < 0.1 And vel.X > 0 Then vel.X = 0
            If vel.Y < 0.1 And vel.Y > 0 Then vel.Y = 0
            If vel.X > -0.1 And vel.X < 0 Then vel.X = 0
            If vel.Y > -0.1 And vel.Y < 0 Then vel.Y = 0

            ' Only X is integrated. vel.Y is never raised in this screen, so the ship stays at its
            ' starting height.
            Pos.X += vel.X

            ' Clamping to the 1280x720 area also zeroes that velocity component, so the ship stops
            ' at the edge instead of pushing against it.
            If Pos.X < 0 Then Pos.X = 0 : vel.X = 0
            If Pos.X > 1280 Then Pos.X = 1280 : vel.X = 0
            If Pos.Y < 0 Then Pos.Y = 0 : vel.Y = 0
            If Pos.Y > 720 Then Pos.Y = 720 : vel.Y = 0

            ' The ship leans toward its sideways motion. For example, vel.X 2.5 gives Atan2(2.5,
            ' 5), about 0.46 radians.
            rot = CType(Atan2(vel.X, 5 + vel.Y), Single)

            ' Dust scrolls down at 5 and sideways against the ship's motion, giving a sense of
            ' forward flight.
            For I = 0 To Constants.Dust.Length - 1
                Constants.Dust(I).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
            Next

#Region "Minigame"
            ' Outside the negative phases the count restarts at 0, and the loop below adds one for
            ' each living drone.
            If Not alive < 0 Then alive = 0
            ' Offset is an Integer, so it is rounded from OffsetExact, where sub-pixel steps add up.
            OffsetExact -= vel.X
            Offset = OffsetExact
            For I = 0 To Drones.Length - 1
                If Not Drones(I).Dead Then
                    Drones(I).AI()
                    ' Drones shift against the ship's motion, the same way Offset moves the
                    ' mothership.
                    Drones(I).Pos.X -= vel.X
                    alive += 1
                    ' A drone entering this band just above the screen is moved to just below the
                    ' mothership, so each one appears to launch from it at its current Offset.
                    If Drones(I).Pos.Y > -30 And Drones(I).Pos.Y < -10 Then
                        Drones(I).Pos.X = 644 + Offset
                        Drones(I).Pos.Y = 65
                    End If
                    ' Box test between the ship's small hitbox and the drone's sprite box. Contact
                    ' kills the drone outright.
                    If Pos.X - 1 < Drones(I).Pos.X + 12 And _
                        Pos.X + 4 > Drones(I).Pos.X - 12 And _
                        Pos.Y - 1 < Drones(I).Pos.Y + 14 And _
                        Pos.Y + 4 > Drones(I).Pos.Y - 9 Then
                        Drones(I).Dead = True
                        ' Collision damage grows with the square of Difficulty. For example,
                        ' Difficulty 2 costs 1 + 4 = 5 HP.
                        PlayerSettings.HP -= (1 + (PlayerSettings.Difficulty ^ 2))
                    End If
                End If
            Next
            Dim flag As Boolean = False
            ' The upper bound is fixed when the loop starts. Every RemoveAt below is followed by
            ' leaving the loop, so the index never runs past the shrunken list. Bullets after a
            ' removed one skip their update for that tick.
            For I = 0 To Bullets.Count - 1
                Bullets(I).Behavior()
                Bullets(I).Pos.X -= vel.X
                ' Bullets more than 50 pixels past the top or either side are dropped.
                If Bullets(I).Pos.Y < -50 Or Bullets(I).Pos.X < -50 Or Bullets(I).Pos.X > 1280 + 50 Then Bullets.RemoveAt(I) : Exit For
                For A = 0 To Drones.Length - 1
                    If Not Drones(A).Dead And _
                    Bullets(I).Pos.X - 1 < Drones(A).Pos.X + 12 And _
                    Bullets(I).Pos.X + 4 > Drones(A).Pos.X - 12 And _
                    Bullets(I).Pos.Y - 1 < Drones(A).Pos.Y + 14 And _
                    Bullets(I).Pos.Y + 4 > Drones(A).Pos.Y - 9 Then
                        ' A hit only lowers the drone's HP; Dead is not set here. The bullet is
                        ' consumed, and flag ends the outer loop as well.
                        Drones(A).HP -= PlayerSettings.Damage
                        Bullets.RemoveAt(I)
                        flag = True
                        Exit For
                    End If
                Next
                If flag Then Exit For
                ' The mothership's hitbox is centered on its drawn position and can be hit only
                ' once the shield is down.
                MSPOS = New Vector2(642 + Offset, 50)
                If Bullets(I).Pos.X - 3 < MSPOS.X + 33 And _
                    Bullets(I).Pos.X + 3 > MSPOS.X - 33 And _
                    Bullets(I).Pos.Y - 1 < MSPOS.Y + 34 And _
                    Bullets(I).Pos.Y + 4 > MSPOS.Y - 26 And Not shield Then
                    MSHP -= PlayerSettings.Damage
                    Bullets.RemoveAt(I)
                    Exit For
                End If
            Next
            ' Zero after the count means no drone is left. The shield drops and 51 red particles
            ' are scattered up to 50 pixels around the charge point.
            If alive = 0 Then
                shield = False
                For I = 0 To shotpart.Length - 1
                    shotpart(I) = New Shotparts
                    shotpart(I).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))
                Next
                alive = -1
                Sounds.ChargePew.Play(CType(PlayerSettings.Sounds / 100, Single), 0, 0)
            ElseIf alive = -1 Then
                Dim go As Boolean = False
                For I = 0 To shotpart.Length - 1
                    shotpart(I).Amination()
                    ' The phase waits until every particle sits exactly at (0,0). Any particle off
                    ' center keeps it in -1.
                    If Not shotpart(I).Pos.X = 0 Or Not shotpart(I).Pos.Y = 0 Then go = True
                Next
                If Not go Then
                    alive = -2
                    ' The shot falls at 14 per tick with a random sideways speed between -8.0 and
                    ' 8.0.
                    ShotVel = New Vector2(CType(RNG.Free(-80, 80) / 10, Single), 14)
                End If
            ElseIf alive = -2 Then
                ' This phase lasts a single tick: it places the shot at the mothership's current
                ' Offset, and Draw shows the charged orb for that tick.
                Shoot = True
                Shotpos = New Vector2(627 + Offset, 70)
                alive = -3
            ElseIf alive = -3 Then
                ' The shot moves by its own velocity plus the same counter-scroll as the rest of
                ' the scene.
                Shotpos.Y += ShotVel.Y
                Shotpos.X -= vel.X
                Shotpos.X += ShotVel.X
                ' A shot that falls past 900 ends the cycle. With no drones left, the next tick
                ' finds a count of 0 and starts a new charge.
                If Shotpos.Y > 900 Then alive = 0
                If Pos.X - 1 < Shotpos.X + 31 And _
                        Pos.X + 4 > Shotpos.X - 1 And _
                        Pos.Y - 2 < Shotpos.Y + 22 And _
                        Pos.Y + 4 > Shotpos.Y - 1 Then
                    ' The damage table covers only Difficulty 0 to 3; any other value costs no HP.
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
                ' Every third tick the explosion sprites reroll their size state, and those
                ' landing on state 2 jump to a new spot on the hull.
                If Explode Mod 3 = 0 Then
                    For I = 0 To Explosions.Length - 1
                        Explosions(I).State = RNG.Free(0, 2)
                        If Explosions(I).State = 2 Then Explosions(I).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))
                    Next
                End If
                ' After 200 ticks the next screen is added and this one unloads itself by name.
                If Explode = 0 Then
                    ScreenManager.AddScreen(New FlyingIntoArm)
                    ScreenManager.UnloadScreen("MS_Standoff")
                End If
            End If

            ' This runs after the phase machine, so the first -4 tick starts on the next Update.
            ' The guard keeps the explosions from being re-created every tick.
            If Not MSHP > 0 Then
                If alive > -4 Then
                    alive = -4
                    For I = 0 To Explosions.Length - 1
                        Explosions(I) = New Explodies
                        Explosions(I).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))
                        Explosions(I).State = RNG.Free(0, 2)
                    Next
                End If
            End If
            ' HP is clamped to 0 so the health bar never gets a negative width.
            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("MS_Standoff")
            End If
#End Region

#End Region
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later sprites such as the red damage tints land
        ' on top of earlier ones. PointClamp keeps the scaled sprite art sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For I = 0 To Constants.Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Constants.Dust(I).Pos.X), CInt(Constants.Dust(I).Pos.Y), 1, 1), Color.Silver)
        Next
        For I = 0 To Drones.Length - 1
            If Not Drones(I).Dead Then
                Globals.SpriteBatch.Draw(Textures.SS, _
                     New Rectangle(CInt(Drones(I).Pos.X), CInt(Drones(I).Pos.Y), 25, 19), _
                     New Rectangle(444, 14, 25, 19), _
                     Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                ' A red copy is drawn over a damaged drone with opacity equal to the share of HP
                ' lost. For example, HP 4 gives 0.6.
                If Drones(I).HP < 10 Then
                    Globals.SpriteBatch.Draw(Textures.SS, _
                        New Rectangle(CInt(Drones(I).Pos.X), CInt(Drones(I).Pos.Y), 25, 19), _
                        New Rectangle(444, 14, 25, 19), _
                        Color.Red * CSng((10 - Drones(I).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                End If
            End If
        Next
        ' Only the current attack phase is drawn: the converging particles, the charged orb, or
        ' the falling shot.
        If alive = -1 Then
            For I = 0 To shotpart.Length - 1
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(642 + Offset + shotpart(I).Pos.X), CInt(80 + shotpart(I).Pos.Y), 1, 1), Color.Red)
            Next
        ElseIf alive = -2 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(627 + Offset, 70, 29, 29), New Rectangle(262, 525, 29, 29), Color.Red)
        ElseIf alive = -3 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Shotpos.X), CInt(Shotpos.Y), 30, 19), New Rectangle(739, 31, 30, 19), Color.Red)
        End If
        ' The hull sprite is stretched twice its 33x26 source size. Origin is given in source
        ' pixels, so (16.5, 13) is its center.
        If Not alive <= -4 Then
            Globals.SpriteBatch.Draw(Textures.SS, _
                 New Rectangle(642 + Offset, 50, 66, 52), _
                 New Rectangle(410, 6, 33, 26), _
                 Color.White, 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
            ' The red tint grows as MSHP falls. For example, MSHP 75 gives 0.25 opacity.
            If MSHP < 100 Then
                Globals.SpriteBatch.Draw(Textures.SS, _
                    New Rectangle(642 + Offset, 50, 66, 52), _
                    New Rectangle(410, 6, 33, 26), _
                    Color.Red * CSng((100 - MSHP) / 100), 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
            End If
            If shield Then
                ' The shield bubble is drawn at three times its 31x31 source size in
                ' half-transparent blue.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + Offset, 41, 93, 93), New Rectangle(161, 396, 31, 31), New Color(0, 148, 255) * 0.5, 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
            End If
        Else
            ' In the exploding phase a wreck sprite replaces the hull, with up to 51 blasts drawn
            ' at their rerolled sizes and spots.
            Globals.SpriteBatch.Draw(Textures.SS, _
                New Rectangle(642 + Offset, 50, 66, 52), _
                New Rectangle(736, 2, 36, 28), _
                Color.White, 0, New Vector2(18, 14), SpriteEffects.None, 0)
            For I = 0 To Explosions.Length - 1
                If Explosions(I).State = 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, _
                        New Rectangle(CInt(642 + Offset + Explosions(I).Pos.X), CInt(50 + Explosions(I).Pos.Y), 7, 7), _
                        New Rectangle(778, 1, 7, 7), _
                        Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0)

                ElseIf Explosions(I).State = 1 Then
                    Globals.SpriteBatch.Draw(Textures.SS, _
                        New Rectangle(CInt(642 + Offset + Explosions(I).Pos.X), CInt(50 + Explosions(I).Pos.Y), 11, 11), _
                        New Rectangle(786, 1, 11, 11), _
                        Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0)

                ElseIf Explosions(I).State = 2 Then
                    Globals.SpriteBatch.Draw(Textures.SS, _
                        New Rectangle(CInt(642 + Offset + Explosions(I).Pos.X), CInt(50 + Explosions(I).Pos.Y), 18, 16), _
                        New Rectangle(798, 1, 18, 16), _
                        Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0)
                End If
            Next
        End If

        For I = 0 To Bullets.Count - 1
            ' Each bullet is rotated to line up with its velocity, so angled shots lean with their
            ' path.
            Dim GunSh As Single = CType(Atan2(-Bullets(I).Vel.X, Bullets(I).Vel.Y), Single)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Bullets(I).Pos.X), CInt(Bullets(I).Pos.Y), 1, 5), New Rectangle(0, 0, 1, 1), _
                             Color.Lime, GunSh, New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
        Next
        If Blazin Then
            ' The engine flame swaps frames every 10 draws: counts 1 to 10 show ShipF2 and 11 to
            ' 20 show ShipF1, then the counter resets.
            aminate += 1
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, _
                                 New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), _
                                 PCInfo.Ship.Bounds, _
                                 Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, _
                                 New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), _
                                 PCInfo.ShipF1.Bounds, _
                                 Color.White, rot, New Vector2(CSng(PCInfo.ShipF1.Width / 2), CSng(PCInfo.ShipF1.Height / 2)), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, _
                                 New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), _
                                 PCInfo.Ship.Bounds, _
                                 Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, _
                                 New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), _
                                 PCInfo.ShipF2.Bounds, _
                                 Color.White, rot, New Vector2(CSng(PCInfo.ShipF2.Width / 2), CSng(PCInfo.ShipF2.Height / 2)), SpriteEffects.None, 0)
            End If
            If aminate > 19 Then aminate = 0
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, _
                             New Rectangle(CInt(Pos.X), CInt(Pos.Y), PCInfo.Ship.Width, PCInfo.Ship.Height), _
                             PCInfo.Ship.Bounds, _
                             Color.White, rot, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0)
        End If
        ' Health bar under the ship: a 40-pixel green track with a lime fill scaled to HP/HPmax.
        ' For example, 50 of 100 fills 20 pixels.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Pos.X - 20), CInt(Pos.Y + 20), CInt(40), 3), Color.Green)
        If PlayerSettings.HP > 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Pos.X - 20), CInt(Pos.Y + 20), CInt(PlayerSettings.HP / PlayerSettings.HPmax * 40), 3), Color.Lime)
        Globals.SpriteBatch.End()
    End Sub

End Class
''' <summary>
''' Shared scene data used by screens such as this one: the backdrop texture and the dust particles.
''' </summary>
Public Class Constants
    Public Shared Starfield As Texture2D

    ''' <summary>
    ''' 21 dust particles. This screen moves each one through Fnctn every tick and draws each as a
    ''' single silver pixel.
    ''' </summary>
    Public Shared Dust(20) As Dust
    Public Shared Arms As Integer = 4
End Class
End Namespace

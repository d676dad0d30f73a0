' Runs a screen where the player ship slides sideways under a row of four large shielded drones
' while a swarm of small drones attacks; once the swarm is cleared, the large drones repeatedly
' charge and fire randomly angled shots. Update advances one tick when more than 2 ms have passed.
' Each tick applies friction to the player's velocity, scrolls enemies and bullets opposite to the
' ship's sideways motion, resolves box collisions and steps a state machine kept in the alive
' field. HandleInput only nudges velocity and spawns bullets, and Draw reads the same fields to
' choose sprites and effects. Beating every large drone steers the ship to centre and flies it up
' into the next screen, while reaching zero HP switches to the game-over screen.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
    Public Class FS_PhaseII
        Inherits BaseScreen
        ''' <summary>
        ''' Milliseconds since the last tick. Update runs its body only once this passes 2 and then
        ''' resets it to 0 rather than subtracting, so at most one tick happens per Update call.
        ''' </summary>
        Dim AniTime As Double = 0
        ''' <summary>
        ''' Only Draw uses this, to place the large hull sprite at (530 + Offset, 30).
        ''' </summary>
        Dim Camera As New Vector2(640, 360)

        Dim Pos As New Vector2(640, 650)
        Dim movingout As Integer = 0
        ''' <summary>
        ''' Visual Basic array bounds are inclusive, so this holds 51 drones (indices 0 to 50);
        ''' MSdrones holds 4 and Explosions 51.
        ''' </summary>
        Dim Drones(50) As CDrones
        Dim Bullets As List(Of BB2Bullets)
        Dim MSdrones(3) As MSdrone
        ''' <summary>
        ''' Ticks left before the next shot. HandleInput fires only at exactly 0, and Update counts
        ''' it down by one per tick.
        ''' </summary>
        Dim pewcd As Integer = 50
        Dim Blazin As Boolean = False
        ''' <summary>
        ''' Counts Draw calls, not ticks, to alternate the two engine-flame frames.
        ''' </summary>
        Dim aminate As Integer = 0
        Dim rot As Single
        Dim vel As Vector2
        ''' <summary>
        ''' State of the encounter. While small drones live it holds their count; 0 means the swarm
        ''' is gone and a charge starts; -1 is charging, -2 firing, -3 shots in flight, -4 the large
        ''' drones are beaten and the ship flies out.
        ''' </summary>
        Dim alive As Integer = 20
        ''' <summary>
        ''' Whole-pixel horizontal scroll applied to the large drones, shot spawns and the
        ''' small-drone relaunch point; OffsetRest keeps the fractional remainder so slow movement
        ''' still adds up.
        ''' </summary>
        Dim Offset As Integer = 0
        Dim OffsetRest As Single = 0
        ''' <summary>
        ''' True until the swarm is first cleared. While set, bullets pass through the large drones
        ''' and Draw shows the bubble.
        ''' </summary>
        Dim shield As Boolean = True
        Dim Shoot As Boolean = False
        ''' <summary>
        ''' Starts at 100 and is only ever set to 0, when the firing state finds no large drone with
        ''' HP left; that starts the exit sequence.
        ''' </summary>
        Dim MSHP As Integer = 100
        Dim MSPOS As Vector2
        Dim Explode As Integer = 200
        Dim Explosions(50) As Explodies

        Public Sub New()
            Name = "FS_PhaseII"
            State = ScreenState.Active
            For i = 0 To Drones.Length - 1
                Drones(i) = New CDrones
                Drones(i).HP = 10
                ' Drones lie on a downward-opening parabola peaking at index 10. X steps 53.33 px
                ' from 94 and y = 360 - 4·(i-10)² - 200, so index 10 starts at (627.3, 160),
                ' indices 0 and 20 at y -240, and index 50 at y -6240.
                Dim x As Single = 94 + i * 53.333333333333336
                Dim y As Single = 360 - ((Math.Abs(i - 10)) ^ 2) * 4
                Drones(i).Pos = New Vector2(x, y - 200)
                ' Speed is a tenth of the random draw, e.g. 15 gives 1.5.
                Drones(i).Vel = (RNG.Free(10, 25) / 10)
                Drones(i).Dead = False
                If RNG.Free(0, 50) > 25 Then
                    Drones(i).cd *= -1
                End If
            Next
            For i = 0 To MSdrones.Length - 1
                MSdrones(i) = New MSdrone
                ' X comes out as 210, 390, 870 and 1050. The last two get an extra 300, leaving a
                ' central gap and a row symmetric about x 630.
                MSdrones(i).Pos = New Vector2(210 + i * 180, 100)
                If i > 1 Then MSdrones(i).Pos.X += 300
                MSdrones(i).Shotpos = MSdrones(i).Pos
                ' Charge particles start scattered up to 50 px around the muzzle; the charging
                ' state waits for all of them to reach (0, 0).
                For c = 0 To MSdrones(i).shotpart.Length - 1
                    MSdrones(i).shotpart(c) = New Shotparts
                    MSdrones(i).shotpart(c).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))
                Next
                MSdrones(i).HP = 100
            Next
            Bullets = New List(Of BB2Bullets)
            Blazin = True
            Pos = New Vector2(640, 650)
        End Sub

        Public Overrides Sub HandleInput()
            ' Controls lock once the exit sequence (-4) begins.
            If alive > -4 Then
                If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then

                    ' Each call adds 0.2 while Update removes 0.1 per tick, so a held key outpaces
                    ' friction when both run once per frame.
                    vel.X -= 0.2
                End If
                If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
                    vel.X += 0.2
                End If
                If Input.KeyDown(Keys.Y) And pewcd = 0 Then
                    Dim c As New BB2Bullets
                    ' The bullet inherits the ship's sideways speed and gets vertical velocity -5
                    ' - vel.Y, upward on screen.
                    c.Vel = New Vector2(vel.X, -5 - vel.Y)
                    c.Pos = Pos

                    Bullets.Add(c)
                    Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' The new bullet is already in the list, so more than five on screen forces a
                    ' 50-tick pause; otherwise shots are 5 ticks apart.
                    If Bullets.Count > 5 Then pewcd = 50 Else pewcd = 5
                End If
            End If

        End Sub

        Public Overrides Sub Update()
            AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds


            If AniTime > 2 Then
                AniTime = 0
                If pewcd > 0 Then pewcd -= 1


                ' Friction moves each axis 0.1 toward zero per tick. The checks below snap
                ' anything left within 0.1 of zero, since repeated 0.1 steps on a Single rarely
                ' land exactly on 0.
                If vel.Y > 0 Then
                    vel.Y -= 0.1

                Else
                    If vel.Y < 0 Then
                        vel.Y += 0.1

                    End If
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


                ' Positive vel.Y moves the ship up the screen, hence the subtraction.
                Pos.X += vel.X
                Pos.Y -= vel.Y

                ' Clamp to the 1280x720 area and stop motion on the axis that hit the edge.
                If Pos.X < 0 Then Pos.X = 0 : vel.X = 0
                If Pos.X > 1280 Then Pos.X = 1280 : vel.X = 0
                If Pos.Y < 0 Then Pos.Y = 0 : vel.Y = 0
                If Pos.Y > 720 Then Pos.Y = 720 : vel.Y = 0
                ' Tilt follows sideways speed: vel.X 2 with vel.Y 0 gives atan2(2, 5) ≈ 0.38 rad.
                rot = Math.Atan2(vel.X, 5 + vel.Y)
                For i = 0 To Constants.Dust.Length - 1
                    Constants.Dust(i).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
                Next
                ' The count is reset only while the swarm state is non-negative, so the loop below
                ' rebuilds it; negative states keep their value.
                If alive >= 0 Then alive = 0
                ' Enemies scroll opposite to the ship. Truncate rounds toward zero, so for vel.X
                ' 0.3 over four ticks OffsetRest goes -0.3, -0.6, -0.9, -1.2; Offset then drops by
                ' 1 and -0.2 carries over.
                OffsetRest -= vel.X
                Dim wholeOffset As Double = Math.Truncate(OffsetRest)
                Offset += wholeOffset
                OffsetRest -= wholeOffset
                For i = 0 To Drones.Length - 1
                    If Not Drones(i).Dead Then

                        Drones(i).AI()
                        Drones(i).Pos.X -= vel.X
                        alive += 1
                        ' A drone inside the band between y -30 and -10 is moved to (644 + Offset,
                        ' 65), near the horizontal centre of the hull sprite.
                        If Drones(i).Pos.Y > -30 And Drones(i).Pos.Y < -10 Then
                            Drones(i).Pos.X = 644 + Offset
                            Drones(i).Pos.Y = 65
                        End If
                        ' Box overlap: the ship's box spans -1 to +4 around Pos on each axis, the
                        ' drone's -12 to +12 in x and -9 to +14 in y. A rammed drone dies at once
                        ' and costs 1 + Difficulty² HP, e.g. 5 at difficulty 2.
                        If Pos.X - 1 < Drones(i).Pos.X + 12 And Pos.X + 4 > Drones(i).Pos.X - 12 And Pos.Y - 1 < Drones(i).Pos.Y + 14 And Pos.Y + 4 > Drones(i).Pos.Y - 9 Then
                            Drones(i).Dead = True
                            PlayerSettings.HP -= 1 + PlayerSettings.Difficulty ^ 2
                        End If
                    End If
                Next
                Dim bbreak As Boolean = False
                ' The upper bound is fixed when the loop starts, so any removal must end the pass
                ' to avoid indexing past the shrunken list. Bullets after a removed one wait until
                ' the next tick.
                For d = 0 To Bullets.Count - 1
                    Bullets(d).Behavior()
                    Bullets(d).Pos.X -= vel.X
                    ' Bullets are dropped 50 px beyond the top, left or right edge.
                    If Bullets(d).Pos.Y < -50 Or Bullets(d).Pos.X < -50 Or Bullets(d).Pos.X > 1330 Then
                        Bullets.RemoveAt(d)
                        Exit For
                    Else
                        For i = 0 To Drones.Length - 1
                            If Not Drones(i).Dead Then
                                ' The bullet's box is ±3 px wide. A hit subtracts
                                ' PlayerSettings.Damage and consumes the bullet.
                                If Bullets(d).Pos.X - 3 < Drones(i).Pos.X + 12 And Bullets(d).Pos.X + 3 > Drones(i).Pos.X - 12 And Bullets(d).Pos.Y - 1 < Drones(i).Pos.Y + 14 And Bullets(d).Pos.Y + 4 > Drones(i).Pos.Y - 9 Then
                                    Drones(i).HP -= PlayerSettings.Damage
                                    Bullets.RemoveAt(d)
                                    bbreak = True
                                    Exit For
                                End If
                            End If
                        Next
                        If bbreak Then Exit For
                        Dim MSbreak As Boolean = False
                        ' Large drones are hittable only after the shield drops. Their box runs 33
                        ' px either side of the scrolled centre and from -26 to +34 vertically.
                        If Not shield Then
                            For i = 0 To MSdrones.Length - 1
                                If MSdrones(i).HP > 0 Then
                                    If Bullets(d).Pos.X - 3 < MSdrones(i).Pos.X + Offset + 33 And Bullets(d).Pos.X + 3 > MSdrones(i).Pos.X + Offset - 33 And Bullets(d).Pos.Y - 1 < MSdrones(i).Pos.Y + 34 And Bullets(d).Pos.Y + 4 > MSdrones(i).Pos.Y - 26 Then
                                        MSdrones(i).HP -= PlayerSettings.Damage
                                        Bullets.RemoveAt(d)
                                        MSbreak = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If MSbreak Then Exit For
                        End If
                    End If
                Next
                ' Swarm gone: drop the shield for good, rescatter the particles of surviving large
                ' drones and start charging. The -3 state sets alive back to 0, so this branch
                ' also opens every later attack cycle.
                If alive = 0 Then
                    shield = False
                    For i = 0 To MSdrones.Length - 1
                        If MSdrones(i).HP > 0 Then
                            For c = 0 To MSdrones(i).shotpart.Length - 1
                                MSdrones(i).shotpart(c).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))
                            Next
                        End If
                    Next
                    alive = -1
                    Sounds.ChargePew.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf alive = -1 Then
                    ' Charging lasts until every particle of every surviving drone sits exactly on
                    ' (0, 0). With no survivors nothing sets CBreak, and the state moves on at
                    ' once.
                    Dim CBreak As Boolean = False
                    For i = 0 To MSdrones.Length - 1
                        If MSdrones(i).HP > 0 Then
                            For c = 0 To MSdrones(i).shotpart.Length - 1
                                MSdrones(i).shotpart(c).Amination()
                                If MSdrones(i).shotpart(c).Pos.X <> 0 Or MSdrones(i).shotpart(c).Pos.Y <> 0 Then CBreak = True
                            Next
                        End If
                    Next
                    If Not CBreak Then alive = -2
                ElseIf alive = -2 Then
                    ' Each surviving drone fires from 26 px below its scrolled centre, with
                    ' sideways speed from -8 to 8 and 14 px per tick downward.
                    Shoot = True
                    For i = 0 To MSdrones.Length - 1
                        If MSdrones(i).HP > 0 Then
                            MSdrones(i).Shotpos = New Vector2(MSdrones(i).Pos.X + Offset, MSdrones(i).Pos.Y + 26)
                            MSdrones(i).ShotVel = New Vector2(RNG.Free(-80, 80) / 10, 14)
                        End If
                    Next
                    alive = -3
                ElseIf alive = -3 Then
                    Dim BreakFFS As Boolean = False
                    For i = 0 To MSdrones.Length - 1
                        If MSdrones(i).HP > 0 Then
                            ' Records that at least one large drone still has HP. If none does,
                            ' MSHP is zeroed and the exit sequence begins below.
                            BreakFFS = True
                            MSdrones(i).Shotpos.Y += MSdrones(i).ShotVel.Y
                            MSdrones(i).Shotpos.X -= vel.X
                            MSdrones(i).Shotpos.X += MSdrones(i).ShotVel.X
                            ' All shots start at y 126 and fall 14 per tick, so they pass 900
                            ' together after 56 ticks; returning to 0 makes the next tick start a
                            ' new charge.
                            If (MSdrones(i).Shotpos.Y > 900) Then
                                alive = 0
                            End If
                            If Pos.X - 1 < MSdrones(i).Shotpos.X + 15 And Pos.X + 4 > MSdrones(i).Shotpos.X - 17 And Pos.Y - 2 < MSdrones(i).Shotpos.Y + 22 And Pos.Y + 4 > MSdrones(i).Shotpos.Y - 1 Then
                                ' Damage depends on difficulty, and any other difficulty value
                                ' takes none. A hit also ends the volley.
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
                        End If
                    Next
                    If BreakFFS = False Then MSHP = 0
                ElseIf alive = -4 Then
                    ' Exit sequence: pull Offset toward 0 and the ship's X toward 640 by one pixel
                    ' per tick, plus five more while they are over 50 and 100 away respectively.
                    Explode -= 1
                    If Offset > 0 Then
                        Offset -= 1
                    ElseIf Offset < 0 Then
                        Offset += 1

                    End If
                    If Offset > 50 Then
                        Offset -= 5
                    ElseIf Offset < -50 Then
                        Offset += 5
                    End If
                    If Pos.X > 640 Then
                        Pos.X -= 1
                    ElseIf Pos.X < 640 Then
                        Pos.X += 1
                    End If
                    If Pos.X > 740 Then
                        Pos.X -= 5
                    ElseIf Pos.X < 540 Then
                        Pos.X += 5
                    End If

                    ' Reset each tick, but friction takes 0.1 off before it is applied, so the
                    ' ship climbs 1.9 px per tick; from y 650, getting below 50 takes about 316
                    ' ticks.
                    vel.Y = 2
                    If Pos.Y < 50 Then
                        ' The next screen is added before this one is unloaded by its Name.
                        ScreenManager.AddScreen(New FlyingThroughFS)
                        ScreenManager.UnloadScreen("FS_PhaseII")
                    End If
                End If
                ' Entered once, because setting -4 blocks re-entry. The 51 explosions are
                ' scattered within ±33 by ±26 with a random State.
                If MSHP <= 0 Then
                    If alive > -4 Then
                        alive = -4
                        For i = 0 To Explosions.Length - 1
                            Explosions(i) = New Explodies
                            Explosions(i).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))
                            Explosions(i).State = RNG.Free(0, 2)
                        Next
                    End If
                End If
                ' Checked every tick, whatever the state.
                If PlayerSettings.HP <= 0 Then
                    PlayerSettings.HP = 0
                    ScreenManager.AddScreen(New GameOver)
                    ScreenManager.UnloadScreen("FS_PhaseII")


                End If

            End If
        End Sub

        Public Overrides Sub Draw()

            ' Immediate sorting draws in call order, so later calls layer on top. PointClamp keeps
            ' sprite-sheet pixels sharp when scaled.
            Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
            Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
            For i = 0 To Constants.Dust.Length - 1
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Constants.Dust(i).Pos.X, Constants.Dust(i).Pos.Y, 1, 1), Color.Silver)
            Next
            For i = 0 To Drones.Length - 1
                If Drones(i).Dead = False Then
                    ' Flipped vertically around origin (12.5, 9.5), so Pos is the middle of the
                    ' 25x19 sprite.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(i).Pos.X, Drones(i).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                    ' A red copy is layered over damaged drones at opacity (10 - HP) / 10, e.g.
                    ' 0.6 at HP 4.
                    If Drones(i).HP < 10 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(i).Pos.X, Drones(i).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.Red * ((10 - Drones(i).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                End If
            Next
            ' The effect under each surviving large drone follows the attack state: charge
            ' particles as single red pixels, a muzzle flash while firing, then the shot itself.
            If alive = -1 Then
                For i = 0 To MSdrones.Length - 1
                    If MSdrones(i).HP > 0 Then
                        For c = 0 To MSdrones(i).shotpart.Length - 1
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Offset + MSdrones(i).Pos.X + MSdrones(i).shotpart(c).Pos.X, MSdrones(i).Pos.Y + MSdrones(i).shotpart(c).Pos.Y + 26, 1, 1), Color.Red)
                        Next
                    End If
                Next
            ElseIf alive = -2 Then
                For i = 0 To MSdrones.Length - 1
                    If MSdrones(i).HP > 0 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Pos.X + Offset - 16, MSdrones(i).Pos.Y + 26, 29, 29), New Rectangle(262, 525, 29, 29), Color.Red)
                    End If
                Next
            ElseIf alive = -3 Then
                For i = 0 To MSdrones.Length - 1
                    If MSdrones(i).HP > 0 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Shotpos.X - 16, MSdrones(i).Shotpos.Y, 30, 19), New Rectangle(739, 31, 30, 19), Color.Red)
                    End If
                Next
            End If
            If alive > -4 Then
                For i = 0 To MSdrones.Length - 1
                    If MSdrones(i).HP > 0 Then

                        ' Drawn at twice the 33x26 source size, centred on Pos + Offset. The red
                        ' tint scales with HP lost out of 100, and the shield bubble is the 31x31
                        ' source scaled to 93x93 at half opacity.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Pos.X + Offset, MSdrones(i).Pos.Y, 66, 52), New Rectangle(410, 6, 33, 26), Color.White, 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                        If MSdrones(i).HP < 100 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Pos.X + Offset, MSdrones(i).Pos.Y, 66, 52), New Rectangle(410, 6, 33, 26), Color.Red * ((100 - MSdrones(i).HP) / 100), 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                        If shield Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Pos.X + Offset - 1, MSdrones(i).Pos.Y - 5, 93, 93), New Rectangle(161, 396, 31, 31), New Color(0, 148, 255) * 0.5, 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                    Else
                        ' A drone with no HP left stays on screen as a wreck sprite.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(i).Pos.X + Offset, MSdrones(i).Pos.Y, 66, 52), New Rectangle(736, 2, 36, 28), Color.White, 0, New Vector2(18, 14), SpriteEffects.None, 0)
                    End If
                Next
            Else
                ' After defeat the large drones are no longer drawn, and only the 220x104 hull
                ' sprite at (530 + Offset, 30) remains.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110 + Offset, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
            End If
            For i = 0 To Bullets.Count - 1
                ' Bullets are 1x5 lime streaks rotated to point along their velocity.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 1, 5), New Rectangle(0, 0, 1, 1), Color.Lime, Math.Atan2(-Bullets(i).Vel.X, Bullets(i).Vel.Y), New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
            Next
            If Blazin Then
                ' Raised before the test, so values 1–10 show flame frame 2 and 11–20 frame 1; 20
                ' wraps to 0, giving a 20-draw cycle.
                aminate += 1
                If aminate > 10 Then

                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Else
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                End If
                If aminate > 19 Then
                    aminate = 0
                End If
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If

            If alive > -4 Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, 40, 3), Color.Green)
                ' Fill width is HP / HPmax of 40 px, e.g. 20 px at half health.
                If PlayerSettings.HP > 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, PlayerSettings.HP / PlayerSettings.HPmax * 40, 3), Color.Lime)
            End If
            ' Drawn after the ship, so during the exit climb the ship passes behind this sprite,
            ' which spans y 30 to 134.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110 + Offset, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
            Globals.SpriteBatch.End()
        End Sub
    End Class
End Namespace

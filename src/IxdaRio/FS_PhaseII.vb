' Runs the second boss phase as a screen: the player's ship slides left and right and fires upward
' at an arc of 51 drones. Once no drone is left alive, the shield on four larger boss drones drops
' and they start a repeating charge-and-shoot cycle. Update advances everything in fixed ticks,
' and the field alive holds both the living-drone count and the boss phase, which Draw reads to
' choose what to paint. Horizontal ship speed scrolls the world: drones, bullets and shots are
' shifted directly, while the boss row is drawn through the shared Offset. When no boss drone has
' HP left, the ship is steered to the center and flown off the top before FlyingThroughFS takes
' over; player HP at zero hands over to GameOver.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class FS_PhaseII
    Inherits BaseScreen

    ''' <summary>
    ''' AniTime collects elapsed milliseconds so Update can run its body as a discrete tick. Camera
    ''' stays at the screen center and only anchors the sprite drawn at the top.
    ''' </summary>
    Dim AniTime As Double = 0, Camera As New Vector2(640, 360)

    ''' <summary>
    ''' Pos is the ship's screen position, starting near the bottom middle of the 1280 by 720 view.
    ''' </summary>
    Dim Pos As New Vector2(640, 650), movingout As Integer = 0
    ''' <summary>
    ''' VB array bounds are inclusive, so Drones(50) holds 51 drones; Bullets holds only player
    ''' shots.
    ''' </summary>
    Dim Drones(50) As CDrones, Bullets As List(Of BB2Bullets)
    Dim MSdrones(3) As MSdrone  'MS moveset
    ''' <summary>
    ''' pewcd is the fire cooldown in ticks; aminate counts Draw calls for the engine flame.
    ''' </summary>
    Dim pewcd As Integer = 50, Blazin As Boolean = False, aminate As Integer = 0
    ''' <summary>
    ''' alive doubles as the phase code. Zero or more is the count of living drones taken each tick,
    ''' and a count of 0 drops the shield. Then -1 gathers the charge particles, -2 aims the shots,
    ''' -3 moves them, and -4 is the defeat fly-out. The first tick replaces the starting 20 with a
    ''' real count. vel is in pixels per tick.
    ''' </summary>
    Dim rot As Single, vel As Vector2, alive As Integer = 20, Offset As Integer = 0, OffsetRem As Single = 0
    ''' <summary>
    ''' MSHP is not a sum of boss HP: it starts at 100 and is set to 0 only when the shooting phase
    ''' finds no boss drone left, which triggers the fly-out.
    ''' </summary>
    Dim shield As Boolean = True, Shoot As Boolean = False, MSHP As Integer = 100, MSPOS As Vector2
    ''' <summary>
    ''' Explode counts down during the fly-out; Explosions gets 51 entries when defeat is detected.
    ''' </summary>
    Dim Explode As Integer = 200, Explosions(50) As Explodies

    Sub New()
        Name = "FS_PhaseII" : State = ScreenState.Active
        For z = 0 To Drones.Length - 1
            Drones(z) = New CDrones
            Drones(z).HP = 10
            ' X steps 53.33 pixels per drone from 94, and Y follows a parabola peaking at drone
            ' 10. With the -200 below, drone 10 starts at Y 160, drones 0 and 20 at -240, and
            ' drone 50 at -6240, far above the view.
            Dim Pox As Single = 94 + z * 53.3333333333333333333, Poy As Single = 360 - (Math.Abs(z - 10) ^ 2) * 4
            Drones(z).Pos = New Vector2(Pox, Poy - 200)
            ' Speed is a tenth of RNG.Free(10, 25); roughly half the drones get their cd sign
            ' flipped.
            Drones(z).Vel = RNG.Free(10, 25) / 10 : Drones(z).Dead = False
            If RNG.Free(0, 50) > 25 Then Drones(z).cd *= -1
        Next
        For z = 0 To MSdrones.Length - 1 'MS initializer
            MSdrones(z) = New MSdrone
            ' X goes 210 and 390, then 870 and 1050 with the extra 300 for the last two, leaving a
            ' gap in the middle of the row.
            MSdrones(z).Pos = New Vector2(210 + z * 180, 100) : If z > 1 Then MSdrones(z).Pos.X += 300
            MSdrones(z).Shotpos = MSdrones(z).Pos
            For x = 0 To MSdrones(z).shotpart.Length - 1
                ' Charge particles start scattered up to 50 pixels around the drone and are drawn
                ' back in during phase -1.
                MSdrones(z).shotpart(x) = New Shotparts : MSdrones(z).shotpart(x).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))
            Next : MSdrones(z).HP = 100
        Next
        Bullets = New List(Of BB2Bullets) : Blazin = True : Pos = New Vector2(640, 650)
    End Sub

    ''' <summary>
    ''' Steering and firing are locked once the phase reaches -4. Each held direction adds 0.2 to
    ''' vel.X, against the 0.1 per tick that Update takes away.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If alive > -4 Then
            If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then vel.X -= 0.2
            If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then vel.X += 0.2
            If Input.KeyDown(Keys.Y) And pewcd = 0 Then
                Dim BulTemp As New BB2Bullets
                ' The shot inherits the ship's sideways drift and flies up at 5 plus vel.Y per
                ' tick, starting from the ship's center.
                BulTemp.Vel = New Vector2(vel.X, -5 - vel.Y) : BulTemp.Pos = Pos
                Bullets.Add(BulTemp)
                ' Volume is the sound setting divided by 100, since SoundEffect.Play takes 0 to 1;
                ' pitch and pan stay 0.
                Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
                ' Normal cooldown is 5 ticks, but with more than five shots on screen it becomes
                ' 50.
                If Bullets.Count > 5 Then pewcd = 50 Else pewcd = 5
            End If
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += (GameTime.ElapsedGameTime.TotalMilliseconds)
        ' The body runs once AniTime passes 2 ms, then resets it to zero and drops the leftover,
        ' so there is at most one tick per Update call whatever the frame time.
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
            ' Snaps leftovers under 0.1 to zero so floating-point residue from repeated 0.1 steps
            ' cannot keep the ship creeping.
            If vel.X < 0.1 And vel.X > 0.0 Then vel.X = 0.0
            If vel.Y < 0.1 And vel.Y > 0.0 Then vel.Y = 0.0
            If vel.X > -0.1 And vel.X < 0.0 Then vel.X = 0.0
            If vel.Y > -0.1 And vel.Y < 0.0 Then vel.Y = 0.0

            ' Positive vel.Y moves the ship up the screen. Each clamp also zeroes that axis of
            ' velocity so speed doesn't build up against the edge.
            Pos.X += vel.X : Pos.Y -= vel.Y
            If Pos.X < 0 Then Pos.X = 0 : vel.X = 0
            If Pos.X > 1280 Then Pos.X = 1280 : vel.X = 0
            If Pos.Y < 0 Then Pos.Y = 0 : vel.Y = 0
            If Pos.Y > 720 Then Pos.Y = 720 : vel.Y = 0
            ' Tilt comes from sideways speed against the base forward speed of 5; e.g. vel.X 5
            ' with vel.Y 0 gives 45 degrees.
            rot = Math.Atan2(vel.X, 5 + vel.Y)
            ' Dust streams opposite to the ship's motion to show forward flight.
            For z = 0 To Constants.Dust.Length - 1
                Constants.Dust(z).Fnctn(New Vector2(-vel.X, 5 + vel.Y))
            Next
            ' Resets the count unless a boss phase (negative) is running; the drone loop below
            ' then rebuilds it.
            If alive < 0 Then Else alive = 0
            ' The world scrolls opposite to the player's horizontal speed. Offset is an Integer,
            ' so the fractional part is carried in OffsetRem until it makes a whole pixel.
            OffsetRem -= vel.X : Offset += Math.Truncate(OffsetRem) : OffsetRem -= Math.Truncate(OffsetRem)
            For x = 0 To Drones.Length - 1
                If Drones(x).Dead = False Then
                    Drones(x).AI()
                    Drones(x).Pos.X -= vel.X
                    alive += 1
                    ' A drone passing the band just above the top edge reappears at Y 65 by the
                    ' boss row's center, with Offset keeping it aligned with the scrolled boss
                    ' drones.
                    If Drones(x).Pos.Y > -30 And Drones(x).Pos.Y < -10 Then
                        Drones(x).Pos.X = 644 + Offset : Drones(x).Pos.Y = 65
                    End If
                    ' The ship's box runs from 1 left/up to 4 right/down of Pos; the drone's box
                    ' is 24 by 23. Contact kills the drone and costs 1 plus Difficulty squared,
                    ' e.g. 5 HP at Difficulty 2.
                    If Pos.X - 1 < Drones(x).Pos.X + 12 And Pos.X + 4 > Drones(x).Pos.X - 12 And Pos.Y - 1 < Drones(x).Pos.Y + 14 And Pos.Y + 4 > Drones(x).Pos.Y - 9 Then
                        Drones(x).Dead = True : PlayerSettings.HP = PlayerSettings.HP - (1 + (PlayerSettings.Difficulty ^ 2))
                    End If
                End If
            Next
            Dim hit As Boolean = False
            ' The upper bound is fixed when the loop starts, so after any RemoveAt the loop exits
            ' at once and the remaining shots wait for the next tick.
            For x = 0 To Bullets.Count - 1
                Bullets(x).Behavior()
                Bullets(x).Pos.X -= vel.X
                If Bullets(x).Pos.Y < -50 Or Bullets(x).Pos.X < -50 Or Bullets(x).Pos.X > 1330 Then Bullets.RemoveAt(x) : Exit For
                For y = 0 To Drones.Length - 1
                    If Drones(y).Dead = False Then
                        If Bullets(x).Pos.X - 3 < Drones(y).Pos.X + 12 And Bullets(x).Pos.X + 3 > Drones(y).Pos.X - 12 And Bullets(x).Pos.Y - 1 < Drones(y).Pos.Y + 14 And Bullets(x).Pos.Y + 4 > Drones(y).Pos.Y - 9 Then
                            Drones(y).HP -= PlayerSettings.Damage : Bullets.RemoveAt(x) : hit = True : Exit For
                        End If
                    End If
                Next
                If hit Then Exit For
                Dim hitMS As Boolean = False
                ' Boss drones can only be hit once their shield is down. Their box is 66 by 60
                ' around Pos.X plus Offset, because boss positions are stored unscrolled.
                If shield = False Then
                    For z = 0 To MSdrones.Length - 1
                        If MSdrones(z).HP > 0 Then
                            If Bullets(x).Pos.X - 3 < MSdrones(z).Pos.X + Offset + 33 And Bullets(x).Pos.X + 3 > MSdrones(z).Pos.X + Offset - 33 And Bullets(x).Pos.Y - 1 < MSdrones(z).Pos.Y + 34 And Bullets(x).Pos.Y + 4 > MSdrones(z).Pos.Y - 26 Then
                                MSdrones(z).HP -= PlayerSettings.Damage : Bullets.RemoveAt(x) : hitMS = True : Exit For
                            End If
                        End If
                    Next
                    If hitMS Then Exit For
                End If
            Next
            ' No living drone was counted this tick. The shield comes down for good, and each
            ' surviving boss drone's particles are scattered again for a new charge.
            If alive = 0 Then
                shield = False
                For z = 0 To MSdrones.Length - 1
                    If MSdrones(z).HP > 0 Then
                        For x = 0 To MSdrones(z).shotpart.Length - 1
                            MSdrones(z).shotpart(x).Pos = New Vector2(RNG.Free(-50, 50), RNG.Free(-50, 50))
                        Next
                    End If
                Next
                alive = -1
            ElseIf alive = -1 Then
                ' Phase -1 ends only when every particle of every living boss drone sits at its
                ' own origin after Amination moves it.
                Dim test As Boolean = False
                For z = 0 To MSdrones.Length - 1
                    If MSdrones(z).HP > 0 Then
                        For x = 0 To MSdrones(z).shotpart.Length - 1
                            MSdrones(z).shotpart(x).Amination()
                            If MSdrones(z).shotpart(x).Pos.X <> 0 Or MSdrones(z).shotpart(x).Pos.Y <> 0 Then
                                test = True
                            End If
                        Next
                    End If
                Next
                If test = False Then
                    alive = -2
                End If
            ElseIf alive = -2 Then
                Shoot = True
                For z = 0 To MSdrones.Length - 1
                    If MSdrones(z).HP > 0 Then
                        ' The shot starts 26 pixels below the drone in screen space, with Offset
                        ' added. It falls 14 per tick with a sideways speed of a tenth of
                        ' RNG.Free(-80, 80).
                        MSdrones(z).Shotpos = New Vector2(MSdrones(z).Pos.X + Offset, MSdrones(z).Pos.Y + 26)
                        MSdrones(z).ShotVel = New Vector2(RNG.Free(-80, 80) / 10, 14)
                    End If
                Next
                alive = -3
            ElseIf alive = -3 Then
                ' test records whether any boss drone still lives; if none does, MSHP is set to 0,
                ' which the defeat check below acts on.
                Dim test As Boolean = False
                For z = 0 To MSdrones.Length - 1
                    If MSdrones(z).HP > 0 Then
                        test = True
                        MSdrones(z).Shotpos.Y += MSdrones(z).ShotVel.Y
                        ' Shots live in screen space, so they are shifted by the ship's drift like
                        ' drones and bullets.
                        MSdrones(z).Shotpos.X -= vel.X : MSdrones(z).Shotpos.X += MSdrones(z).ShotVel.X
                        ' A shot below Y 900, or one hitting the ship, sets alive to 0. The next
                        ' tick then goes back through the shield-down branch; the shield is
                        ' already off, so only the particles reset.
                        If MSdrones(z).Shotpos.Y > 900 Then alive = 0
                        If Pos.X - 1 < MSdrones(z).Shotpos.X + 15 And Pos.X + 4 > MSdrones(z).Shotpos.X - 17 And
                           Pos.Y - 2 < MSdrones(z).Shotpos.Y + 22 And Pos.Y + 4 > MSdrones(z).Shotpos.Y - 1 Then
                            ' Damage depends on difficulty; any other Difficulty value costs
                            ' nothing.
                            Select Case PlayerSettings.Difficulty
                                Case 0 : PlayerSettings.HP -= 10
                                Case 1 : PlayerSettings.HP -= 20
                                Case 2 : PlayerSettings.HP -= 25
                                Case 3 : PlayerSettings.HP -= 50
                            End Select : alive = 0
                        End If
                    End If
                Next
                If test = False Then MSHP = 0
            ElseIf alive = -4 Then
                ' Fly-out: Offset and the ship's X are eased back to 0 and 640 by 1 per tick, plus
                ' 5 more while more than 50 or 100 pixels away.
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
                ' vel.Y is set after this tick's decay and movement, so next tick it decays to 1.9
                ' before moving the ship up. The screen changes once the ship is within 50 pixels
                ' of the top.
                vel.Y = 2
                If Pos.Y < 50 Then
                    ScreenManager.AddScreen(New FlyingThroughFS)
                    ScreenManager.UnloadScreen("FS_PhaseII")
                End If
            End If
            If MSHP <= 0 Then
                If alive > -4 Then
                    ' Runs once, as alive leaves the range above -4. Each explosion gets a random
                    ' offset within the boss sprite's size and a state from RNG.Free(0, 2).
                    alive = -4 : For x = 0 To Explosions.Length - 1 : Explosions(x) = New Explodies
                        Explosions(x).Pos = New Vector2(RNG.Free(-33, 33), RNG.Free(-26, 26))
                        Explosions(x).State = RNG.Free(0, 2)
                    Next
                End If
            End If
            ' HP is clamped at 0 before GameOver replaces this screen.
            If PlayerSettings.HP <= 0 Then PlayerSettings.HP = 0 : ScreenManager.AddScreen(New GameOver) : ScreenManager.UnloadScreen("FS_PhaseII")
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Point sampling keeps the scaled sprite-sheet pixels sharp.
        SpriteBatch.Begin(SpriteSortMode.BackToFront, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For z = 0 To Constants.Dust.Length - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(Constants.Dust(z).Pos.X, Constants.Dust(z).Pos.Y, 1, 1), Color.Silver)
        Next
        For z = 0 To Drones.Length - 1
            If Drones(z).Dead = False Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(z).Pos.X, Drones(z).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.White, 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                If Drones(z).HP < 10 Then 'damage tint
                    ' The red overlay grows with damage: its alpha is (10 - HP)/10, so HP 4 gives
                    ' 0.6.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Drones(z).Pos.X, Drones(z).Pos.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.Red * ((10 - Drones(z).HP) / 10), 0, New Vector2(12.5, 9.5), SpriteEffects.FlipVertically, 0)
                End If
            End If
        Next
        ' The branches follow alive. -1 draws each particle as a red pixel around its drone, -2 a
        ' red charge glow below it, and -3 the shot at Shotpos, which already includes Offset.
        If alive = -1 Then      'MS explosions
            For z = 0 To MSdrones.Length - 1
                If MSdrones(z).HP > 0 Then
                    For x = 0 To MSdrones(z).shotpart.Length - 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(Offset + MSdrones(z).Pos.X + MSdrones(z).shotpart(x).Pos.X, MSdrones(z).Pos.Y + MSdrones(z).shotpart(x).Pos.Y + 26, 1, 1), Color.Red)
                    Next
                End If
            Next
        ElseIf alive = -2 Then  'MS charging shot
            For z = 0 To MSdrones.Length - 1
                If MSdrones(z).HP > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Pos.X + Offset - 16, MSdrones(z).Pos.Y + 26, 29, 29), New Rectangle(262, 525, 29, 29), Color.Red)
                End If
            Next
        ElseIf alive = -3 Then  'MS shooting
            For z = 0 To MSdrones.Length - 1
                If MSdrones(z).HP > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Shotpos.X - 16, MSdrones(z).Shotpos.Y, 30, 19), New Rectangle(739, 31, 30, 19), Color.Red)
                End If
            Next
        End If
        If alive > -4 Then      'drawing MS
            For z = 0 To MSdrones.Length - 1
                If MSdrones(z).HP > 0 Then
                    ' The 33 by 26 source is drawn at double size, centered through a source-space
                    ' origin and flipped to face down. The damage tint alpha is (100 - HP)/100.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Pos.X + Offset, MSdrones(z).Pos.Y, 66, 52), New Rectangle(410, 6, 33, 26), Color.White, 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                    If MSdrones(z).HP < 100 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Pos.X + Offset, MSdrones(z).Pos.Y, 66, 52), New Rectangle(410, 6, 33, 26), Color.Red * ((100 - MSdrones(z).HP) / 100), 0, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
                    End If
                    If shield Then 'shield
                        ' The shield is the 31 pixel source tripled to 93, blue at half alpha.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Pos.X + Offset - 1, MSdrones(z).Pos.Y - 5, 93, 93), New Rectangle(161, 396, 31, 31), New Color(0, 148, 255) * (1 / 2), 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                    End If
                Else    'drawing dead MS
                    ' A boss drone with no HP left is drawn as wreckage until the fly-out.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(MSdrones(z).Pos.X + Offset, MSdrones(z).Pos.Y, 66, 52), New Rectangle(736, 2, 36, 28), Color.White, 0, New Vector2(18, 14), SpriteEffects.None, 0)
                End If
            Next
        Else
            ' During the fly-out the boss drones give way to this sprite, the same one drawn again
            ' at the end.
            SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110 + Offset, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
        End If
        For z = 0 To Bullets.Count - 1
            ' Each shot is a 1 by 5 lime line rotated to its velocity.
            SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(z).Pos.X, Bullets(z).Pos.Y, 1, 5), New Rectangle(0, 0, 1, 1), Color.Lime, Math.Atan2(-Bullets(z).Vel.X, Bullets(z).Vel.Y), New Vector2(2.5, 0.5), SpriteEffects.FlipVertically, 0)
        Next
        ' aminate rises once per Draw: counts 1 to 10 show ShipF2, 11 to 20 show ShipF1, then it
        ' wraps to 0, giving a 20-draw flame loop.
        If Blazin Then
            aminate += 1
            If aminate > 10 Then
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
            If aminate > 19 Then aminate = 0
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        If alive > -4 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, 40, 3), Color.Green)
            ' The fill is HP over HPmax of 40 pixels, e.g. 50 of 100 gives 20.
            If PlayerSettings.HP > 0 Then SpriteBatch.Draw(Textures.Null, New Rectangle(Pos.X - 20, Pos.Y + 20, PlayerSettings.HP / PlayerSettings.HPmax * 40, 3), Color.Lime)
        End If
        ' Drawn 220 by 104, the 55 by 26 source at four times size, centered on X 640 plus Offset
        ' and 30 pixels from the top.
        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110 + Offset, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

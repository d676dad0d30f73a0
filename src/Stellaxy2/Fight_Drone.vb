' Runs one side-scrolling fight screen: the player's ship leaves one star, fights a wave of drones
' over a moving starfield, and then flies on to the next star. The constructor scatters stars and
' drones. Update runs the simulation in steps of more than 10 ms: first a warp-in scroll, then
' two-way bullet hits, drone death and loot, and finally, once no drones are left, a countdown
' that swaps in the next screen. HandleInput ignores all keys until the warp-in is finished. Draw
' reads the same fields, and the bullet and drone lists are shared fields.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2

Imports Stellaxy2.MusicKeeper
Imports Stellaxy2.Randomz
Namespace Stellaxy2

Public Class Fight_Drone
    Inherits BaseScreen

    ''' <summary>
    ''' X is the index of the star being left, taken from PCInfo.StarNoNe. Y is the index of the
    ''' star being reached; it tints that star and is written back to PCInfo.StarNoNe when the fight
    ''' ends.
    ''' </summary>
    Public Shared stors As New Point(0, 0)

    ''' <summary>
    ''' Milliseconds gathered since the last step; Update advances the scene only after more than 10
    ''' have built up.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Horizontal scroll of the departing star. Input stays locked until this drops below -1500.
    ''' </summary>
    Private offset As Integer = 0
    ''' <summary>
    ''' Scroll speed for each step. It ramps to 20 during warp-in, drops to 5 while fighting, and is
    ''' forced to 20 once every drone is gone.
    ''' </summary>
    Dim sped As Integer = 1
    ''' <summary>
    ''' A VB upper bound of 1000 gives 1001 star rectangles.
    ''' </summary>
    Private sters(1000) As Rectangle

    Public Shared player As Vector2
    ''' <summary>
    ''' Shots fired by the player; they are checked against drones.
    ''' </summary>
    Public Shared Bullets As List(Of Shot)
    ''' <summary>
    ''' Enemy shots; they are checked against the player's ship.
    ''' </summary>
    Public Shared Bulletz As List(Of Shot)

    ''' <summary>
    ''' Drops by one each step. Firing needs a value below zero and resets it to 20, so shots are at
    ''' least 21 steps apart.
    ''' </summary>
    Dim cooldown As Integer = 200

    Public Shared Emenies As List(Of Drone)

    Dim shipspeed As Single = 4

    ''' <summary>
    ''' X is a brightness that bounces between 220 and 255. Y is the direction flag: 1 means
    ''' falling, 0 means rising.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    ''' <summary>
    ''' X offset of the arriving star. It shrinks only when no drones remain, and the fight ends
    ''' once it goes below zero.
    ''' </summary>
    Dim holdback As Integer = 8200

    ''' <summary>
    ''' Hit-flash timer set to 100 on a hit. It counts down on every Update call, not once per step,
    ''' and Draw tints the ship red on its odd values.
    ''' </summary>
    Dim gothit As Integer = 0

    Public Sub New()
        Me.Name = "Fight_Drone"

        Me.State = ScreenState.Active


        stors.X = PCInfo.StarNoNe

        player = New Vector2(0, 0)
        ' Stars are scattered over a 1280x720 area.
        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(GetRandom(0, 1280), GetRandom(0, 720), 1, 1)
        Next

        Bullets = New List(Of Shot)
        Bulletz = New List(Of Shot)

        Emenies = New List(Of Drone)
        ' The loop runs from 0, so it makes one more drone than the number RNG.Free returns.
        For i As Integer = 0 To RNG.Free(20, 40)
            Dim Ministry As New Drone()
            ' Drones start far to the right of the 1280-wide starfield.
            Ministry.Pos = New Vector2(RNG.Free(2000, 8000), RNG.Free(0, 680))
            Emenies.Add(Ministry)
            ' Each pass adds exactly one drone, so index i is the drone just added.
            Emenies(i).Init()
        Next

    End Sub
    Public Overrides Sub HandleInput()
        ' The empty branch blocks both movement and firing until the warp-in scroll has carried
        ' offset past -1500.
        If offset >= -1500 Then

        Else
            If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
                ' Each bound is checked before the 4-pixel step is taken, so the ship can pass a
                ' limit by less than one step. For example, Y = -328 moves to -332.
                If player.Y > -330 Then player.Y -= shipspeed
            End If
            If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                If player.X > -600 Then player.X -= shipspeed
            End If
            If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
                If player.Y < 330 Then player.Y += shipspeed
            End If
            If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                If player.X < 400 Then player.X += shipspeed
            End If

            If Input.KeyPressed(Keys.Y) And cooldown < 0 Then
                cooldown = 20
                Dim Bullet As New Shot
                ' The shot spawns 22 pixels right of the ship's centre, in screen coordinates.
                Bullet.Pos = New Vector2(GameSize.X / 2 + 22 + player.X, GameSize.Y / 2 + player.Y)
                Bullets.Add(Bullet)
                ' The settings value is divided by 100 to give the volume for SoundEffect.Play.
                ' Pitch and pan are left neutral.
                Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If
        End If
    End Sub

    Public Overrides Sub Update()
        ' Setting AniTime back to 0 drops the spare time, so each call runs at most one step.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds()

        If AniTime > 10 Then
            AniTime = 0
            cooldown -= 1

            ' Ping-pong: brightness rises to 255, then falls to 220, then rises again.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If

            If brightness.X >= 255 Then brightness.Y = 1
            If brightness.X <= 220 Then brightness.Y = 0

            ' The subtracted amounts ramp 1, 2, …, 20 (210 in total) and then stay at 20. At -1490
            ' the test still passes, so offset ends at -1510. That lands in the ElseIf branch,
            ' which sets the speed to 5 and unlocks input.
            If offset > -1500 Then
                offset -= sped
                sped += 1
                If sped > 20 Then sped = 20
            ElseIf offset < -1500 Then
                sped = 5
            End If

            ' After GameOver is queued, the rest of this step still runs.
            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                Fight.Stop()
                ScreenManager.AddScreen(New GameOver())
                Tutorial.fighting = False
                ScreenManager.UnloadScreen("Fight_Drone")
            End If


            ' At speed 20, holdback goes from 8200 to exactly 0 after 410 steps, so the switch
            ' happens on step 411.
            If Emenies.Count = 0 Then
                sped = 20
                holdback -= sped
                If holdback < 0 Then
                    Fight.Stop()
                    SS.Pitch = 0
                    SS.Play()
                    Tutorial.fighting = False
                    Select Case PCInfo.StarName
                        Case "Sun"
                            ScreenManager.AddScreen(New SunSS())
                            ScreenManager.UnloadScreen("Fight_Drone")
                        Case Else
                            ScreenManager.AddScreen(New StarModule())
                            ScreenManager.UnloadScreen("Fight_Drone")
                    End Select
                    PCInfo.StarNoNe = stors.Y
                End If

            End If

            ' Stars stretch to speed+1 wide and move sped-1 pixels left, so they stand still at
            ' speed 1. Stars that leave on the left reappear just past the right edge.
            For i As Integer = 0 To sters.Length - 1
                sters(i).Width = sped + 1
                sters(i).X -= sped - 1
                If sters(i).X < 0 Then sters(i).X = GetRandom(1281, 1300)
            Next

            'FOR BULLETS and boxes
            If Bullets.Count > 0 Then
                ' The loop removes only the first dead shot in each step. It then exits, because
                ' the For bound was fixed at the start and would run past the shortened list. Any
                ' shots after it do not move this step.
                For i As Integer = 0 To Bullets.Count - 1
                    If Not Bullets(i).Dead Then
                        Bullets(i).Move()

                    Else
                        Bullets.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
            If Bulletz.Count > 0 Then
                For i As Integer = 0 To Bulletz.Count - 1
                    Bulletz(i).Move()

                    ' The ship is drawn rotated 90°, so its texture height serves as the
                    ' horizontal hit span and its width as the vertical half-span, both measured
                    ' from screen centre plus the player offset.
                    If Bulletz(i).Pos.X < GameSize.X / 2 + PCInfo.Ship.Height + player.X And Bulletz(i).Pos.X > GameSize.X / 2 + player.X Then
                        If Bulletz(i).Pos.Y < GameSize.Y / 2 + player.Y + PCInfo.Ship.Width And Bulletz(i).Pos.Y > GameSize.Y / 2 + player.Y - PCInfo.Ship.Width Then
                            gothit = 100
                            ' Damage per hit is 5, 10, 20 or 40 by difficulty. Any other
                            ' difficulty value does no damage.
                            Select Case PlayerSettings.Difficulty
                                Case 0
                                    PlayerSettings.HP -= 5
                                Case 1
                                    PlayerSettings.HP -= 10
                                Case 2
                                    PlayerSettings.HP -= 20
                                Case 3
                                    PlayerSettings.HP -= 40
                            End Select
                            ' At most one enemy shot can land per step. Shots after it do not move
                            ' this step.
                            Bulletz.RemoveAt(i)
                            Exit For
                        End If
                    End If
                Next
            End If

            If Emenies.Count > 0 Then
                For i As Integer = 0 To Emenies.Count - 1
                    If Emenies(i).HP > 0 Then
                        Emenies(i).AI()
                        If Bullets.Count > 0 Then
                            For j As Integer = 0 To Bullets.Count - 1
                                ' The 38x50 box matches the drone sprite, which is drawn at twice
                                ' its 19x25 size.
                                If Bullets(j).Pos.X < Emenies(i).Pos.X + 38 And Bullets(j).Pos.X > Emenies(i).Pos.X Then
                                    If Bullets(j).Pos.Y < Emenies(i).Pos.Y + 50 And Bullets(j).Pos.Y > Emenies(i).Pos.Y Then
                                        Emenies(i).HP -= PlayerSettings.Damage
                                        ' Explode is called on the hit that takes HP to zero or
                                        ' below, so the explosion starts at once.
                                        If Emenies(i).HP <= 0 Then Emenies(i).Explode()
                                        Bullets.RemoveAt(j)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' Covers drones whose HP reached zero without going through the hit path
                        ' above.
                        If Emenies(i).Explosions Is Nothing Then Emenies(i).Explode()

                        If Emenies(i).deathcd > 0 Then
                            Emenies(i).deathcd -= 1
                        End If
                        Emenies(i).exploding()
                        ' When its death timer runs out, the drone is removed and pays out money
                        ' and a random amount of one of four ore types. The loop then exits for
                        ' the same stale-bound reason, so later drones skip their AI this step.
                        If Emenies(i).deathcd <= 0 Then
                            Emenies.RemoveAt(i)
                            Dim reward As Integer = RNG.Free(50, 400)
                            GUI.moneyschange += reward
                            PlayerSettings.Moneys += reward
                            PlayerSettings.Ores(RNG.Free(0, 3)) += RNG.Free(5, 20)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        If gothit > 0 Then gothit -= 1
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Dim a As Integer
        For i As Integer = 0 To sters.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, sters(i), Color.White)
        Next

        ' A 62x62 source region is scaled five times to 310x310 and tinted with the departing
        ' star's colour.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset + 500, GameSize.Y / 2 - 155, 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.X).colour)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500 + holdback, GameSize.Y / 2 - 155, 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.Y).colour)
        ' The brightness is mapped to an alpha value. 220^1.2 is about 647, giving an alpha near
        ' 130; 255^1.2 is about 773, giving about 256.
        a = (brightness.X ^ 1.2) - 517
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500 + holdback, GameSize.Y / 2 - 155, 310, 310), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, a))

        ' Once every drone is destroyed, only the bare ship is drawn, at exact screen centre.
        If Emenies.Count > 0 Then
            If gothit Mod 2 = 1 And gothit > 0 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.Red, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

            Else
                ' The engine flame follows the brightness pulse: none above 245, the first frame
                ' from 236 to 245, and the second frame at 235 or below.
                If brightness.X > 245 Then
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                ElseIf brightness.X > 235 Then
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Else
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                End If
            End If

            ' Health bar: a 50-pixel green back with a lime fill of HP/2 pixels, so an HP of 100
            ' fills it.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 - PCInfo.Ship.Height + player.X, GameSize.Y / 2 - 55 + player.Y, 50, 3), Color.Green)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 - PCInfo.Ship.Height + player.X, GameSize.Y / 2 - 55 + player.Y, PlayerSettings.HP / 2, 3), Color.Lime)

            If Emenies.Count > 0 Then
                For i As Integer = 0 To Emenies.Count - 1
                    ' Dying drones blink red on odd death-timer values below 200.
                    If Emenies(i).deathcd Mod 2 = 1 And Emenies(i).deathcd < 200 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X, Emenies(i).Pos.Y, 19 * 2, 25 * 2), New Rectangle(491, 0, 19, 25), Color.Red)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X, Emenies(i).Pos.Y, 19 * 2, 25 * 2), New Rectangle(491, 0, 19, 25), Color.White)
                    End If
                    If Emenies(i).HP <= 0 Then

                        For j As Integer = 0 To Emenies(i).Explosions.Length - 1

                            ' The explosion state picks the sprite size: 7x7, 11x11 or 18x16. Any
                            ' other state draws nothing.
                            Select Case Emenies(i).Explosions(j).State
                                Case 0
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X + Emenies(i).Explosions(j).Pos.X, Emenies(i).Pos.Y + Emenies(i).Explosions(j).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White)
                                Case 1
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X + Emenies(i).Explosions(j).Pos.X, Emenies(i).Pos.Y + Emenies(i).Explosions(j).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White)
                                Case 2
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X + Emenies(i).Explosions(j).Pos.X, Emenies(i).Pos.Y + Emenies(i).Explosions(j).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White)
                            End Select

                        Next
                    End If
                Next
            End If

            ' Both shot types are drawn as 10x2 bars: lime for the player's, red for the enemy's.
            If Bullets.Count > 0 Then
                For i As Integer = 0 To Bullets.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 10, 2), Color.Lime)
                Next
            End If
            If Bulletz.Count > 0 Then
                For i As Integer = 0 To Bulletz.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bulletz(i).Pos.X, Bulletz(i).Pos.Y, 10, 2), Color.Red)
                Next
            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2, GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

        End If
        Globals.SpriteBatch.End()

    End Sub

End Class

End Namespace

' Runs the trade-centre hub screen, a row of six doors where the player walks left and right,
' steps into a door to open another screen, or walks off the right edge back to the main menu. The
' constructor paints a random starfield, builds optional player textures, seeds drifting
' background ships and moves the player down onto the floor line at Y 460. HandleInput moves the
' player and starts a door sequence by setting the shared entering value. Update advances one
' animation tick per call, plays the door and depth animation, and switches screens when it ends.
' Draw renders it all from that state; player, entering and openness are Shared, so they carry
' over when this screen is built again.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.DrawLive
Imports Stellaxy2.Fonts
Imports Stellaxy2.Input
Namespace Stellaxy2
Public Class TC_Main : Inherits BaseScreen
    ''' <summary>
    ''' entering is 0 when idle, 1 to 6 while the player walks into door slot entering - 1, and
    ''' negative while walking back out.
    ''' </summary>
    Public Shared entering As Integer = 0
    Public Shared ScrollText As String = "Game Saved! Now on to the news for today!"
    Public Shared ScrollColour As Color = Color.White
    ''' <summary>
    ''' openness runs from 0 to 150 in steps of 2; Draw picks a door frame from it in bands of 10.
    ''' </summary>
    Public Shared openness As Integer = 0
    Dim AniTime As Double = 0
    Dim sparks(50) As QuestSparks
    Public Shared starfield As Texture2D
    Dim walking As Integer = 0
    Dim doorsin As Integer = 0
    Dim doorltr As String = ""
    ''' <summary>
    ''' Scroll is the ticker text's x; 1290 starts it just past the right edge of the 1280-wide
    ''' screen.
    ''' </summary>
    Dim Scroll As Integer = 1290
    Dim amination As Integer = 0
    Dim saveanim As Integer = 0
    Public Sub New()
        Name = "TC_Main"
        State = ScreenState.Active
        ' Uses the same steps as the door sequence in reverse: Y +2, Width +1, Height +2.2, which
        ' rounds to +2 on the integer Rectangle. From the default Y 440 that is ten steps, giving
        ' Width 54 and Height 136; from 436, where a door sequence leaves the player, it is
        ' twelve. The loop stops only on exactly 460, so Y must start below 460 by an even amount.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460
        ' Paints the starfield once: a black fill, then 501 single white pixels at random spots
        ' (the loop runs 0 to 500), read back as the texture Draw stretches over the screen.
        starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        Send(starfield)
        Modify(Textures.Null, New Rectangle(0, 0, GameSize.X, GameSize.Y), New Rectangle(0, 0, 1, 1), Color.Black)
        For q = 0 To 500
            Modify(Textures.Null, New Rectangle(RNG.Free(0, GameSize.X), RNG.Free(0, GameSize.Y), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = Retrieve()

        ' Save.Loading is cleared here, so it affects one construction only.
        If Not Save.Loading Then
            Save.n()
        Else
            Save.Loading = False
        End If

        ' GlobalUpdate is added only if not already running, so rebuilding this screen does not
        ' stack copies.
        If Not ScreenManager.Find("GlobalUpdate") Then
            ScreenManager.AddScreen(New GlobalUpdate)
        End If
        ' saveanim drops by one per tick and is the pixel size of a shrinking icon in Draw, so it
        ' lasts 120 ticks.
        saveanim = 120
        ' Builds two 11 by 29 player textures from sprite-sheet regions over a lime fill, then
        ' passes each with lime to Transparancy; Draw overlays them only when this setting is not
        ' "NYET".
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            Send(playertex)
            Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            playertex = Retrieve()
            playertex = Transparancy(playertex, Color.Lime)

            playertexb = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            Send(playertexb)
            Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            playertexb = Retrieve()
            playertexb = Transparancy(playertexb, Color.Lime)
        End If

        For i = 0 To sparks.Length - 1
            sparks(i) = New QuestSparks
        Next
        If entering > 0 Then
            ' PlayerSettings.Sounds / 100 is passed as the volume to SoundEffect.Play, whose
            ' volume runs from 0 to 1.
            Sounds.DoorClose.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        ScreenManager.UnloadScreen("Loading")
        ' Starting closed also means a negative entering returns to 0 on the first tick of Update.
        openness = 0
        ShipParticles = New List(Of TCship)
        ' Seeds 51 ships at y 400 to 720, each rising about 1 to 3 pixels per tick (RNG.Free(-30,
        ' -10) / 10), with a type from 0 to 6 that Draw switches on.
        For i = 0 To 50
            Dim temp = New TCship
            temp.Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(400, 720))
            temp.vel = New Vector2(RNG.Free(-10, 10), RNG.Free(-30, -10) / 10)
            temp.type = RNG.Free(0, 6)
            ShipParticles.Add(temp)
        Next i
    End Sub

    Public Overrides Sub HandleInput()
        ' Walking needs Y exactly at 460, so once a door sequence moves Y off that line the player
        ' cannot walk.
        If (KeyDown(Keys.D) Or KeyDown(Keys.Right)) And player.Y = 460 Then
            ' Step size grows with Width: at the floor Width of 54 it is 2 + (54 - 40) / 2 = 9
            ' pixels per call.
            player.X += (2 + ((player.Width - 40) / 2))
            walking = -1
            ' Passing x 1280 leaves the hub: the shared player is reset to its default, trade
            ' music stops and the title and main menu screens replace this one.
            If player.X > 1280 Then
                MusicKeeper.Trade.Stop()
                player = New Rectangle(0, 440, 44, 116)
                ScreenManager.AddScreen(New TitleScreen)
                ScreenManager.AddScreen(New MainMenu)
                MusicKeeper.Mainmenu.Play()
                ScreenManager.UnloadScreen("TC_Main")
            End If
        End If
        ' Left movement is blocked once x is 0 or less, so only the right edge is an exit.
        If (KeyDown(Keys.A) Or KeyDown(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            player.X -= (2 + ((player.Width - 40) / 2))
            walking = -1
        End If
        ' Starts a door only near the floor and when no sequence is running. Door i accepts the
        ' player when its whole width lies strictly between 60 + 200i and 260 + 200i; these
        ' windows touch end to end, so at most one matches. Example: X 300, Width 54 gives 300 >
        ' 260 and 354 < 460, so entering becomes 2.
        If (KeyPressed(Keys.W) Or KeyPressed(Keys.Up) Or KeyPressed(Keys.Enter)) And player.Y > 460 - 20 And entering = 0 Then
            For i = 0 To 5
                If player.X > 60 + (i * 200) And player.X + player.Width < 260 + (i * 200) Then
                    entering = i + 1
                    Sounds.Door.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            Next i
        End If
        If (KeyPressed(Keys.S) Or KeyPressed(Keys.Down)) And player.Y < 440 - 3 Then
        End If
        ' With no horizontal key held walking returns to 0 and Draw shows the idle frame; holding
        ' left at x 0 keeps the walk frames.
        If Not (KeyDown(Keys.A) Or KeyDown(Keys.Left)) And Not (KeyDown(Keys.D) Or KeyDown(Keys.Right)) Then
            walking = 0
        End If
        If KeyPressed(Keys.L) Then
            ' Find stops a second lore book from being added while one is open.
            If Not ScreenManager.Find("Lore Book") Then
                ScreenManager.FreezeAll("Shop Menu")
                ScreenManager.AddScreen(New LoreBook)
            End If
        End If
    End Sub

    Public Overrides Sub Update()
        ' AniTime is reset to 0 rather than reduced, so at most one tick runs per call; all
        ' movement below is per tick.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            If saveanim > 0 Then
                saveanim -= 1
            End If
            ' The ticker moves 3 pixels per tick and restarts at 1290 with a new news line once
            ' its whole width has passed the left edge. Example: a 600-pixel line restarts once
            ' Scroll drops below -600, about (1290 + 600) / 3 = 630 ticks.
            Scroll -= 3
            If Scroll < Quartz.MeasureString(ScrollText).X * -1 Then
                Scroll = 1290
                ScrollText = News_Generic.TradeCentre()
            End If
            ' amination wraps through 0 to 99 and drives the walk frames and the ship's bob in
            ' Draw.
            amination += 1
            If amination = 100 Then
                amination = 0
            End If
            ' Entry runs in three phases. From Y 460 the player shrinks for ten ticks to Y 440
            ' while the door opens 2 per tick, reaching 20; the door then opens alone to 150 by
            ' tick 75; two more steps take Y to 436, and on tick 78 the door's screen opens.
            ' Height -2.2 rounds to -2 on the integer rectangle.
            If entering > 0 Then
                walking = -1
                If player.Y > 460 - 20 Then
                    player.Y -= 2
                    player.Width -= 1
                    player.Height -= 2.2
                End If
                If openness < 150 And player.Y > 439 Then
                    openness += 2
                Else
                    If player.Y > 437 Then
                        player.Y -= 2
                        player.Width -= 1
                        player.Height -= 2.2
                    Else
                        ' Doors 1 to 5 replace this screen and leave entering as it is; door 6
                        ' first resets the shared state and player before switching to Exitin.
                        Select Case entering
                            Case 1
                                ScreenManager.AddScreen(New NewTC_Upgrades)
                                ScreenManager.UnloadScreen("TC_Main")
                            Case 2
                                ScreenManager.AddScreen(New NewTC_Shop)
                                ScreenManager.UnloadScreen("TC_Main")
                            Case 3
                                ScreenManager.AddScreen(New NewTC_Market)
                                ScreenManager.UnloadScreen("TC_Main")
                            Case 4
                                ScreenManager.AddScreen(New ModularShips)
                                ScreenManager.UnloadScreen("TC_Main")
                            Case 5
                                ScreenManager.AddScreen(New NewTC_Repair)
                                ScreenManager.UnloadScreen("TC_Main")
                            Case 6 'EXIT
                                entering = 0
                                walking = 0
                                openness = 0
                                amination = 0
                                player = New Rectangle(0, 440, 44, 116)
                                MusicKeeper.Trade.Stop()
                                MusicKeeper.SS.Pitch = 0.2
                                MusicKeeper.SS.Play()
                                ScreenManager.AddScreen(New Exitin)
                                ScreenManager.UnloadScreen("TC_Main")
                        End Select
                    End If
                End If
            ElseIf entering < 0 Then
                walking = -1
                If player.Y < 460 Then
                    player.Y += 2
                    player.Width += 1
                    player.Height += 2.2
                End If
                If openness > 0 Then
                    openness -= 2
                End If
                If openness = 0 Then
                    entering = 0
                End If
            End If
            ' Same window test as HandleInput; Exit For stops at the first match, and when the
            ' player straddles a window edge doorsin and doorltr keep their previous values.
            For i = 0 To 5
                If player.X > 60 + (i * 200) And player.X + player.Width < 260 + (i * 200) Then
                    doorsin = i + 1
                    Select Case doorsin
                        Case 1
                            doorltr = "Upgrades"
                        Case 2
                            doorltr = "Ore Shop"
                        Case 3
                            doorltr = "Galactic Trade"
                        Case 4
                            doorltr = "Ship Customization"
                        Case 5
                            doorltr = "Repairs"
                        Case 6
                            doorltr = "Exit"
                        Case Else
                            doorltr = ""
                    End Select
                    Exit For
                End If
            Next i

            ' While completequest is positive each spark animates; at 0 they are parked at (640,
            ' 360) with new random velocities of up to about 3.3 horizontally and 1.7 vertically
            ' per tick. Negative values leave them untouched.
            If Quest_Menu.completequest > 0 Then
                For i = 0 To sparks.Length - 1
                    sparks(i).Amination()
                Next
            ElseIf Quest_Menu.completequest = 0 Then
                For i = 0 To sparks.Length - 1
                    sparks(i).Pos = New Vector2(640, 360)
                    sparks(i).vel = New Vector2((RNG.Free(-100, 100)) / 30, (RNG.Free(-100, 100)) / 60)
                Next
            End If
            ' The loop bound is read once; each removal is paired with an Add, so Count stays the
            ' same and the bound stays valid, though the entry that slides into slot i skips this
            ' tick. A ship rising 1 to 3 pixels per tick from y 400 to 720 passes -1000 after
            ' roughly 470 to 1720 ticks.
            For i = 0 To ShipParticles.Count - 1
                ShipParticles(i).Pos += ShipParticles(i).vel
                If ShipParticles(i).Pos.Y < -1000.0F Then
                    ShipParticles.RemoveAt(i)
                    Dim temp = New TCship
                    temp.Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(400, 720))
                    temp.vel = New Vector2(RNG.Free(-10, 10), RNG.Free(-30, -10) / 10)
                    temp.type = RNG.Free(0, 6)
                    ShipParticles.Add(temp)
                End If
            Next
        End If
    End Sub

    Dim playertex, playertexb As Texture2D
    ''' <summary>
    ''' Scale factor for the player ship texture in Draw.
    ''' </summary>
    Dim shipscale As Single = 20
    Dim ShipParticles As List(Of TCship)
    Public Overrides Sub Draw()
        ' Draws back to front in one immediate batch; PointClamp keeps small sprite-sheet regions
        ' sharp when stretched.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend,
                                  SamplerState.PointClamp, DepthStencilState.None,
                                  RasterizerState.CullNone, Nothing, Nothing)
        SpriteBatch.Draw(starfield, New Rectangle(0, 0, GameSize.X, GameSize.Y), Color.White)
        For i = 0 To ShipParticles.Count - 1
            ' Rotation Atan2(vel.X, -vel.Y) is the heading clockwise from straight up: velocity
            ' (0, -2) gives 0 and (1, 0) gives π/2. The origin is the source region's centre, so
            ' Pos marks the ship's centre; types 0, 3 and 5 draw at twice their source size.
            Select Case ShipParticles(i).type
                Case 0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 38, 38), New Rectangle(328, 15, 19, 19), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(9.5, 9.5), SpriteEffects.None, 0)
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 27, 23), New Rectangle(348, 11, 27, 23), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(13.5, 11.5), SpriteEffects.None, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 13, 16), New Rectangle(376, 17, 13, 16), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(6.5, 8), SpriteEffects.None, 0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 38, 36), New Rectangle(390, 14, 19, 18), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(9.5, 9), SpriteEffects.None, 0)
                Case 4
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 20, 31), New Rectangle(511, 1, 20, 31), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(10, 15.5), SpriteEffects.None, 0)
                Case 5
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 38, 38), New Rectangle(411, 33, 19, 19), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(9.5, 9.5), SpriteEffects.None, 0)
                Case 6
                    SpriteBatch.Draw(Textures.SS, New Rectangle(ShipParticles(i).Pos.X, ShipParticles(i).Pos.Y, 9, 21), New Rectangle(439, 32, 9, 21), Color.White, Math.Atan2(ShipParticles(i).vel.X, -ShipParticles(i).vel.Y), New Vector2(4.5, 10.5), SpriteEffects.None, 0)
            End Select
        Next
        ' The ship is drawn at 20 times its texture size, turned a quarter turn about its centre,
        ' centred at GameSize.X minus its scaled width, with y bobbing up to 2 pixels by
        ' Sin(amination / 10).
        SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X - PCInfo.Ship.Width * shipscale, 300 + (Math.Sin(amination / 10) * 2), PCInfo.Ship.Width * shipscale, PCInfo.Ship.Height * shipscale), PCInfo.Ship.Bounds, Color.White, Math.PI * 0.5, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), New Color(211, 211, 211))
        ' The floor's 64 by 64 source is stretched, not tiled, over 1280 by 200.
        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        ' Doors are 150 by 160 at x 60 + 200i, ten times their 15 by 16 source; a running sequence
        ' draws an opening frame over its slot.
        For i = 0 To 5
            SpriteBatch.Draw(Textures.SS, New Rectangle(60 + (i * 200), 360, 150, 160), New Rectangle(118, 1105, 15, 16), Color.White)
        Next i
        If entering <> 0 Then
            ' Each band of 10 moves 16 pixels along the sheet; edge values such as 10 take the
            ' earlier case, and everything above 60 shows the last frame, held while openness
            ' climbs to 150.
            Select Case openness
                Case 0 To 10
                    ' The door slot is Abs(entering) - 1. Entering 3 gives slot 2 at x 460, and
                    ' entering -3 gives the same slot.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(134, 1105, 15, 16), Color.White)
                Case 10 To 20
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(150, 1105, 15, 16), Color.White)
                Case 20 To 30
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(166, 1105, 15, 16), Color.White)
                Case 30 To 40
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(182, 1105, 15, 16), Color.White)
                Case 40 To 50
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(198, 1105, 15, 16), Color.White)
                Case 50 To 60
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(214, 1105, 15, 16), Color.White)
                Case Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200), 360, 150, 160), New Rectangle(230, 1105, 15, 16), Color.White)
            End Select
        End If
        ' Signs are four times their 37 by 15 source, one pixel right of each door's x.
        SpriteBatch.Draw(Textures.SS, New Rectangle(61, 290, 148, 60), New Rectangle(118, 1122, 37, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(261, 290, 148, 60), New Rectangle(118, 1138, 37, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(461, 290, 148, 60), New Rectangle(118, 1154, 37, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(661, 290, 148, 60), New Rectangle(156, 1138, 37, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(861, 290, 148, 60), New Rectangle(156, 1122, 37, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(1061, 290, 148, 60), New Rectangle(156, 1154, 37, 15), Color.White)

        ' tempo shifts the player 10 pixels right; the origin of 5.5 source pixels, half the
        ' 11-pixel sprite, pulls it back by half its drawn width, so at Width 54 the sprite is
        ' centred on player.X + 10.
        Dim tempo As Rectangle = New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' Walk frames alternate every 10 ticks of amination.
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, tempo, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, tempo, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(Textures.SS, tempo, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, tempo, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(playertex, tempo, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(playertexb, tempo, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The custom texture starts 4.5 of 11 sprite columns left of tempo.X, one column
            ' inside the sprite's left edge at 5.5, and spans 9 columns and the top 7 of 29 rows;
            ' at Width 54 and Height 136 that is about 44 by 33 pixels.
            SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(tempo.X - (tempo.Width / 11 * 4.5), tempo.Y, tempo.Width / 11 * 9, tempo.Height / 29 * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If
        ' Ticker bar spans y 252 to 280; the text at y 246 and x Scroll is drawn over it.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 252, 1280, 28), New Color(0, 148, 255))

        SpriteBatch.DrawString(Quartz, ScrollText, New Vector2(Scroll, 246), ScrollColour)

        If saveanim > 0 Then
            ' The icon's centre stays at (GameSize.X / 2, GameSize.Y / 6) while its size equals
            ' saveanim, so it shrinks to a point.
            SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - saveanim / 2, GameSize.Y / 6 - saveanim / 2, saveanim, saveanim), New Rectangle(161, 500, 12, 12), Color.White)
        End If
        If Quest_Menu.completequest > 0 Then
            For i = 0 To sparks.Length - 1
                SpriteBatch.Draw(Textures.SS, New Rectangle(sparks(i).Pos.X, sparks(i).Pos.Y, 13, 13), New Rectangle(933, 262, 13, 13), Color.White)
            Next
            ' Banner is four times its 79 by 10 source, centred at x 482.
            SpriteBatch.Draw(Textures.SS, New Rectangle(1280 / 2 - 316 / 2, 340, 316, 40), New Rectangle(867, 276, 79, 10), Color.White)
        End If

        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 720 - 30, 30, 30), New Rectangle(489 + 4, 420 + 4, 10, 10), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - 104, 250, 104, 32), New Rectangle(1326 + 16, 672 + 12, 52, 16), Color.White)
        SpriteBatch.End()
    End Sub

    ''' <summary>
    ''' Shared, so the player's position and size carry across screens; Y 460 is the floor line, and
    ''' Width and Height shrink during door sequences, which also slows walking.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 440, 44, 116)
End Class
End Namespace

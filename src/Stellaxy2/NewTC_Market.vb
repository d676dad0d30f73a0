' A side-scrolling market hallway where the player walks past a row of fourteen doors and can walk
' into the first seven to move to another screen. HandleInput moves the player or scrolls the
' view, and starts or cancels a door entry. Update advances a fixed-step animation tick that
' shrinks the player into the doorway, opens the door, and then swaps screens. Draw paints the
' background, floor, doors, signs and player from that same state. The player rectangle, entering
' and openness are Shared, so they outlive the screen and are reset before each switch. The
' player's Y and size stand for depth: Y 460 is the floor, and smaller values mean the player is
' inside a doorway.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class NewTC_Market
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; it is zeroed rather than reduced, so
    ''' Update advances at most one tick per call.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Built only when PlayerSettings.Streamer is not "NYET"; they are cut-out overlays for the
    ''' normal and the Lore Book idle poses.
    ''' </summary>
    Private playertex, playertexb As Texture2D
    Public Shared starfield As Texture2D
    ''' <summary>
    ''' X is a world position that ignores Scroll, and Y doubles as depth. Because it is Shared,
    ''' every exit path resets it to this starting value before the screen unloads.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)
    ''' <summary>
    ''' 0 means standing; any non-zero value makes Draw cycle the walking frames.
    ''' </summary>
    Private walking As Integer = 0
    ''' <summary>
    ''' 1-based index of the last door span that held the player; nothing clears it, so it keeps the
    ''' previous door while the player stands between doors.
    ''' </summary>
    Private doorsin As Integer = 0
    Private doorltr As String = ""
    ''' <summary>
    ''' Horizontal camera offset in world pixels: a world X is drawn at X - Scroll.
    ''' </summary>
    Private Scroll As Integer = 0
    Private maxscroll As Integer = 1600
    ''' <summary>
    ''' 0 means idle, 1 to 7 means walking into that door, and the negative of a door number means
    ''' backing out of it.
    ''' </summary>
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' Door-opening progress that changes in steps of 2 from 0 up to 150, so it always lands
    ''' exactly on 0 when closing.
    ''' </summary>
    Public Shared openness As Integer = 0
    ''' <summary>
    ''' Tick counter that wraps from 99 to 0. Draw uses it modulo 20 to swap walking frames every 10
    ''' ticks.
    ''' </summary>
    Private amination As Integer = 0
    ''' <summary>
    ''' Lifts every sign above the doors by this many pixels.
    ''' </summary>
    Private gap As Integer = 15

    Public Sub New()
        Name = "NTC_Market"
        State = ScreenState.Active
        ' The starfield is drawn into the texture: a black fill first, then 501 white pixels at
        ' RNG.Free positions within the game size.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, Globals.GameSize.X, Globals.GameSize.Y), New Rectangle(0, 0, 1, 1), Color.Black)
        For e = 0 To 500
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, Globals.GameSize.X), RNG.Free(0, Globals.GameSize.Y), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            ' Filling with lime first and then keying lime out makes every pixel the sprite-sheet
            ' copy leaves uncovered transparent, such as the 29th row of this 11x28 copy.
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)

            playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            playertexb = DrawLive.Retrieve
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If
        ' Starting from the reset Y of 440, ten steps bring the player to the floor at 460. Width
        ' goes from 44 to 54, and height from 116 to 136, because each added 2.2 is rounded back
        ' to a whole 2 on the Integer field.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460
    End Sub
    Public Overrides Sub HandleInput()
        ' Walking is only allowed while standing on the floor at Y 460, which locks movement
        ' during a door walk-in or back-out. The step grows with width: at the floor width of 54,
        ' the step is 2 + 14/2 = 9 pixels.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 + maxscroll And player.Y = 460 Then
            ' Past the screen centre the camera scrolls instead, and the player is pinned at 640 +
            ' Scroll so it stays at mid-screen until Scroll reaches maxscroll.
            If player.X >= 640 + Scroll And Scroll < maxscroll Then
                walking = -1
                Scroll += 2 + (player.Width - 40) / 2
                player.X = 640 + Scroll
            Else
                player.X += 2 + (player.Width - 40) / 2
                walking = -1
            End If
        End If
        ' The mirror of the right-hand case: the camera scrolls back while the player is at or
        ' left of centre and Scroll is still positive.
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            If player.X <= 640 + Scroll And Scroll > 0 Then
                walking = -1
                Scroll -= 2 + (player.Width - 40) / 2
                player.X = 640 + Scroll
            Else
                walking = -1
                player.X -= 2 + (player.Width - 40) / 2
            End If
        End If
        ' Only doors 0 to 6 can be entered, even though the loop runs to 8. The player must lie
        ' strictly inside a door's 200-pixel span: at width 54, the first door accepts X from 61
        ' to 205.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.Enter)) And player.Y > 440 And entering = 0 Then
            For e = 0 To 8
                If e < 7 Then
                    If player.X > 60 + (e * 200) And player.X + player.Width < 260 + (e * 200) Then
                        entering = e + 1
                        Sounds.Door.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                End If
            Next
        End If

        ' Backing out is accepted at any point of the walk-in. Negating keeps the door number for
        ' the draw.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And entering > 0 Then entering *= -1
        ' Clears the walking pose once neither direction key is held.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then walking = 0
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Each tick drives both the animation counter and the door sequence below.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then amination = 0
            If entering > 0 Then
                walking = -1
                ' During the first ten ticks the player recedes from 460 to 440, and the door
                ' opens by 2 per tick alongside, reaching 20.
                If player.Y > 440 Then
                    player.Y -= 2
                    player.Width -= 1
                    player.Height -= 2.2
                End If
                ' Once the player is at 440, the door keeps opening until openness is 150. That
                ' takes 65 more ticks, and only the first 60 units change the door frame.
                If openness < 150 And player.Y > 439 Then
                    openness += 2
                Else
                    ' Two more steps take Y from 440 to 436. At 436 the check fails, and the
                    ' screen switch below runs on the next tick.
                    If player.Y > 437 Then
                        player.Y -= 2
                        player.Width -= 1
                        player.Height -= 2.2
                    Else
                        ' Each case resets entering and the player rectangle before unloading,
                        ' because those Shared values would otherwise carry a half-finished
                        ' walk-in into the next market instance.
                        openness = 0
                        Select Case entering
                            Case 1
                                NewTC_AlienShop.Alien = 0
                                ScreenManager.AddScreen(New NewTC_AlienShop)
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 2
                                NewTC_AlienShop.Alien = 1
                                ScreenManager.AddScreen(New NewTC_AlienShop)
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 3
                                NewTC_AlienShop.Alien = 2
                                ScreenManager.AddScreen(New NewTC_AlienShop)
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 4
                                NewTC_AlienShop.Alien = 3
                                ScreenManager.AddScreen(New NewTC_AlienShop)
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 5
                                ScreenManager.AddScreen(New Character_Customization)
                                ' This is set after the Character_Customization instance is
                                ' created, so it only affects that screen once it reads the value
                                ' later.
                                Character_Customization.Scrn = 1
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 6
                                ScreenManager.AddScreen(New TC_Main)
                                ' The hand-over value is set on the TC_Main screen that was just
                                ' added, before this market unloads.
                                TC_Main.entering = -3
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                            Case 7
                                NewTC_AlienShop.Alien = 4
                                ScreenManager.AddScreen(New NewTC_AlienShop)
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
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
                If openness > 0 Then openness -= 2
                If openness = 0 Then entering = 0
            End If
            ' Labels cover ten door spans. The first span that strictly contains the player wins;
            ' door 10 and above fall to an empty label.
            For e = 0 To 9
                If player.X > 60 + (e * 200) And player.X + player.Width < 260 + (e * 200) Then
                    doorsin = e + 1
                    Select Case doorsin
                        Case 1
                            doorltr = "Djelv Shop"
                        Case 2
                            doorltr = "Ourti Shop"
                        Case 3
                            doorltr = "Vilak Shop"
                        Case 4
                            doorltr = "Ryz Shop"
                        Case 5
                            doorltr = "Player Customization"
                        Case 6
                            doorltr = "Exit"
                        Case 7
                            doorltr = "Science Shop"
                        Case 8
                            doorltr = "Coming Soon"
                        Case 9
                            doorltr = "Under Construction"
                        Case Else
                            doorltr = ""
                    End Select
                    Exit For
                End If
            Next
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        With Globals.SpriteBatch
            ' The background comes from TC_Main's Shared starfield, not the one this screen
            ' builds.
            .Draw(TC_Main.starfield, New Rectangle(0, 0, Globals.GameSize.X, Globals.GameSize.Y), Color.White)
            .Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), Color.LightGray)
            ' Three 1280-wide floor tiles span 3840 world pixels, which is more than the 1280 +
            ' 1600 reachable with full scroll. The middle tile reads the same 64x64 block with a
            ' negative source height.
            .Draw(Textures.SS, New Rectangle(0 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
            .Draw(Textures.SS, New Rectangle(1280 - Scroll, 520, 1280, 200), New Rectangle(194, 1186, 64, -64), Color.White)
            .Draw(Textures.SS, New Rectangle(2560 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
            ' Fourteen doors sit 200 pixels apart from X 60. Doors 8 to 14 use a different sprite,
            ' matching the fact that they can't be entered.
            For e = 0 To 13
                If e > 6 Then
                    .Draw(Textures.SS, New Rectangle(60 + (e * 200) - Scroll, 360, 150, 160), New Rectangle(246, 1105, 15, 16), Color.White)
                Else
                    .Draw(Textures.SS, New Rectangle(60 + (e * 200) - Scroll, 360, 150, 160), New Rectangle(118, 1105, 15, 16), Color.White)
                End If
            Next
            ' Math.Abs keeps the overlay on the same door while backing out, since entering is
            ' only negated. Select Case takes the first matching band, so openness 10 shows the
            ' first frame and anything above 60 shows the last one.
            If entering <> 0 Then
                Select Case openness
                    Case 0 To 10
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(134, 1105, 15, 16), Color.White)
                    Case 10 To 20
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(150, 1105, 15, 16), Color.White)
                    Case 20 To 30
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(166, 1105, 15, 16), Color.White)
                    Case 30 To 40
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(182, 1105, 15, 16), Color.White)
                    Case 40 To 50
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(198, 1105, 15, 16), Color.White)
                    Case 50 To 60
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(214, 1105, 15, 16), Color.White)
                    Case Else
                        .Draw(Textures.SS, New Rectangle(60 + ((Math.Abs(entering) - 1) * 200) - Scroll, 360, 150, 160), New Rectangle(230, 1105, 15, 16), Color.White)
                End Select
            End If
            ' The seven fixed signs sit 1 pixel in from each door and are 2 pixels narrower than
            ' it, which centres them over the door.
            .Draw(Textures.SS, New Rectangle(61 - Scroll, 297 - gap, 148, 60), New Rectangle(118, 1186, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(261 - Scroll, 297 - gap, 148, 60), New Rectangle(156, 1186, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(461 - Scroll, 297 - gap, 148, 60), New Rectangle(118, 1202, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(661 - Scroll, 297 - gap, 148, 60), New Rectangle(156, 1202, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(861 - Scroll, 297 - gap, 148, 60), New Rectangle(156, 1170, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(1061 - Scroll, 297 - gap, 148, 60), New Rectangle(156, 1154, 37, 15), Color.White)
            .Draw(Textures.SS, New Rectangle(1261 - Scroll, 297 - gap, 148, 60), New Rectangle(118, 1170, 37, 15), Color.White)
            For e = 0 To 6
                ' RNG.Fixed is given the sign index e, and picks one of two sign sprites for doors
                ' 8 to 14.
                Select Case RNG.Fixed(0, 1, e, True)
                    Case 0
                        .Draw(Textures.SS, New Rectangle(1261 + 200 + (200 * e) - Scroll, 297 - gap, 148, 60), New Rectangle(118, 1218, 37, 15), Color.White)
                    Case 1
                        .Draw(Textures.SS, New Rectangle(1261 + 200 + (200 * e) - Scroll, 297 - gap, 148, 60), New Rectangle(156, 1218, 37, 15), Color.White)
                End Select
                ' The last sign gets a third sprite drawn on top of the one just chosen.
                If e = 6 Then .Draw(Textures.SS, New Rectangle(1261 + 200 + (200 * e) - Scroll, 297 - gap, 148, 60), New Rectangle(118, 1234, 37, 15), Color.White)
            Next
            ' The player's screen rectangle applies Scroll plus a 10-pixel shift. The 5.5 origin
            ' is half the 11-pixel source width, so each frame is centred on that X.
            Dim playerr As New Rectangle(player.X + 10 - Scroll, player.Y, player.Width, player.Height)
            If walking <> 0 Then
                If amination Mod 20 < 10 Then
                    .Draw(Textures.SS, playerr, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                Else
                    .Draw(Textures.SS, playerr, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                End If
            Else
                ' The standing pose changes while a screen named "Lore Book" is open.
                If Not ScreenManager.Find("Lore Book") Then
                    .Draw(Textures.SS, playerr, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                Else
                    .Draw(Textures.SS, playerr, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                End If
            End If
            ' The overlay uses the pre-cut textures, unless Streamer is "NYET". In that case
            ' IplayerSettings.PlayerTex is stretched over the top seven of the frame's 29 rows
            ' instead.
            If PlayerSettings.Streamer <> "NYET" Then
                If Not ScreenManager.Find("Lore Book") Then
                    .Draw(playertex, playerr, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                Else
                    .Draw(playertexb, playerr, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
                End If
            Else
                ' The width is 9/11 of the player's width, and the X offset is half of that, so it
                ' centres like the origin above. At floor size, 54/11*9 gives 44 pixels wide,
                ' shifted left by 22, and 136/29*7 gives 33 pixels tall.
                .Draw(IplayerSettings.PlayerTex, New Rectangle(playerr.X - ((playerr.Width / 11) * 4.5), playerr.Y, (playerr.Width / 11) * 9, (playerr.Height / 29) * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
            End If
        End With
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

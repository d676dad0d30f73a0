' Runs a market street scene where the player walks left and right past six doorways and can step
' into one. HandleInput moves the player and starts or reverses a door entry by setting the shared
' entering value. Update then animates the entry: it shrinks the player toward the door, widens
' openness, and finally swaps this screen for a shop or the main screen. Draw reads the same
' shared state to render the doors, the opening and the player. Because entering, openness and
' player are Shared, every exit path resets them before unloading.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class NewTC_Market 
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds since the last animation tick; Update zeroes it once it passes 2.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim playertex As Texture2D
    Dim playertexb As Texture2D
    ''' <summary>
    ''' 0 while standing and -1 while moving; Draw picks the walk frames when this is nonzero.
    ''' </summary>
    Dim walking As Integer = 0
    Dim Scroll As Integer = 1290
    ''' <summary>
    ''' Tick counter that cycles from 0 to 99. Draw uses it to alternate the two walk frames every
    ''' 10 ticks.
    ''' </summary>
    Dim amination As Integer = 0
    ''' <summary>
    ''' 0 when idle. A positive value is the door number (1–4 or 6) being walked into; the negated
    ''' value means walking back out of that same door.
    ''' </summary>
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' Width in pixels of the drawn door opening. It moves in steps of 2 between 0 and 150, so the
    ''' exit path's test for exactly 0 is reached.
    ''' </summary>
    Public Shared openness As Integer = 0
    ''' <summary>
    ''' Shared so it survives between instances. The constructor expects Y to be 440 here, because
    ''' its loop steps Y by 2 and stops only on exactly 460.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)


    Public Sub New()
        MyBase.New()
        Me.Name = "NTC_Market"
        Me.State = ScreenState.Active
        ' Builds two 11x29 overlay textures only when the setting is not "NYET". Draw uses the
        ' same test before it uses them.
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            ' Fills the whole canvas with Lime, the colour later handed to Transparancy. Next it
            ' stamps a base body, then a 9x8 head patch at (1,0) chosen by the setting.
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            ' Each case only changes the head patch's source position on the sheet. A value
            ' matching no case keeps the base body alone.
            Select Case PlayerSettings.Streamer
                Case "Kurtjmac"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 293, 9, 8), Color.White)
                Case "ScottManley"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 293, 9, 8), Color.White)
                Case "Markiplier"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 293, 9, 8), Color.White)
                Case "GiantWaffle"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 293, 9, 8), Color.White)
                Case "Sevadus"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 293, 9, 8), Color.White)
                Case "MonotoneTim"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 293 + 9, 9, 8), Color.White)
                Case "Antvenom"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 293 + 9, 9, 8), Color.White)
                Case "NickPontmercy"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(380 + 1, 293 + 9, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 293 + 9, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 293 + 9, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 293 + 9, 9, 8), Color.White)
            End Select
            playertex = DrawLive.Retrieve()
            playertex = DrawLive.Transparancy(playertex, Color.Lime)
            'WALKING
            playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            Select Case PlayerSettings.Streamer
                Case "Kurtjmac"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291, 9, 8), Color.White)
                Case "ScottManley"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291, 9, 8), Color.White)
                Case "Markiplier"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 291, 9, 8), Color.White)
                Case "GiantWaffle"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 291, 9, 8), Color.White)
                Case "Sevadus"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 291 + 9, 9, 8), Color.White)
                Case "MonotoneTim"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291 + 9, 9, 8), Color.White)
                Case "Antvenom"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291 + 9, 9, 8), Color.White)
                Case "NickPontmercy"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(392 + 1, 293 + 2, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 291 + 9, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291 - 9, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291 - 9, 9, 8), Color.White)
            End Select
            playertexb = DrawLive.Retrieve()
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If
        ' Steps the player forward from the doorway line: 10 passes take Y from 440 to 460 and
        ' Width from 44 to 54. Height gains 2 per pass (116+2.2 rounds to 118), ending at 136.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 1 * 2.2
        Loop Until player.Y = 460
    End Sub

    Public Overrides Sub HandleInput()
        ' Horizontal movement is allowed only at Y = 460, so the player is frozen during any door
        ' animation. The right limit is X < 1260.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < (640 * 2 - 20) And player.Y = 460 Then
            ' Speed grows with the player's size. With Width 54 the step is 2 + 7 = 9 pixels.
            player.X += 2 + (player.Width - 40) / 2
            walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            player.X -= 2 + (player.Width - 40) / 2
            walking = -1
        End If
        ' An entry can start only when no other is in progress and the player is not already at
        ' the doorway line.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And player.Y > 440 And entering = 0 Then
            ' Door index 4 is skipped, so entering is never 5. Door i spans x = 60+200i to
            ' 260+200i.
            For i = 0 To 5
                If i <> 4 Then
                    ' The player must fit wholly inside that span. For example, at i = 2 with
                    ' Width 54, X must be from 461 to 605.
                    If player.X > 60 + (i * 200) And player.X + player.Width < 260 + (i * 200) Then
                        entering = i + 1
                        Sounds.Door.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                End If
            Next
        End If
        ' Negating entering reverses the door animation at any point of the walk-in.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And entering > 0 Then
            entering *= -1
        End If
        ' Clears walking when neither horizontal direction is held.
        If (Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left))) And (Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right))) Then
            walking = 0
        End If
    End Sub

    Public Overrides Sub Update()
        ' Accumulates frame time. Any frame longer than 2 ms triggers a tick, so in practice the
        ' animation advances about once per frame.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then
                amination = 0
            End If
            ' Walking in: over the first 10 ticks the player shrinks back to Y 440 while the door
            ' widens by 2 each tick. It reaches 150 after 75 ticks.
            If entering > 0 Then
                walking = -1
                If player.Y > 440 Then
                    player.Y -= 2
                    player.Width -= 1
                    player.Height -= 1 * 2.2
                End If
                ' Once the door is fully open, the else branch takes two more shrink steps (440 to
                ' 438 to 436) so the player walks into the doorway.
                If openness < 150 And player.Y > 439 Then
                    openness += 2
                Else
                    ' At Y 436 this test fails, and the destination screen is chosen.
                    If player.Y > 437 Then
                        player.Y -= 2
                        player.Width -= 1
                        player.Height -= 1 * 2.2
                    Else
                        openness = 0
                        ' The shop cases pass the door number minus 1 as the shop index. Each exit
                        ' resets entering and player before unloading, so the next market instance
                        ' starts from the state the constructor expects.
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
                            ' No action; HandleInput never sets 5.
                            Case 5
                            Case 6
                                ' TC_Main.entering is set to -3 just after the new screen is
                                ' added.
                                ScreenManager.AddScreen(New TC_Main)
                                TC_Main.entering = -3
                                entering = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.UnloadScreen("NTC_Market")
                        End Select
                    End If
                End If
            ElseIf entering < 0 Then
                ' Walking out: the player grows back toward Y 460 while the door closes by 2 each
                ' tick. Reversing from Y 438 takes 11 grow steps; closing a 150 opening takes 75
                ' ticks.
                walking = -1
                If player.Y < 460 Then
                    player.Y += 2
                    player.Width += 1
                    player.Height += 1 * 2.2
                End If
                ' Control returns to idle only once the door is fully shut, even if the player
                ' finished regrowing earlier.
                If openness > 0 Then openness -= 2
                If openness = 0 Then entering = 0
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp,
                          DepthStencilState.Default, RasterizerState.CullNone)
        ' The floor band spans y 520–720 and the wall fills everything above it.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
        Dim size As Integer = 90
        ' Draws six 150x150 doors 200 pixels apart. Index 4 uses a different source tile, matching
        ' the door HandleInput refuses to enter.
        For i = 0 To 5
            If i <> 4 Then SpriteBatch.Draw(Textures.SS, New Rectangle(60 + (i * 200), 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White) Else SpriteBatch.Draw(Textures.SS, New Rectangle(60 + (i * 200), 370, 150, 150), New Rectangle(301, 16, 15, 15), Color.White)
        Next
        If entering <> 0 Then
            ' Abs keeps the same door during both entry and exit. The opening is centred in the
            ' door: entering 3 with openness 100 gives x = 60 + 400 + 75 − 50 = 485 and width 100.
            SpriteBatch.Draw(Textures.SS, New Rectangle(60 + (Math.Abs(entering) - 1) * 200 + (75 - (openness / 2)), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
        End If
        ' The signs sit roughly centred above the enterable doors 0–3 and door 5.
        SpriteBatch.Draw(Textures.SS, New Rectangle(100, 297, 66, 66), New Rectangle(220, 275, 11, 11), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(300, 297, 66, 66), New Rectangle(231, 275, 11, 11), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 297, 66, 66), New Rectangle(242, 275, 11, 11), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(700, 297, 66, 66), New Rectangle(254, 275, 11, 11), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(1100, 300, 70, 60), New Rectangle(309, 32, 7, 6), Color.White)
        ' Shifts the player 10 pixels right of its logical X. The origin of 5.5 source pixels is
        ' applied in every player draw below.
        Dim dis As New Rectangle((player.X + 10), player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' Frame choice: amination mod 20 below 10 gives the first walk frame, otherwise the
            ' second.
            If amination Mod (10 * 2) < (5 * 2) Then
                SpriteBatch.Draw(Textures.SS, dis, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, dis, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The idle pose depends on whether a screen named "Lore Book" is present.
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(Textures.SS, dis, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, dis, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            End If
        End If


        ' The overlay texture is chosen by the presence of "Lore Book", not by walking. It is
        ' drawn at the same rectangle over the base sprite.
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(playertex, dis, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(playertexb, dis, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(44 / 8, 0), SpriteEffects.None, 0)
            End If
        End If
        SpriteBatch.End()
    End Sub

End Class
End Namespace

' Runs the walkable trade-centre hub screen: a character walks along a floor past six doors, and
' pressing up in front of a door plays an enter animation and then swaps this screen for the one
' behind that door. The constructor builds the player sprite and optional overlay textures.
' HandleInput moves the player and sets entering. Update, once per tick, advances the news ticker,
' the save icon, the door and shrink animation, and the quest sparks. Draw renders the result from
' shared and instance state. Several fields are Shared, so their values survive from one TC_Main
' instance to the next.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class TC_Main
    Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Shared player bounds; at Y 460 the player stands on the floor and can walk, and Y 440 is the
    ''' shrunken doorway position.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 440, 44, 116)
    Public Shared ScrollText As String = "Game Saved! Now on to the news for today!"
    Public Shared ScrollColour As Color = Color.Lime
    ''' <summary>
    ''' Current drawn width of the open door in pixels, stepped by 2 between 0 and 150.
    ''' </summary>
    Public Shared openness As Integer = 0
    ''' <summary>
    ''' 0 means idle, 1 to 6 is the door being entered plus one, and a negative value plays the
    ''' door-closing animation.
    ''' </summary>
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' VB arrays take an upper bound, so this holds 51 sparks, indexes 0 to 50.
    ''' </summary>
    Dim sparks(50) As QuestSparks
    ''' <summary>
    ''' Nonzero selects the two-frame walk sprite in Draw; -1 is set while moving or animating.
    ''' </summary>
    Dim walking As Integer = 0
    ''' <summary>
    ''' X position of the ticker text; 1290 starts it just past the right edge of the 1280-wide
    ''' view.
    ''' </summary>
    Dim Scroll As Integer = 1290
    Dim amination As Integer = 0
    Dim saveanim As Integer = 0
    Dim playertex, playertexb As Texture2D
    Public Sub New()
        MyBase.New()
        Name = "TC_Main"
        State = ScreenState.Active

        ' Grows player from the doorway size to floor size in steps of 2. From Y 440 this takes 10
        ' passes and gives width 54 and height 136, because Height is an Integer and 116 + 2.2
        ' rounds back to 118. It only ends if Y lands exactly on 460, so Y must be even and no
        ' more than 460 on entry.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460

        If Save.Loading = False Then
            Save.i()
        Else
            Save.Loading = False
        End If

        ' Size in pixels of the save icon; Update shrinks it by one per tick until it reaches
        ' zero.
        saveanim = 120

        ' Unless the setting is "NYET", two 11x29 overlay textures are composed: playertex for
        ' normal play and playertexb for use while the Lore Book is open.
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            ' Fills the target with lime first, so that Transparancy can later turn every pixel
            ' not covered by the sheet into transparency.
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)

            Select Case PlayerSettings.Streamer
                Case "Kurtjmac"
                    ' Each case pastes a different 9x8 region of the sheet at (1,0), on top of the
                    ' body copied just above.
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
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 302, 9, 8), Color.White)
                Case "Antvenom"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 302, 9, 8), Color.White)
                Case "NickPontmercy"
                    ' This case also replaces the whole body before its 9x8 region is pasted.
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
            End Select

            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)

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
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 300, 9, 8), Color.White)
                Case "MonotoneTim"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 300, 9, 8), Color.White)
                Case "Antvenom"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 300, 9, 8), Color.White)
                Case "NickPontmercy"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(393, 295, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 300, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 282, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 282, 9, 8), Color.White)
            End Select

            playertexb = DrawLive.Retrieve
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)

        End If

        For i As Integer = 0 To sparks.Length - 1
            sparks(i) = New QuestSparks
        Next

        ' A positive entering value left in the Shared field at construction plays the door-close
        ' sound.
        If entering > 0 Then Sounds.DoorClose.Play(PlayerSettings.Sounds / 100, 0, 0)

    End Sub

    Public Overrides Sub HandleInput()
        'walking code
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1280 - 20 And player.Y = 460 Then
            ' Speed scales with size: width 54 gives 2 + (54 - 40) / 2 = 9 pixels per frame.
            ' Walking is only allowed on the floor (Y = 460), and X stays between 0 and 1260.
            player.X += 2 + ((player.Width - 40) / 2) : walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2) : walking = -1
        End If

        ' Only one door can match, because door i spans 60+200i to 260+200i and the player must
        ' fit strictly inside it. For example, X 100 with width 54 fits door 0, so entering
        ' becomes 1.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And player.Y > 440 And entering = 0 Then
            For i As Integer = 0 To 5
                If player.X > 60 + i * 200 And player.X + player.Width < 260 + i * 200 Then
                    entering = i + 1
                    Sounds.Door.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            Next

        End If

        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And player.Y < 437 Then

        End If

        ' walking is cleared only when neither direction is held, so letting go of one key while
        ' still holding the other keeps the walk frames.
        If (Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left))) And (Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right))) Then walking = 0

        ' The Find check stops a second Lore Book from being stacked while one is already open.
        If Input.KeyPressed(Keys.L) = True AndAlso ScreenManager.Find("Lore Book") = False Then
            ScreenManager.FreezeAll("Shop Menu")
            ScreenManager.AddScreen(New LoreBook)
        End If

    End Sub

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Game logic advances at most one tick per frame once more than 2 ms has built up. The
        ' remainder is thrown away instead of carried over, so the animation speed follows the
        ' frame rate.
        If AniTime > 2 Then
            AniTime = 0

            If saveanim > 0 Then saveanim -= 1
            Scroll -= 3
            ' When the text has scrolled fully off the left edge it restarts at the right edge
            ' with a new headline. Text 600 pixels wide restarts after (1290 + 600) / 3 = 630
            ' ticks.
            If Scroll < Fonts.Quartz.MeasureString(ScrollText).X * -1 Then Scroll = 1290 : ScrollText = News_Generic.TradeCentre()
            amination += 1
            ' amination cycles from 0 to 99; Draw switches the walk frame every 10 ticks.
            If amination = 100 Then amination = 0

            If entering > 0 Then
                walking = -1
                ' Starting from Y 460, the player shrinks for 10 ticks while the door opens by 20
                ' pixels. The door then keeps opening at Y 440 until it reaches 150, and after
                ' that Y steps 440 to 438 to 436.
                If player.Y > 440 Then player.Y -= 2 : player.Width -= 1 : player.Height -= 2.2
                If openness < 150 And player.Y > 439 Then
                    openness += 2
                Else
                    If player.Y > 437 Then
                        player.Y -= 2 : player.Width -= 1 : player.Height -= 2.2
                    Else

                        ' Reached once Y is 437 or less, which is 436 from the sequence above.
                        ' Doors 1 to 5 replace this screen with the screen behind that door.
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
                            Case 6
                                ' The exit door first resets the Shared fields, so that a later
                                ' TC_Main starts from the floor with the doors closed. It then
                                ' swaps the music and leaves through Exitin.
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
                ' Reverse of the entering sequence: the player grows back to the floor while the
                ' door closes by 2 per tick, and entering returns to 0 when openness reaches 0.
                If player.Y < 460 Then player.Y += 2 : player.Width += 1 : player.Height += 2.2
                If openness > 0 Then openness -= 2
                If openness = 0 Then entering = 0
            End If


            If Quest_Menu.completequest > 0 Then
                For i As Integer = 0 To sparks.Length - 1
                    sparks(i).Amination()
                Next

            Else
                ' While no quest is complete, the sparks are held at the centre with fresh random
                ' velocities, about ±3.3 horizontally and ±1.7 vertically. This way they burst
                ' outward as soon as completequest turns positive. Negative values take neither
                ' branch.
                If Quest_Menu.completequest = 0 Then
                    For i As Integer = 0 To sparks.Length - 1
                        sparks(i).Pos = New Vector2(640, 360)
                        sparks(i).vel = New Vector2(RNG.Free(-100, 100) / 30, RNG.Free(-100, 100) / 60)
                    Next

                End If

            End If

        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

        Dim space As Integer = 90
        For i As Integer = 0 To 5
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(60 + i * 200, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)
        Next

        If entering <> 0 Then
            ' Centres a door of width openness on the door frame. With entering 2 and openness 50,
            ' the door is drawn at x 310 with width 50, so its centre is at 335, the frame's
            ' centre.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(60 + (Math.Abs(entering) - 1) * 200 + (75 - (openness / 2)), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
        End If

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, 300, 70, 60), New Rectangle(301, 32, 7, 6), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(300, 300, 70, 60), New Rectangle(293, 32, 7, 6), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(472, 315, 126, 45), New Rectangle(217, 410, 25, 9), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(707, 299, 56, 60), New Rectangle(148, 268, 18, 20), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(900, 290, 70, 70), New Rectangle(329, 0, 14, 14), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1100, 300, 70, 60), New Rectangle(309, 32, 7, 6), Color.White)

        ' The sprite's origin of 5.5 source pixels centres it horizontally on tempp.X, which is
        ' offset by 10 from player.X.
        Dim tempp As Rectangle = New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, tempp, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, tempp, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            If ScreenManager.Find("Lore Book") = False Then
                Globals.SpriteBatch.Draw(Textures.SS, tempp, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, tempp, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If

        If PlayerSettings.Streamer <> "NYET" Then
            If ScreenManager.Find("Lore Book") = False Then
                ' The overlay is drawn with the same rectangle and origin as the base sprite, so
                ' that it lines up over it.
                Globals.SpriteBatch.Draw(playertex, tempp, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(playertexb, tempp, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 205, 1280, 28), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Quartz, ScrollText, New Vector2(Scroll, 199), ScrollColour)
        ' Draws a square that shrinks from 120 to 0 pixels, centred at half the game width and one
        ' sixth of its height.
        If saveanim > 0 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - (saveanim / 2), Globals.GameSize.Y / 6 - (saveanim / 2), saveanim, saveanim), New Rectangle(161, 500, 12, 12), Color.White)

        If Quest_Menu.completequest > 0 Then
            For i As Integer = 0 To sparks.Length - 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(sparks(i).Pos.X, sparks(i).Pos.Y, 13, 13), New Rectangle(933, 262, 13, 13), Color.White)
            Next
            ' The quest-complete banner and sparks are drawn only while completequest is positive,
            ' matching the animation branch in Update.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(482, 340, 316, 40), New Rectangle(867, 276, 79, 10), Color.White)
        End If


        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

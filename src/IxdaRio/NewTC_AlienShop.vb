' Runs a side-view shop scene where the player walks toward an alien shopkeeper and can open that
' alien's trade menu. The constructor composes a bordered dialogue box, the alien's script texture
' and optional player overlay textures, then moves the player into place. HandleInput moves the
' player and opens Shop_Menu, Update advances the animation counter, works out whether the player
' is close enough to talk and leaves for NewTC_Market off the left edge, and Draw renders it all
' each frame. Shared fields carry the player rectangle and the chosen alien between screens, so
' the value in Alien must be set before the screen is constructed.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class NewTC_AlienShop
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; Update resets it once it passes 2.
    ''' </summary>
    Private AniTime As Double = 0
    Private Textbox As Texture2D
    Private playertex As Texture2D
    Private playertexb As Texture2D
    ''' <summary>
    ''' Zero when no movement key is held, -1 while one is; Draw uses it only as a zero or non-zero
    ''' flag to pick walking frames.
    ''' </summary>
    Private walking As Integer = 0
    Private Scroll As Integer = 1290
    ''' <summary>
    ''' Frame counter from 0 to 99 that drives the walking and alien animations through Mod.
    ''' </summary>
    Private amination As Integer = 0

    ''' <summary>
    ''' Set by Update while the player overlaps the alien; it gates the dialogue box and the Enter
    ''' key.
    ''' </summary>
    Private talking As Boolean = False
    Private speech As Texture2D
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' Shared, so the position survives between screens; it must start at Y 440 for the
    ''' constructor's entrance loop to end at 460.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 440, 44, 116)
    ''' <summary>
    ''' Picks the shopkeeper variant from 0 to 4 for speech, sprite and menu number; 4 has no speech
    ''' and no sprite.
    ''' </summary>
    Public Shared Alien As Integer = 0

    Sub New()
        Name = "NTC_AlienShop"
        State = ScreenState.Active
        ' Builds a 1280x200 dialogue box by painting into the texture passed to Send: a red fill,
        ' border edges and corners from the sprite sheet, and a white interior.
        Textbox = New Texture2D(Graphics.GraphicsDevice, 1280, 200)
        DrawLive.Send(Textbox)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 8, 8, 184), New Rectangle(211, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 8, 8, 184), New Rectangle(220, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 0, 1264, 8), New Rectangle(220, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 192, 1264, 8), New Rectangle(211, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 8, 8), New Rectangle(193, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 0, 8, 8), New Rectangle(202, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 192, 8, 8), New Rectangle(202, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 192, 8, 8), New Rectangle(193, 429, 8, 8), Color.White)

        DrawLive.Modify(Textures.Null, New Rectangle(8, 8, 1264, 184), New Rectangle(0, 0, 1, 1), Color.White)
        Textbox = DrawLive.Retrieve
        ' Red is turned transparent after composing, so any red fill left uncovered by the border
        ' pieces drops out.
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)
        ' The chosen variant marks its alien entry in DataBase as met and renders its line through
        ' LanguageGen into the speech texture; with Alien 4 speech stays Nothing and Draw never
        ' reads it.
        Select Case Alien
            Case 0
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("Customer! My home we use many 'Shiny Stone', might you provide some for Trade?", 2), 2, Color.Green)
                DataBase.Aliens(2).Interacted = True
            Case 1
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("You will be in disbelief with this product and what it can do for you!", 3), 3, Color.Cyan)
                DataBase.Aliens(3).Interacted = True
            Case 2
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("If you can prove your worthyness I can provide you an FTL drive.", 7), 7, Color.DarkGoldenrod)
                DataBase.Aliens(7).Interacted = True
            Case 3
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("Ayy Homie, I got the hookup for ya!", 8), 8, Color.DarkGoldenrod)
                DataBase.Aliens(10).Interacted = True
            Case 4

        End Select
        ' Overlay textures are built only when Streamer is anything other than "NYET"; Draw checks
        ' the same condition before using them.
        If PlayerSettings.Streamer <> "NYET" Then
            ' Overlay sprite on an 11x29 lime canvas; each setting pastes its own 9x8 head at (1,
            ' 0), and one setting also replaces the 11x28 body.
            playertex = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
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
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 302, 9, 8), Color.White)
                Case "Antvenom"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 302, 9, 8), Color.White)
                Case "NickPontmercy"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
            End Select
            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)
            ' Second overlay, drawn instead of playertex while the Lore Book screen is open, built
            ' with the same lime-keyed method.
            playertexb = New Texture2D(Graphics.GraphicsDevice, 11, 29)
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
        ' Steps the player in from Y 440 to 460 in ten passes, growing width from 44 to 54; height
        ' ends at 136 because each 2.2 step rounds to 2 when stored in the Integer field.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460
    End Sub
    Public Overrides Sub HandleInput()
        ' Moves only once the entrance has finished (Y = 460) and inside X bounds of -40 to 1260.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            ' Step size grows with the sprite width: with width 54 it is 2 + (54 - 40) / 2 = 9
            ' pixels per call.
            player.X += (2 + ((player.Width - 40) / 2))
            walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -40 And player.Y = 460 Then
            player.X -= (2 + ((player.Width - 40) / 2))
            walking = -1
        End If
        ' Walking is cleared only when neither direction is held, so holding a key keeps the
        ' walking frames even where the X bound blocks movement.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
            walking = 0
        End If
        ' Menu number is offset by 3 from the alien index, so Alien 2 opens menu 5; the menu is
        ' pushed on top and this screen stays loaded.
        If Input.KeyPressed(Keys.Enter) And talking = True Then
            Shop_Menu.menunum = 3 + Alien
            ScreenManager.AddScreen(New Shop_Menu())
        End If


    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Logic ticks at most once per frame after more than 2 ms, so the counter advances about
        ' once per frame at normal frame rates.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then amination = 0
            ' Talking needs the player's span to overlap the 1000 to 1100 band where the alien
            ' stands; with width 54, X = 950 gives a right edge of 1004 and counts.
            If player.X < 1100 And player.X + player.Width > 1000 Then
                talking = True
            Else
                talking = False
            End If
            ' Walking off the left edge adds the market screen, passes the negated alien index to
            ' TC_Main.entering, and resets the shared player rectangle to the 440 start that the
            ' next entrance loop needs.
            If player.X < -8 Then
                ScreenManager.AddScreen(New NewTC_Market)
                TC_Main.entering = -1 * Alien
                entering = 0
                player = New Rectangle(0, 440, 44, 116)
                ' The name must match the one set in the constructor for this screen to be
                ' removed.
                ScreenManager.UnloadScreen("NTC_AlienShop")
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.BackToFront, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Floor band below Y 520 and wall above it.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
        If talking Then
            SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            ' The English line is centred at Y 50 by half its measured width, and the alien script
            ' appears below it.
            Select Case Alien
                Case 0
                    SpriteBatch.DrawString(Fonts.Arial_16, "Customer! My home we use many 'Shiny Stone', might you provide some for Trade?", New Vector2(640 - (Fonts.Arial_16.MeasureString("Customer! My home we use many 'Shiny Stone', might you provide some for Trade?").X / 2), 50), Color.Black)
                    ' The script texture is drawn in 1230-pixel slices, one row every 15 pixels.
                    ' The upper bound is the last slice that starts inside the texture, so a width
                    ' of 2000 draws two rows at Y 100 and 115.
                    For y As Integer = 0 To (speech.Width - 1) \ 1230
                        SpriteBatch.Draw(speech, New Rectangle(20, (100 + (y * 15)), 1240, 13), New Rectangle(0 + (y * 1230), 0, 1230, 13), Color.Green)
                    Next
                Case 1
                    SpriteBatch.DrawString(Fonts.Arial_16, "You will be in disbelief with this product and what it can do for you!", New Vector2(640 - (Fonts.Arial_16.MeasureString("You will be in disbelief with this product and what it can do for you!").X / 2), 50), Color.Black)
                    For y As Integer = 0 To (speech.Width - 1) \ 1230
                        SpriteBatch.Draw(speech, New Rectangle(20, (100 + (y * 15)), 1240, 13), New Rectangle(0 + (y * 1230), 0, 1230, 13), Color.DarkCyan)
                    Next
                Case 2
                    SpriteBatch.DrawString(Fonts.Arial_16, "If you can prove your worthyness I can provide you an FTL drive.", New Vector2(640 - (Fonts.Arial_16.MeasureString("If you can prove your worthyness I can provide you an FTL drive.").X / 2), 50), Color.Black)
                    SpriteBatch.DrawString(Fonts.Arial_16, LanguageGen.LangProcedural("If you can prove your worthyness", 7), New Vector2(640 - (Fonts.Arial_16.MeasureString(LanguageGen.LangProcedural("If you can prove your worthyness", 7)).X / 2), 100), Color.DarkGoldenrod)
                    SpriteBatch.DrawString(Fonts.Arial_16, LanguageGen.LangProcedural("I can provide you an FTL drive.", 7), New Vector2(640 - (Fonts.Arial_16.MeasureString(LanguageGen.LangProcedural("I can provide you an FTL drive.", 7)).X / 2), 115), Color.DarkGoldenrod)
                Case 3
                    SpriteBatch.DrawString(Fonts.Arial_16, "Ayy Homie, I got the hookup for ya!", New Vector2(640 - (Fonts.Arial_16.MeasureString("Ayy Homie, I got the hookup for ya!").X / 2), 50), Color.Black)
                    ' Same slicing as the first case, tinted gold.
                    For y As Integer = 0 To (speech.Width - 1) \ 1230
                        SpriteBatch.Draw(speech, New Rectangle(20, (100 + (y * 15)), 1240, 13), New Rectangle(0 + (y * 1230), 0, 1230, 13), Color.DarkGoldenrod)
                    Next
                Case 4

            End Select
        End If
        ' Alien sprite at X 1000, the left edge of the talking band in Update.
        Select Case Alien
            Case 0
                SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 380, 66, 174), New Rectangle(302, 55, 11, 29), Color.White)
            Case 1
                SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 410, 80, 140), New Rectangle(314, 56, 16, 28), Color.White)
            Case 2
                ' Three frames selected by amination Mod 30; values 0 to 10, 11 to 20 and 21 to 29
                ' pick them in turn, so each frame lasts about ten ticks.
                Select Case amination Mod 30
                    Case 0 To 10
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 56, 22, 28), Color.White)
                    Case 11 To 20
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 85, 22, 28), Color.White)
                    Case 21 To 30
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 113, 22, 28), Color.White)
                End Select
            Case 3
                SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 400, 64, 124), New Rectangle(348, 118, 16, 31), Color.White)
            Case 4

        End Select
        ' Counter block drawn after the alien, in front of its lower part.
        SpriteBatch.Draw(Textures.Null, New Rectangle(780, 480, 500, 100), New Color(150, 150, 150))
        ' The origin of 5.5 is half the 11-pixel source width, so each player sprite is centred on
        ' X + 10; with width 54 it spans X - 17 to X + 37.
        Dim playerrep As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' Walking swaps two frames every ten ticks of the counter.
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, playerrep, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, playerrep, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The idle pose changes while a screen named "Lore Book" is open, matching the overlay
            ' choice below.
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(Textures.SS, playerrep, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, playerrep, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        ' The overlay is drawn over the base sprite at the same rectangle and origin, so both stay
        ' aligned.
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(playertex, playerrep, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(playertexb, playerrep, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

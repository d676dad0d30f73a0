' Runs a walk-up shop scene for one of five shopkeepers, chosen by the shared Alien value. The
' constructor builds a bordered dialogue box, the chosen shopkeeper's speech images and optional
' player overlay textures, then grows the shared player rectangle to its floor size. HandleInput
' moves the player, and when Update has flagged the player as standing beside the shopkeeper,
' Enter opens Shop_Menu with a menu number taken from Alien. Update also advances a shared
' animation counter, and when the player walks off the left edge it returns control to
' NewTC_Market and resets the player. Alien must be set before construction, because the
' constructor reads it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media

Namespace Stellaxy2
Public Class NewTC_AlienShop
    Inherits BaseScreen

    ''' <summary>
    ''' Holds elapsed milliseconds. Update advances the animation only after this passes 2, then
    ''' sets it back to 0.
    ''' </summary>
    Private AniTime As Double = 0
    Private Textbox As Texture2D
    Private playertex As Texture2D
    Private playertexb As Texture2D
    ''' <summary>
    ''' Set to -1 while a move key is held and to 0 when none is held; Draw only checks whether it
    ''' is nonzero.
    ''' </summary>
    Dim walking As Integer = 0
    ''' <summary>
    ''' Never changes here. With 1290, the first floor tile spans x -1290 to -10 and the second
    ''' spans -10 to 1270.
    ''' </summary>
    Dim Scroll As Integer = 1290
    ''' <summary>
    ''' Counts 0 to 99, one step per Update tick. Draw takes walk frames from Mod 20 and shopkeeper
    ''' frames from Mod 30.
    ''' </summary>
    Dim amination As Integer = 0
    Dim talking As Boolean = False
    Dim speech As Texture2D
    Dim speech0 As Texture2D

    Public Shared entering As Integer = 0

    ''' <summary>
    ''' Shared across instances. The constructor grows it from this starting size, and Update
    ''' assigns these same values before leaving, so the next construction starts from Y=440.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)
    ''' <summary>
    ''' Only the values 0 to 4 are handled. The constructor, HandleInput and Draw all branch on it,
    ''' so it must not change while the screen is open.
    ''' </summary>
    Public Shared Alien As Integer = 0
    Public Sub New()
        Name = "NTC_AlienShop"
        State = ScreenState.Active

        ' The calls between Send and Retrieve paint into this 1280x200 texture. They lay down a
        ' red fill, 8-pixel edge strips and corners from the sprite sheet, and a white interior,
        ' then red is passed to Transparancy.
        Textbox = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 200)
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
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)

        ' speech0 is the sentence in language 0, drawn in black. speech is the same sentence run
        ' through LangProcedural with the shopkeeper's id. Each case also sets Interacted on that
        ' DataBase.Aliens entry. Case 4 builds only speech0, and Draw case 4 uses only speech0.
        Select Case Alien
            Case 0
                speech0 = LanguageGen.DrawLang("Customer! My home we use many'Shiny Stone',might you provide some for Trade?", 0, Color.Black)
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("Customer! My home we use many 'Shiny Stone', might you provide some for Trade?", 2), 2, Color.Green)
                DataBase.Aliens(2).Interacted = True
            Case 1
                speech0 = LanguageGen.DrawLang("You will be in disbelief with this product and what it can do for you!", 0, Color.Black)
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("You will be in disbelief with this product and what it can do for you!", 3), 3, Color.Cyan)
                DataBase.Aliens(3).Interacted = True
            Case 2
                speech0 = LanguageGen.DrawLang("If you can prove your worthyness,I can provide you an FTL drive.", 0, Color.Black)
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("If you can prove your worthyness I can provide you an FTL drive.", 7), 7, Color.DarkGoldenrod)
                DataBase.Aliens(7).Interacted = True
            Case 3
                speech0 = LanguageGen.DrawLang("Ayy Homie, I got the hookup for ya!", 0, Color.Black)
                speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("Ayy Homie, I got the hookup for ya!", 10), 10, Color.DarkGoldenrod)
                DataBase.Aliens(10).Interacted = True
            Case 4
                speech0 = LanguageGen.DrawLang("Welcome to the science shop!", 0, Color.Black)
        End Select


        ' Overlay textures are built only when Streamer is not "NYET"; otherwise Draw uses
        ' IplayerSettings.PlayerTex. Each 11x29 texture is filled with lime, a sprite is copied on
        ' top, and lime is passed to Transparancy.
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)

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

        ' The body runs before the test, so Y must start an even number of pixels below 460. From
        ' Y=440 it runs 10 times, giving Width 54 and Height 136, since each Height += 2.2 rounds
        ' back to an integer step of 2.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2#
        Loop Until player.Y = 460
    End Sub

    Public Overrides Sub HandleInput()
        ' Movement is allowed only at the grown size (Y=460). The step is 2 + (Width - 40) / 2, so
        ' Width 54 gives 2 + 7 = 9 pixels.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + (player.Width - 40) / 2
            walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -40 And player.Y = 460 Then
            player.X -= 2 + (player.Width - 40) / 2
            walking = -1
        End If
        ' Holding both directions keeps walking at -1 while the two steps cancel out, so the walk
        ' animation plays in place.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
            walking = 0
        End If

        ' Alien 0 to 3 maps to menus 3 to 6, and Alien 4 maps to menu 13. Enter does nothing
        ' unless talking is set.
        If Input.KeyPressed(Keys.Enter) Then
            If talking Then
                If Alien < 4 Then Shop_Menu.menunum = 3 + Alien
                If Alien = 4 Then Shop_Menu.menunum = 13
                ScreenManager.AddScreen(New Shop_Menu)
            End If
        End If

    End Sub
    Public Overrides Sub Update()

        ' Each frame longer than 2 ms produces exactly one tick, so at usual frame rates the
        ' animation advances once per frame.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then amination = 0

            ' Detects overlap with the x band 1000 to 1100. For example, X=960 with Width 54
            ' reaches 1014, so talking is set.
            If player.X < 1100 And player.X + player.Width > 1000 Then
                talking = True
            Else
                talking = False
            End If

            ' The market screen is added, NewTC_Market.entering is set to -Alien, and the player
            ' is reset before this screen unloads itself. The unload name must match the Name set
            ' in the constructor.
            If player.X < -8 Then
                ScreenManager.AddScreen(New NewTC_Market)
                NewTC_Market.entering = -1 * Alien
                entering = 0
                player = New Rectangle(0, 440, 44, 116)
                ScreenManager.UnloadScreen("NTC_AlienShop")
            End If
        End If
    End Sub


    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, so later calls cover earlier ones. PointClamp
        ' keeps scaled sprite-sheet pixels unfiltered.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(TC_Main.starfield, New Rectangle(0, 0, CInt(Globals.GameSize.X), CInt(Globals.GameSize.Y)), Color.White)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), New Color(211, 211, 211))

        ' Two 64x64 sprite-sheet tiles are stretched to 1280x200 each and placed side by side,
        ' offset by Scroll.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(2, 350, 52, 32), New Rectangle(1342, 667, 26, 16), Color.White)

        ' The dialogue box and text appear only while talking. The x offsets differ per shopkeeper
        ' to fit each sentence's width.
        If talking Then
            Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            Select Case Alien
                Case 0
                    Globals.SpriteBatch.Draw(speech0, New Rectangle(260, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
                    Globals.SpriteBatch.Draw(speech, New Rectangle(50, 100, speech.Width, speech.Height), New Rectangle(0, 0, speech.Width, speech.Height), Color.Green)
                Case 1
                    Globals.SpriteBatch.Draw(speech0, New Rectangle(290, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
                    Globals.SpriteBatch.Draw(speech, New Rectangle(50, 100, speech.Width, speech.Height), New Rectangle(0, 0, speech.Width, speech.Height), Color.DarkCyan)
                Case 2
                    Globals.SpriteBatch.Draw(speech0, New Rectangle(320, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
                    Globals.SpriteBatch.Draw(speech, New Rectangle(50, 100, speech.Width, speech.Height), New Rectangle(0, 0, speech.Width, speech.Height), Color.DarkGoldenrod)
                Case 3
                    Globals.SpriteBatch.Draw(speech0, New Rectangle(466, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
                    Globals.SpriteBatch.Draw(speech, New Rectangle(300, 100, speech.Width, speech.Height), New Rectangle(0, 0, speech.Width, speech.Height), Color.DarkGoldenrod)
                Case 4
                    Globals.SpriteBatch.Draw(speech0, New Rectangle(260, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
            End Select
        End If

        Select Case Alien
            Case 0
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 380, 66, 174), New Rectangle(302, 55, 11, 29), Color.White)
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 410, 80, 140), New Rectangle(314, 56, 16, 28), Color.White)
            Case 2
                ' Mod 30 yields 0 to 29, so the last range never reaches 30. Because the counter
                ' wraps at 100, ticks 90 to 99 and then 0 to 10 both show the first frame, which
                ' holds it for 21 ticks.
                Select Case amination Mod 30
                    Case 0 To 10
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 56, 22, 28), Color.White)
                    Case 11 To 20
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 85, 22, 28), Color.White)
                    Case 21 To 30
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 390, 88, 84), New Rectangle(426, 113, 22, 28), Color.White)
                End Select
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 400, 64, 124), New Rectangle(348, 118, 16, 31), Color.White)
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1000, 380, 66, 174), New Rectangle(534, 145, 11, 28), Color.White)
        End Select


        ' A 40x15 sprite-sheet region is drawn at ten times its size.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(780, 420, 400, 150), New Rectangle(262, 1105, 40, 15), Color.White)

        ' The player is drawn 10 pixels right of the logical rectangle. The origin 5.5 is half the
        ' 11-pixel source width, so each sprite is centered on that x.
        Dim Newplayer As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)

        If walking <> 0 Then
            ' Frames swap every 10 ticks, giving a 20-tick walk cycle.
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, Newplayer, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, Newplayer, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The idle frame changes while a screen named "Lore Book" is open, and the overlay
            ' below follows the same test.
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(Textures.SS, Newplayer, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, Newplayer, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If

        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(playertex, Newplayer, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(playertexb, Newplayer, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The custom texture is scaled to 9/11 of the body width, centered, and covers the top
            ' 7/29 of its height. At Width 54 and Height 136, that gives 44 by 33 pixels, starting
            ' about 22 pixels left of Newplayer.X.
            Globals.SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(CInt(Newplayer.X - Newplayer.Width / 11 * 4.5), Newplayer.Y, CInt(Newplayer.Width / 11 * 9), CInt(Newplayer.Height / 29 * 7)), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If


        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' A walkable shop scene where the player character walks left and right past a worker at x 600.
' Standing by the worker shows a dialog box, and Enter then opens Shop_Menu. Walking off the left
' edge switches to TC_Main and unloads this screen. The constructor bakes the textures with
' DrawLive, using Send, then Modify, then Retrieve and Transparancy. The shared player rectangle
' carries position and size between calls and is reset on exit.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class NewTC_Upgrades
    Inherits BaseScreen
    ''' <summary>
    ''' Cleared on exit alongside TC_Main.entering being set to -1.
    ''' </summary>
    Public Shared entering As Integer = 0
    Dim AniTime As Double = 0 'time between frames, otherwise it goes too fast
    Dim Textbox As Texture2D
    Dim playertex As Texture2D, playertexb As Texture2D
    Dim speech0 As Texture2D, speech1 As Texture2D
    Dim walking As Integer = 0 'allow the person to face in the direction of travel, and animate the legs
    Dim Scroll As Integer = 1290 'the normal position is almost on the right of the screen
    Dim amination As Integer = 0
    ''' <summary>
    ''' Shared, so its value outlives the screen. The constructor's growth loop needs Y at 440 on
    ''' entry.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 440, 44, 116)
    Dim talking As Boolean = False
    Sub New()
        Name = "NTC_Upgrade"
        State = ScreenState.Active

        'dialog
        Textbox = New Texture2D(Graphics.GraphicsDevice, 1280, 200)
        ' Fills the box with red and draws eight 8-pixel border pieces from the sheet. It then
        ' whitens the inside and turns the leftover red into transparency.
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

        ' Set before any Shop_Menu is created by pressing Enter.
        Shop_Menu.menunum = 1

        'player
        If PlayerSettings.Streamer <> "NYET" Then
            ' Baked with a lime fill that is then keyed out. Draw uses these only when Streamer is
            ' not "NYET".
            playertex = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)

            playertexb = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            playertexb = DrawLive.Retrieve
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)


        End If
        'big scroll of doom
        Do
            ' The body runs before the test, so Y must start 460 minus a positive even number.
            ' From 440 it loops 10 times: Width 44→54, and Height adds 118.2 rounded to 118 each
            ' time, 116→136.
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460
        speech0 = LanguageGen.DrawLang("Welcome! I was installed by the 'Order of the Ealamiun'", 0, Color.Black)
        speech1 = LanguageGen.DrawLang("to provide Universally Legal Modifications to your vehicles.", 0, Color.Black)
    End Sub


    Public Overrides Sub HandleInput()

        ' Movement is allowed only once the growth loop has set Y to 460. With Width 54 a step is
        ' 2+(54-40)/2 = 9 pixels per call.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + (player.Width - 40) / 2
            walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -10 And player.Y = 460 Then
            player.X -= 2 + (player.Width - 40) / 2
            walking = -1
        End If

        ' With both directions released the Draw pose returns to idle.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then walking = 0

        ' Opens the shop only while Update reports the player beside the worker.
        If Input.KeyPressed(Keys.Enter) And talking Then ScreenManager.AddScreen(New Shop_Menu)

    End Sub
    Public Overrides Sub Update()
        ' Ticks are counted only after more than 2 ms has built up, so animation speed does not
        ' depend on the frame rate.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' Keeps amination within 0 to 99 for the Mod 20 walk cycle and the sine bobbing.
            If amination = 100 Then
                amination = 0
            End If
            ' Overlap test against the 600–700 strip. With Width 54, X from 547 to 699 counts as
            ' talking.
            If player.X < 600 + 100 And player.X + player.Width > 600 Then
                talking = True
            Else
                talking = False
            End If

            ' The left limit in HandleInput lets a 9-pixel step carry X below -8. For example,
            ' X=-5 becomes -14, which triggers the exit.
            If player.X < -8 Then
                ScreenManager.AddScreen(New TC_Main())
                TC_Main.entering = -1
                NewTC_Upgrades.entering = 0
                ' Resets the shared rectangle so the next constructor's growth loop starts again
                ' from Y 440.
                NewTC_Upgrades.player = New Rectangle(0, 440, 44, 116)
                ' The name must match the one set in the constructor.
                ScreenManager.UnloadScreen("NTC_Upgrade")
            End If

        End If

    End Sub
    Public Overrides Sub Draw()
        'background 
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default,
                          RasterizerState.CullNone, Nothing, Nothing)

        SpriteBatch.Draw(TC_Main.starfield, New Rectangle(0, 0, GameSize.X, GameSize.Y), Color.White)

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), New Color(211, 211, 211))
        ' With Scroll 1290 the two copies sit at -1290 and -10. Only the second one covers the
        ' screen.
        SpriteBatch.Draw(Textures.SS, New Rectangle(-Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)

        '- borders
        SpriteBatch.Draw(Textures.SS, New Rectangle(400, 420, 400, 150), New Rectangle(262, 1105, 40, 15), Color.White)
        '- gate
        SpriteBatch.Draw(Textures.SS, New Rectangle(2, 350, 52, 32), New Rectangle(1342, 667, 26, 16), Color.White)

        'dialog box
        If talking Then
            SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            ' Text textures are tinted black and drawn at their own size inside the box.
            SpriteBatch.Draw(speech0, New Rectangle(375, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
            SpriteBatch.Draw(speech1, New Rectangle(350, 100, speech1.Width, speech1.Height), New Rectangle(0, 0, speech1.Width, speech1.Height), Color.Black)
        End If


        'person doing work on a crate
        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
        ' The sine amplitude is 1, so after rounding to integers the worker and crate move by
        ' about one pixel.
        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)


        '- player
        Dim pb As Rectangle = New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        ' walking is an Integer. -1 counts as True and 0 as False.
        If walking Then
            ' Frames swap every 10 ticks of amination.
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, pb, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, pb, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' A different idle frame is used while a "Lore Book" screen is open.
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(Textures.SS, pb, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, pb, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        ' The overlay is drawn on top of the base sprite above.
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                SpriteBatch.Draw(playertex, pb, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(playertexb, pb, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' Scales PlayerTex to 9/11 of the width and 7/29 of the height, centred on pb.X. With
            ' Width 54 and Height 136 the X offset is about 22, the width 44 and the height 33.
            SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(pb.X - pb.Width / 11 * 4.5, pb.Y, pb.Width / 11 * 9, pb.Height / 29 * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If
        SpriteBatch.End()

    End Sub
End Class
End Namespace

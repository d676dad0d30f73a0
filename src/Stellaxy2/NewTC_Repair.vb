' Runs a walkable repair-station scene where the player moves left and right along a floor between
' a fuel pump and a talking robot. The constructor pre-renders the dialogue box and optional
' overlay sprites and scales the shared player rectangle up to floor size. Update sets the talking
' and fuelupdate flags from the player's horizontal overlap, and HandleInput reads them when Enter
' is pressed to buy fuel or open the shop. Walking off the left edge swaps this screen for TC_Main
' and resets the shared player rectangle, so the next visit's constructor starts from the same
' size.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class NewTC_Repair : Inherits BaseScreen

    Public Shared entering As Integer = 0, player As New Rectangle(0, 440, 44, 116)
    Private AniTime As Double = 0, Textbox As Texture2D, speech0 As Texture2D, walking As Integer = 0,
        playertex As Texture2D, playertexb As Texture2D, Scroll As Integer = 1290, amination As Integer = 0,
        talking As Boolean = False, fuelupdate As Boolean = False

    Public Sub New()
        Name = "NTC_Repair"
        State = ScreenState.Active

        ' The box is built on a red background and red is keyed out afterwards, so only the
        ' sprite-sheet border pieces and the white interior stay opaque.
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
        Textbox = DrawLive.Retrieve()
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)

        ' Set before any Shop_Menu is created, so the shop opened from HandleInput shows menu 2.
        Shop_Menu.menunum = 2
        If PlayerSettings.Streamer <> "NYET" Then
            ' Overlay sprites are built only when the Streamer setting differs from "NYET",
            ' matching the same test in Draw, which otherwise uses IplayerSettings.PlayerTex.
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            playertex = DrawLive.Retrieve()
            playertex = DrawLive.Transparancy(playertex, Color.Lime)

            playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            playertexb = DrawLive.Retrieve()
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If

        ' Relies on player starting at Y 440, which Update restores on exit: ten steps reach 460,
        ' growing Width 44 to 54 and Height 116 to 136, since each 118.2-style sum rounds to the
        ' integer field, adding 2.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460

        speech0 = LanguageGen.DrawLang("Welcome! I was installed by the 'Order of the Ealamiun' to provide basic ship repairs!", 0, Color.Black)
    End Sub

    Public Overrides Sub HandleInput()
        ' Movement is allowed only at floor height Y 460. The step grows with width: at Width 54
        ' it is 2 + 14/2 = 9 pixels per call.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += (2 + (player.Width - 40) / 2)
            walking = -1
        End If
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -10 And player.Y = 460 Then
            player.X -= (2 + (player.Width - 40) / 2)
            walking = -1
        End If

        ' Fuel takes priority over the shop when both zones overlap. The price is one unit of
        ' money per missing unit of fuel, and nothing happens if the player cannot afford a full
        ' tank.
        If Input.KeyPressed(Keys.Enter) Then
            If fuelupdate Then
                If PlayerSettings.Moneys >= PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel Then
                    PlayerSettings.Moneys -= PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel
                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            ElseIf talking Then
                ScreenManager.AddScreen(New Shop_Menu)
            End If
        End If

        ' walking is cleared only when every movement key is released, so Draw keeps the walk
        ' cycle while any one is held.
        If Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.D) And Not Input.KeyDown(Keys.Right) Then walking = 0
    End Sub

    Public Overrides Sub Update()
        ' Game logic advances in ticks whenever more than 2 ms have accumulated, so tick rate
        ' follows frame rate rather than a fixed clock.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' amination cycles 0 to 99 and drives both the robot's bobbing and the walk-frame swap
            ' in Draw.
            If amination = 100 Then amination = 0
            ' The range 1080 to 1116 is where Draw places the robot, so any overlap with it starts
            ' the conversation.
            If player.X < 1116 And player.X + player.Width > 1080 Then
                talking = True
            Else
                talking = False
            End If
            ' The range 150 to 320 matches the fuel pump sprite drawn at X 150 with width 170.
            If player.X < 320 And player.X + player.Width > 150 Then
                fuelupdate = True
            Else
                fuelupdate = False
            End If
            ' The player rectangle is reset before unloading so the next constructor can grow it
            ' from Y 440 again. The unload name matches the Name set in the constructor.
            If player.X < -8 Then
                ScreenManager.AddScreen(New TC_Main)
                TC_Main.entering = -5
                entering = 0
                player = New Rectangle(0, 440, 44, 116)
                ScreenManager.UnloadScreen("NTC_Repair")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(TC_Main.starfield, New Rectangle(0, 0, Globals.GameSize.X, Globals.GameSize.Y), Color.White)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), New Color(211, 211, 211))
        ' Two floor bands are drawn side by side, offset by Scroll, which this class never changes
        ' from 1290.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 420, 400, 150), New Rectangle(262, 1105, 40, 15), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(2, 350, 52, 32), New Rectangle(1342, 667, 26, 16), Color.White)
        If talking Then
            Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            Globals.SpriteBatch.Draw(speech0, New Rectangle(260, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
        End If

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(150, 340, 170, 180), New Rectangle(128, 518, 17, 18), Color.White)
        If fuelupdate Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(160, 350, 120, 40), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & Math.Round(PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel, 2) & vbCrLf & "Required for refuel.", New Vector2(160, 350), Color.Black)
        End If


        ' Math.Sin stays within -1 to 1, so the robot's head and base move by at most one pixel.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)


        ' The 5.5 origin used below is half of the 11-pixel source width, so each sprite is
        ' centred on X + 10.
        Dim dr As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' Walk frames alternate every 10 ticks, since amination Mod 20 switches between below
            ' and above 10.
            If amination Mod 20 < 10 Then Globals.SpriteBatch.Draw(Textures.SS, dr, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0) Else Globals.SpriteBatch.Draw(Textures.SS, dr, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        Else
            ' A different idle frame is shown while a screen named "Lore Book" is open, and the
            ' overlay below follows the same test.
            If Not ScreenManager.Find("Lore Book") Then Globals.SpriteBatch.Draw(Textures.SS, dr, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0) Else Globals.SpriteBatch.Draw(Textures.SS, dr, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        End If
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then Globals.SpriteBatch.Draw(playertex, dr, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0) Else Globals.SpriteBatch.Draw(playertexb, dr, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        Else
            ' The custom texture spans 9/11 of the player width, shifted left by 4.5/11 to centre
            ' it like the 5.5 origin, and covers the top 7/29 of the height. At width 54 it is
            ' about 44 pixels wide, starting 22 left of dr.X.
            Globals.SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(dr.X - dr.Width / 11 * 4.5, dr.Y, dr.Width / 11 * 9, dr.Height / 29 * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

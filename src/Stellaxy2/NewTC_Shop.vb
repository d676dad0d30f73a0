' Runs the ore shop screen: the player figure walks along a floor between two floating chests, and
' a dialogue box appears while the figure overlaps either chest, where Enter then opens Shop_Menu
' on top. HandleInput moves the figure and performs the quick sell. Update advances the animation
' counter, decides talking and leaves the shop past the left edge. Draw renders the scene from the
' state those two set. The shared player rectangle carries the position across screens and is
' reset only on that exit.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class NewTC_Shop
    Inherits BaseScreen

    Private AniTime As Double = 0
    Private Textbox As Texture2D
    Private playertex, playertexb As Texture2D
    Private speech0, speech1 As Texture2D
    ''' <summary>
    ''' Shared, so it outlives each instance; the constructor grows it from this size, and the
    ''' left-edge exit restores exactly this value.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' New UP_Bubble(100) gives 101 slots, indices 0 to 100; every slot is rebuilt on each quick
    ''' sell so the coin burst restarts from fresh positions.
    ''' </summary>
    Private Moneys As UP_Bubble() = New UP_Bubble(100) {}

    ''' <summary>
    ''' Set by a quick sell and cleared in Update as soon as any bubble reports Ded; it gates both
    ''' bubble updates and coin drawing.
    ''' </summary>
    Private sellall As Boolean = False

    Public Sub New()
        Name = "NTC_Shop"
        State = ScreenState.Active

        ' The box is filled with red, the frame pieces from the sprite sheet are laid over it, and
        ' then red is the colour handed to Transparancy, so red is what gets treated as the
        ' see-through key.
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

        Shop_Menu.menunum = 0
        ' The custom figure sprites are built only when Streamer is not "NYET", and Draw tests the
        ' same condition before using them.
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
        ' From the starting rectangle this runs ten times: Y goes 440 to 460, Width 44 to 54 and
        ' Height 116 to 136, because Height is an Integer and each sum with 2.2 rounds back to a
        ' whole step of 2.
        Do
            player.Y += 2 : player.Width += 1 : player.Height += 2.2
        Loop Until player.Y = 460

        speech0 = LanguageGen.DrawLang("Welcome! I was installed by the 'Order of the Ealamiun' to buy and sell ores", 0, Color.Black)
        speech1 = LanguageGen.DrawLang("at the Universal Trade Price. Please note that prices are set by the 'Order of the Ealamiun'", 0, Color.Black)
        ' Bubbles start with velocity X in -2..2 and Y in -3..-1 and an offset of 0..50 on each
        ' axis from the card.
        For x As Integer = 0 To Moneys.Length - 1
            Moneys(x) = New UP_Bubble()
            Moneys(x).CREATE(New Vector2(RNG.Free(-2, 2), RNG.Free(-3, -1)), New Vector2(RNG.Free(0, 50), RNG.Free(0, 50)), 50)
        Next
    End Sub

    Private walking As Integer = 0
    Public Overrides Sub HandleInput()
        ' All movement and selling is ignored while Shop_Menu reports itself in use, so the figure
        ' cannot walk away behind the open menu.
        If Shop_Menu.Inuse = False Then
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And
            player.X < 1260 And player.Y = 460 Then
                ' The step scales with the grown width: at Width 54 it is 2 + 7 = 9 pixels per
                ' frame; walking is only allowed once Y has reached 460.
                player.X += 2 + ((player.Width - 40) / 2)
                walking = -1
            End If
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And
            player.X > -40 And player.Y = 460 Then
                player.X -= 2 + ((player.Width - 40) / 2)
                walking = -1
            End If
            ' Walking drops to zero only when neither direction is held, which switches Draw to
            ' the standing frame.
            If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
                walking = 0
            End If

            If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                If PlayerSettings.InInv("Quick-Sell Card") Then
                    For x As Integer = 0 To Moneys.Length - 1
                        Moneys(x) = New UP_Bubble()
                        Moneys(x).CREATE(New Vector2(RNG.Free(-2, 2), RNG.Free(-3, -1)), New Vector2(RNG.Free(0, 50), RNG.Free(0, 50)), 50)
                    Next
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                    For i = 0 To DataBase.OresINDEX.Length - 1
                        ' Each ore count is multiplied by its sale value, so 3 ores worth 10 each
                        ' add 30. The counts are then zeroed, so the sale runs once per key
                        ' press.
                        PlayerSettings.Moneys += PlayerSettings.Ores(i) * DataBase.OresINDEX(i).SValue
                        PlayerSettings.Ores(i) = 0
                    Next
                    sellall = True
                End If
            End If
            ' Enter opens the menu only while the figure overlaps a chest, as decided by the last
            ' Update.
            If Input.KeyPressed(Keys.Enter) And talking = True Then
                ScreenManager.AddScreen(New Shop_Menu)
            End If
        End If
    End Sub

    Private amination As Integer = 0
    Private talking As Boolean = False
    Public Overrides Sub Update()
        ' AniTime is reset to zero rather than reduced, so at most one logic step runs per Update
        ' call once more than 2 ms have gathered.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' Keeps amination in 0..99; Draw uses it for the bobbing sine and the walk-frame
            ' switch.
            If amination = 100 Then
                amination = 0
            End If
            ' Both tests check horizontal overlap with a 36-pixel chest drawn at x 200 or x 1080,
            ' so any part of the figure touching either chest starts the dialogue.
            If player.X < 236 And player.X + player.Width > 200 Then
                talking = True
            ElseIf player.X < 1116 And player.X + player.Width > 1080 Then
                talking = True
            Else
                talking = False
            End If
            ' Past the left edge the shop hands over to TC_Main with entering set to -2, resets
            ' the shared fields so the next visit starts fresh, and unloads itself by the Name
            ' given in the constructor.
            If player.X < -8 Then
                ScreenManager.AddScreen(New TC_Main)
                TC_Main.entering = -2
                entering = 0
                player = New Rectangle(0, 440, 44, 116)
                ScreenManager.UnloadScreen("NTC_Shop")
            End If
            ' Bubbles advance only during a sale; the first one to report Ded ends the burst for
            ' all of them.
            If sellall = True Then
                For i = 0 To Moneys.Length - 1
                    Moneys(i).UPDATE()
                    If Moneys(i).Ded = True Then
                        sellall = False
                    End If
                Next
            End If
        End If
    End Sub

    Private Scroll As Integer = 1290
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)

        Globals.SpriteBatch.Draw(TC_Main.starfield, New Rectangle(0, 0, Globals.GameSize.X, Globals.GameSize.Y), Color.White)


        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 242, 1280, 520), New Color(211, 211, 211))
        ' Two 1280-wide strips are drawn side by side at 0 - Scroll and 1280 - Scroll; with Scroll
        ' at 1290 they span x -1290 to 1270.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - Scroll, 520, 1280, 200), New Rectangle(194, 1122, 64, 64), Color.White)


        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20, 420, 400, 150), New Rectangle(262, 1105, 40, 15), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(830, 420, 400, 150), New Rectangle(262, 1105, 40, 15), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(2, 350, 52, 32), New Rectangle(1342, 667, 26, 16), Color.White)

        If talking = True Then
            Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            Globals.SpriteBatch.Draw(speech0, New Rectangle(230, 50, speech0.Width, speech0.Height), New Rectangle(0, 0, speech0.Width, speech0.Height), Color.Black)
            Globals.SpriteBatch.Draw(speech1, New Rectangle(180, 100, speech1.Width, speech1.Height), New Rectangle(0, 0, speech1.Width, speech1.Height), Color.Black)
        End If

        If PlayerSettings.InInv("Quick-Sell Card") Then
            ' Math.Sin stays within -1..1, so the card bobs by at most one pixel as amination
            ' cycles.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600, 450 + Math.Sin(amination / 6), 58, 58), New Rectangle(1148, 1095, 29, 29), Color.White)
            If sellall = True Then
                For i = 0 To Moneys.Length - 1
                    ' Each coin is placed at the card's bobbing position plus its bubble's Pos, so
                    ' the burst follows the card.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600 + Moneys(i).Pos.X, 450 + Math.Sin(amination / 6) + Moneys(i).Pos.Y, 7, 13), New Rectangle(127, 298, 7, 13), Color.White)
                Next
            End If
        End If

        'Chests
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
        ' The lid piece uses the opposite sign and a different divisor from the chest body, so the
        ' two parts drift slightly out of step.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)


        ' The origin of 5.5 is in source pixels and scales with the destination, so at Width 54
        ' the figure is shifted 27 pixels left, centring it near player.X + 10.
        Dim rec = New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' While walking, the two frames swap every 10 ticks of amination, giving five swaps
            ' per 0..99 cycle.
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, rec, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, rec, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' A screen named "Lore Book" being present switches the standing figure and the custom
            ' sprite to their alternate frames.
            If ScreenManager.Find("Lore Book") = False Then
                Globals.SpriteBatch.Draw(Textures.SS, rec, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, rec, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If

        If PlayerSettings.Streamer <> "NYET" Then
            If ScreenManager.Find("Lore Book") = False Then
                Globals.SpriteBatch.Draw(playertex, rec, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(playertexb, rec, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' PlayerTex is scaled in units of Width/11 and Height/29: at 54 by 136 it is drawn
            ' about 44 wide and 32 tall, starting about 22 pixels left of rec.X, so it covers only
            ' the upper part of the figure.
            Globals.SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(rec.X - ((rec.Width / 11) * 4.5), rec.Y, (rec.Width / 11) * 9, (rec.Height / 29) * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

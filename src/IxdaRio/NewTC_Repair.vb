' Runs a side-view repair stop where the player walks left and right, buys fuel at a pump, or
' opens the shop beside a floating figure. The constructor composes the dialogue-box and overlay
' textures, then grows the shared player rectangle to its floor size. HandleInput moves the player
' and handles Enter using the zone flags that Update recomputes on each tick. Update also leaves
' for TC_Main past the left edge, resetting the shared rectangle. Draw paints the room and picks
' frames from the same tick counter and flags.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class NewTC_Repair
    Inherits BaseScreen
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' Shared, so it keeps its position and size between instances; the constructor's growth loop
    ''' expects it in this starting state, which the exit branch in Update restores.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)
    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; Update clears it on each tick instead
    ''' of carrying the remainder forward.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim Textbox As Texture2D
    ''' <summary>
    ''' Nonzero while a move key is held; it holds -1, which Draw's If treats as True.
    ''' </summary>
    Dim walking As Integer = 0
    Dim playertex As Texture2D
    Dim playertexb As Texture2D
    Dim Scroll As Integer = 1290
    ''' <summary>
    ''' Tick counter that cycles 0 to 99; Draw uses it for the walk frames and the bobbing offsets.
    ''' </summary>
    Dim amination As Integer = 0
    Sub New()
        MyBase.New()
        Name = "NTC_Repair"
        State = ScreenState.Active

        ' The dialogue box is composed in four steps: fill it with red, stamp 8x8 atlas tiles for
        ' the edges and corners, fill the inside with white, then pass red to Transparancy as the
        ' key colour.
        Textbox = New Texture2D(Graphics.GraphicsDevice, 1280, 200)
        DrawLive.Send(Textbox)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
        ' Edge tiles are stretched along the border: left and right edges are 8 wide and 184 tall,
        ' top and bottom are 1264 wide and 8 tall.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 8, 8, 184), New Rectangle(211, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 8, 8, 184), New Rectangle(220, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 0, 1264, 8), New Rectangle(220, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 192, 1264, 8), New Rectangle(211, 429, 8, 8), Color.White)

        ' Corners come after the edges so they sit in the 8x8 squares the edges leave free.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 8, 8), New Rectangle(193, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 0, 8, 8), New Rectangle(202, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 192, 8, 8), New Rectangle(202, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 192, 8, 8), New Rectangle(193, 429, 8, 8), Color.White)

        DrawLive.Modify(Textures.Null, New Rectangle(8, 8, 1264, 184), New Rectangle(0, 0, 1, 1), Color.White)
        Textbox = DrawLive.Retrieve()
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)

        ' Set whenever this screen is built, before HandleInput can open a Shop_Menu from it.
        Shop_Menu.menunum = 2
        ' An overlay is composed only when the setting is not "NYET". It is an 11x29 texture with
        ' a lime fill, the base body, and a 9x8 patch at (1,0) chosen by the setting. A value with
        ' no matching Case gets only the base body.
        If PlayerSettings.Streamer <> "NYET" Then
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
                    ' This case also replaces the body before stamping its patch.
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
                Case "Gamedawg"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
                Case "TheCutieClub"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
            End Select
            playertex = DrawLive.Retrieve()
            playertex = DrawLive.Transparancy(playertex, Color.Lime)

            ' Second overlay, built the same way from different atlas cells; Draw uses it while a
            ' "Lore Book" screen is present.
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
            playertexb = DrawLive.Retrieve()
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If

        ' Grows the player from the door size to the floor size. Each pass adds 2 to Y, 1 to Width
        ' and 2 to Height, because 2.2 is rounded back to an Integer. From (0, 440, 44, 116) it
        ' takes ten passes to reach Y 460, Width 54, Height 136. The exit test needs Y to hit
        ' exactly 460, so Y must start even and below it.
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop Until player.Y = 460
    End Sub
    Public Overrides Sub HandleInput()
        ' Movement works only once Y is 460. The step is 2 + (Width - 40) / 2; at Width 54 that is
        ' 2 + 7 = 9 pixels.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' The left limit lets X go below -8, which is what Update's exit check needs. From X 0 one
        ' step gives -9.
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -10 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        If Input.KeyPressed(Keys.Enter) Then
            ' Refuelling costs one unit of money per missing unit of fuel. With a max of 100, fuel
            ' of 60 and money of 50, it costs 40, leaving 10 money and a full tank. If money is
            ' short, nothing happens. The pump and shop zones don't overlap, so the order of
            ' checks only decides which flag is tested first.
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
        ' Clears walking only when no direction key is held.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
            walking = 0
        End If
    End Sub
    Dim talking As Boolean = False
    Dim fuelupdate As Boolean = False
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' A tick fires once more than 2 ms have built up, so at normal frame times every Update is
        ' a tick.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then amination = 0

            ' The talk zone is X 1080 to 1116, the floating figure's drawn span. With a width of
            ' 54, the player overlaps it when X is from 1027 to 1115.
            If player.X < 1116 And player.X + player.Width > 1080 Then
                talking = True
            Else
                talking = False
            End If
            ' The pump zone is X 150 to 320, matching where Draw places the pump sprite.
            If player.X < 320 And player.X + player.Width > 150 Then
                fuelupdate = True
            Else
                fuelupdate = False
            End If

            ' Leaving adds TC_Main and sets its entry value. It then restores this screen's shared
            ' state so the next constructor's growth loop starts from Y 440, and unloads this
            ' screen by the Name set in the constructor.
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

        ' Background: a floor band below y 520, the wall above it, and a darker counter block on
        ' the right.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(780, 480, 500, 100), New Color(150, 150, 150))

        If talking Then
            Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            ' The text is centred by subtracting half its measured width from 640, the middle of
            ' the 1280-wide box.
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Welcome! I was installed by the 'Order of the Ealamiun' to provide basic ship repairs!", New Vector2(640 - Fonts.Arial_16.MeasureString("Welcome! I was installed by the 'Order of the Ealamiun' to provide basic ship repairs!").X / 2, 100), Color.Black)
        End If
        ' The 17x18 pump cell is scaled tenfold to 170x180, covering the X range the pump zone
        ' tests.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(150, 340, 170, 180), New Rectangle(128, 518, 17, 18), Color.White)
        If fuelupdate Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(160, 350, 120, 40), Color.White)
            ' Shows the same cost the Enter handler charges, rounded to two decimals.
            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & Math.Round(PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel, 2) & vbCrLf & "Required for refuel.", New Vector2(160, 350), Color.Black)
        End If
        ' Sin gives a value from -1 to 1, and adding it to an Integer rounds the offset to -1, 0
        ' or 1 pixel. The body and its base use different periods (/6 and /5), so they drift apart
        ' slightly as they bob.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)

        ' Origin 5.5 is half the 11-pixel source width, so each sprite is centred horizontally on
        ' player.X + 10.
        Dim playdraw As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking Then
            ' The walk frames swap every 10 ticks, since amination Mod 20 splits each 20-tick span
            ' into two halves.
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, playdraw, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, playdraw, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(Textures.SS, playdraw, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, playdraw, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        ' The overlay is drawn last with the same rectangle and origin so it lines up with the
        ' body frame. Its pose follows the same "Lore Book" test as the idle frame.
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(playertex, playdraw, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(playertexb, playdraw, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

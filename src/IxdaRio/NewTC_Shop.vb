' A shop screen where the player walks along a floor between two bobbing carts. Standing over
' either cart shows a greeting box, and pressing Enter there opens Shop_Menu. The constructor uses
' DrawLive's Send, Modify, Retrieve, Transparancy sequence to build a bordered textbox texture
' and, when a streamer is set, two player overlay textures. It then grows the shared player
' rectangle to its floor size. HandleInput moves the player, Update drives the animation counter,
' the talking flag and the exit to TC_Main, and Draw renders the scene.
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
  Public Class NewTC_Shop
    Inherits BaseScreen
    Dim AniTime As Double = 0
    Dim Textbox As Microsoft.Xna.Framework.Graphics.Texture2D
    ''' <summary>
    ''' Shared, so its position and size outlive this screen; Update resets it to these starting
    ''' values before unloading, so the next instance grows from the same start.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)
    Dim playertex As Texture2D
    Dim playertexb As Texture2D
    Dim walking As Integer = 0
    ''' <summary>
    ''' Hold the counts for the bob and walk cycles: amination is the counter Update advances, and
    ''' walking is -1 while a move key moved the player this frame and 0 otherwise.
    ''' </summary>
    Dim Scroll As Integer = 1290
    Dim amination As Integer = 0
    Dim talking As Boolean = False
    Sub New()
      Name = "NTC_Shop"
      State = ScreenState.Active
      'Textbox
      Textbox = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 200)
      ' Send makes Textbox the target, each Modify copies a source rectangle of a texture into a
      ' destination rectangle of it, and Retrieve returns the result; red is the backing that
      ' Transparancy then turns transparent.
      DrawLive.Send(Textbox)
      DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
      ' Eight-pixel sheet tiles are stretched into the four edges and the four corners, then a
      ' white interior fills the rest.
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

      ' Each entry to this screen starts the menu at entry 0.
      Shop_Menu.menunum = 0


      ' "NYET" marks no streamer, so neither overlay is built; Draw tests the same condition
      ' before using them.
      If PlayerSettings.Streamer <> "NYET" Then
        playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
        DrawLive.Send(playertex)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
        ' A base body comes from the sheet, then a 9x8 head goes at (1,0) for each listed name; a
        ' name not listed keeps only the body, and one case also replaces the body.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
        Select Case PlayerSettings.Streamer
          Case "Kurtjmac" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 293, 9, 8), Color.White)
          Case "ScottManley" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 293, 9, 8), Color.White)
          Case "Markiplier" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 293, 9, 8), Color.White)
          Case "GiantWaffle" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 293, 9, 8), Color.White)
          Case "Sevadus" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 293, 9, 8), Color.White)
          Case "MonotoneTim" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 302, 9, 8), Color.White)
          Case "Antvenom" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 302, 9, 8), Color.White)
          Case "NickPontmercy" : DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White) : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
          Case "Gamedawg" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
          Case "TheCutieClub" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
        End Select

        playertex = DrawLive.Retrieve
        playertex = DrawLive.Transparancy(playertex, Color.Lime)
        ' A second overlay built the same way, with the alternate pose Draw uses while a "Lore
        ' Book" screen is present.
        playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
        DrawLive.Send(playertexb)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
        Select Case PlayerSettings.Streamer
          Case "Kurtjmac" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291, 9, 8), Color.White)
          Case "ScottManley" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291, 9, 8), Color.White)
          Case "Markiplier" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 291, 9, 8), Color.White)
          Case "GiantWaffle" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 291, 9, 8), Color.White)
          Case "Sevadus" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 300, 9, 8), Color.White)
          Case "MonotoneTim" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 300, 9, 8), Color.White)
          Case "Antvenom" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 300, 9, 8), Color.White)
          Case "NickPontmercy" : DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(393, 295, 11, 28), Color.White) : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 300, 9, 8), Color.White)
          Case "Gamedawg" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 282, 9, 8), Color.White)
          Case "TheCutieClub" : DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 282, 9, 8), Color.White)
        End Select
        playertexb = DrawLive.Retrieve
        playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
      End If

      ' Exits only when Y equals exactly 460, so Y must start 460 minus an even number. From
      ' (0,440,44,116) it runs 10 times: Height + 2.2 rounds back to Height + 2, giving Y 460,
      ' Width 54, Height 136.
      Do
        player.Y += 2
        player.Width += 1
        player.Height += 2.2
        If player.Y = 460 Then
          Exit Do
        End If
      Loop
    End Sub
    Public Shared entering As Integer = 0
    Public Overrides Sub HandleInput()
      If Shop_Menu.Inuse = False Then
        ' Step size depends on width: with Width 54 it is 2 + (54 - 40)/2 = 9 pixels per frame.
        ' Moving is only allowed once Y has reached 460, and only within X from -40 to 1260.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1280 - 20 And player.Y = 460 Then player.X += 2 + ((player.Width - 40) / 2) : walking = -1
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -40 And player.Y = 460 Then player.X -= 2 + ((player.Width - 40) / 2) : walking = -1
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) = False And (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) = False Then walking = 0
        ' Enter only opens the menu while Update has found the player over a cart.
        If Input.KeyPressed(Keys.Enter) Then
          If talking = True Then
            ScreenManager.AddScreen(New Shop_Menu)
          End If
        End If
      End If
    End Sub
    Public Overrides Sub Update()
      ' Elapsed milliseconds gate the tick; a normal frame is longer than 2 ms, so amination
      ' usually advances once per update and wraps from 99 to 0.
      AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
      If AniTime > 2 Then
        AniTime = 0
        amination += 1
        If amination = 100 Then amination = 0
        ' Overlap test against the 36-pixel carts at 200 and 1080. For example, X 190 with Width
        ' 54 gives 190 < 236 and 244 > 200, so talking is True.
        If player.X < 200 + 36 And player.X + player.Width > 200 Then
          talking = True
        ElseIf player.X < 1080 + 36 And player.X + player.Width > 1080 Then
          talking = True
        Else
          talking = False
        End If
        ' Walking left from X above -40 in 9-pixel steps can pass -8. The next screen is added and
        ' told its entry value, then the shared state resets before this screen unloads itself.
        If player.X < -8 Then
          ScreenManager.AddScreen(New TC_Main)
          TC_Main.entering = -2
          entering = 0
          player = New Rectangle(0, 440, 44, 116)
          ScreenManager.UnloadScreen("NTC_Shop")
        End If
      End If
    End Sub
    Public Overrides Sub Draw()
      Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
      'Backdrop
      Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
      Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
      Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 480, 500, 100), New Color(150, 150, 150))
      Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(780, 480, 500, 100), New Color(150, 150, 150))

      'Textbox
      If talking = True Then
        Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
        ' Centred by subtracting half the measured string width from the screen midpoint, at y
        ' 100.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Welcome! I was installed by the 'Order of the Ealamiun' to buy and sell ores at the Universal Trade Price. Please note that prices are set by the 'Order of the Ealamiun'", New Vector2((1280 / 2) - (Fonts.Arial_16.MeasureString("Welcome! I was installed by the 'Order of the Ealamiun' to buy and sell ores at the Universal Trade Price. Please note that prices are set by the 'Order of the Ealamiun'").X / 2), 100), Color.Black)
      End If
      'carts
      Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
      Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)
      Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 410 + Math.Sin(amination / 6), 36, 48), New Rectangle(476, 74, 9, 12), Color.White)
      Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 458 - Math.Sin(amination / 5), 36, 12), New Rectangle(476, 87, 9, 3), Color.White)

      'carts - out

      Dim Playerrect As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
      'player
      If walking <> 0 Then
        ' The walk cycle switches frames every 10 counts: 0–9 shows one frame, 10–19 the other.
        If amination Mod 20 < 10 Then
          ' Origin (5.5,0) is half the 11-pixel source width, so the sprite is placed around its
          ' horizontal centre relative to Playerrect.
          Globals.SpriteBatch.Draw(Textures.SS, Playerrect, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        Else
          Globals.SpriteBatch.Draw(Textures.SS, Playerrect, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        End If
      Else
        ' Idle frame, with a different pose while a "Lore Book" screen is found.
        If ScreenManager.Find("Lore Book") = False Then Globals.SpriteBatch.Draw(Textures.SS, Playerrect, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0) Else Globals.SpriteBatch.Draw(Textures.SS, Playerrect, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
      End If
      If PlayerSettings.Streamer <> "NYET" Then
        ' The overlay uses the same rectangle and origin as the base sprite, so it lines up on top
        ' of it.
        If ScreenManager.Find("Lore Book") = False Then Globals.SpriteBatch.Draw(playertex, Playerrect, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0) Else Globals.SpriteBatch.Draw(playertexb, Playerrect, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
      End If
      'player - out
      Globals.SpriteBatch.End()
    End Sub
  End Class
End Namespace

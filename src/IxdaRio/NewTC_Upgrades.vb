' Runs an upgrade-shop room where the player walks left or right along a floor toward a standing
' figure at x 1080. The constructor builds a bordered 1280x200 text box texture and, when Streamer
' isn't "NYET", two 11x29 overlay textures. It then grows the shared player rectangle to its
' walking size, which HandleInput requires before it allows any movement. Update advances an
' animation tick, works out whether the player overlaps the figure, and leaves for TC_Main off the
' left edge. Draw paints the room, the bobbing figure, the player and the overlays.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace IxdaRio
    Public Class NewTC_Upgrades
        Inherits BaseScreen

        ''' <summary>
        ''' Milliseconds gathered since the last animation tick; Update clears it rather than
        ''' carrying the remainder over.
        ''' </summary>
        Dim AniTime As Double = 0
        Dim Textbox As Texture2D
        Dim playertex As Texture2D
        Dim playertexb As Texture2D
        ''' <summary>
        ''' Nonzero while the player is moving. Holding a key at a boundary leaves it unchanged,
        ''' because it is set only when a move actually happens.
        ''' </summary>
        Dim walking As Integer = 0
        Dim Scroll As Integer = 1290
        ''' <summary>
        ''' Animation tick counter that wraps from 99 back to 0. It drives the walk frames and the
        ''' figure's bob.
        ''' </summary>
        Dim amination As Integer = 0
        ''' <summary>
        ''' True while the player overlaps the figure. It gates both the text box and the Enter key.
        ''' </summary>
        Dim talking As Boolean = False

        ''' <summary>
        ''' Shared, so it survives between instances; the exit path resets it to 0.
        ''' </summary>
        Public Shared entering As Integer = 0
        ''' <summary>
        ''' Shared start rectangle. The constructor's growth loop needs Y to begin at 440, and
        ''' Update restores this exact value on exit.
        ''' </summary>
        Public Shared player As New Rectangle(0, 440, 44, 116)
        Public Sub New()
            MyBase.New()
            Name = "NTC_Upgrade"
            State = ScreenState.Active


            ' The pieces below tile this canvas exactly: 8 + 1264 + 8 = 1280 across and 8 + 184 +
            ' 8 = 200 down.
            Textbox = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 200)
            DrawLive.Send(Textbox)
            ' The Color.Red fill is the same colour handed to DrawLive.Transparancy after
            ' Retrieve.
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
            ' These are the four 8-pixel-thick edges (left, right, top, bottom), each stretched
            ' from an 8x8 sheet tile.
            DrawLive.Modify(Textures.SS, New Rectangle(0, 8, 8, 184), New Rectangle(211, 420, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(1272, 8, 8, 184), New Rectangle(220, 420, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(8, 0, 1264, 8), New Rectangle(220, 429, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(8, 192, 1264, 8), New Rectangle(211, 429, 8, 8), Color.White)

            ' These are the four 8x8 corners: top-left, top-right, bottom-right, bottom-left.
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 8, 8), New Rectangle(193, 420, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(1272, 0, 8, 8), New Rectangle(202, 420, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(1272, 192, 8, 8), New Rectangle(202, 429, 8, 8), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 192, 8, 8), New Rectangle(193, 429, 8, 8), Color.White)

            ' This is the white interior inside the border, where the greeting is drawn.
            DrawLive.Modify(Textures.Null, New Rectangle(8, 8, 1264, 184), New Rectangle(0, 0, 1, 1), Color.White)
            Textbox = DrawLive.Retrieve
            Textbox = DrawLive.Transparancy(Textbox, Color.Red)

            ' Set on construction, so it is in place before Enter can open a Shop_Menu.
            Shop_Menu.menunum = 1
            ' Both overlay textures are built only for a Streamer value other than "NYET". Draw
            ' checks the same condition before using them.
            If PlayerSettings.Streamer <> "NYET" Then

                playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
                DrawLive.Send(playertex)
                ' Lime is the fill and later the colour passed to Transparancy. The 11x28 body
                ' leaves the bottom row of the 11x29 canvas lime.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
                ' Each recognised value stamps a different 9x8 head at (1,0). Any other value
                ' keeps just the plain body.
                Select Case PlayerSettings.Streamer
                    Case Is = "Kurtjmac"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 293, 9, 8), Color.White)
                    Case Is = "ScottManley"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 293, 9, 8), Color.White)
                    Case Is = "Markiplier"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 293, 9, 8), Color.White)
                    Case Is = "GiantWaffle"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 293, 9, 8), Color.White)
                    Case Is = "Sevadus"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 293, 9, 8), Color.White)
                    Case Is = "MonotoneTim"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 302, 9, 8), Color.White)
                    Case Is = "Antvenom"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 302, 9, 8), Color.White)
                    Case Is = "NickPontmercy"
                        ' This one case also replaces the whole body before stamping its head.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White)
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
                    Case Is = "Gamedawg"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
                    Case Is = "TheCutieClub"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
                End Select
                playertex = DrawLive.Retrieve
                playertex = DrawLive.Transparancy(playertex, Color.Lime)

                ' The second overlay mirrors the first with different sheet sources. Draw uses it
                ' while a "Lore Book" screen is open.
                playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
                DrawLive.Send(playertexb)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
                Select Case PlayerSettings.Streamer
                    Case Is = "Kurtjmac"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291, 9, 8), Color.White)
                    Case Is = "ScottManley"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291, 9, 8), Color.White)
                    Case Is = "Markiplier"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 291, 9, 8), Color.White)
                    Case Is = "GiantWaffle"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 291, 9, 8), Color.White)
                    Case Is = "Sevadus"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 300, 9, 8), Color.White)
                    Case Is = "MonotoneTim"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 300, 9, 8), Color.White)
                    Case Is = "Antvenom"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 300, 9, 8), Color.White)
                    Case Is = "NickPontmercy"
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(393, 295, 11, 28), Color.White)
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 300, 9, 8), Color.White)
                    Case Is = "Gamedawg"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 282, 9, 8), Color.White)
                    Case Is = "TheCutieClub"
                        DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 282, 9, 8), Color.White)
                End Select
                playertexb = DrawLive.Retrieve
                playertexb = DrawLive.Transparancy(playertexb, Color.Lime)

            End If
            ' From (0,440,44,116) this runs 10 times and ends at Y 460, width 54. Height is an
            ' Integer, so 118.2 rounds back to 118 on each pass, adding 2 and ending at 136. The
            ' loop stops only on an exact 460, so Y must start an even distance below it.
            Do
                player.Y += 2
                player.Width += 1
                player.Height += 2.2
            Loop Until player.Y = 460
        End Sub

        Public Overrides Sub HandleInput()
            ' Movement is allowed only once Y is 460. With width 54 the step is 2 + (54 - 40) / 2
            ' = 9 pixels per call. Holding both directions moves +9 then -9.
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
                player.X += 2 + ((player.Width - 40) / 2)
                walking = -1
            End If
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -10 And player.Y = 460 Then
                player.X -= 2 + ((player.Width - 40) / 2)
                walking = -1
            End If
            ' Only with no direction key held does the player count as standing still.
            If (Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right))) Then

                walking = 0
            End If
            ' The shop opens only while talking is True, a value Update last set on an animation
            ' tick.
            If Input.KeyPressed(Keys.Enter) And talking = True Then

                ScreenManager.AddScreen(New Shop_Menu())
            End If
        End Sub
        Public Overrides Sub Update()
            ' A tick fires once more than 2 ms have gathered. This usually means once per Update
            ' at normal frame times.
            AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
            If AniTime > 2 Then
                AniTime = 0
                amination += 1
                If amination = 100 Then amination = 0

                ' Talking is true when the player's span overlaps x 1080 to 1116, the figure's
                ' 36-pixel-wide sprite. With width 54, any X from 1027 to 1115 counts.
                If player.X < 1116 And player.X + player.Width > 1080 Then talking = True Else talking = False

                ' Movement left is allowed while X > -10. A single 9-pixel step from 0 reaches -9
                ' and triggers the exit.
                If player.X < -8 Then
                    ScreenManager.AddScreen(New TC_Main())

                    TC_Main.entering = -1
                    entering = 0
                    ' The player is restored to its start size and spot so that the next
                    ' constructor's growth loop ends exactly on 460.
                    player = New Rectangle(0, 440, 44, 116)
                    ' This name must match the one assigned in the constructor.
                    ScreenManager.UnloadScreen("NTC_Upgrade")
                End If
            End If
        End Sub
        Public Overrides Sub Draw()
            ' PointClamp keeps the scaled-up sheet pixels sharp instead of blurred.
            Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
            ' The lower band covers y 520 to 720 and the wall covers 0 to 520. A darker 500x100
            ' block sits at (780,480) beneath the figure.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(780, 480, 500, 100), New Color(150, 150, 150))

            If talking = True Then
                Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)

                ' The text is centred on x 640 by subtracting half its measured width, at y 100
                ' inside the 200-pixel box.
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Welcome! I was installed by the 'Order of the Ealamiun' to provide Universally Legal Modifications to your vehicles.", New Vector2(640 - (Fonts.Arial_16.MeasureString("Welcome! I was installed by the 'Order of the Ealamiun' to provide Universally Legal Modifications to your vehicles.").X / 2), 100), Color.Black)
            End If

            ' The figure is drawn at 4x scale in two parts bobbing in opposite directions. The Sin
            ' offset lies between -1 and 1, so once placed in an integer rectangle it shifts at
            ' most one pixel.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 410 + Math.Sin(amination / 6), 9 * 4, 12 * 4), New Nullable(Of Rectangle)(New Rectangle(476, 74, 9, 12)), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1080, 458 - Math.Sin(amination / 5), 9 * 4, 3 * 4), New Nullable(Of Rectangle)(New Rectangle(476, 87, 9, 3)), Color.White)


            ' The extra 10 pixels and the origin of half the 11-pixel source width shift every
            ' player layer alike, so the base sprite and overlays line up.
            Dim relpos As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
            If walking <> 0 Then
                ' The two walk frames swap every 10 ticks: values 0 to 9 of each 20 use the first
                ' frame, 10 to 19 the second.
                If amination Mod 20 < 10 Then
                    Globals.SpriteBatch.Draw(Textures.SS, relpos, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, relpos, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                End If
            Else
                ' While a "Lore Book" screen exists, the idle pose switches to a different sheet
                ' frame.
                If ScreenManager.Find("Lore Book") = False Then
                    Globals.SpriteBatch.Draw(Textures.SS, relpos, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, relpos, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                End If
            End If
            ' Overlays are drawn after the base sprite so they sit on top. They follow the "Lore
            ' Book" check rather than the walk frames.
            If PlayerSettings.Streamer <> "NYET" Then
                If ScreenManager.Find("Lore Book") = False Then
                    Globals.SpriteBatch.Draw(playertex, relpos, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                Else

                    Globals.SpriteBatch.Draw(playertexb, relpos, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(11 / 2, 0), SpriteEffects.None, 0.0)
                End If
            End If

            Globals.SpriteBatch.End()
        End Sub

    End Class
End Namespace

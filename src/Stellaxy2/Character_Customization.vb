' Runs a three-step character creator: skin colour, then hair type, then hair colour, with Stepp
' holding the current step and Enter or Escape moving between steps. The colour steps sample a
' palette region of the sprite sheet through a CPU copy of its pixels, and each marker move stores
' the picked colour in IplayerSettings. Draw previews the head live from those settings. On the
' final Enter, Assemble and AssembleComms bake the choices into the in-game sprite and the
' portrait, and then the screen hands over to the screen that Scrn selects.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Character_Customization
    Inherits BaseScreen
    ''' <summary>
    ''' Read when leaving: 0 sends the player on to Naming, and any other value returns to
    ''' NewTC_Market and also lets Escape leave from any step. It is Shared, so a caller sets it
    ''' before creating the screen.
    ''' </summary>
    Public Shared Scrn As Integer = 0

    Dim AniTime As Double = 0

    ''' <summary>
    ''' Current step: 0 skin colour, 1 hair type, 2 hair colour. Step 0 has no Escape branch, so
    ''' Escape never takes it below 0, and Enter at step 2 leaves the screen, so it never passes 2.
    ''' </summary>
    Private Stepp
    ''' <summary>
    ''' CPU copy of every sheet pixel in row-major order. Lookups index it as 2048 * row + column,
    ''' treating the sheet as 2048 pixels wide.
    ''' </summary>
    Dim texcols(Textures.SS.Width * Textures.SS.Height - 1) As Color
    ''' <summary>
    ''' Marker in the 49x29 skin palette whose corner is sheet pixel (298, 549); HandleInput keeps X
    ''' in 0..48 and Y in 0..28. The start (15, 18) reads pixel (313, 567), which is index 2048 *
    ''' 567 + 313 = 1161529.
    ''' </summary>
    Dim skinSlider As New Vector2(15, 18)
    ''' <summary>
    ''' Marker in the 26x29 hair palette whose corner is (348, 549), with X kept in 0..25 and Y in
    ''' 0..28. The start (6, 28) reads pixel (354, 577).
    ''' </summary>
    Dim hairslider As New Vector2(6, 28)
    
    Public Sub New()
        Me.Name = "CharCustom"
        Me.State = ScreenState.Active
        ' Copies the sheet once so that marker moves can sample colours without reading back from
        ' the GPU. It must run before the two colour lookups below.
        Textures.SS.GetData(texcols)
        ' Seeds both colours from the default marker positions, so Draw and Assemble have values
        ' even if the player never moves a marker. Only R, G and B are copied, so the stored
        ' colour is fully opaque.
        IplayerSettings.SkinC = New Color(texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).R, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).G, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).B)
        IplayerSettings.HairC = New Color(texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).R, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).G, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).B)
    End Sub

    Public Overrides Sub HandleInput()
        Select Case Stepp
            Case 0 'skin colour
                ' Each held direction moves the marker one palette pixel per call, clamped at the
                ' palette edges, and then resamples the colour. When the clamp blocks the move,
                ' the colour is recomputed to the same value.
                If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                    If skinSlider.X > 0 Then skinSlider.X -= 1
                    IplayerSettings.SkinC = New Color(texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).R, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).G, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).B)
                End If
                If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                    If skinSlider.X < 48 Then skinSlider.X += 1
                    IplayerSettings.SkinC = New Color(texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).R, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).G, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).B)
                End If
                If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
                    If skinSlider.Y > 0 Then skinSlider.Y -= 1
                    IplayerSettings.SkinC = New Color(texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).R, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).G, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).B)
                End If
                If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
                    If skinSlider.Y < 28 Then skinSlider.Y += 1
                    IplayerSettings.SkinC = New Color(texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).R, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).G, texcols(2048 * (skinSlider.Y + 549) + 298 + skinSlider.X).B)
                End If

                ' Enter moves on to hair type.
                If Input.KeyPressed(Keys.Enter) Then
                    Stepp += 1
                End If
            Case 1 'hair type
                ' The hair type changes by one per key press within 0..2. Type 0 adds no hair
                ' layer in Assemble, AssembleComms or Draw.
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    If Not IplayerSettings.Hair >= 2 Then IplayerSettings.Hair += 1
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If Not IplayerSettings.Hair <= 0 Then IplayerSettings.Hair -= 1
                End If
                If Input.KeyPressed(Keys.Enter) Then
                    Stepp += 1
                End If
                If Input.KeyPressed(Keys.Escape) Then
                    Stepp -= 1
                End If
            Case 2 'hair colour
                If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                    If hairslider.X > 0 Then hairslider.X -= 1
                    IplayerSettings.HairC = New Color(texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).R, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).G, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).B)
                End If
                If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                    ' The bound of 25 matches the 26-pixel width of the hair palette, just as 48
                    ' matches the 49-pixel skin palette.
                    If hairslider.X < 25 Then hairslider.X += 1
                    IplayerSettings.HairC = New Color(texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).R, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).G, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).B)
                End If
                If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
                    If hairslider.Y > 0 Then hairslider.Y -= 1
                    IplayerSettings.HairC = New Color(texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).R, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).G, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).B)
                End If
                If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
                    If hairslider.Y < 28 Then hairslider.Y += 1
                    IplayerSettings.HairC = New Color(texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).R, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).G, texcols(2048 * (hairslider.Y + 549) + 348 + hairslider.X).B)
                End If

                ' Bakes both textures from the final settings before the screen is replaced, so
                ' PlayerTex and PlayerTexComms are already set when the next screen runs.
                If Input.KeyPressed(Keys.Enter) Then
                    Assemble(IplayerSettings.HairC, IplayerSettings.Hair, IplayerSettings.SkinC)
                    AssembleComms(IplayerSettings.HairC, IplayerSettings.Hair, IplayerSettings.SkinC)
                    If Scrn = 0 Then
                        ScreenManager.AddScreen(New Naming)
                    Else
                        ScreenManager.AddScreen(New NewTC_Market)
                        NewTC_Market.entering = -4
                    End If
                    ' Unloads by the name assigned in New, so the two strings must stay equal.
                    ScreenManager.UnloadScreen("CharCustom")
                End If
                If Input.KeyPressed(Keys.Escape) Then
                    Stepp -= 1
                End If
        End Select
        ' This check runs after the step handling. When Scrn is not 0, Escape in step 1 or 2 both
        ' steps back and leaves for the market in the same call, and in step 0 it leaves directly.
        ' When Scrn is 0, Escape only steps back.
        If Input.KeyPressed(Keys.Escape) Then
            If Scrn <> 0 Then ScreenManager.AddScreen(New NewTC_Market) : NewTC_Market.entering = -4 : ScreenManager.UnloadScreen("CharCustom")
        End If
    End Sub

    Public Overrides Sub Update()
        ' Adds the frame's elapsed milliseconds and wraps to 0 once the total passes 2.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then AniTime = 0
    End Sub

    ''' <summary>
    ''' Bakes the 9x7 in-game sprite by layering sheet regions onto a fresh texture through
    ''' DrawLive: a base fill, the white skin layer, the skin-tinted layer, the hair for type 1 or 2
    ''' (none for 0), and then the overlay. The source rectangles and layer order match the main
    ''' head preview in Draw, so the stored texture looks like what the player saw.
    ''' </summary>
    Public Shared Sub Assemble(ByVal HC As Color, ByVal HT As Integer, ByVal SC As Color)
        Dim tempTex As New Texture2D(Globals.Graphics.GraphicsDevice, 9, 7)
        DrawLive.Send(tempTex)
        ' Fills the texture with Color(0, 0, 1), the same colour later passed to Transparancy, so
        ' pixels that no layer covers can be keyed out.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 9, 7), New Rectangle(0, 0, 1, 1), New Color(0, 0, 1)) ' BASE LAYER
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 9, 7), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 9, 7), New Rectangle(361, 315, 9, 7), SC) 'SKIN
        Select Case HT
            Case 1
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 9, 7), New Rectangle(361, 323, 9, 7), HC) 'HAIR
            Case 2
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 9, 7), New Rectangle(371, 315, 9, 7), HC) 'HAIR
        End Select
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 9, 7), New Rectangle(351, 323, 9, 7), Color.White) 'OVERLAY
        tempTex = DrawLive.Retrieve
        ' Keying runs on the retrieved result, after every layer has been applied, so it acts on
        ' the finished image.
        tempTex = DrawLive.Transparancy(tempTex, New Color(0, 0, 1))
        IplayerSettings.PlayerTex = tempTex
    End Sub

    ''' <summary>
    ''' Builds the 43x53 portrait the same way from the regions at y 495, but keys on Magenta and
    ''' adds no overlay layer.
    ''' </summary>
    Public Shared Sub AssembleComms(ByVal HC As Color, ByVal HT As Integer, ByVal SC As Color)
        Dim tempTex As New Texture2D(Globals.Graphics.GraphicsDevice, 43, 53)
        DrawLive.Send(tempTex)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta) ' BASE LAYER
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1577, 495, 43, 53), Color.White) 'SKIN
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1621, 495, 43, 53), SC) 'SKIN
        Select Case HT
            Case 1
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1665, 495, 43, 53), HC) 'HAIR
            Case 2
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1709, 495, 43, 53), HC) 'HAIR
        End Select
        tempTex = DrawLive.Retrieve
        tempTex = DrawLive.Transparancy(tempTex, Color.Magenta)
        IplayerSettings.PlayerTexComms = tempTex
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        ' Stretches a 150x135 backdrop across the full 1280x720 screen.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(1339, 701, 150, 135), Color.White)
        ' Body and head are scaled 10x: the 11x29 source becomes 110x290 and the 9x7 head becomes
        ' 90x70. The head sits 10 pixels in from the body's left edge.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(585, 380, 110, 290), New Rectangle(323, 279, 11, 29), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(585, 380, 110, 290), New Rectangle(311, 279, 11, 29), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN
        Select Case IplayerSettings.Hair
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 380, 90, 70), New Rectangle(361, 323, 9, 7), IplayerSettings.HairC) 'HAIR
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 380, 90, 70), New Rectangle(371, 315, 9, 7), IplayerSettings.HairC) 'HAIR
        End Select
        Select Case Stepp
            Case 0 'skin colour
                ' Palettes are drawn at 5x, with 49x29 becoming 245x145 and 26x29 becoming
                ' 130x145. The active palette is white and the other is dim gray.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 575, 245, 145), New Rectangle(298, 549, 49, 29), Color.White)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1150, 575, 130, 145), New Rectangle(348, 549, 26, 29), Color.DimGray)
                ' The 7x7 marker is drawn at 35x35 and offset by -15 so that it centres on the
                ' chosen 5x5 cell. For example, X 15 gives the cell 75..80 and the marker 60..95,
                ' both centred on 77.5.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(skinSlider.X * 5 - 15, 575 + skinSlider.Y * 5 - 15, 35, 35), New Rectangle(286, 562, 7, 7), Color.White)
                ' Centres the hint by subtracting half its measured width from the screen
                ' midpoint.
                If PlayerSettings.Hints = True Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD to change skin colour.", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use WASD to change skin colour.").X / 2, 150), Color.Yellow)
            Case 1 'hair type
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 575, 245, 145), New Rectangle(298, 549, 49, 29), Color.DimGray)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1150, 575, 130, 145), New Rectangle(348, 549, 26, 29), Color.DimGray)
                ' Shows the other hair types beside the main head, 200 pixels per type away from
                ' its x of 595. With type 0 selected, type 1 appears at 795 and type 2 at 995;
                ' with type 2 selected, type 0 appears at 195 and type 1 at 395.
                Select Case IplayerSettings.Hair
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(361, 323, 9, 7), IplayerSettings.HairC) 'HAIR
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN 

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(995, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(995, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(995, 380, 90, 70), New Rectangle(371, 315, 9, 7), IplayerSettings.HairC) 'HAIR
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(395, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(395, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(795, 380, 90, 70), New Rectangle(371, 315, 9, 7), IplayerSettings.HairC) 'HAIR
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(195, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(195, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(395, 380, 90, 70), New Rectangle(351, 315, 9, 7), Color.White) 'SKIN
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(395, 380, 90, 70), New Rectangle(361, 323, 9, 7), IplayerSettings.HairC) 'HAIR
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(395, 380, 90, 70), New Rectangle(361, 315, 9, 7), IplayerSettings.SkinC) 'SKIN
                End Select
                If PlayerSettings.Hints = True Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use A & D to change hair type.", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use A & D to change hair type.").X / 2, 150), Color.Yellow)
            Case 2 'hair colour
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 575, 245, 145), New Rectangle(298, 549, 49, 29), Color.DimGray)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1150, 575, 130, 145), New Rectangle(348, 549, 26, 29), Color.White)
                ' Uses the same marker placement, shifted right by 1150 onto the hair palette.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1150 + hairslider.X * 5 - 15, 575 + hairslider.Y * 5 - 15, 35, 35), New Rectangle(286, 562, 7, 7), Color.White)
                If PlayerSettings.Hints = True Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD to change hair colour.", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use WASD to change hair colour.").X / 2, 150), Color.Yellow)
        End Select
        ' The overlay is drawn last, after the step-specific layers, so it stays on top of the
        ' main head, matching its order in Assemble.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 380, 90, 70), New Rectangle(351, 323, 9, 7), Color.White) 'OVERLAY
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

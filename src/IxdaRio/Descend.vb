' Plays a short descent cutscene before a landing. The constructor bakes a random starfield into a
' texture once. Update then advances a timer-driven phase that moves the player's ship around a
' circle and, once the phase passes a threshold, releases a probe that drifts away. Draw reads
' that shared state to paint the starfield, a huge close-up of the current body chosen from PCInfo
' and DataBase, the probe and the ship. The scene ends when the probe finishes or Enter is
' pressed: either way the music switches, Landing and MPS2 screens are added and this screen
' unloads itself by name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class Descend
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last animation step; Update resets it each time a step runs.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Built once in the constructor and drawn unchanged every frame.
    ''' </summary>
    Dim starfield As Texture2D
    ''' <summary>
    ''' Probe offset from the ship, grown by (1, 2) per step after launch; also shrinks the probe's
    ''' drawn size.
    ''' </summary>
    Dim probepos As Point = New Point(0, 0)
    ''' <summary>
    ''' Probe screen position; it stays at (-50, -50), up and left of the view's corner, until the
    ''' first launch step.
    ''' </summary>
    Dim probeposs As Point = New Point(-50, -50)
    ''' <summary>
    ''' Top-left corner of the body sprite, a third across and a quarter down, so a 1400-pixel body
    ''' drawn from here runs past the right and bottom edges of a 1280x720 view.
    ''' </summary>
    Dim pos As Point = New Point(CInt(Globals.GameSize.X / 3.0F), CInt(Globals.GameSize.Y / 4.0F))
    ''' <summary>
    ''' Animation phase: it feeds both the orbit angle and the ship's rotation, and the probe
    ''' launches once it passes 1080, about 60 steps of 0.05 after this start.
    ''' </summary>
    Dim degrees As Double = 1077
    Dim rota As Single = 0.0F
    ''' <summary>
    ''' Multiplies the orbit angle, so larger values move the ship faster along its circle.
    ''' </summary>
    Dim speed As Integer = 7
    ''' <summary>
    ''' Only a starting value: the first animation step replaces it with a point on the orbit.
    ''' </summary>
    Dim playerpos As Point = New Point(CInt(Globals.GameSize.X / 6 * 5), CInt(Globals.GameSize.Y / 6 * 5))
    ''' <summary>
    ''' Multiplied by expo on every body draw, giving 200 * 7 = 1400 pixels for a standard square
    ''' body.
    ''' </summary>
    Dim defaultsize As Integer = 200
    Dim expo As Integer = 7
    ''' <summary>
    ''' Set when Update performs the music switch, so HandleInput can skip repeating it.
    ''' </summary>
    Dim musicSwitched As Boolean = False

    Sub New()
        Name = "Descend"
        State = ScreenState.Active
        ' Sized at a fixed 1280x720 rather than from Globals.GameSize, matching the fixed
        ' rectangle Draw uses for it.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' Send, the Modify calls and Retrieve form one sequence on this texture, and the result of
        ' Retrieve replaces the field.
        DrawLive.Send(starfield)
        ' Covers the whole 1280x720 area with a 1x1 source region tinted black as the background.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' Runs 201 times (0 to 200 inclusive), each placing a 1x1 white dot at a random position.
        For j = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
        MPS2.CurrChunk = 5
    End Sub

    Public Overrides Sub HandleInput()
        ' Same exit sequence as the end of the probe animation in Update, so Enter skips the rest
        ' of the cutscene.
        If Input.KeyPressed(Keys.Enter) Then
            ' Once the pin in Update has switched the music, the music change is skipped here.
            If Not musicSwitched Then
                MusicKeeper.SS.Stop()
                MusicKeeper.Exploring.Play()
            End If
            ' The next screens are added before this one unloads. The unload finds this screen by
            ' the name set in the constructor, so the two strings must stay equal.
            ScreenManager.AddScreen(New Landing())
            ScreenManager.AddScreen(New MPS2())
            ScreenManager.UnloadScreen("Descend")
        End If
    End Sub

    Public Overrides Sub Update()
        ' Timing comes from game time, so the animation follows the game clock and not the wall
        ' clock.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 10 Then
            ' Resetting to zero drops any leftover time, so at most one step runs per call. With
            ' frames longer than 10 ms, the animation runs one step per frame and slows as the
            ' frame rate drops.
            AniTime = 0
            degrees += 0.05
            Dim hyp As Integer = 230
            ' The angle in radians is 0.03 * degrees * 7 degrees. At the start, 0.03 * 1077 * 7 =
            ' 226.17 degrees, and each step adds 0.03 * 0.05 * 7 = 0.0105 degrees, so the ship
            ' moves only a little along the circle during the cutscene.
            Dim a As Double = 0.03 * degrees * Math.PI / 180 * speed
            ' Floor rounds toward negative infinity. At 226.17 degrees, sin is about -0.7215, so
            ' 230 * sin gives about -165.9 and xa = -166; cos gives about -159.3, so ya = -160.
            Dim xa As Integer = CInt(Math.Floor(hyp * Math.Sin(a)))
            Dim ya As Integer = CInt(Math.Floor(hyp * Math.Cos(a)))
            ' Places the ship on a circle of radius 230 around the screen centre, shifted by the
            ' fixed offsets -9 and -29. With the start values it sits 175 left and 189 above the
            ' centre.
            playerpos = New Point(Globals.GameSize.X / 2 + xa - 9, Globals.GameSize.Y / 2 + ya - 29)
            ' Because 0.05 is not exact in floating point, this becomes true after about 60 or 61
            ' steps.
            If degrees > 1080 Then
                ' Uses the offset from before this step's increment, added to the current orbit
                ' point, so the probe follows the ship's motion while drifting away from it.
                probeposs = New Point(playerpos.X + probepos.X, playerpos.Y + probepos.Y)
                probepos.X += 1
                probepos.Y += 2
                ' Becomes true after 195 increments, when X reaches 195 and Y reaches 390. The
                ' clamp to (194, 388) keeps the final drawn size equal to the last size used for
                ' the position.
                If probepos.X > 194 Then
                    probepos = New Point(194, 388)

                    ' Same transition as the Enter key in HandleInput. Setting the flag keeps a
                    ' later Enter from stopping and restarting music that is already switched.
                    MusicKeeper.SS.Stop()
                    MusicKeeper.Exploring.Play()
                    musicSwitched = True
                    ScreenManager.AddScreen(New Landing())
                    ScreenManager.AddScreen(New MPS2())
                    ScreenManager.UnloadScreen("Descend")
                End If
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate sorting draws sprites in call order, so each overlay called after a photo
        ' lands on top of it. PointClamp keeps the 31-pixel sprite cells blocky when they are
        ' enlarged to 1400 pixels.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' Bodies of the star named "Sun" use fixed sprite sheet cells picked by body number or
        ' body name. Any other star uses DataBase.CB_StarModule entries.
        Select Case PCInfo.StarName
            Case "Sun"
                ' Body numbers 1 to 10 each map straight to one cell of Textures.SS.
                Select Case PCInfo.Body
                    Case 1 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 30, 31, 31), Color.White)
                    Case 2 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 30, 31, 31), Color.White)
                    Case 3 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 61, 31, 31), Color.White)
                    Case 4 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 61, 31, 31), Color.White)
                    Case 5 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 61, 31, 31), Color.White)
                    ' The source cell is 59x31, so the width becomes 381 * 7 = 2667 against a
                    ' height of 1400. This keeps roughly the cell's aspect ratio, since 59 / 31 *
                    ' 200 is about 381.
                    Case 6 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, (defaultsize + 181) * expo, defaultsize * expo), New Rectangle(158, 195, 59, 31), Color.White)
                    ' The 31x35 cell is drawn (226) * 7 = 1582 pixels tall, about 35 / 31 of the
                    ' standard size, and starts 13 pixels higher.
                    Case 7 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y - 13, defaultsize * expo, (defaultsize + 26) * expo), New Rectangle(148, 296, 31, 35), Color.White)
                    Case 8 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 92, 31, 31), Color.White)
                    Case 9 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 216, 31, 31), Color.White)
                    Case 10 : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 92, 31, 31), Color.White)
                    ' Higher body numbers are matched by PCInfo.BodyName; any unlisted name falls
                    ' through to the generic sized sprite below.
                    Case Else
                        Select Case PCInfo.BodyName
                            Case "Io" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 371, 31, 31), Color.White)
                            Case "Europa" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 371, 31, 31), Color.White)
                            Case "Ganymede" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 371, 31, 31), Color.White)
                            Case "Callisto" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 402, 31, 31), Color.White)
                            Case "April" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 526, 31, 31), Color.White)
                            Case "Mimas" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 402, 31, 31), Color.White)
                            Case "Enceladus" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 402, 31, 31), Color.White)
                            Case "Tethys" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 402, 31, 31), Color.White)
                            Case "Dione" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 433, 31, 31), Color.White)
                            Case "Rhea" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 433, 31, 31), Color.White)
                            Case "Titan" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 433, 31, 31), Color.White)
                            Case "Miranda" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 433, 31, 31), Color.White)
                            Case "Ariel" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 464, 31, 31), Color.White)
                            Case "Umbriel" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 464, 31, 31), Color.White)
                            Case "Titania" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 464, 31, 31), Color.White)
                            Case "Oberon" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 464, 31, 31), Color.White)
                            Case "Saber" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 526, 31, 31), Color.White)
                            Case "Angelo" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 495, 31, 31), Color.White)
                            Case "Triton" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 495, 31, 31), Color.White)
                            Case "Charon" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 495, 31, 31), Color.White)
                            Case "Ceres" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 371, 31, 31), Color.White)
                            ' A generic 20x24 cell tinted with the entry's Colour, sized 1400 / 4
                            ' = 350 pixels per Size unit and shifted by 350 * Size / 8 * (4 -
                            ' Size). For Size 2 that gives 700 wide, shifted 175. Size 4 gives the
                            ' standard 1400 with no shift. Size 1 gives 350, shifted 131.25, which
                            ' becomes an Integer when passed to Rectangle.
                            Case Else : Globals.SpriteBatch.Draw(Textures.SS,
                            New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_SunSS(PCInfo.Body).Size.X), pos.Y + defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_SunSS(PCInfo.Body).Size.Y), defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.X, defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.Y),
                            New Rectangle(31, 2, 20, 24), DataBase.CB_SunSS(PCInfo.Body).Colour)
                        End Select
                End Select
            ' For other stars, bodies whose index is at most the satts value stored in entry 0 of
            ' CB_StarModule take the first path. Higher indexes take the second.
            Case Else
                If PCInfo.Body <= DataBase.CB_StarModule(0).satts Then
                    ' Entries marked manual pick a sprite cell by name. Other entries are drawn
                    ' from their own Photigropho texture.
                    If DataBase.CB_StarModule(PCInfo.Body).manual = True Then
                        Select Case DataBase.CB_StarModule(PCInfo.Body).Name
                            Case "Ekzerra" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 247, 31, 31), Color.White)
                            Case "Moho" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 123, 31, 31), Color.White)
                            Case "Eve" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 154, 31, 31), Color.White)
                            ' These entries use the small 21x18 cell, tinted with the entry's
                            ' Colour, stretched to the full 1400-pixel square.
                            Case "Gilly" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Kerbin" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 154, 31, 31), Color.White)
                            Case "Mun" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 154, 31, 31), Color.White)
                            Case "Minmas" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Duna" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 154, 31, 31), Color.White)
                            Case "Ike" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Dres" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 185, 31, 31), Color.White)
                            Case "Jool" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 185, 31, 31), Color.White)
                            Case "Vall" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 185, 31, 31), Color.White)
                            Case "Laythe" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 185, 31, 31), Color.White)
                            Case "Tylo" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 216, 31, 31), Color.White)
                            Case "Pol" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 216, 31, 31), Color.White)
                            Case "Bop" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Eeloo" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 216, 31, 31), Color.White)

                            Case "Mann" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 247, 31, 31), Color.White)
                            Case "Pandora" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 123, 31, 31), Color.White)
                            Case "Polyphemus" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 123, 31, 31), Color.White)
                            Case "Hel" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 247, 31, 31), Color.White)
                            Case "Octopopoulos" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 278, 31, 31), Color.White)
                            Case "Sovyett" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 278, 31, 31), Color.White)
                            Case "Blob" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 278, 31, 31), Color.White)
                            Case "Home" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 278, 31, 31), Color.White)
                            Case "Proxima Centauri b" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 309, 31, 31), Color.White)
                            Case "Gallifrey" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 309, 31, 31), Color.White)
                            Case "Donk" : Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 309, 31, 31), Color.White)

                            ' Uses the same Size-based sizing and shift as the Sun fallback, with
                            ' the same 20x24 tinted cell.
                            Case Else : Globals.SpriteBatch.Draw(Textures.SS,
                        New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.X), pos.Y + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.Y), defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X, defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y),
                        New Rectangle(31, 2, 20, 24), DataBase.CB_StarModule(PCInfo.Body).Colour)
                        End Select
                    Else
                        ' Draws the top-left 31x31 region of the body's own texture, then the SS
                        ' cell at (129, 396) over it. Swapping the two calls would hide the
                        ' overlay under the photo.
                        Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(0, 0, 31, 31), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(129, 396, 31, 31), Color.White)
                    End If
                Else
                    ' Both sides of And are evaluated. Only manual entries with equal X and Y Size
                    ' get the photo-plus-overlay look here.
                    If DataBase.CB_StarModule(PCInfo.Body).manual = True And DataBase.CB_StarModule(PCInfo.Body).Size.X = DataBase.CB_StarModule(PCInfo.Body).Size.Y Then
                        Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(0, 0, 31, 31), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(129, 396, 31, 31), Color.White)
                    Else
                        ' All other entries use the Size-scaled layout with the 21x18 cell and
                        ' their Colour tint.
                        Globals.SpriteBatch.Draw(Textures.SS,
                    New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.X), pos.Y + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.Y), defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X, defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y),
                    New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                    End If
                End If
        End Select
        ' Drawn every frame, before launch as well, at its parked position. The size falls from
        ' 20x32 at offset (0, 0) to about 10.3 by 12.6 at (194, 388), so the probe appears to
        ' recede. It is turned 2.7 radians around (5, 8), the centre of its 10x16 cell.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(probeposs.X, probeposs.Y, 20 - probepos.X / 20, 32 - probepos.Y / 20), New Rectangle(269, 1, 10, 16), Color.White, 2.7F, New Vector2(5, 8), SpriteEffects.None, 0.0F)
        ' Drawn last, so it sits above the body and the probe. It is doubled in size and spun
        ' around its centre by degrees / 150 radians: about 7.18 at the start, growing by 0.05 /
        ' 150 per step.
        Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(playerpos.X, playerpos.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, degrees / 150, New Vector2(CSng(PCInfo.Ship.Width / 2), CSng(PCInfo.Ship.Height / 2)), SpriteEffects.None, 0.0F)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Plays a short departure animation over a generated starfield and then hands control to
' Orbit_Menu. The constructor moves ore amounts from slots 100 to 130 into slots 0 to 30 and
' paints the starfield once. Update advances a step counter (degrees) that places the ship on a
' circle around the screen centre and, after a short delay, slides a probe sprite toward the ship.
' Draw renders the current body at a large size behind them, choosing the table and sprite from
' PCInfo.StarName, PCInfo.Body and the body's name. When the probe's offset runs out, or on Enter,
' Orbit_Menu.type is set from the body's Type, the menu screen is added and this screen is
' unloaded by its name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' Every field is given its value at construction, so each new instance runs the animation from the
''' start.
''' </summary>
Public Class Ascend
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last animation step. Update compares it to 10 and resets it
    ''' to zero rather than subtracting, so leftover time is dropped and at most one step runs per
    ''' Update call.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim starfield As Texture2D
    ''' <summary>
    ''' Remaining offset of the probe from the ship, in pixels. Each step takes 1 off X and 2 off Y,
    ''' so the probe moves along a line twice as steep as it is wide, and the X value of 194 alone
    ''' decides when the animation ends.
    ''' </summary>
    Dim probepos As Point = New Point(194, 388)
    ''' <summary>
    ''' Screen point where the probe is drawn. It stays at (0,0), the top-left corner, until the
    ''' start delay in Update has passed.
    ''' </summary>
    Dim probeposs As Point = New Point(0, 0)
    ''' <summary>
    ''' Top-left corner of the body sprite in Draw. Dividing Gamesize by 3 and 4 gives Doubles that
    ''' are rounded to whole pixels when the Point is built.
    ''' </summary>
    Dim pos As Point = New Point(Gamesize.X / 3, Gamesize.Y / 4)
    ''' <summary>
    ''' Step counter that starts at 1080 and falls by 0.05 per step. It feeds the orbit angle, the
    ''' probe's start delay and the ship's rotation in Draw.
    ''' </summary>
    Dim degrees As Double = 360 * 3
    Dim rota As Single = 0
    ''' <summary>
    ''' Multiplies the orbit angle. Together with the 0.03 in the formula, each step turns the ship
    ''' by 0.03 × 0.05 × 7 = 0.0105 degrees around the centre.
    ''' </summary>
    Dim speed As Integer = 7
    ''' <summary>
    ''' Ship position. This start value is replaced on the first animation step by a point on the
    ''' circle.
    ''' </summary>
    Dim playerpos As Point = New Point(Gamesize.X / 6 * 5, Gamesize.Y / 6 * 5)

    ''' <summary>
    ''' Base body size. 200 times expo 7 gives a 1400 by 1400 sprite, larger than the 1280 by 720
    ''' starfield, so the body runs off the screen edges from pos.
    ''' </summary>
    Dim defaultsize As Integer = 200
    Dim expo As Integer = 7

    Public Sub New()
        ' Name must match the string passed to ScreenManager.UnloadScreen in HandleInput and
        ' Update, or this screen would not be removed on transition.
        Name = "Ascend"
        State = ScreenState.Active
        ' Hides the shared GUI for the animation. Nothing in this screen turns it back on.
        ScreenManager.ShowGUI = False

        ' Folds slots 100 to 130 of PlayerSettings.Ores into slots 0 to 30, empties the upper
        ' slots and caps each lower slot at 500. For example, 450 plus 120 gives 570, which is
        ' stored as 500, so 70 is lost. The array needs at least 131 entries.
        For i = 0 To 30
            PlayerSettings.Ores(i) += PlayerSettings.Ores(i + 100)
            PlayerSettings.Ores(i + 100) = 0
            If PlayerSettings.Ores(i) > 500 Then PlayerSettings.Ores(i) = 500
        Next

        ' Built once per screen. Between Send and Retrieve, a black rectangle covering the full
        ' 1280 by 720 area is painted first, so the 201 one-pixel white dots from the loop (0 To
        ' 200 is inclusive) sit on top of it. The texture from Retrieve is what Draw puts behind
        ' everything, 1:1.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve
    End Sub


    Public Overrides Sub HandleInput()
        ' Enter skips the rest of the animation and makes the same transition that Update makes
        ' when the probe arrives: set the menu's type, add the menu, then unload this screen.
        If Input.KeyPressed(Keys.Enter) Then
            Select Case PCInfo.StarName
                Case "Sun"
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                Case Else
                    Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
            End Select
            ScreenManager.AddScreen(New Orbit_Menu)
            ScreenManager.UnloadScreen("Ascend")
        End If
    End Sub

    ''' <summary>
    ''' Each step moves the ship along its circle and, after the delay, moves the probe toward it.
    ''' The step that brings the probe home also performs the screen change.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' A step runs only once more than 10 ms have gathered. Each step advances by fixed amounts
        ' however long the frame was, so the animation's length is counted in steps, not time.
        If AniTime > 10 Then
            AniTime = 0

            degrees -= 0.05

            Dim radius As Integer = 230

            ' The angle in radians is 0.21 × degrees, converted from degrees. At the start, 0.03 ×
            ' 1080 × 7 = 226.8°, so Sin ≈ -0.729 and Cos ≈ -0.685. That gives cx = Floor(-167.7) =
            ' -168 and cy = Floor(-157.4) = -158, a point left of and above the centre. Sin feeds
            ' X and Cos feeds Y.
            Dim Angle As Double = 0.03 * degrees * Math.PI / 180 * speed
            Dim cx As Integer = Math.Floor(radius * Math.Sin(Angle))
            Dim cy As Integer = Math.Floor(radius * Math.Cos(Angle))
            ' The circle point is placed around half of Gamesize and shifted by fixed offsets of 9
            ' and 29 pixels.
            playerpos = New Point(Gamesize.X / 2 + cx - 9, Gamesize.Y / 2 + cy - 29)

            ' Start delay: degrees must fall 3 below 1080, which takes about 60 steps of 0.05.
            ' Until then the probe neither moves nor leaves its corner.
            If degrees < 360 * 3 - 3 Then
                ' The position is taken from the offset before it shrinks. The first drawn spot is
                ' 194 right of and 388 below the ship, and the probe ends on the ship itself.
                probeposs = New Point(playerpos.X + probepos.X, playerpos.Y + probepos.Y)
                probepos.X -= 1
                probepos.Y -= 2
                ' X passes below zero on the 195th decrement (194 to -1, with Y at -2). The offset
                ' is then zeroed, so Draw sizes the probe at its full 20 by 32, and the menu takes
                ' over. Including the delay, the whole run lasts about 255 steps.
                If probepos.X < 0 Then
                    probepos = New Point(0, 0)
                    ' Orbit_Menu.type is set through the class before the new menu is built,
                    ' since its constructor reads it, using the same star and body lookup that
                    ' Draw uses. The Enter path in HandleInput sets it the same way.
                    Select Case PCInfo.StarName
                        Case "Sun"
                            Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                        Case Else
                            Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
                    End Select
                    ScreenManager.AddScreen(New Orbit_Menu)
                    ScreenManager.UnloadScreen("Ascend")
                End If
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate mode draws each call in order, so later calls cover earlier ones: starfield,
        ' then body, then probe, then ship. PointClamp keeps the small sprite-sheet cells
        ' hard-edged when they are scaled up to 1400 pixels.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                   SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' For "Sun", every lookup uses DataBase.CB_SunSS; for any other star,
        ' DataBase.CB_StarModule. Both are indexed by PCInfo.Body, matching the table chosen for
        ' Orbit_Menu.type.
        Select Case PCInfo.StarName
            Case "Sun"
                ' Bodies 1 to 10 have fixed 31 by 31 cells in Textures.SS. Any other index falls
                ' through to a lookup by PCInfo.BodyName.
                Select Case PCInfo.Body
                    Case 1 '##################################Mercury
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 30, 31, 31), Color.White)
                    Case 2 '##################################Venus
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 30, 31, 31), Color.White)
                    Case 3 '##################################Earth
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 61, 31, 31), Color.White)
                    Case 4 '##################################Mars
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 61, 31, 31), Color.White)
                    Case 5 '##################################Jupiter
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 61, 31, 31), Color.White)
                    Case 6 '##################################Saturn
                        ' Saturn's cell is 59 by 31, so the width grows to (200 + 181) × 7 = 2667
                        ' while the height stays 1400. This is close to the cell's ratio (59/31 ×
                        ' 1400 ≈ 2665).
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, (defaultsize + 181) * expo, defaultsize * expo), New Rectangle(158, 195, 59, 31), Color.White)
                    Case 7 '##################################Uranus
                        ' Uranus's cell is 31 by 35, so the height becomes 226 × 7 = 1582 (35/31 ×
                        ' 1400 ≈ 1581) and the top moves up 13 pixels.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y - 13, defaultsize * expo, (defaultsize + 26) * expo), New Rectangle(148, 296, 31, 35), Color.White)
                    Case 8 '##################################Neptune
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 92, 31, 31), Color.White)
                    Case 9 '##################################Pluto
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 216, 31, 31), Color.White)
                    Case 10 '#################################Eris
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 92, 31, 31), Color.White)
                    Case Else
                        Select Case PCInfo.BodyName
                            Case "Io"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 371, 31, 31), Color.White)
                            Case "Europa"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 371, 31, 31), Color.White)
                            Case "Ganymede"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 371, 31, 31), Color.White)
                            Case "Callisto"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 402, 31, 31), Color.White)
                            Case "April"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 526, 31, 31), Color.White)
                            Case "Mimas"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 402, 31, 31), Color.White)
                            Case "Enceladus"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 402, 31, 31), Color.White)
                            Case "Tethys"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 402, 31, 31), Color.White)
                            Case "Dione"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 433, 31, 31), Color.White)
                            Case "Rhea"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 433, 31, 31), Color.White)
                            Case "Titan"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 433, 31, 31), Color.White)
                            Case "Miranda"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 433, 31, 31), Color.White)
                            Case "Ariel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 464, 31, 31), Color.White)
                            Case "Umbriel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 464, 31, 31), Color.White)
                            Case "Titania"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 464, 31, 31), Color.White)
                            Case "Oberon"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 464, 31, 31), Color.White)

                            Case "Saber"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 526, 31, 31), Color.White)
                            Case "Angelo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(94, 495, 31, 31), Color.White)
                            Case "Triton"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 495, 31, 31), Color.White)
                            Case "Charon"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 495, 31, 31), Color.White)
                            Case "Ceres"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 371, 31, 31), Color.White)

                            Case Else
                                ' Unnamed bodies are scaled by their Size: each side is 350 ×
                                ' Size, and the corner moves by 350 × Size / 8 × (4 − Size). Size
                                ' 2 gives 700 pixels moved by 175; Size 4 gives 1400 moved by 0,
                                ' the same as a named body; Size 1 gives 350 moved by 131. The
                                ' cell at (31,2) is tinted with the body's Colour.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_SunSS(PCInfo.Body).Size.X), _
                                                                            pos.Y + defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_SunSS(PCInfo.Body).Size.Y), _
                                                                            defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.X, _
                                                                            defaultsize * expo / 4 * DataBase.CB_SunSS(PCInfo.Body).Size.Y), New Rectangle(31, 2, 20, 24), DataBase.CB_SunSS(PCInfo.Body).Colour)

                        End Select
                End Select

            Case Else
                ' CB_StarModule index 0 holds the count in satts. Bodies up to that index use the
                ' named sprites or, when manual is False, the body's own image from Photigropho.
                If PCInfo.Body <= DataBase.CB_StarModule(0).satts Then
                    ' When manual is True, the sprite is picked by the body's Name. Names not
                    ' listed fall to the Size-scaled tinted cell at the end of this Select.
                    If DataBase.CB_StarModule(PCInfo.Body).manual = True Then
                        Select Case DataBase.CB_StarModule(PCInfo.Body).Name
                            Case "Ekzerra"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 247, 31, 31), Color.White)
                            Case "Moho"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 123, 31, 31), Color.White)
                            Case "Eve"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 154, 31, 31), Color.White)
                            Case "Gilly"
                                ' Gilly, Minmas and Bop use the same small 21 by 18 cell at (3,8)
                                ' as the fallback further down. Here it is drawn at the full 1400
                                ' size and tinted with the body's Colour.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Kerbin"

                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 154, 31, 31), Color.White)
                            Case "Mun"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 154, 31, 31), Color.White)
                            Case "Minmas"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Duna"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 154, 31, 31), Color.White)
                            Case "Ike"
                                ' Ike uses a full 31 by 31 cell but tints it with the body's
                                ' Colour instead of White.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Dres"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 185, 31, 31), Color.White)
                            Case "Jool"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 185, 31, 31), Color.White)
                            Case "Vall"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 185, 31, 31), Color.White)
                            Case "Laythe"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 185, 31, 31), Color.White)

                            Case "Tylo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 216, 31, 31), Color.White)
                            Case "Pol"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 216, 31, 31), Color.White)
                            Case "Bop"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                            Case "Eeloo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 216, 31, 31), Color.White)

                            Case "Mann"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 247, 31, 31), Color.White)

                            Case "Pandora"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 123, 31, 31), Color.White)
                            Case "Polyphemus"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 123, 31, 31), Color.White)
                            Case "Hel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 247, 31, 31), Color.White)
                            Case "Octopopoulos"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 278, 31, 31), Color.White)
                            Case "Sovyett"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 278, 31, 31), Color.White)
                            Case "Blob"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 278, 31, 31), Color.White)
                            Case "Home"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(95, 278, 31, 31), Color.White)
                            Case "Proxima Centauri b"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(1, 309, 31, 31), Color.White)
                            Case "Gallifrey"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(32, 309, 31, 31), Color.White)
                            Case "Donk"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(64, 309, 31, 31), Color.White)
                            Case Else
                                ' Same Size scaling as the Sun branch, reading Size and Colour
                                ' from CB_StarModule instead.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.X), _
                                                                            pos.Y + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.Y), _
                                                                            defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X, _
                                                                            defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y), New Rectangle(31, 2, 20, 24), DataBase.CB_StarModule(PCInfo.Body).Colour)
                        End Select
                    Else
                        ' Draws the 31 by 31 top-left region of the body's Photigropho image, then
                        ' the cell at (129,396) over it in the same rectangle. In Immediate mode
                        ' the second call lands on top, so swapping the two would hide the overlay
                        ' under the image.
                        Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(0, 0, 31, 31), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(129, 396, 31, 31), Color.White)
                    End If
                Else
                    ' Beyond the satts count, the image-plus-overlay form needs manual True and a
                    ' square Size. Otherwise the body gets the Size-scaled 21 by 18 cell at (3,8),
                    ' tinted with its Colour. And here evaluates both sides.
                    If DataBase.CB_StarModule(PCInfo.Body).manual And DataBase.CB_StarModule(PCInfo.Body).Size.X = DataBase.CB_StarModule(PCInfo.Body).Size.Y Then
                        Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(0, 0, 31, 31), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, defaultsize * expo, defaultsize * expo), New Rectangle(129, 396, 31, 31), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.X), _
                                                                    pos.Y + defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y / 8 * (4 - DataBase.CB_StarModule(PCInfo.Body).Size.Y), _
                                                                    defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.X, _
                                                                    defaultsize * expo / 4 * DataBase.CB_StarModule(PCInfo.Body).Size.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                    End If
                End If
        End Select

        ' The probe grows as its offset shrinks. At the start, 20 − 194/20 = 10.3 and 32 − 388/20
        ' = 12.6 round to 10 by 13; at offset zero it is 20 by 32. The origin (5,8) is the centre
        ' of the 10 by 16 cell, so probeposs is the probe's centre and the fixed 5.7 radian turn
        ' pivots there.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(probeposs.X, probeposs.Y, 20 - probepos.X / 20, 32 - probepos.Y / 20), New Rectangle(269, 1, 10, 16), Color.White, 5.7, New Vector2(5, 8), SpriteEffects.None, 0)
        ' The ship is drawn at twice its texture size with its centre at playerpos, turned by
        ' degrees / 150 radians. That is 7.2 at the start, falling by about 0.085 over the roughly
        ' 12.8 that degrees loses during the run.
        Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(playerpos.X, playerpos.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, degrees / 150, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        ' End closes the batch opened at the top of Draw. Every Draw call must reach it, since a
        ' batch left open makes the next Begin fail.
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

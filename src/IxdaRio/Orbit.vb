' Shows the player's ship circling a large picture of the current celestial body over a starfield.
' The constructor tops up the tank from the ship's reserve fuel and paints a random starfield into
' a texture once, so it is not redrawn each frame. Update moves the ship a small step around a
' circle of radius 230 about the screen centre whenever more than 10 ms have built up. Draw
' chooses the body's sprite from PCInfo.StarName, the shared Body index, PCInfo.BodyName and the
' CB_StarModule or CB_SunSS entries, and draws the ship last so it sits on top. Body is shared by
' every instance and is read only in Draw, so its value at draw time picks the sprite.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics


Imports Stellaxy2.DataBase
Namespace Stellaxy2
Public Class Orbit
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last orbit step. Update sets it to zero rather than
    ''' subtracting 10, so any surplus is dropped and at most one step happens per Update call.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Index of the body to show. Under the Sun, values 1 to 10 pick a fixed planet sprite and any
    ''' other value falls through to a lookup by PCInfo.BodyName. Elsewhere it indexes CB_StarModule
    ''' and is checked against CB_StarModule(0).satts.
    ''' </summary>
    Public Shared Body As Integer = 0
    Dim starfield As Texture2D

    ''' <summary>
    ''' Step counter behind the orbit angle, which is 0.03 * degrees * speed degrees. At the start
    ''' this is 0.03 * 9000 * 7 = 1890°, which is 5 * 360 + 90, so the first position is at 90°: sin
    ''' = 1 and cos = 0. Long keeps the ever-growing count from overflowing.
    ''' </summary>
    Private degrees As Long = 9000
    Private rota As Single = 0
    ''' <summary>
    ''' Multiplier on the angle. With 7, each step of degrees turns the ship 0.03 * 7 = 0.21°, so a
    ''' full circle takes about 1714 steps.
    ''' </summary>
    Private speed As Integer = 7
    ''' <summary>
    ''' Starting ship position at the screen centre, 9 pixels to the left. The first orbit step in
    ''' Update replaces it.
    ''' </summary>
    Dim playerpos As New Point(CInt(GameSize.X / 2 - 9), CInt(GameSize.Y / 2))
    ''' <summary>
    ''' Top-left corner of the 200x200 box that holds the body image. Taking 100 off each half of
    ''' GameSize puts the box's centre at the screen centre, and every Draw branch lays its sprite
    ''' out relative to this corner.
    ''' </summary>
    Dim pos As New Point(CInt(GameSize.X / 2 - 100), CInt(GameSize.Y / 2 - 100))

    Public Sub New()
        MyBase.New()
        Name = "Orbit"
        State = ScreenState.Active
        Focused = False
        GrabFocus = False

        ' Fills the tank only when the tank is short and the reserve can cover the whole
        ' shortfall. Example: fuelmax 100, fuel 60, ShipFuel 50 gives a shortfall of 40, so
        ' ShipFuel drops to 10 and fuel becomes 100. VB's And evaluates both sides, which is
        ' harmless here because both are plain comparisons.
        If PlayerSettings.fuel < PlayerSettings.fuelmax And PlayerSettings.ShipFuel >= PlayerSettings.fuelmax - PlayerSettings.fuel Then

            PlayerSettings.ShipFuel = CSng(PlayerSettings.ShipFuel - (PlayerSettings.fuelmax - PlayerSettings.fuel))
            PlayerSettings.fuel = PlayerSettings.fuelmax
        ElseIf PlayerSettings.fuel < PlayerSettings.fuelmax And PlayerSettings.ShipFuel > 0 Then
            ' A reserve smaller than the shortfall is moved over whole and the tank stays partly empty.
            PlayerSettings.fuel = PlayerSettings.fuel + PlayerSettings.ShipFuel
            PlayerSettings.ShipFuel = 0
        End If

        ' Builds a 1280x720 texture and hands it to DrawLive. Send must come before the Modify
        ' calls, and Retrieve after them, so the painted result can take the texture's place.
        starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        'Draw background
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        'Draw stars at random positions
        For c = 0 To 200
            ' Each of the 201 passes (0 To 200) paints one 1x1 white pixel at a random spot. The
            ' single-pixel source from Textures.Null is stretched and tinted, which is how the
            ' black background above is drawn too.
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        ' The painted texture from DrawLive replaces the blank one. From here on Draw only blits
        ' this stored image.
        starfield = DrawLive.Retrieve()
        ' Turns the GUI on while this screen is showing.
        ScreenManager.ShowGUI = True

    End Sub

    ''' <summary>
    ''' Left empty, so this screen reacts to no input of its own.
    ''' </summary>
    Public Overrides Sub HandleInput()


    End Sub
    Public Overrides Sub Update()

        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        ' Strictly more than 10 ms must build up. At 60 frames per second (about 16.7 ms a frame)
        ' this means one step per frame, and at higher frame rates some frames take no step.
        If AniTime > 10 Then

            AniTime = 0

            Dim wy As Integer = CInt(Math.Floor(230 * System.Math.Sin(0.03 * degrees * Math.PI / 180.0# * speed)))
            Dim wx As Integer = CInt(Math.Floor(230 * System.Math.Cos(0.03 * degrees * Math.PI / 180.0# * speed)))

            ' Places the ship on the circle, shifted 9 pixels left and 29 pixels up so that its
            ' top-left corner lands at these offsets from the orbit point.
            playerpos = New Point(CInt(GameSize.X / 2 + wy - 9), CInt(GameSize.Y / 2 + wx - 29))

            ' Each step adds 1, which advances the angle by 0.21° with speed at 7.
            degrees += 1
            rota += 1

            ' Keeps rota in the range 0 to 359. An exact comparison works because rota only ever
            ' grows by whole steps of 1.
            If rota = 360 Then
                rota = 0
            End If

        End If

    End Sub
    Public Overrides Sub Draw()


        ' Immediate mode draws sprites in the order they are called, so the starfield ends up
        ' behind the body and the ship in front. PointClamp keeps the 31-pixel sheet cells sharp
        ' when they are blown up to 200 pixels.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' The starfield fills a fixed 1280x720 area, the same size it was painted at.
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)


        ' The Sun system uses hand-placed cells on the Textures.SS sheet. Every other star name is
        ' drawn from CB_StarModule data.
        Select Case PCInfo.StarName

#Region "Draw Here"


            Case "Sun"

                ' Each planet's 31x31 cell is scaled into the 200x200 box at pos.
                Select Case Body
                    Case 1 'Mercury
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 30, 31, 31), Color.White)
                    Case 2 'Venus
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 30, 31, 31), Color.White)
                    Case 3 'Earth
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 61, 31, 31), Color.White)
                    Case 4 'Mars
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 61, 31, 31), Color.White)
                    Case 5 'Vesta
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 61, 31, 31), Color.White)
                    Case 6 'Saturn
                        ' Saturn's cell is 59x31, so at the same height it becomes 59/31 * 200 ≈
                        ' 381 wide. Shifting it left by (381 - 200) / 2 = 90.5 centres it on the
                        ' box.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 90.5), pos.Y, 381, 200), New Rectangle(158, 195, 59, 31), Color.White)
                    Case 7 'Jupiter
                        ' Jupiter's cell is 31x35, so at a width of 200 it becomes 35/31 * 200 ≈
                        ' 226 tall. Raising it by (226 - 200) / 2 = 13 keeps it centred.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y - 13, 200, 226), New Rectangle(148, 296, 31, 35), Color.White)
                    Case 8 'Neptune
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 92, 31, 31), Color.White)
                    Case 9 'Uranus
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 216, 31, 31), Color.White)
                    Case 10 'Pluto
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 92, 31, 31), Color.White)

                    Case Else

                        ' A Body value outside 1 to 10 is matched by the body's name instead,
                        ' which covers the listed moons and other named bodies.
                        Select Case PCInfo.BodyName
#Region "Missions & Weirdo"

                            'Jupiter [0]
                            Case "Io"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 371, 31, 31), Color.White)
                            Case "Europa"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 371, 31, 31), Color.White)
                            Case "Ganymede"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 371, 31, 31), Color.White)
                            Case "Callisto"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 402, 31, 31), Color.White)
                            Case "April"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 526, 31, 31), Color.White)
                            'Saturn [1]
                            Case "Mimas"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 402, 31, 31), Color.White)
                            Case "Enceladus"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 402, 31, 31), Color.White)
                            Case "Tethys"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(94, 402, 31, 31), Color.White)
                            Case "Dione"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 433, 31, 31), Color.White)
                            Case "Rhea"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 433, 31, 31), Color.White)
                            Case "Titan"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 433, 31, 31), Color.White)
                            'Uranus [2]
                            Case "Miranda"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(94, 433, 31, 31), Color.White)
                            Case "Ariel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 464, 31, 31), Color.White)
                            Case "Umbriel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 464, 31, 31), Color.White)
                            Case "Titania"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 464, 31, 31), Color.White)
                            Case "Oberon"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(94, 464, 31, 31), Color.White)
                            'Neptune [3]
                            Case "Saber"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 526, 31, 31), Color.White)
                            Case "Angelo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(94, 495, 31, 31), Color.White)
                            Case "Triton"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 495, 31, 31), Color.White)
                            'Pluto
                            Case "Charon"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 495, 31, 31), Color.White)
                            'Vesta
                            Case "Ceres"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 371, 31, 31), Color.White)

#End Region

                            Case Else

                                ' Generic sprite whose size comes from CB_SunSS(PCInfo.Body).Size
                                ' and whose tint comes from CB_SunSS(Body).Colour. The width is
                                ' 37.5·s and the left edge is pos.X + 25 + 18.75·(4 − s), so the
                                ' centre is always pos.X + 100. Likewise the height is 45·s and
                                ' the centre is pos.Y + 100. With s = 4 the sprite is 150x180;
                                ' with s = 2 it is 75x90, and both stay centred in the box.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X + 25 + 18.75 * (4 - CB_SunSS(PCInfo.Body).Size.X)), CInt(pos.Y + 10 + 22.5 * (4 - CB_SunSS(PCInfo.Body).Size.Y)), CInt(37.5 * CB_SunSS(PCInfo.Body).Size.X), CInt(45.0 * CB_SunSS(PCInfo.Body).Size.Y)), New Rectangle(31, 2, 20, 24), CB_SunSS(Body).Colour)

                        End Select

                End Select

#End Region

            Case Else

                'Orbiting Solar Companion
                If Body <= CB_StarModule(0).satts Then

                    ' Entries flagged manual are drawn from a fixed sheet cell chosen by name.
                    ' Other entries are layered from their photo texture.
                    If CB_StarModule(Body).manual = True Then

                        Select Case CB_StarModule(Body).Name
#Region "Name Spam"
                            Case "Ekzerra"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 247, 31, 31), Color.White)
                            Case "Moho"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 123, 31, 31), Color.White)
                            Case "Eve"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 154, 31, 31), Color.White)
                            Case "Gilly"
                                ' This cell is 21x18 and tinted with the entry's Colour rather
                                ' than white, so it takes on a colour from the data. Bop and
                                ' Minmas use the same cell.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(3, 8, 21, 18), CB_StarModule(Body).Colour)
                            Case "Kerbin"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 154, 31, 31), Color.White)
                            Case "Mun"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 154, 31, 31), Color.White)
                            Case "Minmas"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(3, 8, 21, 18), CB_StarModule(Body).Colour)
                            Case "Duna"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 154, 31, 31), Color.White)
                            Case "Ike"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 92, 31, 31), CB_StarModule(Body).Colour)
                            Case "Dres"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 185, 31, 31), Color.White)
                            Case "Jool"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 185, 31, 31), Color.White)
                            Case "Vall"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 185, 31, 31), Color.White)
                            Case "Laythe"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 185, 31, 31), Color.White)
                            Case "Tylo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 216, 31, 31), Color.White)
                            Case "Pol"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 216, 31, 31), Color.White)
                            Case "Bop"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(3, 8, 21, 18), CB_StarModule(Body).Colour)
                            Case "Eeloo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 216, 31, 31), Color.White)
                            Case "Mann"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 247, 31, 31), Color.White)
                            Case "Pandora"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 123, 31, 31), Color.White)
                            Case "Polyphemus"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 123, 31, 31), Color.White)
                            Case "Hel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 247, 31, 31), Color.White)
                            Case "Octopopoulos"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 278, 31, 31), Color.White)
                            Case "Sovyett"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 278, 31, 31), Color.White)
                            Case "Blob"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 278, 31, 31), Color.White)
                            Case "Home"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(95, 278, 31, 31), Color.White)
                            Case "Proxima Centauri b"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(1, 309, 31, 31), Color.White)
                            Case "Gallifrey"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(32, 309, 31, 31), Color.White)
                            Case "Donk"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(64, 309, 31, 31), Color.White)
#End Region
#Region "Primitive"
                            Case Else

                                ' Same centring as the Sun fallback, with size from
                                ' CB_StarModule(PCInfo.Body) and tint from CB_StarModule(Body).
                                ' The centre stays at pos + 100 for any Size.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X + 25 + 18.75 * (4 - CB_StarModule(PCInfo.Body).Size.X)), CInt(pos.Y + 10 + 22.5 * (4 - CB_StarModule(PCInfo.Body).Size.Y)), CInt(37.5 * CB_StarModule(PCInfo.Body).Size.X), CInt(45.0 * CB_StarModule(PCInfo.Body).Size.Y)), New Rectangle(31, 2, 20, 24), CB_StarModule(Body).Colour)

#End Region

                        End Select

                    Else

                        If PCInfo.StarName <> "Sun" Then

                            ' gastype sets how many bands are drawn behind the body: 0 draws 1, 1
                            ' draws 2, 2 draws 3, 3 draws 4, and 4 draws none. These are the upper
                            ' halves (source y 583, 15 high), stretched to 400x100 and centred
                            ' over the top half of the box. They are tinted with Colous(2) to
                            ' Colous(5), from the outermost band inwards.
                            Select Case CB_StarModule(PCInfo.Body).gastype
                                Case 0
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(503, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 1
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(631, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(503, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 2
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(759, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(4))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(631, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(503, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 3
                                    ' Only gastype 3 adds this wider 600-pixel band, shifted left
                                    ' by 200 so it stays centred.
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 200), CInt(pos.Y), 600, 100), New Rectangle(759, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(5))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(759, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(4))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(631, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X - 100), CInt(pos.Y), 400, 100), New Rectangle(503, 583, 31, 15), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 4
                            End Select

                            ' The body's own texture from Photigropho, whose top-left 31x31 is
                            ' scaled to 200x200, with the sheet cell at (129, 396) drawn over it.
                            ' It sits between the back and front halves of the bands.
                            Globals.SpriteBatch.Draw(Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(0, 0, 31, 31), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(129, 396, 31, 31), Color.White)

                            ' Lower halves of the same bands (source y 598, 16 high), drawn after
                            ' the body and moved down by 100. They cover the bottom of the body,
                            ' so it looks as if it sits inside the bands. The gastype cases and
                            ' colour indices match the upper set.
                            Select Case CB_StarModule(PCInfo.Body).gastype
                                Case 0
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(503, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 1
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(631, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(503, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 2
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(759, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(4))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(631, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(503, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 3
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 200, pos.Y + 100, 600, 100), New Rectangle(759, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(5))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(759, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(4))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(631, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(3))
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X - 100, pos.Y + 100, 400, 100), New Rectangle(503, 598, 31, 16), CB_StarModule(PCInfo.Body).Colous(2))
                                Case 4
                            End Select

                        Else

                            ' Same body image and overlay as the banded branch, but with no bands
                            ' around it.
                            Globals.SpriteBatch.Draw(Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(0, 0, 31, 31), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(129, 396, 31, 31), Color.White)

                        End If

                    End If

                Else

                    'other stars
                    If CB_StarModule(PCInfo.Body).manual = True And CB_StarModule(PCInfo.Body).Size.X = CB_StarModule(PCInfo.Body).Size.Y Then

                        Globals.SpriteBatch.Draw(Photigropho(PCInfo.Body), New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(0, 0, 31, 31), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 200, 200), New Rectangle(129, 396, 31, 31), Color.White)


                    Else

                        ' Each unit of Size is 50 pixels, and the left edge is pos.X + 25·(4 − s),
                        ' so the centre is pos.X + 100. With s = 4 the sprite fills the 200x200
                        ' box exactly.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X + 25.0 * (4 - CB_StarModule(PCInfo.Body).Size.X)), CInt(pos.Y + 25.0 * (4 - CB_StarModule(PCInfo.Body).Size.Y)), CInt(50.0 * CB_StarModule(PCInfo.Body).Size.X), CInt(50.0 * CB_StarModule(PCInfo.Body).Size.Y)), New Rectangle(3, 8, 21, 18), CB_StarModule(Body).Colour)

                    End If

                End If

        End Select

        ' The ship is drawn last, at twice its texture size, so it passes in front of every body.
        Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(playerpos.X, playerpos.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White)


        ' Closes the batch opened above. Begin and End must stay paired on every path through this
        ' method.
        Globals.SpriteBatch.End()

    End Sub

End Class
End Namespace

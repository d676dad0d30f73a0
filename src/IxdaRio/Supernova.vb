' Runs a scrolling space-mining screen in which the ship stays centred while held keys build
' velocities that Update turns into a world offset. Every asteroid is drawn and tested for pickup
' at that offset plus its own location. The constructor seeds 2501 asteroids with random
' positions, ore types and drift, and HandleInput adjusts velocity and fuel. Update first plays a
' zoom-in intro, then advances animation counters, moves and damps the ship, pushes it back near
' ±50000 and collects asteroids passing a centre window. Draw renders all of this from the same
' fields, and the Shared flags scene, freeze and paused decide which phases run.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.GamerServices
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media

Namespace IxdaRio
''' <summary>
''' HandleInput, Update and Draw all share the velocity, offset and animation fields below, so
''' changing how one method uses a field usually affects the others.
''' </summary>
Public Class Supernova
    Inherits BaseScreen

#Region "Variables"
#Region "Ints"
    ''' <summary>
    ''' Intro zoom factor: Update raises it by 1 per step from 1 to 30 and rescales offset from
    ''' offsetRAW; being Shared, it keeps its value when a new Supernova is constructed.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Camera shift in screen pixels; an asteroid is drawn and collected at offset plus its Loc, so
    ''' moving the ship means moving this value the opposite way.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Unscaled offset that the intro multiplies by scale, e.g. offsetRAW (10, -4) at scale 30
    ''' gives offset (300, -120).
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' Milliseconds accumulated since the last animation step; whichever Update phase fires resets
    ''' it to zero.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim limit As Int32
    Dim starfield As Texture2D
    Dim mt As Integer = 0
    Dim diro As Integer = 0
    Public Shared limiter As Int32
    Dim letstop As Boolean = False
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Last thrust direction set by HandleInput: 0 up, 1 left, 2 down, 3 right; with several keys
    ''' held, the last one checked in that order decides.
    ''' </summary>
    Dim dir As Integer = 0
    ''' <summary>
    ''' Speeds in pixels per step; input adds whole units and damping removes 0.5, so values stay on
    ''' multiples of 0.5.
    ''' </summary>
    Dim vvel As Single
    Dim hvel As Single
    ''' <summary>
    ''' Flame counter cycling 0 to 19; Draw uses the first flame frame for 11 to 19 and the second
    ''' for 0 to 10.
    ''' </summary>
    Dim aminate As Integer = 0
    Dim Prompt As Int32 = 0
    Dim slide As Int32 = 0
    Dim HP As Int32 = 100
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' X bounces between 220 and 255 one unit per step; Y is its direction, 1 while falling and 0
    ''' while rising.
    ''' </summary>
    Dim brightness As Point = New Point(250, 0)
    ''' <summary>
    ''' Evaluated at field initialisation while hvel and vvel are still zero, so it starts at 0;
    ''' Update recomputes it on each call.
    ''' </summary>
    Dim retp As Int32 = ((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
    Dim rotp As Single = Math.Atan2(hvel, vvel)
#End Region
#Region "Booleans"
    ''' <summary>
    ''' Set by Update when either offset axis passes 43000 in magnitude, and makes Draw show the
    ''' range warning.
    ''' </summary>
    Dim outofb As Boolean = False
    ''' <summary>
    ''' While True, HandleInput ignores all keys; within this class it is set by Enter and cleared
    ''' only when the intro zoom ends.
    ''' </summary>
    Public Shared freeze As Boolean = False
#End Region
#Region "Single"
    ''' <summary>
    ''' Opacity multiplier for the warning banner, climbing from 0.6 by 0.005 per step and
    ''' restarting after it passes 0.8.
    ''' </summary>
    Dim fade As Single = 0.6
#End Region
#Region "Arrays"
    ''' <summary>
    ''' Upper bound 2500, so the array holds 2501 asteroids.
    ''' </summary>
    Dim Rokz(2500) As Oresteroid
#End Region
#End Region

    ''' <summary>
    ''' True while the intro zoom runs, which keeps the main Update step from running; like scale,
    ''' the constructor does not reset it.
    ''' </summary>
    Public Shared scene As Boolean = True

    Public Sub New()
        Name = "Supernova"
        State = ScreenState.Active

        ' Builds a 1280x720 image from a black fill and 201 white one-pixel dots at random spots
        ' (0 To 200 is inclusive), then retrieves it and passes it to Transparancy with black as
        ' the colour argument.
        Starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(Starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)

        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next

        Starfield = DrawLive.Retrieve
        Starfield = DrawLive.Transparancy(Starfield, Color.Black)

        ScreenManager.ShowGUI = True
        GUI.Format = 86
        For h = 0 To Rokz.Length - 1
            Rokz(h) = New Oresteroid
            ' Positions fall within ±30000 on each axis, inside the 43000 warning limit that
            ' Update checks.
            Rokz(h).Loc = New Vector2(RNG.Free(-30000, 30000), RNG.Free(-30000, 30000))
            Rokz(h).Mined = False

            ' Weighted roll for ore type: most rolls give type 0 and each later band is narrower,
            ' so rarer types come from smaller slices; for example a roll of 990 lands in 981 to
            ' 995 and draws a type from 9 to 12.
            Select Case RNG.Free(0, 1000)
                Case 0 To 600
                    Rokz(h).Type = 0
                Case 601 To 750
                    Rokz(h).Type = RNG.Free(1, 3)
                Case 751 To 850
                    Rokz(h).Type = RNG.Free(4, 5)
                Case 851 To 980
                    Rokz(h).Type = RNG.Free(6, 7)
                Case 981 To 995
                    Rokz(h).Type = RNG.Free(9, 12)
                Case 996 To 999
                    Rokz(h).Type = RNG.Free(13, 15)
                Case 1000
                    Rokz(h).Type = RNG.Free(19, 23)
            End Select
            ' Each drift component is a roll divided by 10, so a roll of -7 gives -0.7 per step.
            Rokz(h).Vel = New Vector2(RNG.Free(-10, 10) / 10, RNG.Free(-10, 10) / 10)
        Next

    End Sub

    ''' <summary>
    ''' Each held direction key applies separately, so holding Up and Right changes both velocities
    ''' and subtracts fuel consumption twice in one call.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If freeze = False Then
            If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then
                ' Up raises vvel and Update adds vvel to offset.Y, so the world slides down and
                ' the ship appears to travel up.
                vvel += 1
                dir = 0
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
                hvel -= 1
                dir = 1
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Down) Or Input.KeyDown(Keys.S) Then
                vvel -= 1
                dir = 2
                PlayerSettings.ShipFuel -= PlayerSettings.consumption

            End If
            If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
                hvel += 1
                dir = 3
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If

            ' blazin selects the flame sprites in Draw; any held movement key also clears paused,
            ' resuming the main Update step.
            If Input.KeyDown(Keys.Up) = False And Input.KeyDown(Keys.Down) = False And Input.KeyDown(Keys.Left) = False And Input.KeyDown(Keys.Right) = False And Input.KeyDown(Keys.W) = False And Input.KeyDown(Keys.S) = False And Input.KeyDown(Keys.A) = False And Input.KeyDown(Keys.D) = False Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If
            ' Enter opens CelestialBodyMenu on top, and setting paused and freeze stops both the
            ' main Update step and this method.
            If Input.KeyPressed(Keys.Enter) Then
                paused = True
                freeze = True
                ScreenManager.AddScreen(New CelestialBodyMenu)
            End If
        End If

    End Sub

    Public Overrides Sub Update()

        ' Frame time accumulates so that each call runs at most one step, and only after 50 ms
        ' during the intro or 15 ms afterwards.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If (AniTime > 50 And scene = True) Then

            AniTime = 0


            ' Intro: 29 steps take scale from 1 to 30, then one more step ends the scene and
            ' unfreezes input, so the zoom lasts at least about 1.5 seconds.
            If scale < 30 Then
                scale += 1

                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            Else
                scene = False
                freeze = False
            End If

        End If
        ' Half the summed speeds converted to Integer, e.g. hvel 3 and vvel -2 give 2.5, which
        ' rounds to even, 2.
        retp = ((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
        rotp = Math.Atan2(hvel, vvel)
        ' Because the intro branch zeroes AniTime, this branch cannot also fire in the same call.
        If (AniTime > 15 And paused = False And scene = False) Then

            AniTime = 0


            ' Moves brightness.X one unit and flips direction at the ends, so from 250 it rises to
            ' 255, falls to 220, then rises again.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If (brightness.X >= 255) Then
                brightness.Y = 1
            ElseIf (brightness.X <= 220) Then
                brightness.Y = 0
            End If
            ' fade restarts at 0.6 after passing 0.8, giving the warning banner a pulse of roughly
            ' 40 steps.
            aminate += 1
            fade += 0.005
            If (aminate = 20) Then
                aminate = 0
            End If
            If fade > 0.8 Then
                fade = 0.6
            End If
            ' offset is a Point, so adding a Single rounds back to Integer with halves going to
            ' even: offset.Y 3 plus 0.5 becomes 4, but 4 plus 0.5 stays 4.
            offset.Y += vvel
            offset.X -= hvel

            ' Damping runs after the move and brings each speed 0.5 closer to zero per step; a
            ' speed of 3 reaches 0 after six steps.
            If vvel > 0 Then
                vvel -= 0.5
            ElseIf vvel < 0 Then
                vvel += 0.5
            End If
            If hvel > 0 Then
                hvel -= 0.5
            ElseIf hvel < 0 Then
                hvel += 0.5
            End If
            PCInfo.BodyName = "None"


            ' Both edge rules push toward the centre because offset.X -= hvel: between 49800 and
            ' 49950 hvel gains 10 per step in the centre's direction, beyond 49950 it is set
            ' outright to 5 that way, and the new speed first moves the ship on the next step.
            If Math.Abs(offset.X) > 49950 Then
                If offset.X > 0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If

            ElseIf Math.Abs(offset.X) > 49800 Then

                If offset.X > 0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If


            ' Same push-back for Y with the signs flipped, since offset.Y += vvel: a positive
            ' offset.Y receives a negative vvel.
            If Math.Abs(offset.Y) > 49950 Then

                If offset.Y > 0 Then
                    vvel = -5

                Else
                    vvel = 5

                End If
            ElseIf Math.Abs(offset.Y) > 49800 Then
                If offset.Y > 0 Then
                    vvel -= 10
                Else
                    vvel -= -10
                End If
            End If


            ' The warning zone begins at 43000, well before the push-back at 49800.
            If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
                outofb = True

            Else
                outofb = False
            End If


            ' Only uncollected asteroids update or can be collected, and none of this runs while
            ' paused or during the intro.
            For l = 0 To Rokz.Length - 1
                If Rokz(l).Mined = False Then
                    Rokz(l).Logic()
                    ' The asteroid's screen corner must lie strictly between 620 and 660
                    ' horizontally and 320 and 360 vertically; a hit adds 1 to 4 ore of its Type,
                    ' marks it mined so it is never updated or drawn again, and adds 400 to
                    ' GUI.Changing for that type.
                    If offset.X + Rokz(l).Loc.X > 620 And offset.X + Rokz(l).Loc.X < 660 Then
                        If offset.Y + Rokz(l).Loc.Y > 320 And offset.Y + Rokz(l).Loc.Y < 360 Then
                            PlayerSettings.Ores(Rokz(l).Type) += RNG.Free(1, 4)
                            Rokz(l).Mined = True
                            GUI.Changing(Rokz(l).Type) += 400
                        End If
                    End If
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Draws back to front in one batch: background, asteroids, centre marker, ship, arrow, edge
    ''' panels, warning and status label.
    ''' </summary>
    Public Overrides Sub Draw()
        With Graphics.SpriteBatch
            ' Immediate sorting draws in call order, and PointClamp keeps scaled sprites
            ' hard-edged.
            .Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)


            ' Parallax: the background moves by 1/200 of the horizontal offset and 1/400 of the
            ' vertical, so offset.X 20000 shifts it 100 pixels to x -270; it is tinted with the
            ' current star's colour.
            .Draw(Textures.SN, New Rectangle(offset.X / 200 - 370, offset.Y / 400 - 150, 2000, 1000), Stars.Locations(PCInfo.StarNo).colour)
            For w = 0 To Rokz.Length - 1
                If Rokz(w).Mined = False Then
                    ' Source tiles are 16x16 with a 17-pixel stride: types 0 to 13 sit on row 281
                    ' at x = 504 + 17 × type, types 14 to 23 restart at x 504 on row 298, and any
                    ' other type draws nothing; type 5 maps to x 589.
                    Select Case Rokz(w).Type
                        Case 0
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(504, 281, 16, 16), Color.White)
                        Case 1
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(521, 281, 16, 16), Color.White)
                        Case 2
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(538, 281, 16, 16), Color.White)
                        Case 3
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(555, 281, 16, 16), Color.White)
                        Case 4
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(572, 281, 16, 16), Color.White)
                        Case 5
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(589, 281, 16, 16), Color.White)
                        Case 6
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(606, 281, 16, 16), Color.White)
                        Case 7
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(623, 281, 16, 16), Color.White)
                        Case 8
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(640, 281, 16, 16), Color.White)
                        Case 9
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(657, 281, 16, 16), Color.White)
                        Case 10
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(674, 281, 16, 16), Color.White)
                        Case 11
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(691, 281, 16, 16), Color.White)
                        Case 12
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(708, 281, 16, 16), Color.White)
                        Case 13
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(725, 281, 16, 16), Color.White)
                        Case 14
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(504, 298, 16, 16), Color.White)
                        Case 15
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(521, 298, 16, 16), Color.White)
                        Case 16
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(538, 298, 16, 16), Color.White)
                        Case 17
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(555, 298, 16, 16), Color.White)
                        Case 18
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(572, 298, 16, 16), Color.White)
                        Case 19
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(589, 298, 16, 16), Color.White)
                        Case 20
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(606, 298, 16, 16), Color.White)
                        Case 21
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(623, 298, 16, 16), Color.White)
                        Case 22
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(640, 298, 16, 16), Color.White)
                        Case 23
                            .Draw(Textures.SS, New Rectangle(offset.X + Rokz(w).Loc.X, offset.Y + Rokz(w).Loc.Y, 16, 16), New Rectangle(657, 298, 16, 16), Color.White)
                    End Select
                End If
            Next
            ' The red 14x14 marker is centred by subtracting half its size from the screen middle.
            .Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)

            ' Atan2(hvel, vvel) gives 0 for purely upward speed and π/2 for purely rightward
            ' speed; with both speeds zero it returns 0, so the ship turns back to that angle as
            ' damping stops it.
            Dim rotation As Single = Math.Atan2(hvel, vvel)
            ' Flame frames are drawn before the hull so the hull covers them; each sprite is
            ' doubled in size and rotated about its own centre, placed at the screen middle.
            If blazin = True Then
                If aminate > 10 Then
                    .Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, rotation, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                    .Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rotation, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

                Else
                    .Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, rotation, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                    .Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rotation, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                End If
            Else
                .Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rotation, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
            ' Arrow from a 7x9 tile drawn at double size; its origin 30 tile pixels down makes it
            ' swing around the centre, and its angle follows offset: (0, -100) gives 0 and (100,
            ' 0) gives π/2.
            .Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 30), SpriteEffects.None, 0)
            ' Dark panels are placed relative to offset so they slide in as the ship nears ±50000;
            ' at offset.X -49800 the panel's left edge is at x 840.
            If offset.X > 48000 Then
                .Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -400 * 2, 2000), New Color(10, 10, 10))
            ElseIf offset.X < -48000 Then
                .Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 400 * 2, 720), New Color(10, 10, 10))
            End If
            If offset.Y > 49000 Then
                .Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -400 * 2), New Color(10, 10, 10))
            ElseIf offset.Y < -49000 Then
                .Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 400 * 2), New Color(10, 10, 10))
            End If
            ' The red box is sized from the longer text line plus 4 pixels, and every part is
            ' scaled by fade so the banner pulses.
            If outofb = True Then

                .Draw(Textures.Null, New Rectangle(638 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 200, Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
                ' WARNING is drawn twice, half a pixel apart.
                .DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
                .DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
                .DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)

            End If

            .Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
            ' Concatenating a Boolean yields text such as "Auto Cling: False".
            .DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)

            ' End flushes the batch opened by Begin; calling Begin again before End throws.
            .End()
        End With
    End Sub


End Class
End Namespace

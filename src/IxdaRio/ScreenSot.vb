' A top-down flight screen over a solar system, built on the XNA framework's SpriteBatch and
' keyboard input. HandleInput turns held keys into the velocities hvel and vvel, toggles the
' minimap and stop-on-hover modes, fires missiles, and opens CelestialBodyMenu on Enter. Update
' moves the shared offset by those velocities, steps every DataBase.CB_SunSS body through
' LOGIC_SCRN, runs a zoom-in intro while scene is True, and finds which body sits under the screen
' centre. Draw then renders stars, sun, bodies, edge bands, the range warning and the minimap from
' that state. PCInfo.BodyName is the link between the two: Update sets it, and HandleInput and
' Draw read it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Screensot
    Inherits BaseScreen
    ''' <summary>
    ''' Zoom factor: the sun is drawn and hit-tested as a 50*scale square. The intro raises it from
    ''' 1 to 4.
    ''' </summary>
    Public Shared scale As Integer = 1

    ''' <summary>
    ''' Camera offset in screen pixels, added to world positions when drawing. Update adds vvel to Y
    ''' and subtracts hvel from X, so pressing Up pushes the scene down the screen.
    ''' </summary>
    Public Shared offset As New Point(0, 0)

    ''' <summary>
    ''' Unscaled offset: each intro step sets offset to offsetRAW times scale, e.g. offsetRAW.X =
    ''' 240 at scale 3 gives offset.X = 720.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' While True, the movement step in Update is skipped. Enter, or hovering a body with letstop
    ''' on, sets it; any movement key or an intro zoom step clears it.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' Blocks all flight keys in HandleInput; set when a body menu opens and cleared only when the
    ''' intro finishes.
    ''' </summary>
    Public Shared freeze As Boolean = False

    Public Shared scene As Boolean = True
    ''' <summary>
    ''' One millisecond accumulator shared by the 50 ms intro step and the 10 ms movement step.
    ''' Whichever fires resets it to zero.
    ''' </summary>
    Private AniTime As Double = 0 'REMEMBER THE FRIGGIN TIMESLICE!

    Private limit As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 151 one-pixel stars scattered over a
    ''' 2048-square area.
    ''' </summary>
    Private sters(150) As Rectangle 'Stars!
    Private mt As Integer = 0 'Star Array Iterator
    ''' <summary>
    ''' Fixed pool of 21 missiles; a slot is reused once its goin flag is False again.
    ''' </summary>
    Private missilea(20) As Missile

    ''' <summary>
    ''' doim runs the orbit fast-forward started by F8; minimapp is toggled by F7.
    ''' </summary>
    Private doim As Boolean = False, minimapp As Boolean = False
    ''' <summary>
    ''' letstop (Tab) makes hovering a body pause movement; blazin is True while any movement key is
    ''' held.
    ''' </summary>
    Private diro As Integer = 0, letstop As Boolean = False, blazin As Boolean = False, dir As Integer = 0
    ''' <summary>
    ''' Velocities in pixels per movement step: +1 or -1 per input call while a key is held, with a
    ''' decay of 0.5 per step.
    ''' </summary>
    Private vvel As Single, hvel As Single

     
    Public Shared limiter As Integer
    Private countonscreen As Integer = 0

    Private aminate As Integer = 0

    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private HP As Integer = 100

    Private brightness As New Point(250, 0)
    ''' <summary>
    ''' Recomputed each Update as the mean of the absolute velocities; with both at zero it starts
    ''' at 0.
    ''' </summary>
    Private retp As Integer = CInt((System.Math.Abs(hvel) + System.Math.Abs(vvel)) / 2)

    ''' <summary>
    ''' Heading angle Atan2(hvel, vvel), also refreshed each Update.
    ''' </summary>
    Private rotp As Single = System.Math.Atan2(hvel, vvel)
    Private outofb As Boolean = False
    ''' <summary>
    ''' Alpha multiplier for the range warning, cycling from 0.6 up to 0.8.
    ''' </summary>
    Private fade As Single = 0.6
    Public Sub New()
        Name = "Screensot"
        State = ScreenState.Active

        ' Every missile slot exists from the start, so the fire and AI loops never meet an empty
        ' slot.
        For i = 0 To missilea.Length - 1
            missilea(i) = New Missile
            missilea(i).init()
        Next
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 2048), Randomz.GetRandom(0, 2048), 1, 1)
        Next

    End Sub

    ''' <summary>
    ''' Reads only key state and screen-wide flags; actual motion happens later in Update's movement
    ''' step.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.F7) Then
            If minimapp Then
                minimapp = False
            Else
                minimapp = True
            End If
        End If
        ' Restarts the fast-forward; countonscreen must be reset here or Update's "< 10" guard
        ' would stay false.
        If Input.KeyPressed(Keys.F8) Then
            doim = True
            countonscreen = 0
        End If
        ' F9 and F10 jump the view one star-field width sideways; F11 and F12 set fixed X
        ' positions.
        If Input.KeyPressed(Keys.F9) Then
            offset.X -= 2048
        End If
        If Input.KeyPressed(Keys.F10) Then
            offset.X += 2048
        End If

        If Input.KeyPressed(Keys.F11) Then
            offset.X = 960
        End If
        If Input.KeyPressed(Keys.F12) Then
            offset.X = 2880

        End If
        If Not freeze Then
            ' Each held direction key changes velocity by 1 and spends fuel every call, so holding
            ' two keys costs double fuel.
            If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then
                vvel += 1
                dir = 0
                PlayerSettings.ShipFuel = PlayerSettings.ShipFuel - PlayerSettings.consumption

            End If
            If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
                hvel -= 1
                dir = 1
                PlayerSettings.ShipFuel = PlayerSettings.ShipFuel - PlayerSettings.consumption

            End If
            If Input.KeyDown(Keys.Down) Or Input.KeyDown(Keys.S) Then
                vvel -= 1

                dir = 2
                PlayerSettings.ShipFuel = PlayerSettings.ShipFuel - PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
                hvel += 1
                dir = 3
                PlayerSettings.ShipFuel = PlayerSettings.ShipFuel - PlayerSettings.consumption
            End If
            ' Releasing every direction key only clears blazin; speed still decays in Update.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True

            End If
            If Input.KeyPressed(Keys.Enter) Then
                ' BodyName is "None" unless Update found a body under the screen centre this
                ' frame. Entering freezes flight, saves the current offset and pushes the body
                ' menu on top of this screen.
                If PCInfo.BodyName <> "None" Then
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "Sun"
                    PCInfo.StarNoNe = 0
                    PCInfo.POS_GM = New Point(635, 355)
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)

                End If
            End If

            If Input.KeyPressed(Keys.Tab) Then
                If letstop Then letstop = False Else letstop = True
            End If
            ' Only the first idle slot fires. Its direction comes from the velocity signs at 10 px
            ' per axis, e.g. hvel > 0 and vvel > 0 give (10, -10), since positive vvel means
            ' moving up the screen. A ship with no velocity leaves the loop without launching or
            ' spending a missile.
            If Input.KeyPressed(Keys.Y) And PlayerSettings.Missile > 0 Then
                For i = 0 To missilea.Length - 1
                    If missilea(i).goin = False Then
                        Dim rd As Point
                        If hvel > 0 Then rd.X = 10
                        If hvel < 0 Then rd.X = -10
                        If vvel > 0 Then rd.Y = -10
                        If vvel < 0 Then rd.Y = 10
                        missilea(i).dir = rd
                        If missilea(i).dir.X = 0 And missilea(i).dir.Y = 0 Then
                            Exit For
                        End If
                        ' Rotation is the flight angle plus 1.6 radians: for (10, -10), Atan2
                        ' gives about -0.785, so rot is about 0.815.
                        missilea(i).rot = CSng(System.Math.Atan2(missilea(i).dir.Y, missilea(i).dir.X) + 1.6)
                        missilea(i).loc = New Point((CInt(Globals.GameSize.X / 2)), (CInt(Globals.GameSize.Y / 2)))
                        missilea(i).goin = True
                        PlayerSettings.Missile -= 1

                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Public Overrides Sub Update()
        ' Fast-forward: each call advances every body's spin and jumps its orbit by Speed*2000,
        ' then counts how many of bodies 0 to 9 have Drawpt.Y between -400 and 1500. It stops once
        ' all ten are in that band.
        If doim And countonscreen < 10 Then
            countonscreen = 0

            For i = 0 To DataBase.CB_SunSS.Length - 1
                If i < 10 Then

                    If DataBase.CB_SunSS(i).Drawpt.Y < 1500 And DataBase.CB_SunSS(i).Drawpt.Y > -400 Then countonscreen += 1
                End If
                DataBase.CB_SunSS(i).Rotation += DataBase.CB_SunSS(i).RotationSpeed
                DataBase.CB_SunSS(i).orbit += DataBase.CB_SunSS(i).Speed * 2000
            Next
            If countonscreen >= 10 Then
                doim = False
            End If
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro step, every 50 ms while scene is True. It refreshes body screen positions, then
        ' zooms: scale goes 1 to 2 to 3 to 4 over three steps, and the fourth step ends the scene
        ' and releases freeze.
        If AniTime > 50.0 And scene Then
            AniTime = 0.0
            'New One , only needed for inital scene set up.
            For i = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(i).LOGIC_SCRN()
                ' Child bodies get their parent's StartPOS shifted by the current offset, so
                ' orbits follow the camera.
                If i > 0 And DataBase.CB_SunSS(i).parint > 0 Then
                    DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.Y - offset.Y)

                End If

            Next
            If scale < 4 Then
                scale += 1
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            Else
                scene = False
                freeze = False
            End If
        End If

        retp = CInt((System.Math.Abs(hvel) + System.Math.Abs(vvel)) / 2)
        rotp = System.Math.Atan2(hvel, vvel)

        ' Movement step, every 10 ms of accumulated time outside the intro and while not paused.
        If AniTime > 10.0 And Not paused And Not scene Then
            AniTime = 0
            ' Ping-pongs brightness.X between 220 and 255 one unit per step; Y = 1 means it is
            ' falling.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If
            For i = 0 To missilea.Length - 1
                ' Missiles run AI while in flight, or while dooe is still False.
                If missilea(i).dooe = False Or missilea(i).goin Then
                    missilea(i).AI()
                End If
            Next
            aminate += 1

            ' fade climbs 0.005 per step and wraps to 0.6 after about 40 steps, pulsing the
            ' warning.
            fade += 0.005
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8 Then
                fade = 0.6
            End If
            ' Single velocity plus Integer offset is rounded back to Integer with banker's
            ' rounding: 10 + 0.5 stays 10, but 11 + 0.5 becomes 12.
            offset.Y += vvel
            offset.X -= hvel
            ' Velocities only ever change by whole or half units, so the 0.5 decay lands exactly
            ' on zero, e.g. 3 reaches 0 after six steps.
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

            ' Positions are recomputed after moving, so drawing and the hit test below use the new
            ' offset.
            For i = 0 To DataBase.CB_SunSS.Length - 1

                DataBase.CB_SunSS(i).LOGIC_SCRN()

                If i > 0 And DataBase.CB_SunSS(i).parint > 0 Then
                    DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.Y - offset.Y)

                End If
            Next

        End If
        ' Reset every frame, so BodyName names a body only while it is under the centre. With
        ' overlaps, the highest index wins because later matches overwrite.
        PCInfo.BodyName = "None"
        For i = 0 To DataBase.CB_SunSS.Length - 1


            If DataBase.CB_SunSS(i).Drawable Then
                If i <> 0 Then
                    ' A box of DrawSz centred on Drawpt; the screen centre must lie strictly
                    ' inside it.
                    Dim x1 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.X - (DataBase.CB_SunSS(i).DrawSz.X / 2)), x2 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.X + (DataBase.CB_SunSS(i).DrawSz.X / 2)), y1 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.Y - (DataBase.CB_SunSS(i).DrawSz.Y / 2)), y2 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.Y + (DataBase.CB_SunSS(i).DrawSz.Y / 2))
                    If x1 < (Globals.GameSize.X / 2) And x2 > (Globals.GameSize.X / 2) And y1 < Globals.GameSize.Y / 2 And y2 > Globals.GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                        Prompt = 2
                        If letstop Then paused = True
                        CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                        PCInfo.Body = i

                    End If
                Else
                    ' The sun is tested with the same square that Draw uses for its sprite, e.g.
                    ' scale 4 and offset.X 0 give x1 = 540 and x2 = 740 around a centre of 640.
                    Dim x1 As Integer = CInt(offset.X + 640 - (25 * scale)), x2 As Integer = CInt(offset.X + 640 - (25 * scale) + (50 * scale)), y1 As Integer = CInt(offset.Y + 360 - (25 * scale)), y2 As Integer = CInt(offset.Y + 360 - (25 * scale) + (50 * scale))
                    If x1 < (Globals.GameSize.X / 2) And x2 > (Globals.GameSize.X / 2) And y1 < Globals.GameSize.Y / 2 And y2 > Globals.GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                        Prompt = 1
                        If letstop Then paused = True
                        CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                        PCInfo.Body = i

                    End If
                End If
            End If
        Next

        ' Near the ±50000 edge, velocity is pushed back toward zero offset. Past 49950 it is set
        ' outright to 5 or -5; between 49800 and 49950 it is nudged each frame.
        If System.Math.Abs(offset.X) > 49950 Then
            If offset.X > 0 Then hvel = 5 Else hvel = -5
        ElseIf System.Math.Abs(offset.X) > 49800 Then
            If offset.X > 0 Then hvel -= -10 Else hvel -= 10
        End If

        If System.Math.Abs(offset.Y) > 49950 Then
            If offset.Y > 0 Then vvel = -5 Else vvel = 5
        ElseIf System.Math.Abs(offset.Y) > 49800 Then
            If offset.Y > 0 Then vvel -= 5 Else vvel -= -10
        End If

        ' The warning appears well inside the push-back zone, at 43000 on either axis.
        If System.Math.Abs(offset.Y) > 43000 Or System.Math.Abs(offset.X) > 43000 Then
            outofb = True
        Else
            outofb = False
        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later sprites (glow, bands, minimap) sit on top.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For i = 0 To sters.Length - 1
            ' A star is drawn dark gray only when the random draw is 0, giving a random per-frame
            ' twinkle.
            If Randomz.GetRandom(0, 1000) > 0 Then
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)

            Else

                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.DarkGray)

            End If
        Next
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(129, 333, 62, 62), DataBase.CB_SunSS(0).Colour)
        ' Glow alpha follows brightness: about 130 at 220, rising to the top of the byte range at
        ' 255, so the glow pulses with the ping-pong.
        Dim alhp As Integer = CInt(System.Math.Pow(brightness.X, 1.2) - 517)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, alhp))

        For i = 1 To DataBase.CB_SunSS.Length - 1

            If DataBase.CB_SunSS(i).Drawable Then
                ' Bodies 1 to 10 each have their own sprite cell and rotate about RotDr. Any other
                ' index uses a small tinted sprite rotated about (10.5, 9), the centre of its 21
                ' by 18 source.
                Select Case i
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 2

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 3

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(1 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 5
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 6
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(158 + slide, 195, 59, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(148 + slide, 296, 31, 35), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 8
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case 9
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 216, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)

                    Case 10
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0.0F)
                    Case Else

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(i).Colour, DataBase.CB_SunSS(i).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0.0F)
                End Select

            End If
        Next
        ' Dark bands mark the world edge at 50000 from the origin once the camera is within a
        ' screen width or so of it.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
        End If
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        If outofb Then
            ' Red box centred on the longer line of text and 4 px wider. The "WARNING" label is
            ' drawn twice half a pixel apart, thickening the glyphs.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(638 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2), 200, CInt(Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4), 40), Color.Red * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)
        End If


        If minimapp Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1070, 600, 210, 120), Color.White)

            If PCInfo.BodyName <> "None" Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName & " - Press Enter.", New Vector2(1072, 601), Color.Black)

            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1075, 615, 200, 100), Color.Black)
            ' Only bodies 0 to 9 and index 91 get minimap dots; the sun uses a larger source cell.
            ' MiniMap is added to a point near the panel centre.
            For i = 0 To 9
                If DataBase.CB_SunSS(i).Showing Then
                    If i = 0 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(i).MiniMap.X, 662 + DataBase.CB_SunSS(i).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(i).Colour) Else Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(i).MiniMap.X, 662 + DataBase.CB_SunSS(i).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(i).Colour)

                End If
            Next
            If DataBase.CB_SunSS(91).Showing Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(91).MiniMap.X, 662 + DataBase.CB_SunSS(91).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour)
            ' Fixed red marker near the panel centre for the ship itself.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87F)

        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

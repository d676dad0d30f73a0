' Runs the in-system flight screen, where the ship stays at the centre of the screen and the world
' moves past it through the shared offset. The constructor builds the star system in
' DataBase.CB_StarModule, or reuses it, and then seeds the comets, dust specks, the missile pool,
' a pre-rendered starfield texture and a looping thrust sound. HandleInput turns keys into changes
' of hvel and vvel, fuel use, missile launches, the auto-stop toggle and Enter actions on whatever
' lies under the centre. Update first plays an intro zoom while freeze holds input, then runs a
' throttled logic step that moves offset and applies drag. On every call it also hit-tests comets
' and bodies against the screen centre and pushes the ship back near the ±50000 edge. Draw paints
' everything in layers, reading the state that Update leaves behind.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class StarModule
    Inherits BaseScreen
    ''' <summary>
    ''' Filled in the constructor from DataBase.Photigropho for indices 0 to satts-1, so satts may
    ''' be at most 51 or the copy overruns these 51 slots.
    ''' </summary>
    Public Shared Planyets(50) As Texture2D
    ''' <summary>
    ''' Milliseconds gathered since the last step. The intro step (over 50) and the logic step (over
    ''' 10) both read it and both reset it to 0.
    ''' </summary>
    Private AniTime As Double = 0
    Public Shared Alerens(100) As Dortero_AI 'This is where you would increase array size if adding in more aliens 
    Private sters(100) As Rectangle
    Private mt As Integer = 0
    ''' <summary>
    ''' Grows from 1 to 30 during the intro. It sizes the star sprite and its hit box (50*scale
    ''' square) and multiplies offsetRAW into offset. It is shared and is not reset by the
    ''' constructor.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' offset is the world-to-screen shift in pixels and is added to every world position.
    ''' offsetRAW is the pre-zoom value that the intro multiplies by scale. The constructor zeroes
    ''' both, so each new screen starts centred on the star.
    ''' </summary>
    Public Shared offset As New Point(0, 0), offsetRAW As New Point(0, 0)
    Private limit As Integer 'Degree of pause (easy way to allow shit to happen when paused)
    ''' <summary>
    ''' Pool of 21 missiles. A slot counts as free while its goin is False, and HandleInput takes
    ''' the first free one.
    ''' </summary>
    Private missilea(20) As Missile 'Module
    ''' <summary>
    ''' 201 comets, seeded near the outer band of the ±50000 play area and stepped on every Update.
    ''' </summary>
    Public cmts(200) As comet
    ''' <summary>
    ''' 21 screen-space specks that drift with the ship's motion, giving a sense of speed over the
    ''' fixed starfield.
    ''' </summary>
    Private Dust(20) As Dust
    Private diro As Integer = 0
    ''' <summary>
    ''' While True, the throttled logic step (movement, drag, body updates) is skipped. Input,
    ''' hit-testing and edge push-back still run. Any held movement key clears it again in
    ''' HandleInput.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' Auto-stop toggle, flipped by Tab and shown in the HUD. While True, finding the star, a body
    ''' or a comet under the screen centre sets paused.
    ''' </summary>
    Private letstop As Boolean = False
    ''' <summary>
    ''' True on any call where a movement key is held. It starts or stops the thrust loop in Update
    ''' and picks the flame frames in Draw.
    ''' </summary>
    Private blazin As Boolean = False
    ''' <summary>
    ''' Last thrust key pressed: 0 up, 1 left, 2 down, 3 right. When several are held, the last
    ''' branch wins.
    ''' </summary>
    Private dir As Integer = 0
    ''' <summary>
    ''' Vertical speed in pixels per logic step. Positive means up, which adds to offset.Y so the
    ''' world slides down the screen.
    ''' </summary>
    Private vvel As Single
    ''' <summary>
    ''' Horizontal speed in pixels per logic step. Positive means right, which subtracts from
    ''' offset.X so the world slides left.
    ''' </summary>
    Private hvel As Single
    ''' <summary>
    ''' While True, HandleInput ignores every control except the mod key. It is set on entry to a
    ''' body menu and cleared when the intro zoom ends.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True while the intro zoom runs. The logic step waits until it turns False.
    ''' </summary>
    Public Shared scene As Boolean = True
    ''' <summary>
    ''' Number of trailing CB_StarModule entries that Draw leaves out. At 0, every body from index 1
    ''' up is considered.
    ''' </summary>
    Public Shared limiter As Integer
    ''' <summary>
    ''' Index of the comet found under the screen centre on this Update, or -1 when none. Enter uses
    ''' it to reach that comet.
    ''' </summary>
    Private cn As Integer = -1
    ''' <summary>
    ''' Frame counter that wraps 0 to 19. Draw shows one flame frame above 10 and the other at or
    ''' below.
    ''' </summary>
    Private aminate As Integer = 0
    ''' <summary>
    ''' Set to 1 when the star is under the centre and 2 when another body is.
    ''' </summary>
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private starfield As Texture2D
    Private HP As Integer = 100

    ''' <summary>
    ''' X is the grey level of the star's glow layer, moving between 220 and 255. Y is its
    ''' direction: 1 counts down, 0 counts up.
    ''' </summary>
    Private brightness As New Point(250, 0)
    ''' <summary>
    ''' Shared, so a new screen can stop and dispose the instance left by an earlier one before it
    ''' makes its own.
    ''' </summary>
    Public Shared Thrust As SoundEffectInstance
    ''' <summary>
    ''' Field initialisers run in declaration order, after hvel and vvel exist at 0, so this starts
    ''' at 0. Update recomputes it on every call.
    ''' </summary>
    Private retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
    ''' <summary>
    ''' Atan2(0, 0) is 0, so the heading starts at 0. Update recomputes it together with retp.
    ''' </summary>
    Private rotp As Single = Math.Atan2(hvel, vvel)
    ''' <summary>
    ''' True while either offset axis is beyond 43000. Draw then shows the flashing range warning.
    ''' </summary>
    Private outofb As Boolean = False
    ''' <summary>
    ''' Alpha for the warning, climbing 0.005 per logic step from 0.6 and snapping back once above
    ''' 0.8.
    ''' </summary>
    Private fade As Single = 0.6F
    ''' <summary>
    ''' The system is generated only when nothing is stored yet or the stored star's name differs
    ''' from PCInfo.StarName, so re-entering the same star keeps its bodies. The Is Nothing test has
    ''' to come first, because the Name check reads element 0.
    ''' </summary>
    Public Sub New()
        Name = "StarModule"
        State = ScreenState.Active
        If DataBase.CB_StarModule(0) Is Nothing Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        Else
            If Not DataBase.CB_StarModule(0).Name = PCInfo.StarName Then
                GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
            End If
        End If
        'INITIALIZE MOD BEFORE GEN CALL
        'ORBIT CALC AFTER GEN CALL

        ModAPI.ApplyMods(1)

        ModAPI.ApplyMods(1)

        '/////////MODULES-INITIALIZE

        For ddc = 0 To missilea.Length - 1
            ' Every slot is created and initialised up front, because HandleInput, Update and Draw
            ' read goin, dooe and rocks of all 21 without null checks.
            missilea(ddc) = New Missile
            missilea(ddc).init()
        Next
        'SETTING SHIT UP FOR GAME!

        offset = New Point(0, 0)
        ' offset and offsetRAW are shared, so without this reset a new screen would open wherever
        ' the previous one left the ship.
        offsetRAW = New Point(0, 0)

        ' Copies one texture per satellite. The count comes from the star entry, which must
        ' already exist after the generation step above.
        For dd = 0 To DataBase.CB_StarModule(0).satts - 1
            Planyets(dd) = DataBase.Photigropho(dd)
        Next

        ScreenManager.ShowGUI = True
        GUI.Format += 1

        ' Each comet lands in one of four edge bands by a roll of 0 to 100. Rolls up to 25 put Y
        ' at 48000 to 50000, up to 50 put Y at -50000 to -48000, up to 75 put X at 48000 to 50000,
        ' and the rest put X at -50000 to -48000; the free axis spans the whole width. A roll of
        ' 40, for example, gives a random X with Y near -49000.
        For dd = 0 To cmts.Length - 1
            cmts(dd) = New comet
            Select Case RNG.Free(0, 100)
                Case Is <= 25 'Left
                    cmts(dd).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
                Case Is <= 50 'Right
                    cmts(dd).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
                Case Is <= 75 'top
                    cmts(dd).Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))

                Case Else 'bottom
                    cmts(dd).Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
            End Select
            ' Each velocity component is a random value from -30 to 30 divided by 10, so it stays
            ' within -3 to 3 per step.
            cmts(dd).Vel = New Vector2(RNG.Free(-30, 30) / 10, RNG.Free(-30, 30) / 10)
            ' X chooses the tail style and Y the head style in Draw. Both range over 1 to 5, which
            ' matches the five cases Draw handles for each.
            cmts(dd).Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
            cmts(dd).body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
            ' Alpha 128 makes each tail about half transparent over the background.
            cmts(dd).tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
            cmts(dd).Sizeme()
        Next
        ' The starfield is built once. A 1280 by 720 texture is filled black, 201 plus-shaped
        ' white stars (loop 0 to 200) are stamped at random points, then the result is fetched and
        ' passed to Transparancy with black. Draw stretches it to the full screen.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        Dim pt As Point
        For dd = 0 To 200
            pt = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            ' Each star is five pixels: the centre and its four neighbours. Points at the border
            ' spill one pixel past the texture.
            DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(pt.X, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(pt.X + 1, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(pt.X - 1, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(pt.X, pt.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(IxdaRio.Textures.Null, New Rectangle(pt.X, pt.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ' Dust positions are in screen pixels, not world units, so the specks start somewhere
        ' inside the 1280 by 720 view.
        For dd = 0 To Dust.Length - 1
            Dust(dd) = New Dust
            Dust(dd).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

        ' Stopping and disposing the shared instance first keeps a loop from an earlier screen
        ' from sounding on with no owner.
        If Thrust IsNot Nothing Then
            Thrust.Stop()
            Thrust.Dispose()
        End If
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True
        ' The 0 to 100 sound setting becomes the 0 to 1 volume the engine expects; 75 gives 0.75.
        ' Update keeps the two in step afterwards.
        Thrust.Volume = PlayerSettings.Sounds / 100
    End Sub
    ''' <summary>
    ''' Reads the keyboard once per call and changes velocities, fuel, flags and the missile pool.
    ''' Update then applies those changes on its next logic step.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' The mod key works even during freeze, because it sits outside the freeze test.
        If Input.KeyPressed(Keys.OemSemicolon) Then
            'LOAD MODS CAUSING TROUBLE

            ModAPI.ApplyMods(1)
            '///////
        End If

        ' All ship control sits inside this test, so the intro zoom and an open body menu block
        ' it.
        If freeze = False Then

            ' Each held key adds or removes 1 on each call and burns one unit of consumption.
            ' Opposite keys cancel each other's speed but both burn fuel, and a diagonal burns
            ' twice.
            If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then 'acceleration
                vvel += 1 '10 r/s^-2
                dir = 0
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then 'acceleration
                hvel -= 1 '10 r/s^-2
                dir = 1
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Down) Or Input.KeyDown(Keys.S) Then 'acceleration
                vvel -= 1 '10 r/s^-2
                dir = 2
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then 'acceleration
                hvel += 1 '10 r/s^-2
                dir = 3
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            ' With no movement key held the engine is off. Holding any key also clears paused,
            ' which is how the ship leaves an auto-stop.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) _
                        And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And
            Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If
            ' On a normal body, the ship's position and the star name are saved to PCInfo, the
            ' screen is paused and frozen, and the body menu opens with that body's type. Names
            ' containing "*" mark special objects handled in the next branch.
            If Input.KeyPressed(Keys.Enter) Then '>>>>>>>>IMPORTANT ENTER BEHAVIOUR
                If PCInfo.BodyName <> "None" And Not PCInfo.BodyName.Contains("*") Then
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = DataBase.CB_StarModule(0).Name
                    Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                ElseIf PCInfo.BodyName.Contains("*") Then
                    Select Case PCInfo.BodyName
                        Case "Comet*"
                            cmts(cn).GiveItem()
                            cmts(cn).Resetme()
                    End Select
                End If
            End If
            ' Tab flips auto-stop; the HUD shows the new value on the next Draw.
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
            ' Launches from the first free slot. Each axis of the direction is ±10 from the sign
            ' of that velocity, with Y inverted because screen Y grows downward: hvel 2 and vvel 3
            ' give (10, -10). If the ship is still, the direction is (0,0) and the loop exits
            ' without spending a missile.
            If Input.KeyPressed(Keys.Y) And PlayerSettings.Missile > 0 Then 'GOT LAUNCH LOAD?
                For dt = 0 To missilea.Length - 1
                    If missilea(dt).goin = False Then
                        'NOT IN USE

                        Dim alom As Point
                        If hvel > 0 Then 'NOT SURE IF MOVE OR SCREEN BUT ITS SCREEN FOR SUB
                            alom.X = 10 'HERE X IS GONNA EQUAL TO 10
                        End If
                        If hvel < 0 Then
                            alom.X = -10
                        End If
                        If vvel > 0 Then
                            alom.Y = -10
                            'up the screen move in the opposit
                        End If
                        If vvel < 0 Then
                            alom.Y = 10
                        End If
                        missilea(dt).dir = alom
                        If missilea(dt).dir.X = 0 And missilea(dt).dir.Y = 0 Then
                            Exit For
                        End If
                        ' The sprite angle follows the direction vector, plus 1.6 radians, close
                        ' to a quarter turn.
                        missilea(dt).rot = Math.Atan2(missilea(dt).dir.Y, missilea(dt).dir.X) + 1.6
                        ' Missiles start at the screen centre, where the ship is always drawn.
                        missilea(dt).loc = New Point(Globals.GameSize.X / 2, Globals.GameSize.Y / 2)
                        missilea(dt).goin = True
                        PlayerSettings.Missile -= 1
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the sound in step, runs either the intro zoom or the throttled logic step, then does
    ''' the per-call work: comet motion, hit-tests against the screen centre, edge push-back and the
    ''' range flag.
    ''' </summary>
    Public Overrides Sub Update()
        ' Reapplies the volume whenever the setting changed, for example from a settings menu.
        If Not Thrust.Volume = PlayerSettings.Sounds / 100 Then
            Thrust.Volume = PlayerSettings.Sounds / 100
        End If

        ' The instance loops, so Play is needed only when it has stopped. Stop runs on every call
        ' without thrust.
        If blazin = True Then
            If Thrust.State = SoundState.Stopped Then
                Thrust.Play()

            End If
        Else
            Thrust.Stop()
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' Intro zoom: about every 50 ms the bodies update, scale rises by 1 and offset is rebuilt
        ' from offsetRAW. From scale 1 it takes 29 steps to reach 30; the next step ends the scene
        ' and releases freeze, so the zoom takes at least 1.5 seconds.
        If AniTime > 50 And scene = True Then
            AniTime = 0

            For q = 0 To CB_StarModule.Length - 1
                DataBase.CB_StarModule(q).LOGIC_StarModule()
                ' A body with parint above 0 gets its parent's position in screen terms: the
                ' parent's StartPOS minus offset. Index 0 is never given a parent.
                If q > 0 And DataBase.CB_StarModule(q).parint > 0 Then
                    DataBase.CB_StarModule(q).Parent = New Point(CB_StarModule(CB_StarModule(q).parint).StartPOS.X - offset.X, CB_StarModule(CB_StarModule(q).parint).StartPOS.Y - offset.Y)
                End If
            Next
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
        ' Average speed and heading are recomputed on every call from the current velocities.
        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)
        ' Logic step, about every 10 ms, only after the intro and while not paused. The intro
        ' branch above resets AniTime first, so both cannot run on the same call.
        If AniTime > 10 And paused = False And scene = False Then 'LOGIC ROLLOUT
            AniTime = 0

            '/////////////////////
            ' Updating Graphics =========================

            If brightness.Y = 1 Then 'Meaning fading in
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If
            'dust
            aminate += 1
            ' From 0.6, going above 0.8 takes about 40 steps, so the warning flashes roughly every
            ' 40 steps.
            fade += 0.005F
            If aminate = 20 Then
                aminate = 0
            End If

            If fade > 0.8F Then
                fade = 0.6
            End If
            '/////////////////
            ' Motion and Collusion Detection =========================

            offset.Y += vvel
            offset.X -= hvel
            'INCREASE = GOIN UP = GAEN OR MINUS FROM BACKGROUND IDK
            'MODULES-APPLY

            'Dust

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

            ' Dust gets the same per-step shift that offset just received, so the specks move with
            ' the world.
            For dt = 0 To Dust.Length - 1
                Dust(dt).Fnctn(New Vector2(-hvel, vvel))
            Next

            'MODS>>>>>>>>>>>

            For k = 0 To missilea.Length - 1
                ' A missile is stepped while flying, and also while dooe is False, the same flag
                ' Draw uses to show its rocks.
                If missilea(k).dooe = False Or missilea(k).goin = True Then
                    missilea(k).AI()

                End If
            Next

            '<<<<<<<<<<<<MODS

            For q = 0 To DataBase.CB_StarModule.Length - 1
                ' Bodies update on every logic step so their Drawpt and DrawSz are current for the
                ' hit-tests below and for Draw.
                DataBase.CB_StarModule(q).LOGIC_StarModule()
                If q > 0 And DataBase.CB_StarModule(q).parint > 0 Then
                    DataBase.CB_StarModule(q).Parent = New Point(CB_StarModule(CB_StarModule(q).parint).StartPOS.X - offset.X, CB_StarModule(CB_StarModule(q).parint).StartPOS.Y - offset.Y)
                End If
            Next

        End If
        ' The name is rebuilt from scratch on each call, so it holds a target only on frames where
        ' something covers the centre. Bodies are tested after comets, so a body overlapping a
        ' comet wins.
        PCInfo.BodyName = "None"
        'COMET
        If cn > -1 Then
            cn = -1
        End If
        ' Comets move on every call, not just on logic steps, so pausing does not stop them.
        For pt = 0 To cmts.Length - 1
            cmts(pt).AI()


            Dim LEFT, FRIGHT, FTOP, FBOTTOM As Integer
            ' Screen box of the comet is offset plus Pos, spread by half of DrawSize. With a 1280
            ' by 720 game size, offset (0,0), Pos (635,355) and size 20 by 20, the box spans 625
            ' to 645 and 345 to 365, which holds the centre (640,360), so the comet becomes the
            ' target.
            LEFT = offset.X + cmts(pt).Pos.X - cmts(pt).DrawSize.X / 2
            FRIGHT = offset.X + cmts(pt).Pos.X + cmts(pt).DrawSize.X / 2
            FTOP = offset.Y + cmts(pt).Pos.Y - cmts(pt).DrawSize.Y / 2
            FBOTTOM = offset.Y + cmts(pt).Pos.Y + cmts(pt).DrawSize.Y / 2
            If LEFT < Globals.GameSize.X / 2 And FRIGHT > Globals.GameSize.X / 2 And FTOP < Globals.GameSize.Y / 2 And FBOTTOM > Globals.GameSize.Y / 2 Then
                PCInfo.BodyName = "Comet*"
                cn = pt
                ' With auto-stop on, finding a target pauses the ship at once. Thrust clears it
                ' again.
                If letstop = True Then
                    paused = True
                End If
            End If
        Next
        For dd = 0 To DataBase.CB_StarModule.Length - 1
            If CB_StarModule(dd).Drawable = True Then
                If dd <> 0 Then 'other planets and shit

                    ' A body with Life above 0 gets Qst set when this star's location has QQ.
                    If CB_StarModule(dd).Life > 0 Then
                        If Stars.Locations(PCInfo.StarNo).QQ Then
                            CB_StarModule(dd).Qst = True

                        End If
                    End If
                    ' Drawpt is the body's centre, so the box spreads half of DrawSz each way, and
                    ' the test matches what Draw places there.
                    Dim Left, Right, Top, Bottom As Integer
                    Left = CB_StarModule(dd).Drawpt.X - CB_StarModule(dd).DrawSz.X / 2
                    Right = CB_StarModule(dd).Drawpt.X + CB_StarModule(dd).DrawSz.X / 2
                    Top = CB_StarModule(dd).Drawpt.Y - CB_StarModule(dd).DrawSz.Y / 2
                    Bottom = CB_StarModule(dd).Drawpt.Y + CB_StarModule(dd).DrawSz.Y / 2
                    If Left < Globals.GameSize.X / 2 And Right > Globals.GameSize.X / 2 And Top < Globals.GameSize.Y / 2 And Bottom > Globals.GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_StarModule(dd).Name
                        Prompt = 2
                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.type = DataBase.CB_StarModule(dd).Type
                        PCInfo.Body = dd
                    End If
                Else 'the star shit

                    ' The star's box matches its sprite in Draw: a 50*scale square centred at
                    ' (640,360) plus offset. At scale 30 it is 1500 pixels wide, so the centre is
                    ' inside while offset.X lies between -750 and 750.
                    Dim Left, Right, FTop, Bottom As Integer
                    Left = offset.X + (640 - (25 * scale))
                    Right = offset.X + ((640 - (25 * scale)) + (50 * scale))
                    FTop = offset.Y + (360 - (25 * scale))
                    Bottom = offset.Y + ((360 - (25 * scale)) + (50 * scale))
                    If Left < Globals.GameSize.X / 2 And Right > Globals.GameSize.X / 2 And FTop < Globals.GameSize.Y / 2 And Bottom > Globals.GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_StarModule(dd).Name
                        Prompt = 1

                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.type = DataBase.CB_StarModule(dd).Type
                        PCInfo.Body = dd
                    End If
                End If
            End If
        Next
        ' Past 49950 on X, the speed is set to 5 pointing inward, so each logic step moves the
        ' ship 5 back toward the middle. Between 49800 and 49950, the speed is nudged inward by 10
        ' on each call. This runs on every call, not just on logic steps.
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
        ' Same two-zone push-back on Y. Past 49950 the speed is set to 5 inward; between 49800 and
        ' 49950 it is nudged inward on each call.
        If Math.Abs(offset.Y) > 49950 Then
            If offset.Y > 0 Then
                vvel = -5
            Else
                vvel = 5
            End If
        ElseIf Math.Abs(offset.Y) > 49800 Then
            If offset.Y > 0 Then
                vvel -= 5
            Else
                vvel -= -10
            End If
        End If
        ' The warning starts well inside the push-back zone, at 43000 on either axis.
        If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
            outofb = True
        Else
            outofb = False
        End If
        '/////////////////
    End Sub
    ''' <summary>
    ''' Immediate sort mode draws in call order, so the order below sets the layering. Point
    ''' clamping keeps the small atlas cells sharp when scaled up.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp,
                                  DepthStencilState.Default, RasterizerState.CullNone)
        '/////
        'BACKGROUND
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        'Dust
        For pt = 0 To Dust.Length - 1
            ' Dust is drawn in screen pixels at its own position; the starfield under it stays
            ' fixed.
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(Dust(pt).Pos.X, Dust(pt).Pos.Y, 1, 1), Color.Silver)
        Next

        ' The star is two layers of the same 50*scale square: a base tinted by the star's Colour,
        ' then a glow layer. The glow's grey is brightness.X and its alpha is brightness.X^1.2
        ' minus 517. At 255 that is about 772 minus 517, giving 255; at 220 it is about 647 minus
        ' 517, giving 130, so the glow fades out as it darkens.
        Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + (640 - (25 * scale)), offset.Y + (360 - (25 * scale)), 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), CB_StarModule(0).Colour)
        'SCALE SHIT>>>>>>
        Dim fading As Integer = (brightness.X ^ 1.2) - 517
        'MULTIPLY BY SCALE WILL DO ON SMALLER SCALE< SMALLER SUNG
        Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + (640 - (25 * scale)), offset.Y + (360 - (25 * scale)), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, fading))
        '/////
        For pl = 1 To DataBase.CB_StarModule.Length - 1 - limiter

            ' The loop starts at 1, so the star (index 0) is drawn only by the two layers above.
            ' limiter cuts entries off the end.
            If DataBase.CB_StarModule(pl).Drawable = True Then
                If pl <> 0 Then
                    ' Bodies up to index satts are drawn either from a fixed atlas cell chosen by
                    ' name or as a generated layered body. Higher indices take the branch further
                    ' down.
                    If pl <= DataBase.CB_StarModule(0).satts Then

                        ' Manual bodies map their Name to a 31 by 31 atlas cell, rotated about its
                        ' centre (15.5,15.5) at Drawpt. Names not listed fall to the tinted 21 by
                        ' 18 fallback cell.
                        If CB_StarModule(pl).manual = True Then
                            Select Case CB_StarModule(pl).Name

                                'PLANETS

                                Case "Ekzerra" 'Small grey one with crates on
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 247, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    'PLACED SHIT
                                Case "Moho"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(95, 123, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    'GAS GIANTS
                                Case "Eve" 'Hot ice giant
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 154, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Kerbin" 'Large ice giant
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 154, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Mun"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 154, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Duna" 'Gas giant
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(95, 154, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Ike"
                                    ' This case alone tints its cell with the body's Colour
                                    ' instead of white.
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 92, 31, 31), CB_StarModule(pl).Colour, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Dres"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 185, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Jool"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 185, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Laythe"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 185, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Vall"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(95, 185, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Tylo"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 216, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Pol"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 216, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Eeloo"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 216, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Mann"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 247, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Polyphemus"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Pandora"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Hel"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(95, 247, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Octopopoulos"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 278, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Sovyett"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 278, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Blob"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 278, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Home"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(95, 278, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Proxima Centauri b"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 309, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    'SPECIAL
                                Case "Gallifrey"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(32, 309, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Donk"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(64, 309, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case "Minmas"
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(1, 247, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case Else
                                    ' Fallback for unlisted names: a smaller cell tinted with
                                    ' Colour and centred with origin (10.5,9).
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(3, 8, 21, 18), CB_StarModule(pl).Colour, CB_StarModule(pl).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                            End Select
                        Else
                            ' Generated bodies are built in three passes: back halves of the ring
                            ' bands, then the planet itself, then the front halves. Because of
                            ' this order the bands appear to wrap around the planet. Each band is
                            ' twice the body's width (three times for the outer one in case 3) and
                            ' half its height, tinted from Colous 2 to 5. Case 4 adds no bands.
                            Select Case CB_StarModule(pl).gastype 'GASGIANTS
                                Case 0 'Ice giant

                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case 1 'GAs Giant

                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case 2 'helium

                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), CB_StarModule(pl).Colous(4), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case 3
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 3, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), CB_StarModule(pl).Colous(5), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), CB_StarModule(pl).Colous(4), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                                Case 4

                            End Select

                            ' The body's own texture (its first 31 by 31 pixels) goes down first.
                            ' The shared overlay after it mutes it, per the note on that line.
                            Globals.SpriteBatch.Draw(DataBase.Photigropho(pl), New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                            Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0) 'So the clouds on a gasgiant just mute the colour ~ works on ston as shading'
                            Select Case CB_StarModule(pl).gastype 'GASGIANTS
                                Case 0 'Ice giant

                                    ' Front halves come from the atlas row below the back halves.
                                    ' Their origin Y is 1 instead of 15.5, so they hang from the
                                    ' body's centre line.
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)

                                Case 1 'GAs Giant
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                Case 2 'helium

                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), CB_StarModule(pl).Colous(4), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                Case 3
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 3, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), CB_StarModule(pl).Colous(5), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), CB_StarModule(pl).Colous(4), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), CB_StarModule(pl).Colous(3), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X * 2, CB_StarModule(pl).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), CB_StarModule(pl).Colous(2), CB_StarModule(pl).Rotation, New Vector2(15.5, 1), SpriteEffects.None, 0)
                                Case 4

                            End Select
                        End If
                    Else 'MAKE SHIFT TO PIC CHTION SHIT IN GLOBALS
                        ' Above satts, a manual body with a square Size gets its own texture plus
                        ' the overlay. Anything else gets the tinted fallback cell.
                        If CB_StarModule(pl).manual = True And CB_StarModule(pl).Size.X = CB_StarModule(pl).Size.Y Then
                            Globals.SpriteBatch.Draw(DataBase.Photigropho(pl), New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                            Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, CB_StarModule(pl).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Else
                            Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(pl).Drawpt.X, CB_StarModule(pl).Drawpt.Y, CB_StarModule(pl).DrawSz.X, CB_StarModule(pl).DrawSz.Y), New Rectangle(3, 8, 21, 18), CB_StarModule(pl).Colour, CB_StarModule(pl).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)

                        End If

                    End If

                End If
            End If
        Next
        'HARDCODED COMET
        For pt = 0 To cmts.Length - 1
            'FIGURE OUT STYLE
            Select Case cmts(pt).Config.Y 'HEAD
                Case 1
                    ' Heads and tails share one angle, Atan2(-Vel.Y, -Vel.X), which points
                    ' opposite to the motion. With the origin at the sprite's left middle, the
                    ' sprite trails behind the comet's position. Vel (3,0) gives an angle of π, so
                    ' the sprite extends left of a comet moving right.
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X + 2, offset.Y + cmts(pt).Pos.Y - 5, 7, 10), New Rectangle(652, 571, 7, 10), cmts(pt).body, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X + 1, offset.Y + cmts(pt).Pos.Y - 5, 10, 11), New Rectangle(660, 570, 10, 11), cmts(pt).body, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 5.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 12, 12), New Rectangle(671, 570, 12, 12), cmts(pt).body, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 17, 12), New Rectangle(684, 570, 17, 12), cmts(pt).body, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 4, 18, 8), New Rectangle(691, 561, 18, 8), cmts(pt).body, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 4), SpriteEffects.None, 0)
            End Select
            Select Case cmts(pt).Config.X 'TAIL
                Case 1
                    ' The tail is drawn after the head with its half-transparent colour, so the
                    ' head shows through it.
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 22, 13), New Rectangle(773, 568, 22, 13), cmts(pt).tail, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 7, 29, 15), New Rectangle(796, 566, 29, 15), cmts(pt).tail, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 7.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 29, 13), New Rectangle(727, 551, 29, 13), cmts(pt).tail, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 35, 13), New Rectangle(757, 551, 35, 13), cmts(pt).tail, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(offset.X + cmts(pt).Pos.X, offset.Y + cmts(pt).Pos.Y - 6, 42, 13), New Rectangle(793, 551, 42, 13), cmts(pt).tail, Math.Atan2(cmts(pt).Vel.Y * -1, cmts(pt).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
            End Select

        Next

        'LOCATION RING
        Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        ' Missiles and their rocks are drawn after the location ring and before the ship.
        For k = 0 To missilea.Length - 1

            If missilea(k).goin = True Then
                ' A flying missile is drawn at its screen loc, rotated by rot around its centre
                ' (3,6).
                Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(missilea(k).loc.X, missilea(k).loc.Y, 6, 12), New Rectangle(133, 92, 6, 12), Color.White, missilea(k).rot, New Vector2(3, 6), SpriteEffects.None, 0)
            End If
            For kk = 0 To missilea(k).rocks.Length - 1
                If missilea(k).dooe = False Then
                    ' Rocks are placed relative to the current body's Drawpt, so they follow it
                    ' across the screen. Each angle is the sine of the rock's size plus position,
                    ' so it stays fixed per rock within -1 to 1 radian.
                    Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(CB_StarModule(missilea(k).currel).Drawpt.X + missilea(k).rocks(kk).loc.X, CB_StarModule(missilea(k).currel).Drawpt.Y + missilea(k).rocks(kk).loc.Y, missilea(k).rocks(kk).size.X, missilea(k).rocks(kk).size.Y), New Rectangle(3, 8, 21, 18), New Color(107, 93, 84), Math.Sin(missilea(k).rocks(kk).size.X + missilea(k).rocks(kk).loc.X), New Vector2(10.5, 9), SpriteEffects.None, 0)

                End If
            Next
        Next
        Dim hangy As Single
        ' Atan2 is given hvel first, so the angle is 0 when moving straight up and π/2 (a
        ' clockwise quarter turn on screen) when moving right. With no speed it returns 0, so the
        ' ship snaps back to rotation 0.
        hangy = Math.Atan2(hvel, vvel)
        ' While thrusting, a flame frame is drawn under the hull. Frame 1 shows for aminate 11 to
        ' 19 and frame 2 for 0 to 10, alternating with the wrap in Update. All ship sprites are
        ' drawn at double size, centred on the screen.
        If blazin = True Then
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, hangy, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, hangy, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, hangy, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, hangy, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, hangy, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        'LOCATION TO HOME object 
        Globals.SpriteBatch.Draw(IxdaRio.Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 30), SpriteEffects.None, 0)

        ' Edge walls: past 48000 on X (49000 on Y), a dark block is drawn at the world edge. Its
        ' screen position is -50000 plus offset plus the centre coordinate, which reaches 640 when
        ' offset.X is 50000. The arrow drawn just before this points along Atan2(offset.X,
        ' -offset.Y), with origin 30 below it, so it circles the centre.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
        End If
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        ' The red box is sized to the measured warning text plus 4 and centred. "WARNING" is drawn
        ' twice half a pixel apart to thicken it. Everything is scaled by fade so the whole panel
        ' pulses.
        If outofb = True Then
            Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(638 - (Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2), 200, Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)

            Globals.SpriteBatch.DrawString(IxdaRio.Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * (fade))
            Globals.SpriteBatch.DrawString(IxdaRio.Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * (fade))
            Globals.SpriteBatch.DrawString(IxdaRio.Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * (fade))

        End If

        ' The HUD joins letstop into the text, so it reads "Auto Cling: True" or "Auto Cling:
        ' False".
        Globals.SpriteBatch.Draw(IxdaRio.Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
        Globals.SpriteBatch.DrawString(IxdaRio.Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)

        ' End flushes the batch. Begin at the top of Draw and this call must stay paired, or the
        ' next frame's Begin throws.
        Globals.SpriteBatch.End()

    End Sub

End Class
End Namespace

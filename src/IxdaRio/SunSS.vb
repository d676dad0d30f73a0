' Runs the sun's star-system view of a MonoGame/XNA game: the ship stays drawn at screen center
' and the whole world scrolls under it through the shared offset point. The constructor builds a
' starfield texture, 201 comets, dust specks, a missile pool and the looping thrust sound ahead of
' time. HandleInput turns held keys into velocity and fuel use, and turns Enter, Tab and Y into
' menu, Auto Cling and missile actions. Update first runs a zoom-in intro that scales offsetRAW
' into offset. After that it runs a fixed-interval tick that moves the world, slows the ship,
' hit-tests whatever lies under screen center and pushes back at the world edge. Draw renders all
' of it in one immediate-mode sprite batch.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
''' <summary>
''' The Shared fields keep their values across instances, and the constructor does not reset them,
''' so a new screen starts with whatever scale, offset, paused, freeze and scene an earlier one
''' left.
''' </summary>
Public Class SunSS
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds since the last intro step or main tick; both gates in Update read this one
    ''' accumulator and set it back to zero.
    ''' </summary>
    Private AniTime As Double = 0

    ''' <summary>
    ''' Zoom factor for the sun and for offset during the intro. Update raises it by one per intro
    ''' step until it reaches 30; at 30 the sun square is 50 * 30 = 1500 pixels wide.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Screen-space shift of the world in pixels: the sun is drawn at (640, 360) plus this, and
    ''' each comet at its Pos plus this. The edge push-back in Update holds each axis near a
    ''' magnitude of 50000.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Unscaled offset; each intro step sets offset to this value times scale.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)

    Private mt As Integer = 0
    ''' <summary>
    ''' An upper bound of 20 gives a pool of 21 missiles; firing reuses the first one whose goin
    ''' flag is off.
    ''' </summary>
    Private missilea(20) As Missile

    ''' <summary>
    ''' Stops the main tick in Update. Enter and Auto Cling hits set it; any movement key and each
    ''' intro step clear it.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' While set, HandleInput ignores all keys; in this class it is cleared only when the intro
    ''' zoom finishes.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True while the intro zoom runs; the main tick is skipped until it turns false.
    ''' </summary>
    Public Shared scene As Boolean = True
    Private starfield As Texture2D

    ''' <summary>
    ''' An upper bound of 200 gives 201 comets; each tick updates and hit-tests all of them, and
    ''' each frame draws them.
    ''' </summary>
    Public cmts(200) As comet
    Private Dust(20) As Dust
    Private limit As Integer
    Private diro As Integer = 0
    ''' <summary>
    ''' Auto Cling toggle, flipped by Tab; when it is on, any body or comet found under screen
    ''' center sets paused.
    ''' </summary>
    Private letstop As Boolean = False
    ''' <summary>
    ''' True while any of the eight movement keys is held; it drives the thrust sound and the flame
    ''' sprite.
    ''' </summary>
    Private blazin As Boolean = False
    ''' <summary>
    ''' Last direction pressed: 0 up, 1 left, 2 down, 3 right. When several keys are held, the last
    ''' check in HandleInput wins.
    ''' </summary>
    Private dir As Integer = 0
    Public Shared limiter As Integer
    ''' <summary>
    ''' Vertical velocity; positive values raise offset.Y, which slides the world down so the ship
    ''' appears to move up.
    ''' </summary>
    Private vvel As Single
    ''' <summary>
    ''' Horizontal velocity; positive values lower offset.X, which slides the world left so the ship
    ''' appears to move right.
    ''' </summary>
    Private hvel As Single
    ''' <summary>
    ''' One looping instance shared by all SunSS screens; the constructor stops and disposes any
    ''' earlier instance before it creates a new one.
    ''' </summary>
    Public Shared Thrust As SoundEffectInstance
    ''' <summary>
    ''' Index into cmts of the comet under screen center, or -1 when there is none; Enter uses it to
    ''' collect that comet.
    ''' </summary>
    Private cn As Integer = -1
    ''' <summary>
    ''' Frame counter that cycles 0 to 19 on each main tick; Draw shows one flame frame for 11 to 19
    ''' and the other for 0 to 10.
    ''' </summary>
    Private aminate As Integer = 0
    ''' <summary>
    ''' 1 when the sun is under screen center and 2 for another body; the code here only assigns it.
    ''' </summary>
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private HP As Integer = 100
    ''' <summary>
    ''' X is the sun's glow level, which swings between 220 and 255 by one step per tick. Y is the
    ''' direction flag: 1 while the level falls and 0 while it rises.
    ''' </summary>
    Private brightness As New Point(250, 0)

    ''' <summary>
    ''' Field initializers run before the constructor body, while both velocities are still 0, so
    ''' this starts at 0; Update recomputes it every frame.
    ''' </summary>
    Private retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
    ''' <summary>
    ''' Math.Atan2(0, 0) returns 0, so this also starts at 0; Update refreshes it every frame.
    ''' </summary>
    Private rotp As Single = Math.Atan2(hvel, vvel)

    ''' <summary>
    ''' Set on each main tick when either offset axis passes a magnitude of 43000; Draw then shows
    ''' the range warning.
    ''' </summary>
    Private outofb As Boolean = False
    ''' <summary>
    ''' Alpha of the range warning. It rises 0.005 per tick from 0.6 and wraps back to 0.6 once past
    ''' 0.8, so one pulse takes about 40 ticks.
    ''' </summary>
    Private fade As Single = 0.6!

    ''' <summary>
    ''' Builds all per-screen resources; the shared movement state stays as it was.
    ''' </summary>
    Public Sub New()
        Me.Name = "SunSS"
        Me.State = ScreenState.Active

        ' Each pool slot is created and initialised once here and then reused for every shot.
        For a As Integer = 0 To missilea.Length - 1
            missilea(a) = New Missile
            missilea(a).init()
        Next

        ' The starfield is painted once into a 1280 by 720 texture. It is cleared to black, given
        ' 201 plus-shaped stars at random spots and read back. Black is then keyed to transparent
        ' so only the stars remain when it is drawn.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' 0 To 200 gives 201 stars; each star is a centre pixel plus its four neighbours.
        For a As Integer = 0 To 200
            Dim staa As New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(staa.X, staa.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(staa.X + 1, staa.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(staa.X - 1, staa.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(staa.X, staa.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(staa.X, staa.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ScreenManager.ShowGUI = True
        GUI.Format += 1

        ' Each comet starts in one of four 2000-unit bands along the world border. A 0 to 100 draw
        ' is split at 75, 50 and 25: above 75 the comet starts near Y = +50000, above 50 near Y =
        ' -50000, above 25 near X = +50000, and otherwise near X = -50000.
        For a As Integer = 0 To cmts.Length - 1
            cmts(a) = New comet
            Dim aer As Integer = RNG.Free(0, 100)
            If aer > 75 Then
                cmts(a).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
            ElseIf aer > 50 Then
                cmts(a).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
            ElseIf aer > 25 Then
                cmts(a).Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))
            Else
                cmts(a).Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
            End If
            ' VB "/" divides as floating point, so a draw of 17 gives a speed of 1.7; each axis
            ' ends between -3 and 3 in steps of 0.1.
            cmts(a).Vel = New Vector2(RNG.Free(-30, 30) / 10, RNG.Free(-30, 30) / 10)
            ' X picks the tail sprite and Y the body sprite. Draw has cases 1 to 5 only, and a
            ' value outside them draws nothing for that part.
            cmts(a).Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
            cmts(a).body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
            ' Alpha 128 leaves the tail half transparent over the body and the background.
            cmts(a).tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
            cmts(a).Sizeme()
        Next
        For a As Integer = 0 To Dust.Length - 1
            Dust(a) = New Dust
            Dust(a).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next
        ' Thrust is shared, so the previous screen's looping instance is stopped and disposed
        ' here, and only one loop is referenced at a time.
        If Thrust IsNot Nothing Then
            Thrust.Stop()
            Thrust.Dispose()
        End If
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True
        ' Volume takes the 0 to 100 setting as a 0 to 1 fraction; a setting of 70 gives 0.7.
        ' Update keeps it in sync afterwards.
        Thrust.Volume = PlayerSettings.Sounds / 100
    End Sub

    ''' <summary>
    ''' Reads keys for flight and actions; the whole method is skipped while freeze is set, for
    ''' example after Enter has opened the body menu.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Not freeze Then
            ' Movement ***************************************
            If GUI.openedq1 And Tutorial.TaskStep >= 13 Then
                ' Flight works only once the GUI flag openedq1 is set and the tutorial has reached
                ' step 13. Each held key adds 1 to its velocity per call and charges one
                ' consumption unit of fuel. A diagonal therefore costs double, and opposite keys
                ' cancel in velocity but both still cost fuel.
                If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then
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
                ' Any held movement key also clears paused, which is how the player leaves an Auto
                ' Cling stop.
                If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                    blazin = False
                Else
                    paused = False
                    blazin = True
                End If

            End If

            If Input.KeyPressed(Keys.Enter) And GUI.openedq1 And Tutorial.TaskStep >= 13 Then
                ' "None" means nothing is under screen center, and a name containing "*" marks a
                ' pickup rather than a body, so only a real body opens the menu.
                If PCInfo.BodyName <> "None" And PCInfo.BodyName.Contains("*") = False Then
                    ' paused and freeze stop this screen's ticks and input while the menu screen
                    ' sits on top; the current offset is stored in PCInfo.POS_SS before the menu
                    ' opens.
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "Sun"
                    PCInfo.StarNoNe = 0
                    PCInfo.POS_GM = New Point(635, 355)
                    ' PCInfo.Body was set by the last main tick's hit test, so the menu type
                    ' matches the body under center.
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf PCInfo.BodyName.Contains("*") Then
                    Select Case PCInfo.BodyName
                        Case "Comet*"
                            ' cn was set in the same hit test that chose "Comet*", so it indexes
                            ' the comet under center. That comet gives its item and is respawned
                            ' by Resetme, and the selection is cleared so a second Enter does
                            ' nothing until the next tick.
                            cmts(cn).GiveItem()
                            cmts(cn).Resetme()
                            PCInfo.BodyName = "None"
                            cn = -1
                    End Select

                End If
            End If
            ' Tab flips Auto Cling, and the beep sounds on both turning it on and turning it off.
            If Input.KeyPressed(Keys.Tab) Then
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
            ' Y fires only while missiles are in stock, and only the first idle pool slot is ever
            ' considered: the loop exits on that slot whether or not a shot is made.
            If Input.KeyPressed(Keys.Y) And PlayerSettings.Missile > 0 Then
                For a As Integer = 0 To missilea.Length - 1
                    If missilea(a).goin = False Then
                        Dim adir As Point

                        ' Aim comes from the sign of the velocity on each axis, not from the last
                        ' key. For example, hvel 3 and vvel -2 give (10, 10), which is right and
                        ' down on screen because screen Y grows downward.
                        If hvel > 0 Then
                            adir.X = 10
                        End If
                        If hvel < 0 Then
                            adir.X = -10
                        End If
                        If vvel > 0 Then
                            adir.Y = -10
                        End If
                        If vvel < 0 Then
                            adir.Y = 10
                        End If

                        missilea(a).dir = adir
                        ' A ship at rest gives (0, 0); the shot is cancelled and no missile is
                        ' spent.
                        If missilea(a).dir = New Point(0, 0) Then
                            Exit For
                        Else
                            ' Adds 1.6 radians to the aim angle for the sprite's rotation; aim
                            ' (10, 10) gives 0.785 + 1.6, about 2.39. The missile starts at screen
                            ' center, where the ship is drawn.
                            missilea(a).rot = Math.Atan2(missilea(a).dir.Y, missilea(a).dir.X) + 1.6
                            missilea(a).loc = New Point(Globals.GameSize.X / 2, Globals.GameSize.Y / 2)
                            missilea(a).goin = True
                            PlayerSettings.Missile -= 1

                            Exit For
                        End If
                    End If
                Next
            End If
            'End*********************************************************
        End If
    End Sub

    ''' <summary>
    ''' Runs every frame. The sound upkeep and the accumulator always run; an intro step or a main
    ''' tick follows only when enough time has passed.
    ''' </summary>
    Public Overrides Sub Update()
        ' Re-applies the sound setting each frame so a changed setting reaches the running loop.
        If Thrust.Volume <> PlayerSettings.Sounds / 100 Then
            Thrust.Volume = PlayerSettings.Sounds / 100
        End If
        If blazin = True Then
            ' Checking for Stopped keeps the loop from restarting every frame while the key stays
            ' held.
            If Thrust.State = SoundState.Stopped Then
                Thrust.Play()
            End If
        Else
            Thrust.Stop()
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' An intro step runs after 50 ms while scene is true: bodies are updated and placed, then
        ' scale grows by one. From scale 1 it takes 29 steps to reach 30 and one more to end the
        ' intro, so the intro lasts at least 1.5 seconds.
        If AniTime > 50 And scene Then 'zoom in stuffssssss
            AniTime = 0

            ' Each body runs LOGIC_SUN. Then any body whose parint is above 0 gets its Parent set
            ' to that parent's StartPOS shifted by the current offset; body 0 and bodies with
            ' parint 0 keep their Parent.
            For a As Integer = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(a).LOGIC_SUN()
                If a > 0 Then
                    If DataBase.CB_SunSS(a).parint > 0 Then
                        DataBase.CB_SunSS(a).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(a).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(a).parint).StartPOS.Y - offset.Y)
                    End If
                End If
            Next

            If scale < 30 Then
                scale += 1
                ' For example, offsetRAW (10, -4) at scale 12 gives offset (120, -48).
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                ' Cleared on every step so nothing blocks the main tick once the intro ends.
                paused = False
            Else
                ' The intro is done: main ticks start and input is accepted again.
                scene = False
                freeze = False
            End If

        End If

        ' Refreshed every frame whether or not a tick runs. retp is the integer mean of the two
        ' speeds: hvel 3 and vvel -2 give 2.5, which VB stores as 2 by rounding half to even.
        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)


        ' Main Animations (20 time ** rotation  ** time)*****
        If AniTime > 15 And Not paused And Not scene Then
            ' The main tick needs more than 15 ms built up, no pause and a finished intro. The
            ' accumulator is zeroed only when a tick runs, so while paused it keeps growing and
            ' the tick fires on the first unpaused frame.
            AniTime = 0

            'light*****
            If brightness.Y = 1 Then
                ' Moves the glow one step in the current direction.
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            ' The direction turns at the ends: from the starting 250 the glow rises to 255, then
            ' falls to 220, so a full swing takes 70 ticks.
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If
            'Super Time Rocket*****
            For a = 0 To missilea.Length - 1
                ' A missile gets AI while it flies (goin) or while its dooe flag is false; the
                ' same dooe flag gates the rock drawing in Draw.
                If missilea(a).dooe = False Or missilea(a).goin = True Then
                    missilea(a).AI()
                End If
            Next

            ' Super Time GOOD*****
            aminate += 1
            fade += 0.005
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8 Then
                fade = 0.6
            End If

            ' The world moves against the ship's velocity. offset is a Point, so the Single sum is
            ' rounded back to Integer with halves going to even. With vvel 0.5, offset.Y 10 gives
            ' 10.5 and stays 10, while 11 gives 11.5 and becomes 12.
            offset.Y += vvel
            offset.X -= hvel
            ' Sun Animate
            If vvel > 0 Then
                ' Drag pulls each speed 0.5 per tick toward zero. Input and the edge pushes change
                ' speeds only in whole steps, so speeds stay on halves and stop at exactly 0; vvel
                ' 3 reaches 0 after 6 ticks.
                vvel -= 0.5
            ElseIf vvel < 0 Then
                vvel += 0.5
            End If
            If hvel > 0 Then
                hvel -= 0.5
            ElseIf hvel < 0 Then
                hvel += 0.5
            End If

            For a = 0 To Dust.Length - 1
                ' Dust is handed the same per-tick shift as offset, (-hvel, vvel), taken after
                ' drag.
                Dust(a).Fnctn(New Vector2(-hvel, vvel))
            Next

            ' The same body placement as the intro step, now at tick rate with the moving offset,
            ' so positions are current before the hit tests below.
            For a As Integer = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(a).LOGIC_SUN()
                If a > 0 Then
                    If DataBase.CB_SunSS(a).parint > 0 Then
                        DataBase.CB_SunSS(a).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(a).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(a).parint).StartPOS.Y - offset.Y)
                    End If
                End If
            Next
            ' Cleared only inside the unpaused tick. While Auto Cling holds the game paused, the
            ' last body found stays selected and Enter still acts on it; a comet is cleared once taken.
            PCInfo.BodyName = "None"
            ' cn is reset together with the name, so an old index is not used once the comet
            ' leaves center.
            If cn > -1 Then
                cn = -1
            End If
            ' A comet is hit when screen center lies strictly inside its DrawSize box around Pos +
            ' offset. For example, offset (0, 0), Pos (635, 355) and size (20, 20) give x 625 to
            ' 645 and y 345 to 365, which contain (640, 360) in a 1280 by 720 game. Later comets
            ' overwrite earlier ones, so the highest index wins.
            For a As Integer = 0 To cmts.Length - 1
                cmts(a).AI()
                Dim x1 As Integer = offset.X + cmts(a).Pos.X - cmts(a).DrawSize.X / 2
                Dim x2 As Integer = offset.X + cmts(a).Pos.X + cmts(a).DrawSize.X / 2
                Dim y1 As Integer = offset.Y + cmts(a).Pos.Y - cmts(a).DrawSize.Y / 2
                Dim y2 As Integer = offset.Y + cmts(a).Pos.Y + cmts(a).DrawSize.Y / 2
                If x1 < Globals.GameSize.X / 2 And x2 > Globals.GameSize.X / 2 And y1 < Globals.GameSize.Y / 2 And y2 > Globals.GameSize.Y / 2 Then
                    PCInfo.BodyName = "Comet*"
                    cn = a
                    If letstop = True Then
                        paused = True
                    End If
                End If
            Next


            ' Bodies are tested after comets, so a body under center replaces a comet's name,
            ' although cn keeps the comet index. Only Drawable bodies are tested.
            For a As Integer = 0 To DataBase.CB_SunSS.Length - 1
                If DataBase.CB_SunSS(a).Drawable = True Then
                    If a <> 0 Then
                        ' Bodies other than the sun use the Drawpt and DrawSz that LOGIC_SUN
                        ' produced above, with Drawpt treated as the centre of the box.
                        Dim x1 As Integer = DataBase.CB_SunSS(a).Drawpt.X - DataBase.CB_SunSS(a).DrawSz.X / 2
                        Dim x2 As Integer = DataBase.CB_SunSS(a).Drawpt.X + DataBase.CB_SunSS(a).DrawSz.X / 2
                        Dim y1 As Integer = DataBase.CB_SunSS(a).Drawpt.Y - DataBase.CB_SunSS(a).DrawSz.Y / 2
                        Dim y2 As Integer = DataBase.CB_SunSS(a).Drawpt.Y + DataBase.CB_SunSS(a).DrawSz.Y / 2

                        If x1 < Globals.GameSize.X / 2 And x2 > Globals.GameSize.X / 2 And y1 < Globals.GameSize.Y / 2 And y2 > Globals.GameSize.Y / 2 Then
                            PCInfo.BodyName = DataBase.CB_SunSS(a).Name
                            Prompt = 2
                            If letstop = True Then
                                paused = True
                            End If
                            ' These values feed Enter in HandleInput: PCInfo.Body picks the
                            ' database entry whose Type the menu uses.
                            CelestialBodyMenu.type = DataBase.CB_SunSS(a).Type
                            PCInfo.Body = a
                        End If

                    Else
                        ' The sun uses the same 50 * scale square that Draw paints around (640,
                        ' 360) + offset. At scale 30 the square is 1500 wide, so the sun counts as
                        ' under center while both offset axes are strictly between -750 and 750.
                        Dim x1 = offset.X + 640 - 25 * scale
                        Dim x2 = offset.X + 640 - 25 * scale + 50 * scale
                        Dim y1 = offset.Y + 360 - 25 * scale
                        Dim y2 = offset.Y + 360 - 25 * scale + 50 * scale

                        If x1 < Globals.GameSize.X / 2 And x2 > Globals.GameSize.X / 2 And y1 < Globals.GameSize.Y / 2 And y2 > Globals.GameSize.Y / 2 Then
                            PCInfo.BodyName = DataBase.CB_SunSS(a).Name
                            Prompt = 1
                            If letstop = True Then
                                paused = True
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(a).Type
                            PCInfo.Body = a
                        End If

                    End If
                End If
            Next
            ' Edge push-back. Past 49950 the speed is forced to 5 toward the middle. Between 49800
            ' and 49950 the push grows by 10 per tick, less the 0.5 drag on the next tick.
            If Math.Abs(offset.X) > 49950 Then
                If offset.X > 0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If

            ElseIf Math.Abs(offset.X) > 49800 Then
                If offset.X > 0 Then
                    ' Subtracting -10 adds 10, and a positive hvel lowers offset.X, moving it back
                    ' toward 0.
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If
            ' Vertical push-back uses the same scheme, except that in the 49800 band the positive
            ' side pushes by 5 per tick and the negative side by 10.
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

            ' The warning zone starts at 43000, well inside the push-back zone.
            If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
                outofb = True
            Else
                outofb = False
            End If


            'End Main Animation ****************************************
        End If
    End Sub

    ''' <summary>
    ''' Draws back to front in one batch: starfield, dust, sun, bodies, comets, missiles, ship, sun
    ''' pointer, edge walls, warning and HUD, so later calls cover earlier ones.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, and PointClamp keeps the scaled pixel sprites sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' The starfield is drawn at a fixed place and never scrolls; only dust and world objects
        ' move.
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        For a As Integer = 0 To Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Dust(a).Pos.X, Dust(a).Pos.Y, 1, 1), Color.Silver)
        Next

        ' The sun square is 50 * scale wide, centred on (640, 360) + offset and tinted with body
        ' 0's colour.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), DataBase.CB_SunSS(0).Colour)
        ' "^" returns a Double, and the result is rounded into the glow's alpha. Brightness 220
        ' gives about 647 - 517 = 130 and 255 gives about 772 - 517 = 255, so the glow fades as
        ' brightness drops.
        Dim Ac As Integer = brightness.X ^ 1.2 - 255 - 256 - 6
        ' A grey glow drawn over the same square; both its grey level and its alpha follow
        ' brightness.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, Ac))

        ' Index 0 is the sun, drawn above. Each listed index has its own sheet rectangle, drawn
        ' untinted around the body's RotDr origin. Any other index uses a shared 21 by 18 sprite
        ' tinted with its Colour and pivoted on its centre (10.5, 9).
        For a As Integer = 1 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(a).Drawable Then
                Select Case a
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 30, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(95, 30, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 61, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 61, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 5
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 61, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)

                    Case 6
                        ' This body's source rectangle is twice as wide as most, 59 by 31.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(158, 195, 59, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(148, 296, 31, 35), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 8
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 92, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 9
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(95, 216, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 10
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(95, 92, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 14
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 371, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 18
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 371, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 19
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(95, 371, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 20
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 402, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 21
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 526, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)

                    Case 30
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 402, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 34
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 402, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 35
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(94, 402, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 38
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 433, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 41
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 433, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 42
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 433, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 60
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(94, 433, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 61
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 464, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 62
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 464, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 63
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(64, 464, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 64
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(94, 464, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 74
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 526, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 80
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(94, 495, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 82
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 495, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 90
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(32, 495, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case 91
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(1, 371, 31, 31), Color.White, DataBase.CB_SunSS(a).Rotation, DataBase.CB_SunSS(a).RotDr, SpriteEffects.None, 0)
                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(a).Drawpt.X, DataBase.CB_SunSS(a).Drawpt.Y, DataBase.CB_SunSS(a).DrawSz.X, DataBase.CB_SunSS(a).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(a).Colour, DataBase.CB_SunSS(a).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                End Select
            End If
        Next
        ' Each comet is two layered sprites: a body picked by Config.Y and a tail picked by
        ' Config.X. Both are rotated by Atan2(-Vel.Y, -Vel.X) so they point against the motion,
        ' and both pivot on their left middle so they trail back from Pos. Vel (2, 0) gives pi,
        ' pointing left behind a comet moving right.
        For a = 0 To cmts.Length - 1

            Select Case cmts(a).Config.Y
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X + 2, offset.Y + cmts(a).Pos.Y - 5, 7, 10), New Rectangle(652, 571, 7, 10), cmts(a).body, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X + 1, offset.Y + cmts(a).Pos.Y - 5, 10, 11), New Rectangle(660, 570, 10, 11), cmts(a).body, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 5.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 12, 12), New Rectangle(671, 570, 12, 12), cmts(a).body, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 17, 12), New Rectangle(684, 570, 17, 12), cmts(a).body, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 4, 18, 8), New Rectangle(691, 561, 18, 8), cmts(a).body, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 4), SpriteEffects.None, 0)
            End Select
            ' The tail is drawn after the body, in the half-transparent tail colour.
            Select Case cmts(a).Config.X
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 22, 13), New Rectangle(773, 568, 22, 13), cmts(a).tail, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 7, 29, 15), New Rectangle(796, 566, 29, 15), cmts(a).tail, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 7.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 29, 13), New Rectangle(727, 551, 29, 13), cmts(a).tail, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 35, 13), New Rectangle(757, 551, 35, 13), cmts(a).tail, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(a).Pos.X, offset.Y + cmts(a).Pos.Y - 6, 42, 13), New Rectangle(793, 551, 42, 13), cmts(a).tail, Math.Atan2(cmts(a).Vel.Y * -1, cmts(a).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
            End Select
        Next

        For a As Integer = 0 To missilea.Length - 1


            ' Missiles in flight are drawn at loc, pivoted on their centre (3, 6).
            If missilea(a).goin Then

                If missilea(a).goin Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(missilea(a).loc.X, missilea(a).loc.Y, 6, 12), New Rectangle(133, 92, 6, 12), Color.White, missilea(a).rot, New Vector2(3, 6), SpriteEffects.None, 0)
                End If
            End If
            ' While dooe is false, the missile's rocks are drawn relative to body currel's Drawpt.
            ' Sin(size.X + loc.X) gives each rock a fixed angle between -1 and 1 radian for as
            ' long as those values stay the same.
            For b As Integer = 0 To missilea(a).rocks.Length - 1
                If missilea(a).dooe = False Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(missilea(a).currel).Drawpt.X + missilea(a).rocks(b).loc.X, DataBase.CB_SunSS(missilea(a).currel).Drawpt.Y + missilea(a).rocks(b).loc.Y, missilea(a).rocks(b).size.X, missilea(a).rocks(b).size.Y), New Rectangle(3, 8, 21, 18), New Color(107, 93, 84), Math.Sin(missilea(a).rocks(b).size.X + missilea(a).rocks(b).loc.X), New Vector2(10.5, 9), SpriteEffects.None, 0)
                End If
            Next
        Next

        ' The argument order matters here: Atan2(hvel, vvel) makes "up" 0 and "right" pi/2
        ' clockwise, so hvel 0 and vvel 4 give 0, nose up. Once drag brings both speeds to 0,
        ' Atan2 gives 0 and the ship turns back to nose up.
        Dim roti As Single = Math.Atan2(hvel, vvel)
        ' While thrusting, flame frame F1 shows for aminate 11 to 19 and F2 for 0 to 10, each
        ' drawn under the ship. Every ship sprite is drawn at twice its size, centred on the
        ' screen.
        If blazin = True Then
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, roti, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, roti, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, roti, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, roti, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, roti, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' Sun pointer: the rotation is the angle from straight up to (offset.X, offset.Y), the
        ' sun's displacement from screen center, so an upright sprite turns toward the sun. The
        ' origin (3.5, 30) is in source pixels and is doubled by the 2x draw, which puts the
        ' pointer about 60 screen pixels out from the ship.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 30), SpriteEffects.None, 0)

        ' The world edge at -50000 lands on screen at offset.X + 640 - 50000; offset.X 49500 puts
        ' it at x 140. The dark wall is drawn from that edge once offset.X passes 48000.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
        End If
        ' Vertically the edges sit at offset.Y + 360 ± 50000, and the walls start at 49000 rather
        ' than 48000.
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        ' Warning banner: a red box sized to the wider line, with the box and text scaled by the
        ' pulsing fade.
        If outofb = True Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(638 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 200, (Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4), 40), Color.Red * fade)
            ' "WARNING" is drawn twice, half a pixel apart.
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)

        End If

        ' HUD tag; concatenating the Boolean gives "Auto Cling: True" or "Auto Cling: False".
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)

        ' Every Begin needs this End before the batch can begin again.
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

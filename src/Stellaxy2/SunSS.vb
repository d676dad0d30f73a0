' Runs the star-system view around the Sun: a ship fixed at screen centre flies over a scrolling
' world of bodies, comets, dust and missiles. The constructor builds the starfield texture,
' comets, missiles, dust and thrust sound, and marks quest bodies. HandleInput turns keys into
' velocity, selections and missile launches. Update first plays a zoom-in intro, then on a timer
' moves the world by `offset`, decays velocity, runs object logic and hit-tests what lies under
' the ship. Draw renders everything from the `offset`, `scale` and hit-test state that Update
' leaves behind. `paused`, `freeze` and `scene` gate which of these steps run.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Input2 = Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class SunSS
    Inherits BaseScreen
#Region "Vars"
    ''' <summary>
    ''' Shared looping engine sound. The constructor stops and disposes any earlier instance before
    ''' making a new one, so only one loop plays at a time.
    ''' </summary>
    Public Shared Thrust As Audio.SoundEffectInstance
    ''' <summary>
    ''' These fields are Shared, so they outlive a single screen. The constructor does not reset
    ''' them, so `scale`, `scene` and `offset` carry over into a new SunSS. `offset` is the world
    ''' shift in screen pixels; `paused` stops the timed tick; `freeze` blocks all input; `scene`
    ''' marks the zoom-in intro.
    ''' </summary>
    Public Shared scale As Integer = 1, offset As New Point(0, 0), offsetRAW As New Point(0, 0), paused As Boolean = False, letstop As Boolean = False, freeze As Boolean = False, scene As Boolean = True 'Freeze: tasks
    ''' <summary>
    ''' VB array bounds are inclusive, so `missilea` and `Dust` hold 21 entries each. `AniTime`
    ''' collects elapsed milliseconds for both the intro timer and the normal tick timer in Update.
    ''' </summary>
    Dim starfield As Graphics.Texture2D, AniTime As Double = 0, limit As Integer, mt As Integer = 0, missilea(20) As Missile, Dust(20) As Dust, diro As Int32 = -0, blazin As Boolean = False
    ''' <summary>
    ''' 201 comets; the constructor scatters them along the world's outer edges.
    ''' </summary>
    Public cmts(200) As comet
    Public Shared limiter As Integer
    ''' <summary>
    ''' `hvel` and `vvel` are ship velocity, in pixels per tick. `brightness.X` is the Sun glow
    ''' level and `brightness.Y` is its direction flag (1 = falling). `qn`/`qn2` cache the quest
    ''' list sizes from the last scan. `qf`/`qf2` hold the first matching quest body index, where 0
    ''' means none. `retp` and `rotp` are computed while `hvel` and `vvel` are still 0.
    ''' </summary>
    Dim dir As Integer = -0, vvel As Single, hvel As Single, cn As Integer = -1, Showleave As Boolean = False, aminate As Integer = -0, Prompt As Integer = -0, slide As Integer = -0, HP As Integer = 100, brightness As New Point(250, -0), retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2, rotp As Single = Math.Atan2(hvel, vvel), outofb As Boolean = False, fade As Single = 0.6, qn As Integer, qf As Integer = -0, qn2 As Integer, qf2 As Integer = -0
#End Region

    ''' <summary>
    ''' Builds all per-screen resources, then resolves quest markers and unloads the Loading screen
    ''' last. Its field setup happens here, not in Update, so every new SunSS gets fresh comets and
    ''' dust.
    ''' </summary>
    Public Sub New()
        Name = "SunSS"
        State = ScreenState.Active 'i can reuse the screens by setting the active mode to inactive, then change back again
        ' Selects body 0, the Sun, until Update's hit test picks another body.
        PCInfo.Body = 0
#Region "Load"
        ' Every missile slot is created and initialised up front. Firing only searches for a slot
        ' whose `goin` is False, so slots are reused.
        For c = 0 To missilea.Length - 1
            missilea(c) = New Missile
            missilea(c).init()
        Next
        ' The starfield is painted once into a 1280x720 texture through DrawLive. First the whole
        ' area is filled black, then stars are plotted.
        starfield = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' Plots 201 plus-shaped stars. Each is five white pixels: a centre pixel plus its four
        ' neighbours.
        For c As Integer = 0 To 200
            Dim center As New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(center.X, center.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(center.X + 1, center.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(center.X - 1, center.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(center.X, center.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(center.X, center.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        ' The painted result is taken back, and then black is keyed to transparent. This lets the
        ' starfield be drawn over other content.
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)
        ScreenManager.ShowGUI = True
        GUI.Format = 5
        ' Each comet starts in a 2000-unit band just inside one of the four world edges at ±50000.
        ' The `side` roll picks which edge.
        For c = 0 To cmts.Length - 1
            cmts(c) = New comet
            Dim side As Integer = RNG.Free(0, 100)
            If side > 75 Then
                cmts(c).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
            ElseIf side > 50 Then
                cmts(c).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
            ElseIf side > 25 Then
                cmts(c).Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))
            Else
                cmts(c).Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
            End If
            ' Whole numbers divided by 10 give speeds between -3.0 and 3.0 in steps of 0.1 on each
            ' axis.
            cmts(c).Vel = New Vector2(RNG.Free(-30, 30) / 10, RNG.Free(-30, 30) / 10)
            ' `Config.X` picks one of five tail sprites and `Config.Y` picks one of five body
            ' sprites in Draw. The body is given a random opaque colour and the tail a random
            ' half-transparent one.
            cmts(c).Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
            cmts(c).body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
            cmts(c).tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
            cmts(c).Sizeme()
        Next
        ' Dust specks sit in screen space, not world space. Update shifts them against the ship's
        ' motion.
        For c = 0 To Dust.Length - 1
            Dust(c) = New Dust
            Dust(c).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next
        If Thrust IsNot Nothing Then
            Thrust.Stop()
            Thrust.Dispose()
        End If
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True
        ' Sound setting is a 0–100 percentage; SoundEffectInstance volume expects 0–1.
        Thrust.Volume = PlayerSettings.Sounds / 100

#End Region

#Region "Quest"
        ' Rebuilds quest flags only when a quest list has changed size since the last scan. On a
        ' new screen `qn` and `qn2` start at 0, so any non-empty list triggers the rebuild. All
        ' flags for indices 0–100 are cleared first.
        If qn <> Quest_Menu.Items.Count Or qn2 <> Quest_Menu.QSTS.Count Then
            qf = -0
            For c As Integer = -0 To 100
                DataBase.CB_SunSS(c).Qst = False
            Next
            For c As Integer = -0 To Quest_Menu.Items.Count - 1
                ' Only item quests whose destination text mentions "Sun" are checked. Each body
                ' 1–100 whose Name appears in that text gets flagged. `qf` keeps the lowest
                ' flagged index, which the Draw pointer targets.
                If Quest_Menu.Items(c).Destination.Contains("Sun") Then
                    For i As Integer = 1 To 100
                        If Quest_Menu.Items(c).Destination.Contains(DataBase.CB_SunSS(i).Name) Then
                            DataBase.CB_SunSS(i).Qst = True
                            If qf = -0 Then
                                qf = i
                            End If
                        End If
                    Next
                End If
            Next
            qn = Quest_Menu.Items.Count
            qf2 = -0
            For c As Integer = -0 To Quest_Menu.QSTS.Count - 1
                ' Only `QSTS` entries with a `Destination.Y` of zero are considered. Their
                ' `Destination.Z` is matched against body indices 1–100, and `qf2` records the
                ' first match.
                If Quest_Menu.QSTS(c).Destination.Y = -0 Then
                    For i As Integer = 1 To 100
                        If Quest_Menu.QSTS(c).Destination.Z = i Then
                            DataBase.CB_SunSS(i).Qst = True
                            If qf2 = -0 Then
                                qf2 = i
                            End If
                        End If
                    Next
                End If
            Next
            qn2 = Quest_Menu.QSTS.Count
        End If
        ' Bodies with positive Life are flagged as well. Update's rebuild does not repeat this
        ' pass, so if a list changes later, those flags drop away.
        For c As Integer = -0 To 100
            If DataBase.CB_SunSS(c).Life > -0 Then
                DataBase.CB_SunSS(c).Qst = True
            End If
        Next
#End Region
        ' Removing the Loading screen is the last step, after all setup is finished.
        ScreenManager.UnloadScreen("Loading")
    End Sub

    ''' <summary>
    ''' Each held direction key adds 1 to velocity per call and uses `consumption` fuel. Update
    ''' decays velocity by 0.5 per tick, so holding a key makes the ship speed up. Nothing here runs
    ''' while `freeze` is set or a LeaveMenu is open.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If freeze = False And ScreenManager.Find("LeaveMenu") = False Then
            ' Steering is unlocked only after the GUI flag is set and the tutorial has reached
            ' step 13.
            If GUI.openedq1 And Tutorial.TaskStep >= 13 Then
#Region "Controls"
                ' Up adds to `vvel`. Update adds `vvel` to `offset.Y`, which pushes the world
                ' down, so the ship appears to move up. Holding two keys charges fuel twice, and
                ' the last key checked sets `dir`.
                If Input.KeyDown(Input2.Keys.Up) Or Input.KeyDown(Input2.Keys.W) Then
                    vvel += 1
                    dir = 0
                    PlayerSettings.ShipFuel -= PlayerSettings.consumption
                End If
                If Input.KeyDown(Input2.Keys.Left) Or Input.KeyDown(Input2.Keys.A) Then
                    hvel -= 1
                    dir = 1
                    PlayerSettings.ShipFuel -= PlayerSettings.consumption
                End If
                If Input.KeyDown(Input2.Keys.Down) Or Input.KeyDown(Input2.Keys.S) Then
                    vvel -= 1
                    dir = 2
                    PlayerSettings.ShipFuel -= PlayerSettings.consumption
                End If
                If Input.KeyDown(Input2.Keys.Right) Or Input.KeyDown(Input2.Keys.D) Then
                    hvel += 1
                    dir = 3
                    PlayerSettings.ShipFuel -= PlayerSettings.consumption
                End If
                ' With no direction key held, `blazin` is cleared, which stops the thrust sound
                ' and hides the flame sprite. Any held key clears `paused`, so the ship can move
                ' away after an auto-stop.
                If Input.KeyDown(Input2.Keys.Up) = False And Input.KeyDown(Input2.Keys.Down) = False And Input.KeyDown(Input2.Keys.Left) = False And Input.KeyDown(Input2.Keys.Right) = False And Input.KeyDown(Input2.Keys.W) = False And Input.KeyDown(Input2.Keys.S) = False And Input.KeyDown(Input2.Keys.A) = False And Input.KeyDown(Input2.Keys.D) = False Then
                    blazin = False
                Else
                    paused = False
                    blazin = True
                End If
#End Region

            End If
#Region "Selection"
            ' `BodyName` comes from the last hit test in Update. "None" means nothing is under the
            ' ship, and a trailing "*" marks a comet rather than a body.
            If Input.KeyPressed(Input2.Keys.Enter) And GUI.openedq1 And Tutorial.TaskStep >= 13 Then
                If PCInfo.BodyName <> "None" And PCInfo.BodyName.Contains("*") = False Then
                    ' Freezes input and pauses the tick, then records the current position and Sun
                    ' context for the body menu. Holding Shift sets that menu's `Cont` flag.
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "Sun"
                    PCInfo.StarNoNe = -0
                    PCInfo.POS_GM = New Point(635, 355)
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                    If Input.KeyDown(Input2.Keys.LeftShift) Then
                        CelestialBodyMenu.Cont = True
                    Else
                        CelestialBodyMenu.Cont = False
                    End If
                    Thrust.Stop()
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, -0, -0)
                ElseIf PCInfo.BodyName.Contains("*") = True Then
                    Select Case PCInfo.BodyName
                        Case "Comet*"
                            cmts(cn).GiveItem()
                            cmts(cn).Resetme()
                            cn = -1
                            PCInfo.BodyName = "None"
                    End Select
                End If
            End If

            ' Tab toggles `letstop`. When set, the next tick that finds the ship over a comet or
            ' body pauses the ship there and clears the flag.
            If Input.KeyPressed(Input2.Keys.Tab) Then
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, -0, -0)
                If letstop Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
#End Region

#Region "Game Actions"
            ' Takes the first idle missile slot and stops at one shot per press. Its heading comes
            ' from the signs of the velocities, so it is one of eight 10-pixel steps. Positive
            ' `vvel` gives a negative screen Y (up), and a ship at rest fires straight up.
            If Input.KeyPressed(Input2.Keys.Y) And PlayerSettings.Missile > -0 Then
                For c = 0 To missilea.Length - 1
                    If Not missilea(c).goin Then
                        Dim dr As New Point
                        If hvel > -0 Then dr.X = 10
                        If hvel < -0 Then dr.X = -10
                        If vvel > -0 Then dr.Y = -10
                        If vvel < -0 Then dr.Y = 10
                        If hvel = -0 And vvel = -0 Then dr = New Point(-0, -10)
                        missilea(c).dir = dr
                        ' Adding 1.6, about a quarter turn, lines the sprite up with its travel.
                        ' For example, a heading of (0,-10) gives atan2 ≈ -1.571, so rot ≈ 0.03,
                        ' nearly upright.
                        missilea(c).rot = (Math.Atan2(missilea(c).dir.Y, missilea(c).dir.X)) + 1.6
                        missilea(c).loc = New Point(Globals.GameSize.X / 2, Globals.GameSize.Y / 2)
                        missilea(c).goin = True
                        PlayerSettings.Missile -= 1
                        Exit For
                    End If
                Next
            End If

            ' While the Debug screen is active, F3 and F4 zoom out and in, with `scale` kept at 1
            ' or more. Holding LeftShift repeats the zoom on every call instead of once per press.
            If ScreenManager.FindSc("Debug").State = ScreenState.Active Then
                If Input.KeyPressed(Input2.Keys.F3) And scale > 1 Then
                    scale -= 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                If Input.KeyPressed(Input2.Keys.F4) Then
                    scale += 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                If Input.KeyDown(Input2.Keys.LeftShift) Then
                    If Input.KeyDown(Input2.Keys.F3) And scale > 1 Then
                        scale -= 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                    If Input.KeyDown(Input2.Keys.F4) Then
                        scale += 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                End If
                ' In debug mode, holding Y fires a missile on every call until slots or stock run
                ' out, not just once per press.
                If Input.KeyDown(Input2.Keys.Y) And PlayerSettings.Missile > -0 Then
                    For c = 0 To missilea.Length - 1
                        If Not missilea(c).goin Then
                            Dim dr As New Point
                            If hvel > -0 Then dr.X = 10
                            If hvel < -0 Then dr.X = -10
                            If vvel > -0 Then dr.Y = -10
                            If vvel < -0 Then dr.Y = 10
                            If hvel = -0 And vvel = -0 Then dr = New Point(-0, -10)
                            missilea(c).dir = dr
                            missilea(c).rot = (Math.Atan2(missilea(c).dir.Y, missilea(c).dir.X)) + 1.6
                            missilea(c).loc = New Point(Globals.GameSize.X / 2, Globals.GameSize.Y / 2)
                            missilea(c).goin = True
                            PlayerSettings.Missile -= 1
                            Exit For
                        End If
                    Next
                End If
            End If
#End Region

        End If
    End Sub

    ''' <summary>
    ''' Each call keeps the thrust sound matched to the volume setting and to `blazin`, then runs
    ''' two timers on the shared `AniTime`. The first plays the zoom-in intro. The second, which
    ''' runs only after the intro and while not paused, performs one world tick.
    ''' </summary>
    Public Overrides Sub Update()
        If Thrust.Volume <> PlayerSettings.Sounds / 100 Then Thrust.Volume = PlayerSettings.Sounds / 100
        If blazin = True Then
            If Thrust.State = Audio.SoundState.Stopped Then Thrust.Play()
        Else
            Thrust.Stop()
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro: every 50 ms or more, body logic runs and `scale` grows by 1. When it reaches 30,
        ' the intro ends and input is unfrozen. Starting from scale 1, this takes 29 steps, about
        ' 1.5 seconds.
        If AniTime > 50 And scene Then
            AniTime = 0
            For c = 0 To DataBase.CB_SunSS.Length - 1 'logic
                DataBase.CB_SunSS(c).LOGIC_SUN()
                If c > -0 And DataBase.CB_SunSS(c).parint > -0 Then
                    ' For a child body, `Parent` is set to its parent's StartPOS moved into screen
                    ' space by subtracting the current `offset`.
                    DataBase.CB_SunSS(c).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(c).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(c).parint).StartPOS.Y - offset.Y)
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
        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)
        ' World tick, at most once every 15 ms. The tick is skipped while paused, and it cannot
        ' run during the intro because `scene` is still True.
        If AniTime > 15 And paused = False And scene = False Then
            AniTime = 0
            ' Glow level bounces between 220 and 255 one step per tick. `brightness.Y` flips to 1
            ' at the top so the level falls, and back to 0 at the bottom so it rises.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = -0
            End If

#Region "Missiles"
            For c = 0 To missilea.Length - 1
                ' Missile AI runs while a missile is in flight, or while its debris (`dooe` False)
                ' still needs updating.
                If Not missilea(c).dooe Or missilea(c).goin Then missilea(c).AI()
            Next
#End Region

            ' `aminate` loops 0–19 to swap the flame frames. `fade` loops 0.6–0.8 to make the
            ' out-of-range warning pulse.
            aminate += 1
            fade += 0.005
            If aminate = 20 Then aminate = -0
            If fade > 0.8 Then fade = 0.6

            ' The world moves opposite to the ship, while the ship stays at screen centre. Each
            ' velocity then moves 0.5 toward zero. For example, `vvel` 2 gives offsets of +2,
            ' +1.5, +1, +0.5 over four ticks, then stops.
            offset.Y += vvel
            offset.X -= hvel
            If vvel > -0 Then
                vvel -= 0.5
            ElseIf vvel < -0 Then
                vvel += 0.5
            End If
            If hvel > 0 Then
                hvel -= 0.5
            ElseIf hvel < -0 Then
                hvel += 0.5
            End If

            'dust
            For c = 0 To Dust.Length - 1
                ' Dust gets the screen-space drift of the world: `-hvel` horizontally and `vvel`
                ' vertically. It therefore streams past opposite to the ship's travel.
                Dust(c).Fnctn(New Vector2(-hvel, vvel))
            Next

            ' Body logic runs again on every normal tick, and parent anchors are refreshed against
            ' the `offset` just changed above.
            For c = 0 To DataBase.CB_SunSS.Length - 1 'logic
                DataBase.CB_SunSS(c).LOGIC_SUN()
                If c > -0 And DataBase.CB_SunSS(c).parint > -0 Then
                    DataBase.CB_SunSS(c).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(c).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(c).parint).StartPOS.Y - offset.Y)
                End If
            Next
            ' Clears the selection each tick so a body the ship has left is no longer offered. The
            ' hit tests below set it again if something is still under the ship.
            PCInfo.BodyName = "None"

            If cn > -1 Then cn = -1
            'pass to comets
            For c = 0 To cmts.Length - 1
                cmts(c).AI()
                ' A comet is hit when its DrawSize box, centred on its screen position, contains
                ' the screen centre. A later comet in the loop replaces an earlier one.
                Dim w1 As Integer = offset.X + cmts(c).Pos.X - cmts(c).DrawSize.X / 2
                Dim w2 As Integer = offset.X + cmts(c).Pos.X + cmts(c).DrawSize.X / 2
                Dim h1 As Integer = offset.Y + cmts(c).Pos.Y - cmts(c).DrawSize.Y / 2
                Dim h2 As Integer = offset.Y + cmts(c).Pos.Y + cmts(c).DrawSize.Y / 2
                If w1 < Globals.GameSize.X / 2 And w2 > Globals.GameSize.X / 2 And h1 < Globals.GameSize.Y / 2 And h2 > Globals.GameSize.Y / 2 Then
                    PCInfo.BodyName = "Comet*"
                    cn = c
                    If letstop Then
                        paused = True
                        letstop = False
                    End If
                End If
            Next

            'pass to Planets
            For c = 0 To DataBase.CB_SunSS.Length - 1
                If DataBase.CB_SunSS(c).Drawable Then
                    If c <> -0 Then
                        ' `Drawpt` is the body's centre, so the box reaches half of `DrawSz` on
                        ' each side.
                        Dim w1 As Integer = DataBase.CB_SunSS(c).Drawpt.X - (DataBase.CB_SunSS(c).DrawSz.X / 2)
                        Dim w2 As Integer = DataBase.CB_SunSS(c).Drawpt.X + (DataBase.CB_SunSS(c).DrawSz.X / 2)
                        Dim h1 As Integer = DataBase.CB_SunSS(c).Drawpt.Y - (DataBase.CB_SunSS(c).DrawSz.Y / 2)
                        Dim h2 As Integer = DataBase.CB_SunSS(c).Drawpt.Y + (DataBase.CB_SunSS(c).DrawSz.Y / 2)
                        If w1 < Globals.GameSize.X / 2 And w2 > Globals.GameSize.X / 2 And h1 < Globals.GameSize.Y / 2 And h2 > Globals.GameSize.Y / 2 Then
                            PCInfo.BodyName = DataBase.CB_SunSS(c).Name
                            Prompt = 2
                            If letstop Then
                                paused = True
                                letstop = False
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(c).Type
                            PCInfo.Body = c
                        End If
                    Else
                        ' The Sun's box matches its sprite in Draw: 50·scale square centred on
                        ' `offset`+(640,360). For example, at scale 30 with `offset` 0, it runs
                        ' from -110 to 1390 horizontally.
                        Dim w1 As Integer = offset.X + 640 - (25 * scale)
                        Dim w2 As Integer = offset.X + (640 - (25 * scale)) + (50 * scale)
                        Dim h1 As Integer = offset.Y + 360 - (25 * scale)
                        Dim h2 As Integer = offset.Y + (360 - (25 * scale)) + (50 * scale)
                        If w1 < Globals.GameSize.X / 2 And w2 > Globals.GameSize.X / 2 And h1 < Globals.GameSize.Y / 2 And h2 > Globals.GameSize.Y / 2 Then
                            PCInfo.BodyName = DataBase.CB_SunSS(c).Name
                            Prompt = 1
                            If letstop Then
                                paused = True
                                letstop = False
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(c).Type
                            PCInfo.Body = c
                        End If
                    End If
                End If
            Next
            Showleave = False
            ' Near the ±50000 world edge, the ship is pushed back toward the centre. Past 49800,
            ' velocity gets a kick inward on each tick. Past 49950, it is set to a steady 5
            ' inward, so `offset` shrinks back. Either case shows the leave prompt.
            If Math.Abs(offset.X) > 49950 Then
                Showleave = True
                If offset.X > -0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If
            ElseIf Math.Abs(offset.X) > 49800 Then
                Showleave = True
                If offset.X > -0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If

            If Math.Abs(offset.Y) > 49950 Then
                Showleave = True
                If offset.Y > -0 Then
                    vvel = -5
                Else
                    vvel = 5
                End If
            ElseIf Math.Abs(offset.Y) > 49800 Then
                Showleave = True
                If offset.Y > -0 Then
                    vvel -= 5
                Else
                    vvel -= -10
                End If
            End If
            ' Past 43000 on either axis, the pulsing out-of-range warning is shown in Draw.
            If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
                outofb = True
            Else
                outofb = False
            End If
            ' The leave menu is added only once and velocity is zeroed. HandleInput then ignores
            ' controls while that menu is open.
            If Showleave = True And ScreenManager.Find("LeaveMenu") = False Then
                ScreenManager.AddScreen(New LeaveMenu)
                vvel = -0
                hvel = -0
            End If

#Region "Quest"
            ' Same quest rebuild as the constructor, run inside the tick so markers follow quest
            ' lists that change during play.
            If qn <> Quest_Menu.Items.Count Or qn2 <> Quest_Menu.QSTS.Count Then
                qf = -0
                For c As Integer = -0 To 100
                    DataBase.CB_SunSS(c).Qst = False
                Next
                For c As Integer = -0 To Quest_Menu.Items.Count - 1
                    If Quest_Menu.Items(c).Destination.Contains("Sun") Then
                        For i As Integer = 1 To 100
                            If Quest_Menu.Items(c).Destination.Contains(DataBase.CB_SunSS(i).Name) Then
                                DataBase.CB_SunSS(i).Qst = True
                                If qf = -0 Then
                                    qf = i
                                End If
                            End If
                        Next
                    End If
                Next
                qn = Quest_Menu.Items.Count
                qf2 = -0
                For c As Integer = -0 To Quest_Menu.QSTS.Count - 1
                    If Quest_Menu.QSTS(c).Destination.Y = -0 Then
                        For i As Integer = 1 To 100
                            If Quest_Menu.QSTS(c).Destination.Z = i Then
                                DataBase.CB_SunSS(i).Qst = True
                                If qf2 = -0 Then
                                    qf2 = i
                                End If
                            End If
                        Next
                    End If
                Next
                qn2 = Quest_Menu.QSTS.Count
            End If
#End Region
        End If
    End Sub

    ''' <summary>
    ''' Draws in layers, so later draws cover earlier ones: starfield and dust, then the Sun, bodies
    ''' and quest markers, comets, missiles and debris, the ship with its pointers, edge bands, and
    ''' the warning.
    ''' </summary>
    Public Overrides Sub Draw()
#Region "BG"
        ' Immediate sorting draws in call order, which the layering needs. PointClamp keeps the
        ' pixel-art atlas sharp when scaled.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, Nothing, Nothing, Nothing, Nothing)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For c = 0 To Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Dust(c).Pos.X, Dust(c).Pos.Y, 1, 1), Color.Silver)
        Next
        ' The Sun is drawn twice over the same 50·scale square. The base sprite is tinted with its
        ' Colour; over it goes a grey glow whose brightness and alpha follow the pulsing level.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), DataBase.CB_SunSS(0).Colour)
        ' Alpha rises faster than the level itself. At 255, 255^1.2 ≈ 772, giving alpha ≈ 255. At
        ' 220, 220^1.2 ≈ 648, giving alpha ≈ 131.
        Dim alp As Integer = Math.Pow(brightness.X, 1.2) - 517
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, alp))
#End Region

#Region "Planet"
        ' Starts at 1 because body 0 is the Sun, already drawn above. Each index with its own
        ' sprite picks an atlas rectangle and rotates about `RotDr`.
        For c = 1 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(c).Drawable Then
                Select Case c
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 30, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Moon
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(95, 30, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Greendwarf
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 61, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Silverdwarf
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 61, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Gloomberg
                    Case 5
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 61, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Blackdwarf
                    Case 6
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(158, 195, 59, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Ninedat
                    Case 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(148, 296, 31, 35), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Spced
                    Case 8
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 92, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Phones
                    Case 9
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(95, 216, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Pipos
                    Case 10
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(95, 92, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                    'LastRes
                    Case 14
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 371, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Paradise
                    Case 18
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 371, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Earth
                    Case 19
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(95, 371, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Vulcan
                    Case 20
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 402, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Tempest
                    Case 21
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 526, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Lajor
                    Case 30
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 402, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Nuto
                    Case 34
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 402, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Jovey
                    Case 35
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(94, 402, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Xendor
                    Case 38
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 433, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'icace
                    Case 41
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 433, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Timtil
                    Case 42
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 433, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Cabte
                    Case 60
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(94, 433, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Bardet
                    Case 61
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 464, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Valda
                    Case 62
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 464, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Hide
                    Case 63
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(64, 464, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'dude
                    Case 64
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(94, 464, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Ant
                    Case 74
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 526, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Lajornus
                    Case 80
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(94, 495, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Zelcy
                    Case 82
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 495, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Lajorga
                    Case 90
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(32, 495, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Pan
                    Case 91
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(1, 371, 31, 31), Color.White, DataBase.CB_SunSS(c).Rotation, DataBase.CB_SunSS(c).RotDr, SpriteEffects.None, 0)
                        'Kakou
                    Case Else
                        ' Bodies without a dedicated sprite use a rock tinted with their Colour
                        ' and pivoted at its centre.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y, DataBase.CB_SunSS(c).DrawSz.X, DataBase.CB_SunSS(c).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(c).Colour, DataBase.CB_SunSS(c).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                    'generic rock
                End Select
            End If
            ' Quest bodies other than asteroids get a marker 70 px above their top edge. The
            ' bodies that `qf`/`qf2` point to get a different sprite from the other quest bodies.
            If DataBase.CB_SunSS(c).Qst And DataBase.CB_SunSS(c).Info.Contains("Asteroid") = False Then
                If c = qf Or c = qf2 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y - DataBase.CB_SunSS(c).DrawSz.Y / 2 - 70, 10, 30), New Rectangle(174, 33, 4, 12), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(c).Drawpt.X, DataBase.CB_SunSS(c).Drawpt.Y - DataBase.CB_SunSS(c).DrawSz.Y / 2 - 70, 10, 30), New Rectangle(267, 903, 4, 12), Color.White)
                End If
            End If
        Next


#End Region

#Region "Comets"
        ' Comets are drawn at `offset`+Pos. Both parts rotate by atan2 of the negated velocity and
        ' pivot at their left edge, mid-height. The sprite's length therefore trails behind the
        ' direction of travel.
        For c = 0 To cmts.Length - 1
            ' `Config.Y` picks the comet's body sprite and colours it with `body`.
            Select Case cmts(c).Config.Y
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X) + 2, offset.Y + (cmts(c).Pos.Y) - 5, 7, 10), New Rectangle(652, 571, 7, 10), cmts(c).body, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X) + 1, offset.Y + (cmts(c).Pos.Y) - 5, 10, 11), New Rectangle(660, 570, 10, 11), cmts(c).body, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 5.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 12, 12), New Rectangle(671, 570, 12, 12), cmts(c).body, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 17, 12), New Rectangle(684, 570, 17, 12), cmts(c).body, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 4, 18, 8), New Rectangle(691, 561, 18, 8), cmts(c).body, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 4), SpriteEffects.None, 0)
            End Select
            ' `Config.X` picks the tail sprite and colours it with the half-transparent `tail`.
            Select Case cmts(c).Config.X
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 22, 13), New Rectangle(773, 568, 22, 13), cmts(c).tail, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 7, 29, 15), New Rectangle(796, 566, 29, 15), cmts(c).tail, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 7.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 29, 13), New Rectangle(727, 551, 29, 13), cmts(c).tail, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 35, 13), New Rectangle(757, 551, 35, 13), cmts(c).tail, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + (cmts(c).Pos.X), offset.Y + (cmts(c).Pos.Y) - 6, 42, 13), New Rectangle(793, 551, 42, 13), cmts(c).tail, Math.Atan2(cmts(c).Vel.Y * -1, cmts(c).Vel.X * -1), New Vector2(0, 6.5), SpriteEffects.None, 0)
            End Select
        Next
#End Region

#Region "Ship"
        ' Flying missiles are drawn at their screen `loc`, centred, with the rotation set when
        ' fired.
        For c = 0 To missilea.Length - 1
            If missilea(c).goin Then
                If missilea(c).goin Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(missilea(c).loc.X, missilea(c).loc.Y, 6, 12), New Rectangle(133, 92, 6, 12), Color.White, missilea(c).rot, New Vector2(3, 6), SpriteEffects.None, 0)
            End If
            ' While a missile's debris is active (`dooe` False), its rocks are drawn relative to
            ' the screen centre of body `currel`. Each rock's rotation comes from the sine of its
            ' size and position, so it keeps a fixed angle as long as those stay unchanged.
            For i = 0 To missilea(c).rocks.Length - 1
                If Not missilea(c).dooe Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(missilea(c).currel).Drawpt.X + missilea(c).rocks(i).loc.X, DataBase.CB_SunSS(missilea(c).currel).Drawpt.Y + missilea(c).rocks(i).loc.Y, missilea(c).rocks(i).size.X, missilea(c).rocks(i).size.Y), New Rectangle(3, 8, 21, 18), New Color(107, 93, 84), Math.Sin(missilea(c).rocks(i).size.X + missilea(c).rocks(i).loc.X), New Vector2(10.5, 9), SpriteEffects.None, 0)
            Next
        Next
        ' atan2(hvel, vvel) turns clockwise from up. For example, `vvel`>0 with `hvel` 0 gives 0
        ' (nose up), and `hvel`>0 with `vvel` 0 gives π/2 (nose right).
        Dim rot As Single = Math.Atan2(hvel, vvel)
        ' While thrusting, one of two flame frames goes under the ship. `aminate` above 10 picks
        ' the first, so the frames swap about every ten ticks.
        If blazin = True Then
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' Pointer toward the Sun, which sits `offset` away from the ship. atan2(dx, -dy) gives a
        ' clockwise-from-up angle. Its far origin makes the arrow swing on a circle around the
        ' ship.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 30), SpriteEffects.None, 0)
        ' A second pointer aims at the first quest body, measured from `Drawpt` relative to screen
        ' centre. `qf` takes priority over `qf2`, and 0 in both hides it.
        If qf <> 0 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Math.Atan2(DataBase.CB_SunSS(qf).Drawpt.X - (Globals.GameSize.X / 2), -DataBase.CB_SunSS(qf).Drawpt.Y + (Globals.GameSize.Y / 2)), New Vector2(3.5, 30), SpriteEffects.None, 0)
        ElseIf qf2 <> 0 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Math.Atan2(DataBase.CB_SunSS(qf2).Drawpt.X - (Globals.GameSize.X / 2), -DataBase.CB_SunSS(qf2).Drawpt.Y + (Globals.GameSize.Y / 2)), New Vector2(3.5, 30), SpriteEffects.None, 0)
        End If
#End Region

        ' Near-black bands mark the area past the world edge. World x = -50000 falls at screen
        ' -50000+offset.X+640; for example, with offset.X 49500 it falls at screen 140.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, -0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, -0, 800, 720), New Color(10, 10, 10))
        End If
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If
        ' Warning banner, hidden while the leave menu is open. Both the box and the text are
        ' centred with MeasureString and scaled by `fade`, so they pulse. "WARNING" is drawn
        ' twice, half a pixel apart, to thicken it.
        If outofb And ScreenManager.Find("LeaveMenu") = False Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(638 - (Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2), 200, Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - (Fonts.Arial_16.MeasureString("WARNING").X / 2), 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - (Fonts.Arial_16.MeasureString("WARNING").X / 2), 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - (Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2), 221), Color.White * fade)
        End If
        ' Every draw above goes through this single Begin/End pair.
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

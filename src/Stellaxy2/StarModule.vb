' Runs flight inside one star system. The constructor builds the body table in
' DataBase.CB_StarModule through GEN_SolarSystem, then spawns comets, a missile pool, dust and a
' baked starfield, and flags quest bodies. HandleInput turns held keys into velocity, fires
' missiles and, on Enter, acts on whatever Update last found under the screen centre through
' PCInfo.BodyName, PCInfo.Body and cn. Update runs timed ticks: an intro that zooms scale up to
' 30, then flight ticks that move the shared offset, update bodies, comets and missiles, and push
' the ship back near the ±50000 edge. Draw paints everything relative to offset, with the ship
' fixed at the screen centre.
Imports System.Math
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.DataBase
Imports Stellaxy2.Fonts
Imports Stellaxy2.PCInfo
Namespace Stellaxy2
''' <summary>
''' Most flight state is Shared, so it outlives one instance and can be read or changed from other
''' screens without a reference to it. The constructor resets offset and offsetRAW but leaves scale,
''' scene, paused and freeze as they were.
''' </summary>
Public Class StarModule
    Inherits BaseScreen


    ''' <summary>
    ''' Milliseconds since the last tick. Update sets it to zero whenever a tick runs, so intro
    ''' ticks need more than 50 ms to pass and flight ticks more than 10 ms, and the two never run
    ''' in the same frame.
    ''' </summary>
    Private AniTime As Double = 0
    Public Shared Alerens(0 To 100) As Dortero_AI
    Private limit As Integer
    ''' <summary>
    ''' Zoom factor. The star's square is 50 * scale pixels across, so at the intro's final value of
    ''' 30 it is 1500 pixels wide. Any change of scale rebuilds offset as offsetRAW * scale. The
    ''' debug zoom-out key stops at 1, so that product never collapses to zero.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Screen displacement of the whole system relative to the ship, which stays at the screen
    ''' centre. The star is drawn centred at offset + (640, 360). Flight ticks add vvel to Y and
    ''' subtract hvel from X, and the edge checks compare the size of each component against 43000,
    ''' 49800 and 49950.
    ''' </summary>
    Public Shared offset As Point = New Point(0, 0)
    ''' <summary>
    ''' Unscaled base position. It is read only when scale changes, where offset is set to it times
    ''' scale; flight movement changes offset alone.
    ''' </summary>
    Public Shared offsetRAW As Point = New Point(0, 0)
    ''' <summary>
    ''' One looping engine sound for the whole class. It is Shared so that a new instance can stop
    ''' and dispose the one left by the previous instance.
    ''' </summary>
    Public Shared Thrust As SoundEffectInstance
    ''' <summary>
    ''' Baked once in the constructor and drawn full screen under everything else each frame.
    ''' </summary>
    Private starfield As Texture2D
    Private sters(0 To 100) As Rectangle
    Private mt As Integer = 0
    ''' <summary>
    ''' Pool of 21 missiles. Firing takes the first one whose goin is False; if all are in flight,
    ''' nothing is fired and no missile is spent.
    ''' </summary>
    Private missilea(0 To 20) As Missile
    ''' <summary>
    ''' 201 comets created in the constructor. Update moves them and tests which one lies under the
    ''' screen centre, and Draw paints a body and a tail for each.
    ''' </summary>
    Public cmts(0 To 200) As comet
    ''' <summary>
    ''' Shared copies of body textures from DataBase.Photigropho. There are 51 slots, so the
    ''' constructor's copy loop needs satts to be 51 or less.
    ''' </summary>
    Public Shared Planyets(0 To 50) As Texture2D
    ''' <summary>
    ''' 21 particles kept in screen coordinates. Each flight tick moves them by the same kind of
    ''' per-tick displacement that offset receives.
    ''' </summary>
    Private Dust(0 To 20) As Dust
    Private diro As Integer = 0
    ''' <summary>
    ''' True while any movement key was held at the last input poll. It starts the engine loop in
    ''' Update and selects the flame sprites in Draw.
    ''' </summary>
    Private blazin As Boolean = False
    Private dir As Integer = 0
    ''' <summary>
    ''' Vertical velocity in pixels per flight tick, made positive by Up or W. Each tick adds it to
    ''' offset.Y, so the system slides down the screen and the ship appears to travel up; then it
    ''' decays by 0.5 toward zero.
    ''' </summary>
    Private vvel As Single
    ''' <summary>
    ''' Horizontal velocity in pixels per flight tick, made positive by Right or D, subtracted from
    ''' offset.X, with the same 0.5 decay. Keys add whole units and decay removes halves, so both
    ''' velocities land exactly on zero once the keys are released.
    ''' </summary>
    Private hvel As Single
    ''' <summary>
    ''' While True, the flight tick does not run, which freezes position, comets and missiles. It is
    ''' set by opening a body menu or by the one-shot stop, and cleared by any movement key or by a
    ''' scale change.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' One-shot stop toggled by Tab. The next time a comet, a body or the star lies under the
    ''' screen centre, the flight tick sets paused and clears this flag.
    ''' </summary>
    Public Shared letstop As Boolean = False
    ''' <summary>
    ''' While True, HandleInput ignores every key except the F5 reload. It is set when a body menu
    ''' opens, and the intro clears it once scale reaches 30.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True during the opening zoom. Update runs 50 ms intro ticks only while it is set, and flight
    ''' ticks only after it is cleared.
    ''' </summary>
    Public Shared scene As Boolean = True
    ''' <summary>
    ''' Subtracted from the upper bound of Draw's body loop, so a positive value leaves that many of
    ''' the last slots undrawn.
    ''' </summary>
    Public Shared limiter As Integer
    ''' <summary>
    ''' Index into cmts of the comet under the screen centre, or -1 for none. Each flight tick
    ''' resets it before the comet scan, and Enter reads it to hand over that comet's item.
    ''' </summary>
    Private cn As Integer = -1
    Private Showleave As Boolean = False
    ''' <summary>
    ''' Counter stepped once per flight tick from 0 to 19, then back to 0. Draw shows one flame
    ''' sprite above 10 and the other at or below, and uses the counter as a rotation in radians for
    ''' the dark star overlays.
    ''' </summary>
    Private aminate As Integer = 0
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private HP As Integer = 100
    ''' <summary>
    ''' X is the current glow level, bounced between 220 and 255; Y is the direction, 1 while
    ''' falling and 0 while rising. It starts at 250 and rising.
    ''' </summary>
    Private brightness As Point = New Point(250, 0)
    ''' <summary>
    ''' These initialisers run while hvel and vvel are still 0, giving 0 and Atan2(0, 0) = 0; Update
    ''' recomputes both every frame.
    ''' </summary>
    Private retp As Integer = ((Abs(hvel) + Abs(vvel)) / 2)
    Private rotp As Single = Atan2(hvel, vvel)
    ''' <summary>
    ''' Set when either component of offset exceeds 43000. Draw then shows the range warning unless
    ''' LeaveMenu is open.
    ''' </summary>
    Private outofb As Boolean = False
    ''' <summary>
    ''' Alpha multiplier for the warning. It rises 0.005 per flight tick from 0.6 and wraps back
    ''' after passing 0.8, a pulse of about 40 ticks.
    ''' </summary>
    Private fade As Single = 0.6
    ''' <summary>
    ''' qn and qn2 hold Quest_Menu.Items.Count and Quest_Menu.QSTS.Count from the last scan, so a
    ''' change in either count starts a new scan in Update. qf and qf2 hold the first body slot
    ''' matched by each list, with 0 meaning none; the scans start at slot 1, so slot 0 is never a
    ''' target.
    ''' </summary>
    Private qn As Integer
    Private qf As Integer = 0
    Private qn2 As Integer
    Private qf2 As Integer = 0
    ''' <summary>
    ''' Rotation in radians of the two beams drawn for star type 2, advanced 0.01 per frame.
    ''' </summary>
    Private spin As Single = 0.0

    ''' <summary>
    ''' Only the length of this array is read: Draw paints 501 random overlays per frame for star
    ''' types 5 and 6.
    ''' </summary>
    Private bhpart(0 To 500) As Vector2

    ''' <summary>
    ''' Builds the system for PCInfo.StarNo and everything that lives in screen space. Order
    ''' matters: the body table must exist before Planyets, the quest flags and the Type-based
    ''' inventory changes read it, and the starfield is baked before the first Draw.
    ''' </summary>
    Public Sub New()
        Name = "StarModule"
        State = ScreenState.Active

        ' Clears the table, then reallocates 6001 slots. ReDim without Preserve leaves every slot
        ' Nothing, so the check below always takes its first branch, and ProceduralGen2 fills the
        ' table for the current star.
        Array.Clear(DataBase.CB_StarModule, 0, DataBase.CB_StarModule.Length)
        ReDim DataBase.CB_StarModule(6000)

        If DataBase.CB_StarModule(0) Is Nothing Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        Else
            If DataBase.CB_StarModule(0).Name <> PCInfo.StarName Then
                GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
            End If
        End If

        ModAPI.ApplyMods(1)
        ModAPI.ApplyMods(1)

        ' Every missile is created and initialised up front, so the pool can be scanned by goin
        ' without null checks.
        For h = 0 To missilea.Length - 1
            missilea(h) = New Missile
            missilea(h).init()
        Next

        ' The ship starts with the star centred on screen; scale is not reset here.
        offset = New Point(0, 0)
        offsetRAW = New Point(0, 0)

        ' Copies one texture per generated body, satts of them, starting from slot 0.
        For h = 0 To DataBase.CB_StarModule(0).satts - 1
            Planyets(h) = DataBase.Photigropho(h)
        Next

        ScreenManager.ShowGUI = True
        GUI.Format = 5
        ' Each comet starts in a band 2000 units deep just inside one edge of the ±50000 square. A
        ' value above 75 picks the positive Y strip, above 50 the negative Y strip, above 25 the
        ' positive X strip, and otherwise the negative X strip. Velocity components lie between -3
        ' and 3 per tick. Config picks the body and tail variants, and Draw has sprites for values
        ' 1 to 5.
        For h = 0 To cmts.Length - 1
            cmts(h) = New comet
            Dim value As Integer = RNG.Free(0, 100)
            If value > 75 Then
                cmts(h).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
            ElseIf value > 50 Then
                cmts(h).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
            ElseIf value > 25 Then
                cmts(h).Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))
            Else
                cmts(h).Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
            End If
            cmts(h).Vel = New Vector2(RNG.Free(-30, 30) / 10, RNG.Free(-30, 30) / 10)
            cmts(h).Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
            cmts(h).body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
            cmts(h).tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
            cmts(h).Sizeme()
        Next

        ' Bakes a 1280 by 720 starfield once. DrawLive receives a new texture, fills it black, and
        ' stamps 201 five-pixel plus shapes at random points. The texture is then retrieved and
        ' passed to DrawLive.Transparancy with black as the colour argument.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        Dim Loc As point
        For h = 0 To 200
            Loc = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(Loc.X, Loc.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(Loc.X + 1, Loc.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(Loc.X - 1, Loc.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(Loc.X, Loc.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(Loc.X, Loc.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ' Dust starts scattered over the 1280 by 720 screen.
        For h = 0 To Dust.Length - 1
            Dust(h) = New Dust
            Dust(h).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

        ' A looping instance left by an earlier StarModule would keep playing, so it is stopped
        ' and disposed before a fresh instance replaces it. The volume maps PlayerSettings.Sounds
        ' from 0–100 onto 0–1.
        If Thrust IsNot Nothing Then
            Thrust.Stop()
            Thrust.Dispose()
        End If
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True
        Thrust.Volume = PlayerSettings.Sounds / 100
        Tutorial.fighting = False

        ' Flags quest bodies when the stored counts differ from the live lists. On a fresh
        ' instance qn is 0, so any quest item forces a scan. The loops assume that slots 0 to 100
        ' of the body table are filled.
        If qn <> Quest_Menu.Items.Count Or qn <> Quest_Menu.QSTS.Count Then
            qf = 0
            For h = 0 To 100
                DataBase.CB_StarModule(h).Qst = False
            Next
            ' Text quests: an item whose Destination text contains this star's name flags every
            ' body in slots 1 to 100 whose name also appears in that text. qf keeps the first slot
            ' met, scanning items in order and bodies upward; for example, if bodies 3 and 7 match
            ' one item, both are flagged and qf becomes 3.
            For h = 0 To Quest_Menu.Items.Count - 1
                If Quest_Menu.Items(h).Destination.Contains(PCInfo.StarName) Then
                    For g = 1 To 100
                        If Quest_Menu.Items(h).Destination.Contains(DataBase.CB_StarModule(g).Name) Then
                            DataBase.CB_StarModule(g).Qst = True
                            If qf = 0 Then
                                qf = g
                            End If
                        End If
                    Next
                End If
            Next
            qn = Quest_Menu.Items.Count

            ' Coordinate quests: Destination.Y must equal the star number, and Destination.Z gives
            ' the body slot directly. qf2 keeps the first slot met, and a Z outside 1 to 100 flags
            ' nothing.
            qf2 = 0
            For h = 0 To Quest_Menu.QSTS.Count - 1
                If Quest_Menu.QSTS(h).Destination.Y = PCInfo.StarNo Then
                    For g = 1 To 100
                        If Quest_Menu.QSTS(h).Destination.Z = g Then
                            DataBase.CB_StarModule(g).Qst = True
                            If qf2 = 0 Then
                                qf2 = g
                            End If
                        End If
                    Next
                End If
            Next
            qn2 = Quest_Menu.QSTS.Count

        End If

        ' Bodies in slots 0 to 100 with Life above 0 are flagged whatever the quests say.
        For h = 0 To 100
            If DataBase.CB_StarModule(h).Life > 0 Then
                DataBase.CB_StarModule(h).Qst = True
            End If
        Next

        ' At a star whose location Type is 1 to 6, matching inventory items are renamed by exact
        ' name. A renamed item no longer matches, so entering the system again leaves it as it is.
        ' For example, with Type 3 a "Matter Jar" becomes "Matter Jar of Radiated Dust".
        If Stars.Locations(PCInfo.StarNo).Type > 0 Then
            For h = 0 To PlayerSettings.Inventory.Length - 1
                Select Case Stars.Locations(PCInfo.StarNo).Type
                    Case 1
                        If PlayerSettings.Inventory(h).Name = "Gravimeter" Then
                            PlayerSettings.Inventory(h).Name = "Measured Gravimeter"
                        End If
                    Case 2
                        If PlayerSettings.Inventory(h).Name = "Science Sheets" Then
                            PlayerSettings.Inventory(h).Name = "Radiated Science Sheets"
                        End If
                    Case 3
                        If PlayerSettings.Inventory(h).Name = "Science Sheets" Then
                            PlayerSettings.Inventory(h).Name = "Dusty Radiated Science Sheets"
                        End If
                        If PlayerSettings.Inventory(h).Name = "Matter Jar" Then
                            PlayerSettings.Inventory(h).Name = "Matter Jar of Radiated Dust"
                        End If
                    Case 4
                        If PlayerSettings.Inventory(h).Name = "Matter Jar" Then
                            PlayerSettings.Inventory(h).Name = "Matter Jar of Quark Matter"
                        End If
                    Case 5
                        If PlayerSettings.Inventory(h).Name = "Gravimeter" Then
                            PlayerSettings.Inventory(h).Name = "Heavily Measured Gravimeter"
                        End If
                    Case 6
                        If PlayerSettings.Inventory(h).Name = "Gravimeter" Then
                            PlayerSettings.Inventory(h).Name = "Broken Gravimeter"
                        End If
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reads keys once per frame. While freeze is set, only the F5 debug reload works. Enter relies
    ''' on PCInfo.BodyName, PCInfo.Body and cn, which come from the last flight tick's scan of the
    ''' screen centre.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' F5 works only while the Debug screen is active; it reruns ModAPI.ApplyMods(1) and
        ' ignores freeze.
        If Input.KeyPressed(Keys.F5) And ScreenManager.FindSc("Debug").State = ScreenState.Active Then
            ModAPI.ApplyMods(1)
        End If

        If freeze = False Then
            ' Each held direction adds one unit of velocity per frame and burns
            ' PlayerSettings.consumption fuel, so two held keys burn twice as much. Opposite keys
            ' cancel in velocity but still both burn fuel. dir ends as the last key tested.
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
            ' Any movement key unpauses the flight tick, so thrusting ends a stop made by letstop.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If

            ' Enter acts on whatever the last flight tick found under the screen centre. For a
            ' body or the star, it saves offset as PCInfo.POS_SS, opens CelestialBodyMenu, freezes
            ' this screen and silences the engine; holding Left Shift sets CelestialBodyMenu.Cont.
            ' For a comet, it instead hands over the comet's item, respawns it through Resetme and
            ' clears the target.
            If Input.KeyPressed(Keys.Enter) Then
                If PCInfo.BodyName <> "None" And Not PCInfo.BodyName.Contains("Comet*") Then
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = DataBase.CB_StarModule(0).Name
                    Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                    If Input.KeyDown(Keys.LeftShift) Then
                        CelestialBodyMenu.Cont = True
                    Else
                        CelestialBodyMenu.Cont = False
                    End If
                    Thrust.Stop()
                ElseIf PCInfo.BodyName.Contains("*") Then
                    Select Case PCInfo.BodyName
                        Case "Comet*"
                            cmts(cn).GiveItem()
                            cmts(cn).Resetme()
                            cn = -1
                            PCInfo.BodyName = "None"
                    End Select
                End If
            End If
            ' Tab flips the one-shot stop on or off.
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
            ' Fires at most one missile per press. The heading comes from the velocity signs, 10
            ' pixels per axis, so only eight headings exist. Screen Y points down, so upward
            ' velocity gives dir.Y = -10, and with no velocity the missile goes straight up.
            ' Example: moving right and up gives dir (10, -10), Atan2(-10, 10) = -0.785, plus 1.6
            ' gives a sprite rotation of about 0.815 radians. The missile starts at the screen
            ' centre, where the ship is drawn.
            If Input.KeyPressed(Keys.Y) Then
                If PlayerSettings.Missile > 0 Then
                    For g = 0 To missilea.Length - 1
                        If Not missilea(g).goin Then
                            Dim dir As Point
                            If hvel > 0 Then
                                dir.X = 10
                            End If
                            If hvel < 0 Then
                                dir.X = -10
                            End If
                            If vvel > 0 Then
                                dir.Y = -10
                            End If
                            If vvel < 0 Then
                                dir.Y = 10
                            End If
                            If hvel = 0 And vvel = 0 Then
                                dir = New Point(0, -10)
                            End If
                            missilea(g).dir = dir
                            missilea(g).rot = Atan2(missilea(g).dir.Y, missilea(g).dir.X) + 1.6
                            missilea(g).loc = New Point(GameSize.X / 2, GameSize.Y / 2)
                            missilea(g).goin = True
                            PlayerSettings.Missile -= 1
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Debug-only controls. F3 and F4 step the zoom once per press, or on every frame while
            ' Left Shift is held. Each step rebuilds offset from offsetRAW and unpauses.
            If ScreenManager.FindSc("Debug").State = ScreenState.Active Then
                If Input.KeyPressed(Keys.F3) Then
                    If scale > 1 Then
                        scale -= 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                End If

                If Input.KeyPressed(Keys.F4) Then
                    scale += 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                If Input.KeyDown(Keys.LeftShift) Then
                    If Input.KeyDown(Keys.F3) Then
                        If scale > 1 Then
                            scale -= 1
                            offset.X = offsetRAW.X * scale
                            offset.Y = offsetRAW.Y * scale
                            paused = False
                        End If
                    End If

                    If Input.KeyDown(Keys.F4) Then
                        scale += 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                End If

                ' In debug mode, holding Y fires on every frame until the pool or
                ' PlayerSettings.Missile runs out, with the same heading rules as a single shot.
                If Input.KeyDown(Keys.Y) Then
                    If PlayerSettings.Missile > 0 Then

                        For g = 0 To missilea.Length - 1
                            If Not missilea(g).goin Then
                                Dim dir As Point
                                If hvel > 0 Then
                                    dir.X = 10
                                End If
                                If hvel < 0 Then
                                    dir.X = -10
                                End If
                                If vvel > 0 Then
                                    dir.Y = -10
                                End If
                                If vvel < 0 Then
                                    dir.Y = 10
                                End If
                                If hvel = 0 And vvel = 0 Then
                                    dir = New Point(0, -10)
                                End If
                                missilea(g).dir = dir
                                missilea(g).rot = Atan2(missilea(g).dir.Y, missilea(g).dir.X) + 1.6
                                missilea(g).loc = New Point(GameSize.X / 2, GameSize.Y / 2)
                                missilea(g).goin = True
                                PlayerSettings.Missile -= 1
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs every frame. The engine sound is synced first; then at most one timed tick runs: intro
    ''' ticks every 50 ms while scene is set, or flight ticks every 10 ms once it is cleared and
    ''' paused is False. The quest rescan at the end runs every frame, even while paused.
    ''' </summary>
    Public Overrides Sub Update()
        ' Picks up volume changes made in the settings during flight.
        If Not Thrust.Volume = PlayerSettings.Sounds / 100 Then
            Thrust.Volume = PlayerSettings.Sounds / 100
        End If

        ' Plays only from Stopped, so the looped sound is not restarted every frame.
        If blazin Then
            If Thrust.State = SoundState.Stopped Then
                Thrust.Play()
            End If
        Else
            Thrust.Stop()
        End If

        ' Elapsed real time is accumulated, but at most one tick runs per frame, even after a long
        ' frame.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' Intro tick: bodies are updated so they appear in place, then scale rises by one per tick
        ' up to 30. Starting from 1, that takes 29 ticks, at least about 1.5 seconds, after which
        ' scene and freeze are cleared and flight begins.
        If AniTime > 50 And scene = True Then
            AniTime = 0
            For h = 0 To DataBase.CB_StarModule.Length - 1
                DataBase.CB_StarModule(h).LOGIC_StarModule()
                If h > 0 Then
                    ' A child body's Parent is its parent slot's StartPOS minus offset. It is
                    ' written after the child's own logic call, so that call uses the Parent
                    ' written on the previous pass. The loop covers every slot up to 6000, so each
                    ' slot must hold an object.
                    If DataBase.CB_StarModule(h).parint > 0 Then
                        DataBase.CB_StarModule(h).Parent = New Point(DataBase.CB_StarModule(DataBase.CB_StarModule(h).parint).StartPOS.X - StarModule.offset.X, DataBase.CB_StarModule(DataBase.CB_StarModule(h).parint).StartPOS.Y - StarModule.offset.Y)
                    End If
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

        ' retp is the mean of the absolute velocities, and rotp is the heading Atan2(hvel, vvel),
        ' the same angle Draw uses for the ship.
        retp = ((Abs(hvel) + Abs(vvel)) / 2)
        rotp = Atan2(hvel, vvel)


        ' Flight tick, in order: animation counters, movement and decay, dust and missiles, body
        ' updates, the scan of what lies under the screen centre, then the push-back at the edge.
        If AniTime > 10 And paused = False And scene = False Then
            AniTime = 0
            ' Example: from the start value of 250 rising, X reaches 255 after 5 ticks and Y flips
            ' to 1. X then falls to 220, where Y flips back to 0.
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
            aminate += 1
            fade += 0.005
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8 Then
                fade = 0.6
            End If
            ' offset is an integer Point, so each fractional add is rounded to the nearest
            ' integer, with halves going to the even value. A speed of 0.5 therefore moves the
            ' view on some ticks and not on others. Velocity is applied before it decays.
            offset.Y += vvel
            offset.X -= hvel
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

            ' Dust receives (-hvel, vvel), the same axes as offset, but after this tick's decay.
            For h = 0 To Dust.Length - 1
                Dust(h).Fnctn(New Vector2(-hvel, vvel))
            Next

            ' A missile runs its AI while it is in flight or while its dooe is False.
            For h = 0 To missilea.Length - 1
                If missilea(h).dooe = False Or missilea(h).goin = True Then
                    missilea(h).AI()
                End If
            Next

            ' The same body update as in the intro, now once per flight tick.
            For h = 0 To DataBase.CB_StarModule.Length - 1
                DataBase.CB_StarModule(h).LOGIC_StarModule()
                If h > 0 Then
                    If DataBase.CB_StarModule(h).parint > 0 Then
                        DataBase.CB_StarModule(h).Parent = New Point(DataBase.CB_StarModule(DataBase.CB_StarModule(h).parint).StartPOS.X - StarModule.offset.X, DataBase.CB_StarModule(DataBase.CB_StarModule(h).parint).StartPOS.Y - StarModule.offset.Y)
                    End If
                End If
            Next

            ' The centre target is rebuilt from scratch each tick. Comets are checked first and
            ' bodies after, so a body under the centre overwrites a comet's name, and among bodies
            ' the highest slot wins. cn may stay set in that case, but Enter reads it only for
            ' "Comet*".
            PCInfo.BodyName = "None"
            If cn > -1 Then
                cn = -1
            End If

            For h = 0 To cmts.Length - 1
                cmts(h).AI()
                ' A comet is under the ship when the screen centre lies strictly inside its
                ' DrawSize box, centred at offset + Pos.
                Dim value As Integer = (offset.X + cmts(h).Pos.X - cmts(h).DrawSize.X / 2)
                Dim value2 As Integer = (offset.X + cmts(h).Pos.X + cmts(h).DrawSize.X / 2)
                Dim value3 As Integer = (offset.Y + cmts(h).Pos.Y - cmts(h).DrawSize.Y / 2)
                Dim value4 As Integer = (offset.Y + cmts(h).Pos.Y + cmts(h).DrawSize.Y / 2)
                If value < GameSize.X / 2 And value2 > GameSize.X / 2 Then
                    If value3 < GameSize.Y / 2 And value4 > GameSize.Y / 2 Then
                        PCInfo.BodyName = "Comet*"
                        cn = h
                        If letstop = True Then
                            paused = True
                            letstop = False
                        End If
                    End If
                End If
            Next

            For h = 0 To DataBase.CB_StarModule.Length - 1

                If DataBase.CB_StarModule(h).Drawable = True Then
                    If h <> 0 Then

                        ' When the location's QQ flag is set, every living body also gets its
                        ' quest marker, applied again on each tick.
                        If DataBase.CB_StarModule(h).Life > 0 Then
                            If Stars.Locations(PCInfo.StarNo).QQ Then

                                DataBase.CB_StarModule(h).Qst = True
                            End If
                        End If

                        ' Bodies are tested against their drawn box, Drawpt ± DrawSz / 2, so the
                        ' hit area grows with zoom. PCInfo.Body and CelestialBodyMenu.type record
                        ' the slot that Enter will open, and Prompt records 2 for a body.
                        Dim x1 As Integer = DataBase.CB_StarModule(h).Drawpt.X - DataBase.CB_StarModule(h).DrawSz.X / 2
                        Dim x2 As Integer = DataBase.CB_StarModule(h).Drawpt.X + DataBase.CB_StarModule(h).DrawSz.X / 2
                        Dim y1 As Integer = DataBase.CB_StarModule(h).Drawpt.Y - DataBase.CB_StarModule(h).DrawSz.Y / 2
                        Dim y2 As Integer = DataBase.CB_StarModule(h).Drawpt.Y + DataBase.CB_StarModule(h).DrawSz.Y / 2
                        If x1 < GameSize.X / 2 And x2 > GameSize.X / 2 Then
                            If y1 < GameSize.Y / 2 And y2 > GameSize.Y / 2 Then
                                PCInfo.BodyName = DataBase.CB_StarModule(h).Name
                                Prompt = 2
                                If letstop = True Then
                                    paused = True
                                    letstop = False
                                End If
                                CelestialBodyMenu.type = DataBase.CB_StarModule(h).Type
                                PCInfo.Body = h
                            End If
                        End If
                    Else
                        ' The star in slot 0 is tested against the same square Draw paints.
                        ' Example: with scale 30 and a screen centre of (640, 360), the box spans
                        ' offset.X - 110 to offset.X + 1390. The star therefore counts as under
                        ' the ship while offset.X is between -750 and 750, and likewise for Y.
                        ' Prompt becomes 1.
                        Dim x11 As Integer = offset.X + 640 - 25 * scale
                        Dim x22 As Integer = (offset.X + 640 - 25 * scale) + 50 * scale
                        Dim y11 As Integer = offset.Y + 360 - 25 * scale
                        Dim y22 As Integer = (offset.Y + 360 - 25 * scale) + 50 * scale
                        If x11 < GameSize.X / 2 And x22 > GameSize.X / 2 Then
                            If y11 < GameSize.Y / 2 And y22 > GameSize.Y / 2 Then
                                PCInfo.BodyName = DataBase.CB_StarModule(h).Name
                                Prompt = 1
                                If letstop = True Then
                                    paused = True
                                    letstop = False
                                End If
                                CelestialBodyMenu.type = DataBase.CB_StarModule(h).Type
                                PCInfo.Body = h
                            End If
                        End If
                    End If
                End If

            Next

            ' Push-back at the edge, for each axis. Past 49800 the velocity is nudged back toward
            ' the centre on each tick; past 49950 it is set to a fixed 5 inward. Example: a
            ' positive offset.X of 49900 gives hvel += 10, and because offset.X -= hvel, the next
            ' tick moves offset.X down. Both bands raise Showleave.
            Showleave = False
            If Abs(offset.X) > 49950 Then
                Showleave = True
                If offset.X > 0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If
            ElseIf Abs(offset.X) > 49800 Then
                Showleave = True
                If offset.X > 0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If
            If Abs(offset.Y) > 49950 Then
                Showleave = True
                If offset.Y > 0 Then
                    vvel = -5
                Else
                    vvel = 5
                End If
            ElseIf Abs(offset.Y) > 49800 Then
                Showleave = True
                If offset.Y > 0 Then
                    vvel -= 5
                Else
                    vvel -= -10
                End If
            End If
            ' The warning zone starts well inside the push-back bands: either axis beyond 43000.
            If Abs(offset.Y) > 43000 Or Abs(offset.X) > 43000 Then
                outofb = True
            Else
                outofb = False
            End If

            ' LeaveMenu is added only when none exists, and velocity is zeroed only at that
            ' moment.
            If Showleave = True Then
                If Not ScreenManager.Find("LeaveMenu") Then
                    ScreenManager.AddScreen(New LeaveMenu)
                    vvel = 0
                    hvel = 0
                End If
            End If
        End If


        ' Scans the quest targets again whenever either quest list changes size, with the same
        ' matching rules as the constructor. It sits outside both ticks, so it also runs while
        ' paused and during the intro.
        If qn <> Quest_Menu.Items.Count Or qn2 <> Quest_Menu.QSTS.Count Then
            qf = 0
            For h = 0 To 100
                DataBase.CB_StarModule(h).Qst = False
            Next
            For h = 0 To Quest_Menu.Items.Count - 1
                If Quest_Menu.Items(h).Destination.Contains(PCInfo.StarName) Then
                    For g = 1 To 100
                        If Quest_Menu.Items(h).Destination.Contains(DataBase.CB_StarModule(g).Name) Then
                            DataBase.CB_StarModule(g).Qst = True
                            If qf = 0 Then
                                qf = g
                            End If
                        End If
                    Next
                End If
            Next
            qn = Quest_Menu.Items.Count

            qf2 = 0
            For h = 0 To Quest_Menu.QSTS.Count - 1
                If Quest_Menu.QSTS(h).Destination.Y = PCInfo.StarNo Then
                    For g = 1 To 100
                        If Quest_Menu.QSTS(h).Destination.Z = g Then
                            DataBase.CB_StarModule(g).Qst = True
                            If qf2 = 0 Then
                                qf2 = g
                            End If
                        End If
                    Next
                End If
            Next
            qn2 = Quest_Menu.QSTS.Count
        End If

    End Sub

    ''' <summary>
    ''' Paints back to front: starfield and dust, the star, bodies with their markers, comets, the
    ''' centre reticle and missiles, the ship, the direction arrows, the shading at the edge and the
    ''' range warning. Immediate sorting keeps that call order, and point sampling keeps scaled
    ''' sprites sharp.
    ''' </summary>
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For h = 0 To Dust.Length - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(Dust(h).Pos.X, Dust(h).Pos.Y, 1, 1), Color.Silver)
        Next
        Dim value, value2 As Integer

        ' The star is drawn centred at offset + (640, 360), in a square 50 * scale wide, with the
        ' sprites chosen by Stype.
        Select Case DataBase.CB_StarModule(0).Stype
            Case 0
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), DataBase.CB_StarModule(0).Colour)
                ' Glow alpha is brightness.X ^ 1.2 - 517. At 255 that is about 772 - 517 = 255,
                ' and at 220 about 647 - 517 = 130, so the glow pulses between roughly half and
                ' full opacity as brightness bounces.
                value = (Pow(brightness.X, 1.2) - 517)
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, value))
                ' A location with more than 12 Aliens gets an extra overlay, slightly larger at 56
                ' * scale.
                If Stars.Locations(PCInfo.StarNo).Aliens > 12 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 28 * scale, offset.Y + 360 - 28 * scale, 56 * scale, 56 * scale), New Rectangle(187, 456, 41, 43), Color.White)
                End If
            Case 1
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(695, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
                value2 = (Pow(brightness.X, 1.2) - 517)
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, value2))
            Case 2
                ' Advanced here in Draw, so the spin speed follows the frame rate rather than the
                ' flight tick and keeps turning while paused; it wraps at 1e9 to stay bounded.
                spin += 0.01

                If spin > 1000000000 Then
                    spin = 0
                End If
                ' Two beams share the same anchor and rotation; the second has a negative width,
                ' so it extends the other way from the first.
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 2 * scale, offset.Y + 360 - 2 * scale, 200 * scale, 50 * scale), New Rectangle(790, 945, 92, 21), DataBase.CB_StarModule(0).Colour, spin, New Vector2(92, 21 / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 2 * scale, offset.Y + 360 - 2 * scale, -200 * scale, 50 * scale), New Rectangle(790, 945, 92, 21), DataBase.CB_StarModule(0).Colour, spin, New Vector2(92, 21 / 2), SpriteEffects.None, 0)

                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(695, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
            ' Type 3 draws no star sprite.
            Case 3
            Case 4
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(883, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
            Case 5
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(946, 903, 62, 62), New Color(30, 30, 30))
                ' Types 5 and 6 draw a dark core, then 501 overlays at 65% or 40% of that dark
                ' colour. Each overlay gets a fresh random size every frame and is rotated by
                ' aminate, so the cloud flickers even while paused.
                For h = 0 To bhpart.Length - 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640, offset.Y + 360, RNG.Free(5, 50) * scale, RNG.Free(5, 50) * scale), New Rectangle(946, 903, 62, 62), New Color(30, 30, 30) * 0.65, aminate, New Vector2(62 / 2, 62 / 2), SpriteEffects.None, 0)
                Next
            Case 6
                SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - 20 * scale, offset.Y + 360 - 20 * scale, 40 * scale, 40 * scale), New Rectangle(1009, 903, 62, 62), New Color(30, 30, 30))
                For h = 0 To bhpart.Length - 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640, offset.Y + 360, RNG.Free(5, 50) * scale, RNG.Free(5, 50) * scale), New Rectangle(1009, 903, 62, 62), New Color(30, 30, 30) * 0.4, aminate, New Vector2(62 / 2, 62 / 2), SpriteEffects.None, 0)
                Next
        End Select

        Dim nm As String
        ' Body slots start at 1, because slot 0 is the star. Slots up to satts are the generated
        ' bodies, and higher slots hold extra objects such as the gates tested below. Only
        ' Drawable entries are painted.
        For h = 1 To DataBase.CB_StarModule.Length - 1 - limiter
            If DataBase.CB_StarModule(h).Drawable = True And h <> 0 Then
                If h <= DataBase.CB_StarModule(0).satts Then
                    ' Manual bodies with one of the listed names use a fixed 31 by 31 cell of
                    ' Textures.SS, rotated about its centre. Any other name gets a small generic
                    ' sprite tinted with the body's Colour.
                    If DataBase.CB_StarModule(h).manual = True Then
                        nm = DataBase.CB_StarModule(h).Name

                        Select Case nm
                            Case ("Ekzerra")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 247, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Moho")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(95, 123, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Eve")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 154, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Kerbin")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 154, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Mun")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 154, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Duna")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(95, 154, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Ike")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(h).Colour, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Dres")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 185, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Jool")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 185, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Laythe")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 185, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Vall")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(95, 185, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Tylo")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 216, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Pol")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 216, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Eeloo")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 216, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Mann")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 247, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Polyphemus")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Pandora")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Hel")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(95, 247, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Octopopoulos")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 278, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Sovyett")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 278, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Blob")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 278, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Home")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(95, 278, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Proxima Centauri b")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 309, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Gallifrey")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(32, 309, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Donk")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(64, 309, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Minmas")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 247, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case ("Ale")
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1, 619, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(h).Colour, DataBase.CB_StarModule(h).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                        End Select

                    Else
                        ' Generated bodies are layered: first the back layers for the gastype,
                        ' then the body's own Photigropho texture and a shared overlay cell, then
                        ' the front layers, so the body sits between them. Layers are twice the
                        ' body's width and half its height, three times as wide for the outermost
                        ' layer of type 3, and tinted from Colous entries 2 to 5. Type 4 adds no
                        ' layers.
                        Select Case DataBase.CB_StarModule(h).gastype
                            Case 0 ' Earthen
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case 1 ' Jovian
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case 2 ' Neptunian
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(h).Colous(4), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case 3 ' Jo-nept
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 3, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(h).Colous(5), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(h).Colous(4), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            Case 4 ' Figet
                        End Select

                        SpriteBatch.Draw(Photigropho(h), New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                        ' The front layers use origin (15.5, 1) instead of the back layers' (15.5,
                        ' 15.5), so they are placed lower relative to Drawpt.
                        Select Case DataBase.CB_StarModule(h).gastype
                            Case 0 ' Earthen
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                            Case 1 ' Jovian
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                            Case 2 ' Neptunian
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(h).Colous(4), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                            Case 3 ' Jo-nept
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 3, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(h).Colous(5), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(h).Colous(4), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(h).Colous(3), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X * 2, DataBase.CB_StarModule(h).DrawSz.Y / 2), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(h).Colous(2), DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 1), SpriteEffects.None, 0)
                            Case 4 ' Figet
                        End Select

                    End If


                Else

                    ' For slots above satts, the two gate names have their own sprites. A manual
                    ' object with a square Size uses its Photigropho texture with the overlay, and
                    ' anything else gets the generic tinted sprite.
                    If DataBase.CB_StarModule(h).Name = "Warp Gate" Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(1009, 903, 62, 62), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                    ElseIf DataBase.CB_StarModule(h).Name = "Qwarp Gate" Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(946, 903, 62, 62), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                    Else
                        If DataBase.CB_StarModule(h).manual = True And DataBase.CB_StarModule(h).Size.X = DataBase.CB_StarModule(h).Size.Y Then
                            SpriteBatch.Draw(Photigropho(h), New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, DataBase.CB_StarModule(h).Rotation, New Vector2(31 / 2, 31 / 2), SpriteEffects.None, 0)
                        Else
                            SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y, DataBase.CB_StarModule(h).DrawSz.X, DataBase.CB_StarModule(h).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(h).Colour, DataBase.CB_StarModule(h).Rotation, New Vector2(42 / 4, 36 / 4), SpriteEffects.None, 0)
                        End If
                    End If
                End If
                ' Quest markers appear only for stars numbered above 30, and only for slots below
                ' 200 whose Info does not mention "Asteroid". A body qualifies when it is flagged
                ' Qst or when the location's PlanetDataL entry for it is positive; the slot held
                ' in qf or qf2 gets the distinct marker. The marker is drawn 70 pixels above the
                ' body's top edge.
                If DataBase.CB_StarModule(h).Info.Contains("Asteroid") = False And PCInfo.StarNo > 30 And h < 200 Then
                    If DataBase.CB_StarModule(h).Qst Or Stars.Locations(PCInfo.StarNo).PlanetDataL(h) > 0 Then
                        If h = qf Or h = qf2 Then
                            SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y - DataBase.CB_StarModule(h).DrawSz.Y / 2 - 70, 10, 30), New Rectangle(174, 33, 4, 12), Color.White)
                        Else
                            SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(h).Drawpt.X, DataBase.CB_StarModule(h).Drawpt.Y - DataBase.CB_StarModule(h).DrawSz.Y / 2 - 70, 10, 30), New Rectangle(267, 903, 4, 12), Color.White)
                        End If
                    End If

                End If

            End If
        Next

        ' Each comet is a body sprite chosen by Config.Y and a tail chosen by Config.X. Both are
        ' anchored at their left middle and rotated to Atan2(-Vel.Y, -Vel.X), so they extend from
        ' the comet's position away from its direction of travel. Config values outside 1 to 5
        ' draw nothing.
        For h = 0 To cmts.Length - 1
            Select Case cmts(h).Config.Y
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X + 2, offset.Y + cmts(h).Pos.Y - 5, 7, 10), New Rectangle(652, 571, 7, 10), cmts(h).body, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 5), SpriteEffects.None, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X + 1, offset.Y + cmts(h).Pos.Y - 5, 10, 11), New Rectangle(660, 570, 10, 11), cmts(h).body, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 11 / 2), SpriteEffects.None, 0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 12, 12), New Rectangle(671, 570, 12, 12), cmts(h).body, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 12 / 2), SpriteEffects.None, 0)
                Case 4
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 17, 12), New Rectangle(684, 570, 17, 12), cmts(h).body, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 12 / 2), SpriteEffects.None, 0)
                Case 5
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 4, 18, 8), New Rectangle(691, 561, 18, 8), cmts(h).body, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 4), SpriteEffects.None, 0)
            End Select

            Select Case cmts(h).Config.X
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 22, 13), New Rectangle(773, 568, 22, 13), cmts(h).tail, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 13 / 2), SpriteEffects.None, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 7, 29, 15), New Rectangle(796, 566, 29, 15), cmts(h).tail, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 15 / 2), SpriteEffects.None, 0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 29, 13), New Rectangle(727, 551, 29, 13), cmts(h).tail, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 13 / 2), SpriteEffects.None, 0)
                Case 4
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 35, 13), New Rectangle(757, 551, 35, 13), cmts(h).tail, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 13 / 2), SpriteEffects.None, 0)
                Case 5
                    SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + cmts(h).Pos.X, offset.Y + cmts(h).Pos.Y - 6, 42, 13), New Rectangle(793, 551, 42, 13), cmts(h).tail, Atan2(cmts(h).Vel.Y * -1, cmts(h).Vel.X * -1), New Vector2(0, 13 / 2), SpriteEffects.None, 0)
            End Select
        Next

        ' Red reticle at the screen centre, the point every hit test in Update uses.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 7, GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        For h = 0 To missilea.Length - 1
            If missilea(h).goin Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(missilea(h).loc.X, missilea(h).loc.Y, 6, 12), New Rectangle(133, 92, 6, 12), Color.White, missilea(h).rot, New Vector2(3, 6), SpriteEffects.None, 0)
            End If

            ' While a missile's dooe is False, its rocks are drawn at offsets from the Drawpt of
            ' the body in slot currel. They use a fixed brown, and each rock's rotation is derived
            ' from its size and position.
            For g = 0 To missilea(h).rocks.Length - 1
                If missilea(h).dooe = False Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(missilea(h).currel).Drawpt.X + missilea(h).rocks(g).loc.X, DataBase.CB_StarModule(missilea(h).currel).Drawpt.Y + missilea(h).rocks(g).loc.Y, missilea(h).rocks(g).size.X, missilea(h).rocks(g).size.Y), New Rectangle(3, 8, 21, 18), New Color(107, 93, 84), Sin(missilea(h).rocks(g).size.X + missilea(h).rocks(g).loc.X), New Vector2(42 / 4, 36 / 4), SpriteEffects.None, 0)
                End If
            Next
        Next

        ' The ship faces Atan2(hvel, vvel): thrust up gives 0, thrust right gives a quarter turn
        ' clockwise, and with no velocity it returns to 0. Flames are drawn under the hull, and
        ' the flame sprite switches as aminate crosses 10.
        Dim rot As Single = Atan2(hvel, vvel)
        If blazin Then
            If aminate > 10 Then
                SpriteBatch.Draw(ShipF1, New Rectangle(GameSize.X / 2, GameSize.Y / 2, ShipF1.Width * 2, ShipF1.Height * 2), ShipF1.Bounds, Color.White, rot, New Vector2(ShipF1.Width / 2, ShipF1.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2, GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(ShipF2, New Rectangle(GameSize.X / 2, GameSize.Y / 2, ShipF2.Width * 2, ShipF2.Height * 2), ShipF2.Bounds, Color.White, rot, New Vector2(ShipF2.Width / 2, ShipF2.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2, GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2, GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' Arrow that circles the ship and points at the star. The star lies at (offset.X,
        ' offset.Y) from the centre, and Atan2(offset.X, -offset.Y) is that direction measured
        ' clockwise from up. The origin lies well below the 9-pixel source, so the arrow is drawn
        ' away from the ship rather than on top of it.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2, GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Atan2(offset.X, -offset.Y), New Vector2(7 / 2, 60 / 2), SpriteEffects.None, 0)
        ' Second arrow, toward the first quest body, measured the same way from the screen centre
        ' to its Drawpt. The text-quest target takes priority over the coordinate-quest one.
        If qf <> 0 Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2, GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Atan2(DataBase.CB_StarModule(qf).Drawpt.X - GameSize.X / 2, -DataBase.CB_StarModule(qf).Drawpt.Y + GameSize.Y / 2), New Vector2(7 / 2, 60 / 2), SpriteEffects.None, 0)
        ElseIf qf2 <> 0 Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2, GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Atan2(DataBase.CB_StarModule(qf2).Drawpt.X - GameSize.X / 2, -DataBase.CB_StarModule(qf2).Drawpt.Y + GameSize.Y / 2), New Vector2(7 / 2, 60 / 2), SpriteEffects.None, 0)
        End If

        ' Dark band beyond the edge of the world. The screen position of the ±50000 edge is
        ' computed from offset, and once that edge is near, the band is drawn on its far side.
        If offset.X > 48000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
        End If
        If offset.Y > 49000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        ' Pulsing warning while outofb holds and no LeaveMenu is open. WARNING is drawn twice,
        ' half a pixel apart, which thickens its strokes.
        If outofb = True Then
            If Not ScreenManager.Find("LeaveMenu") Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(638 - Arial_16.MeasureString("Going Out Of Range").X / 2, 200, Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
                SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(639.5 - Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
                SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(640 - Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
                SpriteBatch.DrawString(Arial_16, "Going Out Of Range", New Vector2(640 - Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)
            End If
        End If

        SpriteBatch.End()


    End Sub

End Class
End Namespace

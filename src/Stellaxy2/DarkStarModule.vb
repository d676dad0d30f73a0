' Runs flight inside one star system. The constructor builds the shared body table, comets,
' starfield, dust, missile pool, engine sound and quest markers. HandleInput turns keys into
' velocity, fuel use, landings, comet pickups, missile launches and debug zoom. Update first plays
' a zoom-in intro, then on each flight tick moves the camera offset, damps velocity, finds what
' lies under the screen centre and holds the ship inside a ±50000 square. Draw layers the scene
' back to front. Update must set PCInfo.BodyName, PCInfo.Body and cn before HandleInput's Enter
' handler can read them.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio

Namespace Stellaxy2
''' <summary>
''' The camera offset, zoom, pause flags and engine sound are Shared. A second instance's
''' constructor therefore recentres the camera and replaces the sound for every instance.
''' </summary>
Public Class DarkStarModule
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds since the last step. Update resets it to 0 when either the 50 ms intro step or
    ''' the 10 ms flight step runs.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim limit As Integer
    ''' <summary>
    ''' Looping engine sound. The constructor stops and disposes any previous instance before making
    ''' a new one, so a rebuilt screen does not leave an old loop playing.
    ''' </summary>
    Public Shared Thrust As SoundEffectInstance
    ''' <summary>
    ''' A 1280×720 texture built once in the constructor and drawn as a fixed backdrop. It does not
    ''' scroll with the offset.
    ''' </summary>
    Dim starfield As Texture2D
    Dim sters(100) As Rectangle
    Dim mt As Integer = 0
    ''' <summary>
    ''' Pool of 21 missiles (indices 0 to 20). A launch takes the first entry whose goin is False,
    ''' so with all 21 in flight a key press fires nothing and spends no ammo.
    ''' </summary>
    Dim missilea(20) As Missile
    ''' <summary>
    ''' 201 comets. They are moved by their own AI in each flight tick and tested against the screen
    ''' centre for pickup.
    ''' </summary>
    Public cmts(200) As comet
    ''' <summary>
    ''' 21 dust specks in screen space. Each flight tick shifts them with the same vector the camera
    ''' offset moves by, which gives a sense of motion over the fixed starfield.
    ''' </summary>
    Dim Dust(20) As Dust
    Dim diro As Integer = 0
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Set by each held direction key in turn. When several are held, the last one checked (Right,
    ''' then Down, Left, Up in reverse order) wins.
    ''' </summary>
    Dim dir As Integer = 0
    ''' <summary>
    ''' Ship velocity in units per flight tick. A positive vvel means moving up and a positive hvel
    ''' means moving right. HandleInput adds 1 per held key per call, and Update takes 0.5 back
    ''' toward zero per tick.
    ''' </summary>
    Dim vvel, hvel As Single
    Public Shared Alerens(100) As Dortero_AI
    ''' <summary>
    ''' Index of the comet under the screen centre, or -1. Update clears it at the start of each
    ''' flight tick and sets it together with BodyName "Comet*", so the Enter handler's "Comet*"
    ''' case can rely on a valid index.
    ''' </summary>
    Dim cn As Integer = -1
    ''' <summary>
    ''' Set during a flight tick when the offset nears the ±50000 edge. Update opens LeaveMenu from
    ''' it.
    ''' </summary>
    Dim Showleave As Boolean = False
    ''' <summary>
    ''' aminate counts 0 to 19 and drives the flame frame and the rotation of the dark-star
    ''' particles. Prompt records whether the centre lies over the star (1) or another body (2).
    ''' </summary>
    Dim aminate As Integer = 0, Prompt As Integer = 0, slide As Integer = 0

    Dim HP As Integer = 100
    ''' <summary>
    ''' X is the current glow level and Y is the direction flag (1 means dimming). Update bounces X
    ''' between 220 and 255.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    ''' <summary>
    ''' Starts at 0 because hvel and vvel are 0 when fields initialise. Update recomputes it every
    ''' frame.
    ''' </summary>
    Dim retp As Integer = CInt((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
    Dim rotp As Single = CSng(Math.Atan2(hvel, vvel))
    ''' <summary>
    ''' True when either offset axis passes 43000. Draw shows the out-of-range banner from it.
    ''' </summary>
    Dim outofb As Boolean = False
    ''' <summary>
    ''' Alpha for the warning banner. It climbs 0.005 per flight tick from 0.6 and wraps back at
    ''' 0.8, so one pulse lasts 40 ticks.
    ''' </summary>
    Dim fade As Single = 0.6F

    ''' <summary>
    ''' qn and qn2 hold the Quest_Menu.Items and QSTS counts last processed, so markers are rebuilt
    ''' only when a count changes. qf and qf2 hold the lowest body index matched by each list, with
    ''' 0 meaning none, because the matching loops start at body 1.
    ''' </summary>
    Dim qn As Integer, qf As Integer = 0, qn2 As Integer, qf2 As Integer = 0
    ''' <summary>
    ''' Rotation in radians for the Stype 2 star bars. Draw advances it 0.01 per frame.
    ''' </summary>
    Dim spin As Single = 0

    ''' <summary>
    ''' Only its length is read. It sets how many random particle sprites Draw stacks each frame for
    ''' Stype 5 and 6 (501).
    ''' </summary>
    Dim bhpart(500) As Vector2

    ''' <summary>
    ''' Zoom multiplier for the star sprite and its hit box, which is 50 × scale units square. The
    ''' intro raises it to 30, and debug keys move it with a floor of 1.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Camera offset. The star's centre is drawn at offset + (640, 360). Flight moves the offset
    ''' opposite to the ship, so a positive offset.X means the ship is left of the star.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Offset before scaling; offset is recomputed as offsetRAW × scale whenever zoom changes. The
    ''' constructor zeroes it and this file never changes it again, so each zoom step here puts the
    ''' offset back on the star.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' While True the flight tick in Update is skipped, so nothing moves. Thrust keys and zoom
    ''' changes clear it. A Tab-armed stop over a body or comet sets it, and so does Enter on a
    ''' body.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' Draw leaves out this many entries from the end of the body table.
    ''' </summary>
    Public Shared limiter As Integer
    ''' <summary>
    ''' Holds 51 textures copied from DataBase.Photigropho for the system's satellites. The
    ''' constructor's copy loop therefore needs satts of 51 or less.
    ''' </summary>
    Public Shared Planyets(50) As Texture2D
    ''' <summary>
    ''' Tab arms this. The next flight tick that finds a body or comet under the centre sets paused
    ''' and disarms it, stopping the ship on target.
    ''' </summary>
    Public Shared letstop As Boolean = False
    ''' <summary>
    ''' While True, HandleInput ignores every key. Enter sets it when opening the body menu, and the
    ''' end of the intro zoom clears it.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' Intro flag. While True, Update steps scale up every 50 ms and the normal flight tick does
    ''' not run.
    ''' </summary>
    Public Shared scene As Boolean = True

    Public Sub New()
        MyBase.New()
        Me.Name = "DarkStarModule"
        Me.State = ScreenState.Active

        ' ReDim without Preserve then replaces the array with 6001 empty slots. Update walks every
        ' slot and calls LOGIC_StarModule on it, so generation has to fill them all.
        Call Array.Clear(DataBase.CB_StarModule, 0, DataBase.CB_StarModule.Length)
        ReDim DataBase.CB_StarModule(6000)
        ' Straight after the ReDim, entry 0 is Nothing, so the generator runs here.
        If DataBase.CB_StarModule(0) Is Nothing Then
            ' The argument comes from the star number, so each star gets its own value; for
            ' example, StarNo 5 gives 2147483642.
            Call GEN_SolarSystem.ProceduralGen3(Integer.MaxValue - PCInfo.StarNo)
        ElseIf DataBase.CB_StarModule(0).Name <> PCInfo.StarName Then
            Call GEN_SolarSystem.ProceduralGen3(Integer.MaxValue - PCInfo.StarNo)
        End If

        Call ModAPI.ApplyMods(1)
        Call ModAPI.ApplyMods(1)

        ' Every pool entry is created and initialised before the goin and dooe flags are read by
        ' launches, Update and Draw.
        For q As Integer = 0 To missilea.Length - 1
            missilea(q) = New Missile
            Call missilea(q).init()
        Next

        ' The camera starts centred on the star.
        offset = New Point(0, 0)
        offsetRAW = New Point(0, 0)

        ' Copies one texture per satellite, indices 0 to satts − 1, from the generated images.
        For q As Integer = 0 To (DataBase.CB_StarModule(0).satts - 1)
            Planyets(q) = DataBase.Photigropho(q)

        Next

        ScreenManager.ShowGUI = True
        GUI.Format = 5
        ' Each comet starts in one of four 2000-wide bands just inside the ±50000 edge. The random
        ' spaw value picks the band: +Y edge, −Y edge, +X edge, or otherwise −X edge.
        For w As Integer = 0 To cmts.Length - 1
            cmts(w) = New comet
            Dim spaw As Integer = RNG.Free(0, 100)
            If spaw > 75 Then
                cmts(w).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
            ElseIf spaw > 50 Then
                cmts(w).Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
            ElseIf spaw > 25 Then
                cmts(w).Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))
            Else
                cmts(w).Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
            End If
            ' Each axis gets a velocity of −3.0 to 3.0 in steps of 0.1.
            cmts(w).Vel = New Vector2(CSng(RNG.Free(-30, 30) / 10), CSng(RNG.Free(-30, 30) / 10))
            ' Config.X picks the tail sprite and Config.Y the body sprite in Draw, which has
            ' sprites for values 1 to 5.
            cmts(w).Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
            cmts(w).body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
            ' The tail colour is half transparent (alpha 128); the body colour is opaque.
            cmts(w).tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
            cmts(w).Sizeme()
        Next

        ' Builds the backdrop once. DrawLive is pointed at the new texture and filled with black.
        ' Then 201 plus-shaped white stars of five pixels each are stamped, and the result is read
        ' back and passed through Transparancy with black as the key colour.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        Call DrawLive.Send(starfield)
        Call DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' The loop runs 0 To 200, giving 201 stars. A star at (0, y) has its left arm at x = −1,
        ' which is off the texture.
        For q As Integer = 0 To 200
            Dim t As New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            Call DrawLive.Modify(Textures.Null, New Rectangle(t.X, t.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Call DrawLive.Modify(Textures.Null, New Rectangle(t.X + 1, t.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Call DrawLive.Modify(Textures.Null, New Rectangle(t.X - 1, t.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Call DrawLive.Modify(Textures.Null, New Rectangle(t.X, t.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Call DrawLive.Modify(Textures.Null, New Rectangle(t.X, t.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ' Dust is scattered across the screen area, not the world, because it lives in screen
        ' space.
        For w As Integer = 0 To Dust.Length - 1
            Dust(w) = New Dust
            Dust(w).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next
        If Thrust IsNot Nothing Then
            Thrust.Stop()
            Thrust.Dispose()
        End If
        ' A fresh looping instance is made each time; Update starts and stops it from the blazin
        ' flag.
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True
        ' The player setting is on a 0–100 scale; for example, 75 gives a volume of 0.75.
        Thrust.Volume = CSng(PlayerSettings.Sounds / 100)

        Tutorial.fighting = False

        ' qn starts at 0 on a new instance, so this rebuild runs whenever either quest list is
        ' non-empty.
        If Not (qn = Quest_Menu.Items.Count) Or Not (qn = Quest_Menu.QSTS.Count) Then
            qf = 0
            ' Clears the marker flag on bodies 0 to 100 before re-marking them.
            For q As Integer = 0 To 100
                DataBase.CB_StarModule(q).Qst = False
            Next
            ' Text quests match on names. If a destination string contains the current star's
            ' name, every body from 1 to 100 whose name also appears in it is marked. qf keeps the
            ' lowest such index.
            For w As Integer = 0 To Quest_Menu.Items.Count - 1
                If Quest_Menu.Items(w).Destination.Contains(PCInfo.StarName) Then
                    For q As Integer = 1 To 100
                        If Quest_Menu.Items(w).Destination.Contains(DataBase.CB_StarModule(q).Name) Then
                            DataBase.CB_StarModule(q).Qst = True
                            If qf = 0 Then
                                qf = q
                            End If
                        End If
                    Next
                End If

            Next
            qn = Quest_Menu.Items.Count
            qf2 = 0
            ' Coordinate quests match on numbers: Destination.Y must equal the current star number
            ' and Destination.Z is the body index from 1 to 100. qf2 keeps the lowest match.
            For w As Integer = 0 To Quest_Menu.QSTS.Count - 1
                If Quest_Menu.QSTS(w).Destination.Y = PCInfo.StarNo Then
                    For q As Integer = 1 To 100
                        If Quest_Menu.QSTS(w).Destination.Z = q Then
                            DataBase.CB_StarModule(q).Qst = True
                            If qf2 = 0 Then
                                qf2 = q
                            End If
                        End If
                    Next
                End If
            Next
            qn2 = Quest_Menu.QSTS.Count
        End If

        ' Runs after the quest pass, so bodies with Life above 0 keep a marker even when no quest
        ' names them.
        For q As Integer = 0 To 100
            If DataBase.CB_StarModule(q).Life > 0 Then
                DataBase.CB_StarModule(q).Qst = True
            End If
        Next

        'This bit of code changes items in your inventory according to the star system you are in.
        If Stars.Locations(PCInfo.StarNo).Type > 0 Then
            ' Items are renamed only from their base names, so an item already renamed is not
            ' renamed again. For Type 3, Science Sheets and Matter Jar are checked separately, so
            ' an inventory can have both renamed in one pass.
            For w As Integer = 0 To PlayerSettings.Inventory.Length - 1
                Select Case Stars.Locations(PCInfo.StarNo).Type
                    Case 1
                        If PlayerSettings.Inventory(w).Name = "Gravimeter" Then PlayerSettings.Inventory(w).Name = "Measured Gravimeter"
                    Case 2
                        If PlayerSettings.Inventory(w).Name = "Science Sheets" Then PlayerSettings.Inventory(w).Name = "Radiated Science Sheets"
                    Case 3
                        If PlayerSettings.Inventory(w).Name = "Science Sheets" Then PlayerSettings.Inventory(w).Name = "Dusty Radiated Science Sheets"
                        If PlayerSettings.Inventory(w).Name = "Matter Jar" Then PlayerSettings.Inventory(w).Name = "Matter Jar of Radiated Dust"
                    Case 4
                        If PlayerSettings.Inventory(w).Name = "Matter Jar" Then PlayerSettings.Inventory(w).Name = "Matter Jar of Quark Matter"
                    Case 5
                        If PlayerSettings.Inventory(w).Name = "Gravimeter" Then PlayerSettings.Inventory(w).Name = "Heavily Measured Gravimeter"
                    Case 6
                        If PlayerSettings.Inventory(w).Name = "Gravimeter" Then PlayerSettings.Inventory(w).Name = "Broken Gravimeter"
                End Select
            Next
        End If
    End Sub

    Public Overrides Sub HandleInput()
        ' F5 reapplies mods only while the Debug screen is active. Because And evaluates both
        ' sides, FindSc("Debug") is called on every call where F5 is pressed and must return a
        ' screen.
        If Input.KeyPressed(Keys.F5) And ScreenManager.FindSc("Debug").State = ScreenState.Active Then Call ModAPI.ApplyMods(1)
        If Not freeze Then
            ' Each held direction adds 1 to velocity and charges fuel on every call. Holding Up
            ' and Right together costs twice the consumption. Holding Up and Down leaves vvel
            ' unchanged but still charges twice.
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
            ' blazin is True while any of the eight movement keys is held. Thrusting also clears
            ' paused, so a Tab stop or a return from a menu resumes flight as soon as the player
            ' moves.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If

            ' BodyName was set by Update's centre test. "None" means nothing is under the ship. A
            ' name containing "Comet*" is kept out of the first branch so comets fall through to
            ' the pickup case.
            If Input.KeyPressed(Keys.Enter) Then
                If PCInfo.BodyName <> "None" And Not PCInfo.BodyName.Contains("Comet*") Then
                    paused = True
                    freeze = True
                    ' Saves the camera offset and star name for the body menu, and sets freeze so
                    ' this screen ignores keys while the menu is open.
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = DataBase.CB_StarModule(0).Name
                    Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                    ' Holding Left Shift with Enter sets CelestialBodyMenu.Cont to True. A plain
                    ' Enter sets it to False.
                    If Input.KeyDown(Keys.LeftShift) Then
                        CelestialBodyMenu.Cont = True
                    Else
                        CelestialBodyMenu.Cont = False
                    End If
                    ' freeze is now set, so the release of the thrust keys will not be seen here;
                    ' the sound is stopped directly instead.
                    Thrust.Stop()
                ElseIf PCInfo.BodyName.Contains("*") Then
                    Select Case PCInfo.BodyName
                        Case "Comet*"
                            ' cn is valid here because Update sets BodyName to "Comet*" only
                            ' together with cn. The comet gives its item and is reset, and the
                            ' selection is cleared.
                            cmts(cn).GiveItem()
                            cmts(cn).Resetme()
                            cn = -1
                            PCInfo.BodyName = "None"
                    End Select
                End If
            End If

            ' Tab flips letstop on and off.
            If Input.KeyPressed(Keys.Tab) Then
                If letstop Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If

            'missile
            If Input.KeyPressed(Keys.Y) And PlayerSettings.Missile > 0 Then
                ' Direction comes from the sign of velocity, 10 units per axis. Screen Y grows
                ' downward, so a positive vvel gives −10. For example, hvel 2 and vvel −1 give
                ' (10, 10), and a ship at rest fires straight up at (0, −10).
                For e As Integer = 0 To missilea.Length - 1
                    If missilea(e).goin = False Then
                        Dim t As Point
                        If hvel > 0 Then t.X = 10
                        If hvel < 0 Then t.X = -10
                        If vvel > 0 Then t.Y = -10
                        If vvel < 0 Then t.Y = 10
                        If hvel = 0 And vvel = 0 Then t = New Point(0, -10)
                        missilea(e).dir = t
                        ' Rotation is the direction's angle plus 1.6 radians, close to a quarter
                        ' turn, applied to the 6×12 missile sprite in Draw.
                        missilea(e).rot = CSng(Math.Atan2(CDbl(missilea(e).dir.Y), CDbl(missilea(e).dir.X)) + 1.6)
                        ' Missiles start at the screen centre, where the ship is drawn.
                        missilea(e).loc = New Point(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2))
                        missilea(e).goin = True
                        PlayerSettings.Missile -= 1
                        Exit For
                    End If
                Next
            End If

            ' Debug-only zoom. F3 steps down to a floor of 1 and F4 steps up. Each step recomputes
            ' the offset from offsetRAW and clears paused.
            If ScreenManager.FindSc("Debug").State = ScreenState.Active Then
                If Input.KeyPressed(Keys.F3) And scale > 1 Then
                    scale -= 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                If Input.KeyPressed(Keys.F4) Then
                    scale += 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                ' With Left Shift held, F3 and F4 repeat on every call. On the frame a key is
                ' first pressed, both the pressed and the held checks run, so the zoom moves two
                ' steps.
                If Input.KeyDown(Keys.LeftShift) Then
                    If Input.KeyDown(Keys.F3) And scale > 1 Then
                        scale -= 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                    If Input.KeyDown(Keys.F4) Then
                        scale += 1
                        offset.X = offsetRAW.X * scale
                        offset.Y = offsetRAW.Y * scale
                        paused = False
                    End If
                End If

                ' In debug, holding Y fires one more missile per call until the pool or ammo runs
                ' out. On the frame Y is first pressed, this adds a second shot to the one above.
                If Input.KeyDown(Keys.Y) And PlayerSettings.Missile > 0 Then
                    For e As Integer = 0 To missilea.Length - 1
                        If missilea(e).goin = False Then
                            Dim t As Point
                            If hvel > 0 Then t.X = 10
                            If hvel < 0 Then t.X = -10
                            If vvel > 0 Then t.Y = -10
                            If vvel < 0 Then t.Y = 10
                            If hvel = 0 And vvel = 0 Then t = New Point(0, -10)
                            missilea(e).dir = t
                            missilea(e).rot = CSng(Math.Atan2(CDbl(missilea(e).dir.Y), CDbl(missilea(e).dir.X)) + 1.6)
                            missilea(e).loc = New Point(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2))
                            missilea(e).goin = True
                            PlayerSettings.Missile -= 1
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Public Overrides Sub Update()
        ' Keeps the engine volume in step with the settings. The setting changes at runtime, so it
        ' is compared every frame.
        If Not Thrust.Volume = PlayerSettings.Sounds / 100 Then Thrust.Volume = CSng(PlayerSettings.Sounds / 100)
        If blazin Then
            ' Play is called only from Stopped, so the loop is not restarted each frame while
            ' thrusting.
            If Thrust.State = SoundState.Stopped Then Thrust.Play()
        Else
            Thrust.Stop()
        End If

        ' Elapsed time builds up across frames until one of the two step checks below consumes it.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro zoom. Each step of more than 50 ms updates every body, then raises scale by 1
        ' until it reaches 30. Starting from scale 1 that is 29 steps, so the intro lasts at least
        ' about 1.5 seconds.
        If AniTime > 50 And scene Then
            AniTime = 0
            For q As Integer = 0 To DataBase.CB_StarModule.Length - 1
                Call DataBase.CB_StarModule(q).LOGIC_StarModule(True)
                ' Entry 0 is the star and has no parent. For other bodies, a non-zero parint names
                ' the parent entry, and Parent becomes that parent's StartPOS shifted by the
                ' camera offset.
                If q > 0 Then
                    If DataBase.CB_StarModule(q).parint > 0 Then
                        DataBase.CB_StarModule(q).Parent = New Point(DataBase.CB_StarModule(DataBase.CB_StarModule(q).parint).StartPOS.X - offset.X, DataBase.CB_StarModule(DataBase.CB_StarModule(q).parint).StartPOS.Y - offset.Y)
                    End If
                End If
            Next
            If scale < 30 Then
                scale += 1
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            Else
                ' At scale 30 the intro ends: scene stops this branch and freeze is lifted so
                ' input works.
                scene = False
                freeze = False
            End If
        End If
        retp = CInt((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
        rotp = CSng(Math.Atan2(hvel, vvel))
        ' Flight tick. It needs more than 10 ms built up, no pause, and a finished intro. At most
        ' one tick runs per frame, so at 60 fps it runs every frame and movement is per frame
        ' rather than per millisecond.
        If AniTime > 10 And paused = False And scene = False Then
            AniTime = 0
            ' Ping-pong from 220 to 255: after X reaches 255, Y becomes 1 and X falls by 1 per
            ' tick until it is 220 or less.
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

            ' aminate cycles 0 to 19. Draw shows one flame frame for 11 to 19 and the other for 0
            ' to 10.
            aminate += 1
            fade += 0.005F
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8F Then fade = 0.6F

            ' The world moves against the ship. A vvel of 3 adds 3 to offset.Y, pushing everything
            ' down so the ship appears to climb.
            offset.Y += vvel
            offset.X -= hvel

            ' Damping of 0.5 per tick toward zero. Input adds whole units and damping removes
            ' halves, so velocity stays a multiple of 0.5 and settles exactly at 0. Holding a key
            ' nets +0.5 per tick, and a speed of 3 needs 6 ticks to stop after release.
            If vvel > 0 Then
                vvel -= 0.5F
            ElseIf vvel < 0 Then
                vvel += 0.5F
            End If
            If hvel > 0 Then
                hvel -= 0.5F
            ElseIf hvel < 0 Then
                hvel += 0.5F
            End If

            ' Dust gets the same shift as the offset, so specks drift with the background.
            For q As Integer = 0 To Dust.Length - 1
                Dust(q).Fnctn(New Vector2(-hvel, vvel))
            Next
            For w As Integer = 0 To missilea.Length - 1
                ' A missile runs its AI while it is in flight, and also while dooe is False, which
                ' is when Draw shows its debris.
                If missilea(w).dooe = False Or missilea(w).goin = True Then Call missilea(w).AI()
            Next

            ' Bodies are updated again after the offset has changed, so their Parent points and
            ' draw positions match this tick's camera.
            For q As Integer = 0 To DataBase.CB_StarModule.Length - 1
                Call DataBase.CB_StarModule(q).LOGIC_StarModule(True)
                If q > 0 Then
                    If DataBase.CB_StarModule(q).parint > 0 Then
                        DataBase.CB_StarModule(q).Parent = New Point(DataBase.CB_StarModule(DataBase.CB_StarModule(q).parint).StartPOS.X - offset.X, DataBase.CB_StarModule(DataBase.CB_StarModule(q).parint).StartPOS.Y - offset.Y)
                    End If
                End If
            Next
            ' The selection is rebuilt from nothing each tick. Comets are checked first and then
            ' bodies, so a body under the centre overwrites BodyName. cn still keeps the comet
            ' index in that case.
            PCInfo.BodyName = "None"
            If cn > -1 Then
                cn = -1
            End If
            For q As Integer = 0 To cmts.Length - 1
                cmts(q).AI()
                ' A comet's screen position is offset + Pos, and lc1 to lc4 bound a DrawSize box
                ' around it. For example, offset.X −1000, Pos.X 1640 and DrawSize.X 20 give 630 to
                ' 650, which contains 640, so the comet is under the ship horizontally.
                Dim lc1 As Integer = CInt(offset.X + cmts(q).Pos.X - (cmts(q).DrawSize.X / 2))
                Dim lc2 As Integer = CInt(offset.X + cmts(q).Pos.X + (cmts(q).DrawSize.X / 2))
                Dim lc3 As Integer = CInt(offset.Y + cmts(q).Pos.Y - (cmts(q).DrawSize.Y / 2))
                Dim lc4 As Integer = CInt(offset.Y + cmts(q).Pos.Y + (cmts(q).DrawSize.Y / 2))
                If lc1 < (Globals.GameSize.X / 2) And lc2 > (Globals.GameSize.X / 2) Then
                    If lc3 < (Globals.GameSize.Y / 2) And lc4 > (Globals.GameSize.Y / 2) Then
                        PCInfo.BodyName = "Comet*"
                        cn = q
                        ' An armed Tab stop halts the ship on the first tick it is over a target,
                        ' then disarms.
                        If letstop Then
                            paused = True
                            letstop = False
                        End If
                    End If
                End If
            Next
            For q As Integer = 0 To DataBase.CB_StarModule.Length - 1
                If DataBase.CB_StarModule(q).Drawable Then
                    If Not q = 0 Then
                        ' Bodies with Life above 0 are re-marked each tick only when the star
                        ' location's QQ flag is set.
                        If DataBase.CB_StarModule(q).Life > 0 Then
                            If Stars.Locations(PCInfo.StarNo).QQ Then
                                DataBase.CB_StarModule(q).Qst = True
                            End If
                        End If

                        ' Planets and other bodies are hit-tested by a DrawSz box around Drawpt.
                        ' When boxes overlap at the centre, the highest index wins, because later
                        ' bodies overwrite BodyName, Body and the menu type.
                        Dim lc1 As Integer = CInt(DataBase.CB_StarModule(q).Drawpt.X - (DataBase.CB_StarModule(q).DrawSz.X / 2))
                        Dim lc2 As Integer = CInt(DataBase.CB_StarModule(q).Drawpt.X + (DataBase.CB_StarModule(q).DrawSz.X / 2))
                        Dim lc3 As Integer = CInt(DataBase.CB_StarModule(q).Drawpt.Y - (DataBase.CB_StarModule(q).DrawSz.Y / 2))
                        Dim lc4 As Integer = CInt(DataBase.CB_StarModule(q).Drawpt.Y + (DataBase.CB_StarModule(q).DrawSz.Y / 2))
                        If lc1 < (Globals.GameSize.X / 2) And lc2 > (Globals.GameSize.X / 2) Then
                            If lc3 < (Globals.GameSize.Y / 2) And lc4 > (Globals.GameSize.Y / 2) Then
                                PCInfo.BodyName = DataBase.CB_StarModule(q).Name
                                Prompt = 2
                                If letstop Then
                                    paused = True
                                    letstop = False
                                End If
                                ' The body's type and index are recorded here so that Enter in
                                ' HandleInput opens the right menu.
                                CelestialBodyMenu.type = DataBase.CB_StarModule(q).Type
                                PCInfo.Body = q
                            End If
                        End If
                    Else
                        ' The star is tested with the same 50 × scale box that Draw uses. At scale
                        ' 30 it is 1500 wide, so with a 1280×720 game size the star is selected
                        ' while |offset.X| is under 750 and |offset.Y| is under 750.
                        Dim lc1 As Integer = CInt(offset.X + 640 - (25 * scale))
                        Dim lc2 As Integer = CInt(offset.X + 640 - (25 * scale) + (50 * scale))
                        Dim lc3 As Integer = CInt(offset.Y + 360 - (25 * scale))
                        Dim lc4 As Integer = CInt(offset.Y + 360 - (25 * scale) + (50 * scale))

                        If lc1 < (Globals.GameSize.X / 2) And lc2 > (Globals.GameSize.X / 2) Then
                            If lc3 < (Globals.GameSize.Y / 2) And lc4 > (Globals.GameSize.Y / 2) Then
                                PCInfo.BodyName = DataBase.CB_StarModule(q).Name
                                Prompt = 1
                                If letstop Then
                                    paused = True
                                    letstop = False
                                End If
                                CelestialBodyMenu.type = DataBase.CB_StarModule(q).Type
                                PCInfo.Body = q
                            End If
                        End If
                    End If
                End If
            Next
            ' Showleave is recomputed each tick. Past 49950 on an axis, velocity is set to 5
            ' pointing back toward the centre. Between 49800 and 49950, velocity pointing back
            ' toward the centre is added.
            Showleave = False
            If Math.Abs(offset.X) > 49950 Then
                Showleave = True
                If offset.X > 0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If
            ElseIf Math.Abs(offset.X) > 49800 Then
                Showleave = True
                If offset.X > 0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If
            If Math.Abs(offset.Y) > 49950 Then
                Showleave = True
                If offset.Y > 0 Then
                    vvel = -5
                Else
                    vvel = 5
                End If
            ElseIf Math.Abs(offset.Y) > 49800 Then
                Showleave = True
                If offset.Y > 0 Then
                    vvel -= 5
                Else
                    vvel -= -10
                End If
            End If
            ' The warning zone starts at 43000 on either axis, well inside the 49800 push-back
            ' band.
            If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
                outofb = True
            Else
                outofb = False
            End If

            ' LeaveMenu opens once and velocity is zeroed that tick. The push-back above only
            ' carries into later ticks while LeaveMenu is already on screen.
            If Showleave = True And Not ScreenManager.Find("LeaveMenu") Then
                ScreenManager.AddScreen(New LeaveMenu)

                vvel = 0
                hvel = 0

            End If

        End If

        ' Same marker rebuild as in the constructor. It runs when either quest list's count
        ' differs from the last one processed, so adding or completing a quest refreshes markers
        ' and the guide arrow target. Clearing Qst on bodies 0 to 100 also drops the constructor's
        ' Life-based marks, which the flight tick re-adds only when QQ is set.
        If Not (qn = Quest_Menu.Items.Count) Or Not (qn2 = Quest_Menu.QSTS.Count) Then
            qf = 0
            For q As Integer = 0 To 100
                DataBase.CB_StarModule(q).Qst = False
            Next
            For w As Integer = 0 To Quest_Menu.Items.Count - 1
                If Quest_Menu.Items(w).Destination.Contains(PCInfo.StarName) Then
                    For q As Integer = 1 To 100
                        If Quest_Menu.Items(w).Destination.Contains(DataBase.CB_StarModule(q).Name) Then
                            DataBase.CB_StarModule(q).Qst = True
                            If qf = 0 Then
                                qf = q
                            End If
                        End If
                    Next
                End If

            Next
            qn = Quest_Menu.Items.Count

            qf2 = 0
            For w As Integer = 0 To Quest_Menu.QSTS.Count - 1
                If Quest_Menu.QSTS(w).Destination.Y = PCInfo.StarNo Then
                    For q As Integer = 1 To 100
                        If Quest_Menu.QSTS(w).Destination.Z = q Then
                            DataBase.CB_StarModule(q).Qst = True
                            If qf2 = 0 Then
                                qf2 = q
                            End If
                        End If
                    Next
                End If

            Next
            qn2 = Quest_Menu.QSTS.Count

        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate sort mode draws in call order, so the order of the code below is the layering,
        ' back to front. PointClamp keeps the pixel-art sprites from blurring when scaled.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Dim high As Single

        ' The starfield is fixed to the screen; only the dust specks drawn over it move.
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For q As Integer = 0 To Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Dust(q).Pos.X), CInt(Dust(q).Pos.Y), 1, 1), Color.Silver)
        Next

        '#########################################################################################################'s
        Select Case DataBase.CB_StarModule(0).Stype
            ' The star is drawn centred on offset + (640, 360) at 50 × scale. Stype picks its
            ' look, and Case 3 draws nothing for the star itself.
            Case 0
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(256, 425, 62, 62), DataBase.CB_StarModule(0).Colour)
                ' Glow alpha follows brightness. X = 220 gives about 647 − 517 = 130, and X = 255
                ' gives about 773 − 517 = 256, so the glow pulses from about half to fully opaque.
                Dim clr As Integer = CInt((brightness.X ^ 1.2) - 517)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, clr))
                ' When the location's Aliens value is above 12, an extra 56 × scale overlay is
                ' drawn on the star.
                If Stars.Locations(PCInfo.StarNo).Aliens > 12 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (28 * scale)), offset.Y + CInt(360 - (28 * scale)), (56 * scale), (56 * scale)), New Rectangle(187, 456, 41, 43), Color.White)
                End If
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(695, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
                Dim clr As Integer = CInt((brightness.X ^ 1.2) - 517)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, clr))
            Case 2
                ' spin goes back to 0 after a billion so the float does not grow without limit.
                ' Both bars turn about the same origin at the right end of their 92-pixel source.
                spin += 0.01F
                If spin > 1000000000 Then spin = 0
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (2 * scale)), offset.Y + CInt(360 - (2 * scale)), (200 * scale), (50 * scale)), New Rectangle(790, 945, 92, 21), DataBase.CB_StarModule(0).Colour, spin, New Vector2(92, 10.5F), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (2 * scale)), offset.Y + CInt(360 - (2 * scale)), -(200 * scale), (50 * scale)), New Rectangle(790, 945, 92, 21), DataBase.CB_StarModule(0).Colour, spin, New Vector2(92, 10.5F), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(695, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
            Case 3
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(883, 903, 62, 62), DataBase.CB_StarModule(0).Colour)
            Case 5
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (25 * scale)), offset.Y + CInt(360 - (25 * scale)), (50 * scale), (50 * scale)), New Rectangle(946, 903, 62, 62), New Color(30, 30, 30))
                ' Draws 501 overlays per frame, each with a fresh random width and height of 5 to
                ' 50 times scale and the same rotation from aminate, so the cloud flickers from
                ' frame to frame.
                For q As Integer = 0 To bhpart.Length - 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640), offset.Y + CInt(360), (RNG.Free(5, 50) * scale), (RNG.Free(5, 50) * scale)), New Rectangle(946, 903, 62, 62), New Color(30, 30, 30) * 0.65F, aminate, New Vector2(31, 31), SpriteEffects.None, 0)
                Next
            Case 6
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640 - (20 * scale)), offset.Y + CInt(360 - (20 * scale)), (40 * scale), (40 * scale)), New Rectangle(1009, 903, 62, 62), New Color(30, 30, 30))
                For q As Integer = 0 To bhpart.Length - 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + CInt(640), offset.Y + CInt(360), (RNG.Free(5, 50) * scale), (RNG.Free(5, 50) * scale)), New Rectangle(1009, 903, 62, 62), New Color(30, 30, 30) * 0.4F, aminate, New Vector2(31, 31), SpriteEffects.None, 0)
                Next
        End Select

        '################################################################################################### Planet Draw Render################################################################################################
        For q As Integer = 1 To DataBase.CB_StarModule.Length - 1 - limiter
            ' Entries 1 to satts are planets: manual ones are drawn by name and others from
            ' generated textures. Later entries are gates, stars and asteroids.
            If DataBase.CB_StarModule(q).Drawable And Not q = 0 Then
                If q <= DataBase.CB_StarModule(0).satts Then 'modinfo
                    ' Known names map to fixed 31×31 tiles on the sheet; any other name falls back
                    ' to the generic rock tile tinted with Colour.
                    If DataBase.CB_StarModule(q).manual Then 'custom
                        Select Case DataBase.CB_StarModule(q).Name
                            Case "Ekzerra"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 247, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Moho"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(95, 123, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Eve"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 154, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Kerbin"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 154, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Mun"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 154, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Duna"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(95, 154, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Ike"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(q).Colour, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5, 15.5F), SpriteEffects.None, 0)
                            Case "Dres"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 185, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Jool"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 185, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Laythe"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 185, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Vall"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(95, 185, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Tylo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 216, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Pol"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 216, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Eeloo"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 216, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Mann"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 247, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Polyphemus"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Pandora"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Hel"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(95, 247, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Octopopoulos"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 278, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Sovyett"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 278, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Blob"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 278, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Home"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(95, 278, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Proxima Centauri b"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 309, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Gallifrey"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(32, 309, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Donk"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(64, 309, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Minmas"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 247, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Ale"
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1, 619, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(q).Colour, DataBase.CB_StarModule(q).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                        End Select
                    Else      'randomised
                        ' Generated planets are layered as follows. The back halves of up to four
                        ' rings are drawn first, then the planet texture, then a shading overlay,
                        ' then the front halves. gastype 0 to 3 gives one to four rings, with
                        ' Colous entries 2 to 5, and gastype 4 gives none.
                        Select Case DataBase.CB_StarModule(q).gastype
                            Case 0
                                ' Back halves use 15-pixel-tall sources with the origin at y 15.5,
                                ' so they end at the planet's centre line. The rings are twice the
                                ' planet's width and half its height; the outer ring for gastype 3
                                ' is three times the width.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(q).Colous(4), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case 3
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 3, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(q).Colous(5), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 583, 31, 15), DataBase.CB_StarModule(q).Colous(4), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 583, 31, 15), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 583, 31, 15), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case 4
                        End Select
                        ' Each planet's texture is drawn with a shared shading tile on top at the
                        ' same size and rotation.
                        Globals.SpriteBatch.Draw(DataBase.Photigropho(q), New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Select Case DataBase.CB_StarModule(q).gastype
                            Case 0
                                ' Front halves use 16-pixel-tall sources with the origin at y 1,
                                ' so they start at the centre line and cover the lower half of the
                                ' planet.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(q).Colous(4), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                            Case 3
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 3, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(q).Colous(5), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(759, 598, 31, 16), DataBase.CB_StarModule(q).Colous(4), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(631, 598, 31, 16), DataBase.CB_StarModule(q).Colous(3), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X * 2, CInt(DataBase.CB_StarModule(q).DrawSz.Y / 2)), New Rectangle(503, 598, 31, 16), DataBase.CB_StarModule(q).Colous(2), DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 1), SpriteEffects.None, 0)
                            Case 4
                        End Select
                    End If
                Else           'satrs and asteroids
                    ' Gates are picked by exact name and use fixed 62-pixel tiles.
                    If DataBase.CB_StarModule(q).Name = "Warp Gate" Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(1009, 903, 62, 62), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                    ElseIf DataBase.CB_StarModule(q).Name = "Qwarp Gate" Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(946, 903, 62, 62), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                    Else
                        ' A manual body with a square Size uses its generated texture plus
                        ' shading; everything else here gets the tinted generic rock.
                        If DataBase.CB_StarModule(q).manual And DataBase.CB_StarModule(q).Size.X = DataBase.CB_StarModule(q).Size.Y Then
                            Globals.SpriteBatch.Draw(DataBase.Photigropho(q), New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, DataBase.CB_StarModule(q).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, DataBase.CB_StarModule(q).Drawpt.Y, DataBase.CB_StarModule(q).DrawSz.X, DataBase.CB_StarModule(q).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(q).Colour, DataBase.CB_StarModule(q).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                        End If
                    End If
                End If

                'Handle quests
                If Not DataBase.CB_StarModule(q).Info.Contains("Asteroid") And PCInfo.StarNo > 30 And q < 200 Then
                    ' Markers appear only for non-asteroid bodies below index 200 in systems whose
                    ' star number is above 30. They are drawn 70 units above the body's top edge.
                    ' The body the guide arrow targets (qf or qf2) gets a different marker tile
                    ' from other marked bodies.
                    If DataBase.CB_StarModule(q).Qst = True Or Stars.Locations(PCInfo.StarNo).PlanetDataL(q) > 0 Then
                        If q = qf Or q = qf2 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, CInt(DataBase.CB_StarModule(q).Drawpt.Y - (DataBase.CB_StarModule(q).DrawSz.Y / 2) - 70), 10, 30), New Rectangle(174, 33, 4, 12), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(q).Drawpt.X, CInt(DataBase.CB_StarModule(q).Drawpt.Y - (DataBase.CB_StarModule(q).DrawSz.Y / 2) - 70), 10, 30), New Rectangle(267, 903, 4, 12), Color.White)
                        End If
                    End If
                End If

            End If
        Next

        ' Comets are drawn at offset + Pos, matching Update's hit test. Body and tail share the
        ' angle of the reversed velocity and a left-middle origin, so both stretch back from the
        ' comet's head.
        For q As Integer = 0 To cmts.Length - 1
            Select Case cmts(q).Config.Y
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X + 2), CInt(offset.Y + cmts(q).Pos.Y - 5), 7, 10), New Rectangle(652, 571, 7, 10), cmts(q).body, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X + 1), CInt(offset.Y + cmts(q).Pos.Y - 5), 10, 11), New Rectangle(660, 570, 10, 11), cmts(q).body, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 5.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 12, 12), New Rectangle(671, 570, 12, 12), cmts(q).body, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 17, 12), New Rectangle(684, 570, 17, 12), cmts(q).body, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 4), 18, 8), New Rectangle(691, 561, 18, 8), cmts(q).body, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 4), SpriteEffects.None, 0)
            End Select
            Select Case cmts(q).Config.X
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 22, 13), New Rectangle(773, 568, 22, 13), cmts(q).tail, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 7), 29, 15), New Rectangle(796, 566, 29, 15), cmts(q).tail, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 7.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 29, 13), New Rectangle(727, 551, 29, 13), cmts(q).tail, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 35, 13), New Rectangle(757, 551, 35, 13), cmts(q).tail, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6.5), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset.X + cmts(q).Pos.X), CInt(offset.Y + cmts(q).Pos.Y - 6), 42, 13), New Rectangle(793, 551, 42, 13), cmts(q).tail, Math.Atan2(CDbl(cmts(q).Vel.Y * -1), CDbl(cmts(q).Vel.X * -1)), New Vector2(0, 6.5), SpriteEffects.None, 0)
            End Select
        Next

        ' Red 14×14 marker at the exact screen centre, the point every hit test in Update uses.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Globals.GameSize.X / 2 - 7), CInt(Globals.GameSize.Y / 2 - 7), 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        For w As Integer = 0 To missilea.Length - 1
            If missilea(w).goin Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(missilea(w).loc.X, missilea(w).loc.Y, 6, 12), New Rectangle(133, 92, 6, 12), Color.White, missilea(w).rot, New Vector2(3, 6), SpriteEffects.None, 0)
            ' While dooe is False, the debris rocks are drawn relative to the current Drawpt of
            ' body currel, so they move with that body. The sine of each rock's size and position
            ' gives it a fixed tilt.
            For e As Integer = 0 To missilea(w).rocks.Length - 1
                If missilea(w).dooe = False Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(missilea(w).currel).Drawpt.X + missilea(w).rocks(e).loc.X, DataBase.CB_StarModule(missilea(w).currel).Drawpt.Y + missilea(w).rocks(e).loc.Y, CInt(missilea(w).rocks(e).size.X), CInt(missilea(w).rocks(e).size.Y)), New Rectangle(3, 8, 21, 18), New Color(107, 93, 84), CSng(Math.Sin(missilea(w).rocks(e).size.X + missilea(w).rocks(e).loc.X)), New Vector2(10.5F, 9), SpriteEffects.None, 0)
            Next
        Next

        ' Ship heading is atan2(hvel, vvel): 0 points up and π/2 points right. At rest, atan2(0,
        ' 0) is 0, so the ship faces up.
        high = CSng(Math.Atan2(hvel, vvel))
        If blazin Then
            ' The flame frame is drawn before the ship so it sits behind the hull. All ship
            ' sprites are doubled in size and turn about their centres.
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, high, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, high, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, high, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, high, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, high, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        'Direcional arrow centre
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), 14, 18), New Rectangle(130, 53, 7, 9), Color.White, CSng(Math.Atan2(offset.X, -offset.Y)), New Vector2(3.5F, 30), SpriteEffects.None, 0)

        ' The guide arrow aims at qf, or at qf2 if qf is 0. The angle uses atan2(dx, −dy), so 0 is
        ' straight up; a target at (640, 100) gives atan2(0, 260), which is 0. The origin sits 30
        ' units past the 9-pixel sprite, so it circles the ship instead of covering it.
        If qf <> 0 Then
            high = CSng(Math.Atan2(DataBase.CB_StarModule(qf).Drawpt.X - (Globals.GameSize.X / 2), -DataBase.CB_StarModule(qf).Drawpt.Y + (Globals.GameSize.Y / 2)))
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), 14, 18), New Rectangle(129, 315, 7, 9), Color.White, high, New Vector2(3.5F, 30), SpriteEffects.None, 0)
        ElseIf qf2 <> 0 Then
            high = CSng(Math.Atan2(DataBase.CB_StarModule(qf2).Drawpt.X - (Globals.GameSize.X / 2), -DataBase.CB_StarModule(qf2).Drawpt.Y + (Globals.GameSize.Y / 2)))
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(Globals.GameSize.X / 2), CInt(Globals.GameSize.Y / 2), 14, 18), New Rectangle(129, 315, 7, 9), Color.White, high, New Vector2(3.5F, 30), SpriteEffects.None, 0)
        End If

        ' Near an edge (2000 from it on X, 1000 on Y), a dark 800-wide band is drawn past the
        ' boundary line. The line's screen x is offset.X + 640 − 50000, so at an offset.X of 49360
        ' it sits at x 0.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, CInt(2000)), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, CInt(720)), New Color(10, 10, 10))
        End If
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, CInt(-50000 + offset.Y + 360), 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        ' The banner shows only while outofb is set and LeaveMenu is not open. The box is sized to
        ' the longer line plus 4 and centred near x 638. "WARNING" is drawn twice half a pixel
        ' apart to thicken it, and everything pulses with fade.
        If outofb = True And Not ScreenManager.Find("LeaveMenu") Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(638 - (Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2)), CInt(200), CInt(Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4), CInt(40)), Color.Red * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5F - CSng(Fonts.Arial_16.MeasureString("WARNING").X / 2), CInt(201)), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - CSng(Fonts.Arial_16.MeasureString("WARNING").X / 2), CInt(201)), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - CSng(Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2), CInt(221)), Color.White * fade)
        End If


        ' Ends the batch opened at the top; in Immediate mode the sprites above were already sent
        ' as each call ran.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

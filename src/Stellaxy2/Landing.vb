' Runs the descent onto a planet or moon. The constructor loads the current body's height,
' gravity, drag, day speed, atmosphere and life level from DataBase (CB_SunSS when the star is
' "Sun", CB_StarModule otherwise) and paints two random starfields. HandleInput turns keys into
' thrust, steering, parachute and colony purchase by writing Shared fields such as Vel, staye,
' Poof and colonyattempt. Update folds those into Height, advances the back-and-forth day clock
' tyme, runs satellite and creature logic, and hands over to an Ascend screen once Height climbs
' past the body's start height. Draw reads the same Shared state to place sky, star, satellites,
' ocean and the creatures in Amn; Update and Draw read Amn(0).Type when lif is positive, so
' AminStart should fill Amn before then.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input


Namespace Stellaxy2
''' <summary>
''' Most state is Shared, so it outlives any one Landing instance; the constructor reloads Height,
''' PermaHeight, Gravity, Poof and Parachutu but leaves Vel, landed, released, exx and the colony
''' countdowns as they were.
''' </summary>
Public Class Landing
    Inherits BaseScreen

    Private Music As SoundEffect

    ''' <summary>
    ''' Added to Vel.Y once per physics step; the constructor replaces this default with the body's
    ''' value.
    ''' </summary>
    Public Shared Gravity As Single = 0.098F
    ''' <summary>
    ''' Y is downward speed in height units per step: positive falls and Thrust subtracts. X is a
    ''' one-step sideways nudge that Update adds into exx and then zeroes.
    ''' </summary>
    Public Shared Vel As Vector2 = New Vector2(0, 0)
    ''' <summary>
    ''' Current altitude. Update subtracts Vel.Y from it on each step, and Draw adds it to
    ''' ground-relative Y positions, so smaller values scroll the ground up into view.
    ''' </summary>
    Public Shared Height As Integer = 2000
    ''' <summary>
    ''' Copy of the starting height, taken in the constructor.
    ''' </summary>
    Public Shared PermaHeight As Integer = 3000
    ''' <summary>
    ''' While True, Update skips the physics step and holds Vel.Y at 0; thrustup clears it.
    ''' </summary>
    Public Shared landed As Boolean = False


    ''' <summary>
    ''' Pose code. HandleInput sets it to 3 when thrusting and 0 otherwise on each call; steering
    ''' then turns it into 2 for left or 1 for right, or 5 and 4 when combined with thrust.
    ''' </summary>
    Public Shared staye As Integer = 0
    ''' <summary>
    ''' When True, thrust, steering, the parachute, the colony keys and the physics step are all
    ''' blocked.
    ''' </summary>
    Public Shared released As Boolean = False

    ''' <summary>
    ''' Accumulated sideways offset, subtracted from each creature's X in Draw.
    ''' </summary>
    Public Shared exx As Integer = 0
    Public Shared wyy As Integer = 0

    ''' <summary>
    ''' Gates the sky colour and dusk overlay in Draw.
    ''' </summary>
    Public Shared atmosphere As Boolean = True
    ''' <summary>
    ''' Parachute drag strength, where 0 means none. It is copied from PlayerSettings.Parachutu on
    ''' Enter and zeroed by thrust and whenever Update is not stepping physics.
    ''' </summary>
    Public Shared Parachutu As Double = 0
    ''' <summary>
    ''' Set when the parachute opens. Only the constructor clears it here, so Enter opens the
    ''' parachute once per Landing instance.
    ''' </summary>
    Public Shared Poof As Boolean = False

    ''' <summary>
    ''' Milliseconds accumulated since the last physics step.
    ''' </summary>
    Private AniTime As Double = 0

    Public Shared weathert As Integer = 0
    ''' <summary>
    ''' Body's life level; creatures get AI and are drawn only while it is positive.
    ''' </summary>
    Private lif As Integer = 0

    ''' <summary>
    ''' Creature list filled by AminStart; a Type of -1 in slot 0 means the body has no creatures.
    ''' </summary>
    Public Shared Amn(0) As Aminals

    ''' <summary>
    ''' Countdown in Update calls. The first S/Down press opens a confirmation window, and a second
    ''' press while the countdown is positive buys the colony.
    ''' </summary>
    Public Shared colonyattempt As Integer = 0
    ''' <summary>
    ''' Countdown set when colonising is tried in the Sun system.
    ''' </summary>
    Public Shared colonywarn As Integer = 0
    ''' <summary>
    ''' Countdown set when the player has too little money for a colony.
    ''' </summary>
    Public Shared Nem As Integer = 0

    ''' <summary>
    ''' Body properties come from one of two tables chosen by star name; both branches copy the same
    ''' seven fields before the starfields are built.
    ''' </summary>
    Public Sub New()
        Name = "Landing"
        State = ScreenState.Active
        Select Case PCInfo.StarName
            Case "Sun"
                Height = DataBase.CB_SunSS(PCInfo.Body).heit
                Gravity = DataBase.CB_SunSS(PCInfo.Body).Gravity
                AirFriction = DataBase.CB_SunSS(PCInfo.Body).AirFriction
                tymescale = DataBase.CB_SunSS(PCInfo.Body).timescale
                atmosphere = DataBase.CB_SunSS(PCInfo.Body).atmosphere
                weathert = DataBase.CB_SunSS(PCInfo.Body).weather
                lif = DataBase.CB_SunSS(PCInfo.Body).Life
            Case Else
                Height = DataBase.CB_StarModule(PCInfo.Body).heit
                Gravity = DataBase.CB_StarModule(PCInfo.Body).Gravity
                AirFriction = DataBase.CB_StarModule(PCInfo.Body).AirFriction
                tymescale = DataBase.CB_StarModule(PCInfo.Body).timescale
                atmosphere = DataBase.CB_StarModule(PCInfo.Body).atmosphere
                weathert = DataBase.CB_StarModule(PCInfo.Body).weather
                lif = DataBase.CB_StarModule(PCInfo.Body).Life
        End Select


        ' PermaHeight and maxheight both snapshot the starting height, while Update compares
        ' Height against the table's heit to detect a climb back out.
        PermaHeight = Height
        ' Both fields are Shared and survive the previous landing, so clearing them re-arms the
        ' parachute for this descent.
        Poof = False
        Parachutu = 0


        ScreenManager.ShowGUI = True

        ' Send, the Modify calls and Retrieve form one unit. The first Modify stretches a 1x1
        ' source of Textures.Null over the whole 1280x720 area in black, then 201 more calls (i
        ' runs 0 to 200) set random single pixels to white.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()

        ' The parallax layer is 500 pixels taller than the screen so Draw can slide it vertically
        ' with altitude; the result is passed to DrawLive.Transparancy along with Color.Black
        ' before use.
        starfieldPLLX = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 1220)
        DrawLive.Send(starfieldPLLX)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 1220), New Rectangle(0, 0, 1, 1), Color.Black)
        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 1220), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfieldPLLX = DrawLive.Retrieve()
        starfieldPLLX = DrawLive.Transparancy(starfieldPLLX, Color.Black)



        maxheight = Height
    End Sub


    ''' <summary>
    ''' Builds the creature list for the current body from its Amincommon count, AminCD cooldown and
    ''' Aminaltypes mask. The Sun and non-Sun branches match apart from the table they read.
    ''' </summary>
    Public Shared Sub AminStart()
        If PCInfo.StarName = "Sun" Then
            ' A count of 0 or less is raised to 1 and written back into the table. ReDim Amn(n)
            ' gives n+1 slots, so Amincommon 4 yields Amn(0) to Amn(4).
            If DataBase.CB_SunSS(PCInfo.Body).Amincommon <= 0 Then DataBase.CB_SunSS(PCInfo.Body).Amincommon = 1
            ReDim Amn(DataBase.CB_SunSS(PCInfo.Body).Amincommon)
            For i = 0 To Amn.Length - 1
                Amn(i) = New Aminals
                ' Each slot's cd is 50 times the body's AminCD; Draw shows a creature only while
                ' its cdcount is 0 or less.
                Amn(i).cd = 50 * DataBase.CB_SunSS(PCInfo.Body).AminCD
                ' Aminaltypes is a mask string where a "1" at position k allows type k; with no
                ' "1" anywhere, every slot is marked -1 in the Else branch.
                If DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Contains("1") = True Then
                    ' Random types are drawn until one whose mask character is "1" comes up, so
                    ' mask "00101" yields only type 2 or 4.
                    Do
                        Amn(i).Type = RNG.Free(0, 4)
                    Loop Until DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Substring(Amn(i).Type, 1) = "1"

                    ' AImod 0 flyers get only a horizontal speed, the RNG value over 10 (37 gives
                    ' 3.7). AImod 1 also gets a possibly negative X and a vertical component.
                    If Amn(i).Type = 1 Then '2d flyer
                        Amn(i).AImod = RNG.Free(0, 1)
                        If Amn(i).AImod = 0 Then Amn(i).vel.X = RNG.Free(0, 50) / 10
                        If Amn(i).AImod = 1 Then Amn(i).vel = New Vector2(RNG.Free(-50, 50) / 10, RNG.Free(0, 50) / 10)

                    End If
                    'TYPES  0=boid0, 1=boid1, 2=boid2, 3=dino, 4=penguin
                    Amn(i).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 650))
                    ' Types 2 and 3 get a random facing in trnar and a turn countdown trncd from
                    ' RNG.Free(10, 100).
                    If Amn(i).Type = 2 Then
                        Dim loc As Integer
                        loc = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(i).trnar = RNG.Free(0, 1)
                        Amn(i).trncd = RNG.Free(10, 100)
                    End If
                    If Amn(i).Type = 3 Then 'T-REX
                        Dim loc As Integer
                        loc = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(i).trnar = RNG.Free(0, 1)
                        Amn(i).trncd = RNG.Free(10, 100)
                    End If

                    ' Type 4 is re-placed relative to MPS2.oceanH. Draw puts the ocean top at
                    ' Height + |oceanH| + 440, so this start lies 10 to 260 pixels below the
                    ' surface instead of in the sky band used by the others. sped is the RNG value
                    ' over 20, so 30 gives 1.5.
                    If Amn(i).Type = 4 Then
                        Amn(i).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(Math.Abs(MPS2.oceanH) + 450, Math.Abs(MPS2.oceanH) + 700))
                        Amn(i).sped = RNG.Free(10, 40) / 20
                        '0=stand
                        '1=swim
                        '2=fly
                        Amn(i).AImod = RNG.Free(0, 2)
                    End If

                Else
                    ' -1 excludes the slot from AI and drawing; Update and Draw test only slot 0
                    ' to decide whether to touch the list at all.
                    Amn(i).Type = -1
                End If

            Next
        Else
            ' Same construction as the Sun branch, reading CB_StarModule instead.
            If DataBase.CB_StarModule(PCInfo.Body).Amincommon <= 0 Then DataBase.CB_StarModule(PCInfo.Body).Amincommon = 1
            ReDim Amn(DataBase.CB_StarModule(PCInfo.Body).Amincommon)
            For i = 0 To Amn.Length - 1
                Amn(i) = New Aminals
                Amn(i).cd = 50 * DataBase.CB_StarModule(PCInfo.Body).AminCD
                If DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Contains("1") = True Then
                    Do
                        Amn(i).Type = RNG.Free(0, 4)
                    Loop Until DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Substring(Amn(i).Type, 1) = "1"

                    If Amn(i).Type = 1 Then '2d flyer
                        Amn(i).AImod = RNG.Free(0, 1)
                        If Amn(i).AImod = 0 Then Amn(i).vel.X = RNG.Free(0, 50) / 10
                        If Amn(i).AImod = 1 Then Amn(i).vel = New Vector2(RNG.Free(-50, 50) / 10, RNG.Free(0, 50) / 10)

                    End If
                    'TYPES  0=boid0, 1=boid1, 2=boid2, 3=dino, 4=penguin
                    Amn(i).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 650))
                    If Amn(i).Type = 2 Then
                        Dim loc As Integer
                        loc = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(i).trnar = RNG.Free(0, 1)
                        Amn(i).trncd = RNG.Free(10, 100)
                    End If
                    If Amn(i).Type = 3 Then 'T-REX
                        Dim loc As Integer
                        loc = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(i).trnar = RNG.Free(0, 1)
                        Amn(i).trncd = RNG.Free(10, 100)
                    End If
                    If Amn(i).Type = 4 Then
                        Amn(i).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(Math.Abs(MPS2.oceanH) + 450, Math.Abs(MPS2.oceanH) + 700))
                        Amn(i).sped = RNG.Free(10, 40) / 20
                        '0=stand
                        '1=swim
                        '2=fly
                        Amn(i).AImod = RNG.Free(0, 2)
                    End If

                Else
                    Amn(i).Type = -1
                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' Negative Vel.Y is upward because Update subtracts Vel.Y from Height. Each call burns
    ''' PlayerSettings.consumption fuel, marks the ship as not landed and cancels any open
    ''' parachute, so the next step applies no parachute drag.
    ''' </summary>
    Public Shared Sub thrustup()
        ' Thrust is refused after release, while deathtype is not 0, or with no fuel left;
        ' HandleInput checks the same conditions, plus the CityView screen, before calling.
        If released = False And MPS2.deathtype = 0 And PlayerSettings.fuel > 0 Then
            landed = False
            MPS2.landplayed = False
            Vel.Y -= PlayerSettings.Thrust

            PlayerSettings.fuel -= PlayerSettings.consumption
            staye = 3
            If Parachutu > 0 Then Parachutu = 0


        End If
    End Sub
    ''' <summary>
    ''' Sets a one-step leftward nudge. The pose becomes 5 if thrust already set staye to 3 in this
    ''' HandleInput call, otherwise 2.
    ''' </summary>
    Public Shared Sub goleft()
        If released = False Then
            Vel.X = -1
            If staye = 3 Then
                staye = 5
            Else
                staye = 2
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs only while the screen is Active. Thrust is checked first because the steering branches
    ''' read the staye value it leaves.
    ''' </summary>
    Public Overrides Sub HandleInput()


        If Me.State = ScreenState.Active Then
            ' Thrust is also suppressed while a CityView screen exists, and any call without
            ' thrust resets staye to 0.
            If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And released = False And MPS2.deathtype = 0 And PlayerSettings.fuel > 0 And (ScreenManager.Find("CityView") = False) Then
                thrustup()
            Else
                staye = 0

            End If

            ' Steering works only while Vel.Y is non-zero, and Update forces Vel.Y to 0 when
            ' landed, released or inactive. Each creature's pos.X also shifts one pixel, in the
            ' same on-screen direction as the change Update later makes through exx.
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And released = False And Vel.Y <> 0 Then
                goleft()
                For i As Integer = 0 To Amn.Length - 1
                    Amn(i).pos.X += 1
                Next

            ElseIf (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And released = False And Vel.Y <> 0 Then
                Vel.X = 1
                If staye = 3 Then
                    staye = 4
                Else
                    staye = 1
                End If

                For i As Integer = 0 To Amn.Length - 1
                    Amn(i).pos.X -= 1
                Next

            End If

            ' Colony purchase takes two presses. The first S/Down press opens a 100-update window,
            ' and a second press inside it spends 100,000,000 if the current chunk has no city. In
            ' the Sun system a press raises colonywarn instead.
            If landed = True And released = False Then
                If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And colonyattempt = 0 And PCInfo.StarName <> "Sun" Then
                    colonyattempt = 100
                ElseIf (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And colonyattempt > 0 And PCInfo.StarName <> "Sun" Then
                    ' Money must exceed 100,000,000 strictly; the chunk then gets a city named
                    ' COLONY and is marked enterable.
                    If MPS2.Chunks(MPS2.CurrChunk).HasCity = False And PlayerSettings.Moneys > 100000000 Then
                        PlayerSettings.Moneys -= 100000000
                        MPS2.Chunks(MPS2.CurrChunk).HasCity = True
                        MPS2.Chunks(MPS2.CurrChunk).CityN = "COLONY"
                        MPS2.Chunks(MPS2.CurrChunk).DrawT()
                        MPS2.enterable = True
                        ' Production index is the highest ore slot, searched from 23 down to 0,
                        ' whose value exceeds 1, and it stays 0 if none does. With Ores(23)=0 and
                        ' Ores(22)=5 the result is 22.
                        Dim fn As Integer

                        If PCInfo.StarName = "Sun" Then
                            For i As Integer = 0 To 23
                                If DataBase.CB_SunSS(PCInfo.Body).Ores(24 - (i + 1)) > 1 Then fn = 24 - (i + 1) : Exit For
                            Next

                        Else
                            For i As Integer = 0 To 23
                                If DataBase.CB_StarModule(PCInfo.Body).Ores(24 - (i + 1)) > 1 Then fn = 24 - (i + 1) : Exit For
                            Next
                        End If
                        ' The colony is recorded in the first Bases slot whose Location.X is -1,
                        ' storing galaxy, star number, body and chunk seed in a Vector4; at most
                        ' one slot is written.
                        For i As Integer = 0 To PlayerSettings.Bases.Length - 1
                            If PlayerSettings.Bases(i).Location.X = -1 Then
                                PlayerSettings.Bases(i).Location = New Vector4(PCInfo.Galaxy, PCInfo.StarNo, PCInfo.Body, MPS2.Chunks(MPS2.CurrChunk).Seedc)
                                PlayerSettings.Bases(i).Production = fn
                                Exit For
                            End If
                        Next
                        colonyattempt = 0
                    ElseIf PlayerSettings.Moneys < 100000000 Then
                        Nem = 100
                    End If
                ElseIf (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And PCInfo.StarName = "Sun" Then
                    colonywarn = 100
                End If
            End If
            ' Enter opens the parachute at most once per Landing instance, and only while airborne
            ' and unreleased.
            If Input.KeyPressed(Keys.Enter) And Poof = False And released = False And landed = False Then
                Poof = True
                Parachutu = PlayerSettings.Parachutu


            End If

        End If

    End Sub

    ''' <summary>
    ''' The physics step, day clock and satellite logic run in the first branch when more than 2 ms
    ''' have accumulated and the ship is airborne, unreleased and Active. Otherwise the Else branch
    ''' advances the clock with the ship held still.
    ''' </summary>
    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime resets to 0 on each step, so at most one step runs per Update however much time
        ' has passed.
        If AniTime > 2 And landed = False And released = False And Me.State = ScreenState.Active Then
            AniTime = 0

            ' Parachute drag is subtracted only if it leaves fall speed above 1, so these terms
            ' never bring it to 1 or below. Below Height 1300 a second term uses Parachutu
            ' squared. With Parachutu 2 and AirFriction 0.012 the terms are 0.024 and 0.048 per
            ' step.
            If Poof = True And Vel.Y - (Parachutu * AirFriction) > 1 Then


                Vel.Y = Vel.Y - (Parachutu * AirFriction)

                If Height < 1300 And (Vel.Y - ((Parachutu ^ 2) * AirFriction)) > 1 Then
                    Vel.Y = Vel.Y - ((Parachutu ^ 2) * AirFriction)
                End If

            End If
            ' Gravity is added before the move and AirFriction subtracted after it. Height is an
            ' Integer, so the difference is rounded on assignment: at 2000, a Vel.Y of 0.3 gives
            ' 1999.7, which rounds back to 2000.
            Vel.Y += Gravity
            Height -= Vel.Y


            Vel.Y = Vel.Y - AirFriction
            ' Vel.X is consumed and zeroed, so sideways drift lasts only while a steer key keeps
            ' setting it.
            exx += Vel.X

            Vel.X = 0

            ' tyme rises by tymescale*ddebud per step until it exceeds 1990, then falls until
            ' below -200, then rises again. dir records the direction, and Draw uses it to pick
            ' the star's angle formula.
            If tyme > 1990 Then
                dir = False
            ElseIf tyme < -200 Then
                dir = True
            End If
            If dir = True Then
                tyme += tymescale * ddebud
            Else
                tyme -= tymescale * ddebud
            End If
            ' Darkness alpha is tyme/10 plus the body's Dist/20, capped at darkmax (160); tyme
            ' 1000 with Dist 400 gives 100 + 20 = 120. Negative sums are not raised here, but the
            ' integer Color constructor clamps them to 0.
            Dim diix As Integer
            diix = tyme / 10

            Select Case PCInfo.StarName
                Case "Sun"
                    diix += DataBase.CB_SunSS(PCInfo.Body).Dist / 20
                    ' Satellite logic runs once per step for indices 0 to satts - 1, and only when
                    ' hassatt is set.
                    If DataBase.CB_SunSS(PCInfo.Body).hassatt = True Then
                        For i = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                            DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).LOGIC_SUN
                        Next
                    End If
                Case Else
                    diix += DataBase.CB_StarModule(PCInfo.Body).Dist / 20
                    If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                        For i = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                            DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).LOGIC_StarModule
                        Next
                    End If



            End Select


            If diix > darkmax Then diix = darkmax
            colous = New Color(0, 0, 0, diix)

        Else
            ' Outside a step Vel.Y is pinned at 0, which also disables steering in HandleInput,
            ' and Parachutu is cleared.
            Vel.Y = 0

            ' This copy of the clock advances on every Update call, not only when 2 ms have
            ' passed.
            If tyme > 1990 Then
                dir = False
            ElseIf tyme < -200 Then
                dir = True
            End If
            If dir = True Then
                tyme += tymescale * ddebud
            Else
                tyme -= tymescale * ddebud
            End If
            Dim diix As Integer
            diix = tyme / 10


            Select Case PCInfo.StarName
                Case "Sun"
                    diix += DataBase.CB_SunSS(PCInfo.Body).Dist / 20
                    If DataBase.CB_SunSS(PCInfo.Body).hassatt = True Then
                        For i = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                            DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).LOGIC_SUN
                        Next
                    End If
                Case Else
                    diix += DataBase.CB_StarModule(PCInfo.Body).Dist / 20
                    If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                        For i = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                            DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).LOGIC_StarModule
                        Next
                    End If

            End Select

            If diix > darkmax Then diix = darkmax
            colous = New Color(0, 0, 0, diix)
            Parachutu = 0

        End If

        ' These countdowns drop by one per Update call, so a value of 100 lasts 100 calls.
        If colonyattempt > 0 Then colonyattempt -= 1
        If colonywarn > 0 Then colonywarn -= 1
        If Nem > 0 Then Nem -= 1

        Select Case PCInfo.StarName
            Case "Sun"
                ' Climbing above the body's table height ends the landing. Height is clamped back
                ' to heit and Vel.Y zeroed, sounds are stopped, an Ascend screen is added,
                ' GUI.Format is decremented, and MPS2, Landing and Weather are unloaded.
                If Height > DataBase.CB_SunSS(PCInfo.Body).heit Then
                    Height = DataBase.CB_SunSS(PCInfo.Body).heit
                    Vel.Y = 0
                    MPS2.deathtype = 0
                    MusicKeeper.Exploring.Stop()
                    MusicKeeper.SS.Play()
                    ScreenManager.AddScreen(New Ascend)
                    GUI.Format -= 1
                    Rover.stait = 1
                    MPS2.CurrChunk = 5
                    MPS2.Thrust.Stop()
                    ' Weather's sounds are stopped only when that screen exists.
                    If ScreenManager.Find("Weather") = True Then
                        Weather.snw.Stop()
                        Weather.ran.Stop()
                    End If
                    MPS2.Thrust.Stop()
                    MPS2.CW.Stop()
                    MPS2.SW.Stop()
                    MPS2.SlWaW.Stop()
                    ScreenManager.UnloadScreen("MPS2")
                    ScreenManager.UnloadScreen("Landing")
                    ScreenManager.UnloadScreen("Weather")
                End If

            Case Else
                If Height > DataBase.CB_StarModule(PCInfo.Body).heit Then
                    Height = DataBase.CB_StarModule(PCInfo.Body).heit
                    Vel.Y = 0
                    MPS2.deathtype = 0
                    Rover.stait = 1
                    MusicKeeper.Exploring.Stop()
                    MusicKeeper.SS.Play()
                    ScreenManager.AddScreen(New Ascend)
                    GUI.Format -= 1
                    MPS2.CurrChunk = 5
                    MPS2.Thrust.Stop()
                    If ScreenManager.Find("Weather") = True Then
                        Weather.snw.Stop()
                        Weather.ran.Stop()
                    End If
                    MPS2.Thrust.Stop()
                    MPS2.CW.Stop()
                    MPS2.SW.Stop()
                    MPS2.SlWaW.Stop()
                    ScreenManager.UnloadScreen("MPS2")
                    ScreenManager.UnloadScreen("Landing")
                    ScreenManager.UnloadScreen("Weather")
                End If
        End Select


        ' Caps fall speed at 7000 per step.
        If Vel.Y > 7000 Then Vel.Y = 7000
        ' Creature AI runs only when the body has life and slot 0 holds a creature.
        If lif > 0 And Amn(0).Type <> -1 Then
            For i = 0 To Amn.Length - 1
                ' Only types 0 and above get AI; -1 marks an empty list.
                If Amn(i).Type >= 0 Then Amn(i).AI()
            Next
        End If

    End Sub
    ''' <summary>
    ''' True while tyme is rising.
    ''' </summary>
    Private dir As Boolean = True
    ''' <summary>
    ''' Multiplier on the clock step and on satellite angles in Draw.
    ''' </summary>
    Private ddebud As Integer = 1
    ''' <summary>
    ''' Body's day speed, loaded in the constructor.
    ''' </summary>
    Public Shared tymescale As Single = 1

    ''' <summary>
    ''' Day clock, kept between about -200 and 1990 by Update; it is Shared, so it carries over
    ''' between Landing instances.
    ''' </summary>
    Public Shared tyme As Single = 0


    ''' <summary>
    ''' Starting height, snapshotted in the constructor.
    ''' </summary>
    Private maxheight As Integer
    Private starfield As Texture2D
    Private starfieldPLLX As Texture2D

    ''' <summary>
    ''' Unlike Gravity this is an instance field; the constructor overwrites the default. It is
    ''' subtracted from Vel.Y on each step and scales the parachute drag.
    ''' </summary>
    Public AirFriction As Single = 0.012
    Public fuel As Single
    ''' <summary>
    ''' Upper bound on the darkness alpha computed in Update.
    ''' </summary>
    Dim darkmax As Integer = 160
    ''' <summary>
    ''' Black with the computed darkness alpha, rebuilt by Update.
    ''' </summary>
    Public Shared colous As Color
    ''' <summary>
    ''' Creature animation frame counter for Draw.
    ''' </summary>
    Dim amnamin As Integer = 100

    ''' <summary>
    ''' Everything is drawn in one Immediate, alpha-blended, point-sampled batch, back to front:
    ''' starfields, sky, dusk, star, satellites, ocean, creatures.
    ''' </summary>
    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)






        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The 1220-tall layer sits at Height/100 - 250, which is -230 at Height 2000 and -250 at
        ' 0, so it slides 1 pixel per 100 height units.
        Globals.SpriteBatch.Draw(starfieldPLLX, New Rectangle(0, Height / 100 - 250, 1280, 1220), Color.White)
        ' Divisor that turns tyme into the star's rotation in radians.
        Dim btps As Integer = 1000

        If atmosphere = True Then
            '##   SKY DRAWING
            Dim build As Integer = 150
            ' Above tyme 1100 no sky is painted, and the black starfields stay visible.
            If tyme < 1100 Then
                Select Case PCInfo.StarName
                    Case "Sun"
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(CInt(DataBase.CB_SunSS(PCInfo.Body).Colous(0).R), CInt(DataBase.CB_SunSS(PCInfo.Body).Colous(0).G), CInt(DataBase.CB_SunSS(PCInfo.Body).Colous(0).B)))

                    Case Else
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(CInt(DataBase.CB_StarModule(PCInfo.Body).Colous(0).R), CInt(DataBase.CB_StarModule(PCInfo.Body).Colous(0).G), CInt(DataBase.CB_StarModule(PCInfo.Body).Colous(0).B)))
                End Select


                ' Dusk alpha ((tyme + 201) / 980)^20 stays near 0 for most of the range and climbs
                ' steeply near the top. tyme 779 gives 1, 1079 about 209, and 1099 about 285,
                ' which the integer Color constructor clamps to 255.
                Dim time As Integer = CInt(((tyme + 201) / 980) ^ 20)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, time))
            End If
        End If
        ' The star rotates about a pivot 400 source pixels below its source rectangle. With a
        ' 31-pixel source drawn at 50 that is about 645 screen pixels, so at angle 0 the sprite
        ' sits near y 130 above the pivot at (615, 775). Both formulas make the angle grow as the
        ' clock runs, and at the turn at 1990 it jumps from about +2.19 to about -2.2 radians.
        If dir Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(161, 396, 31, 31), Stars.Locations(PCInfo.StarNo).colour, (tyme + 200) / btps, New Vector2(0, 400), SpriteEffects.None, 0)
        Else
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(161, 396, 31, 31), Stars.Locations(PCInfo.StarNo).colour, (-tyme - 205) / btps, New Vector2(0, 400), SpriteEffects.None, 0)
        End If
        ' Satellites share the (615, 775) pivot and turn by orbit/100 radians. Earth's uses a
        ' fixed sprite with a 400 pivot; others are scaled to 10 times their Size with an 800
        ' pivot. The Sun branch loops over satts without checking hassatt.
        Select Case PCInfo.StarName
            Case "Sun"
                For i As Integer = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                    Select Case PCInfo.BodyName
                        Case "Earth"
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(95, 92, 31, 31), Color.White, DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).orbit / 100 * ddebud, New Vector2(0, 400), SpriteEffects.None, 0)
                        Case Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, (DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Size.X * 10), (DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Size.Y * 10)), New Rectangle(31, 2, 20, 24), DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Colour, DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).orbit / 100 * ddebud, New Vector2(0, 800), SpriteEffects.None, 0)
                    End Select
                Next
            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                    For i As Integer = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, (DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Size.X * 10), (DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Size.Y * 10)), New Rectangle(31, 2, 20, 24), DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Colour, DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).orbit / 100 * ddebud, New Vector2(0, 800), SpriteEffects.None, 0)
                    Next
                End If

        End Select

        If PCInfo.StarName = "Sun" Then
            ' The ocean top is at Height + |oceanH| + 440, so it rises into view as Height falls;
            ' it is drawn only for bodies with hasocean, in Colous(1).
            If DataBase.CB_SunSS(PCInfo.Body).hasocean = True Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Height + Math.Abs(MPS2.oceanH) + 440, 1280, 1400), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
        Else
            If DataBase.CB_StarModule(PCInfo.Body).hasocean = True Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Height + Math.Abs(MPS2.oceanH) + 440, 1280, 1400), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
        End If



        '##   AMINAL DRAWING

        amnamin += 1
        ' amnamin runs from 0 to 30, 31 Draw calls per cycle. Three-frame animations switch at 10
        ' and 20, two-frame ones at 15.
        If amnamin > 30 Then amnamin = 0


        ' Creatures are hidden during CityView and while their cdcount is above 0. Screen X is
        ' pos.X - exx + Rover.xhi/2 and Y is pos.Y + Height, so they move with the ground as
        ' altitude changes.
        If lif > 0 And ScreenManager.Find("CityView") = False And Amn(0).Type <> -1 Then
            For i As Integer = 0 To Amn.Length - 1
                If Amn(i).Type >= 0 Then
                    If Amn(i).cdcount <= 0 Then
                        Select Case Amn(i).Type
                            Case 0
                                If amnamin < 10 Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 3, 2), New Rectangle(242, 166, 3, 2), Amn(i).colour)
                                ElseIf amnamin < 20 Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 3, 1), New Rectangle(242, 169, 3, 1), Amn(i).colour)
                                Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 3, 2), New Rectangle(242, 171, 3, 2), Amn(i).colour)
                                End If
                            ' AImod 0 flyers bob by 2*sin(pos.X/200), at most 2 pixels either way,
                            ' as they travel horizontally.
                            Case 1
                                Select Case Amn(i).AImod
                                    Case 0
                                        If amnamin < 10 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height + (Math.Sin(Amn(i).pos.X / 200) * 2), 13, 3), New Rectangle(246, 166, 13, 3), Amn(i).colour)
                                        ElseIf amnamin < 20 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height + (Math.Sin(Amn(i).pos.X / 200) * 2), 13, 3), New Rectangle(246, 170, 13, 3), Amn(i).colour)
                                        Else
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height + (Math.Sin(Amn(i).pos.X / 200) * 2), 13, 5), New Rectangle(246, 175, 13, 5), Amn(i).colour)
                                        End If
                                    Case 1
                                        If amnamin < 10 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 13, 3), New Rectangle(246, 166, 13, 3), Amn(i).colour)
                                        ElseIf amnamin < 20 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 13, 3), New Rectangle(246, 170, 13, 3), Amn(i).colour)
                                        Else
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2), Amn(i).pos.Y + Height, 13, 5), New Rectangle(246, 175, 13, 5), Amn(i).colour)
                                        End If
                                End Select
                            ' dntmov selects the resting sprite; otherwise the moving frames are
                            ' used. In both cases trnar True draws unflipped and False mirrored.
                            Case 2
                                If Amn(i).dntmov = True Then
                                    If Amn(i).trnar = True Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 11, 6), New Rectangle(235, 184, 11, 6), Amn(i).colour) 'Down
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 11, 6), New Rectangle(235, 184, 11, 6), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)


                                    End If
                                ElseIf Amn(i).trnar Then
                                    If amnamin < 15 Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height, 10, 4), New Rectangle(247, 180, 10, 4), Amn(i).colour) 'Up
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height, 10, 4), New Rectangle(247, 185, 10, 4), Amn(i).colour)
                                    End If
                                Else
                                    If amnamin < 15 Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height, 10, 4), New Rectangle(247, 180, 10, 4), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height, 10, 4), New Rectangle(247, 185, 10, 4), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    End If
                                End If

                            ' Same facing rule as type 2, with a two-frame alternation while
                            ' moving.
                            Case 3
                                If Amn(i).dntmov = True And Amn(i).trnar = True Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(i).colour) 'SleepingSlow
                                ElseIf Amn(i).trnar = False And Amn(i).dntmov = True Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                ElseIf Amn(i).trnar = True Then
                                    If amnamin < 15 Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 8, 5), New Rectangle(280, 175, 8, 5), Amn(i).colour) 'bite
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(i).colour) 'Stand
                                    End If
                                Else
                                    If amnamin < 15 Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 8, 5), New Rectangle(280, 175, 8, 5), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    End If
                                End If
                            ' Penguins face by trnar, mirrored when False, and take their walk,
                            ' swim or fly sprite from AImod.
                            Case 4 'penguin
                                If Amn(i).trnar = False Then
                                    Select Case Amn(i).AImod
                                        Case 0
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 10, 4), New Rectangle(280, 184, 10, 4), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'walk
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 10, 4), New Rectangle(280, 189, 10, 4), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'swim
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 11, 5), New Rectangle(279, 194, 11, 5), Amn(i).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'fly
                                    End Select
                                Else
                                    Select Case Amn(i).AImod
                                        Case 0
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 10, 4), New Rectangle(280, 184, 10, 4), Amn(i).colour) 'walk
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 10, 4), New Rectangle(280, 189, 10, 4), Amn(i).colour) 'swim
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(i).pos.X - exx + (Rover.xhi / 2) - 5, Amn(i).pos.Y + Height - 2, 11, 5), New Rectangle(279, 194, 11, 5), Amn(i).colour) 'fly
                                    End Select
                                End If

                            ' Types 5 and 6 draw nothing.
                            Case 5
                            Case 6

                        End Select
                    End If
                End If
            Next
        End If

        Globals.SpriteBatch.End()


    End Sub


End Class
End Namespace

' Simulates a lander's vertical descent onto the current body and draws the sky, star, satellites,
' ocean and creatures around it. The constructor loads gravity, air friction, height and other
' settings from the `DataBase` entry for `PCInfo.Body`, using the `CB_SunSS` table for the star
' named "Sun" and `CB_StarModule` for any other star. `HandleInput` turns keys into velocity and
' parachute changes through the Shared fields, and `Update` then moves the lander on a tick of at
' least 2 ms. `Update` also advances the bouncing `tyme` day counter and hands off to an `Ascend`
' screen when the lander climbs above its starting height. `AminStart` must fill `Amn` before
' `Update` or `Draw` run with `lif` above zero, because the initial one-slot array holds Nothing.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports xna = Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Landing
    Inherits BaseScreen
    ''' <summary>
    ''' Added to `Vel.Y` on every physics tick; the constructor replaces this default with the
    ''' body's own value.
    ''' </summary>
    Public Shared Gravity As Single = 0.098F
    ''' <summary>
    ''' Positive Y means falling, because `Update` subtracts `Vel.Y` from `Height`. X is a one-tick
    ''' horizontal step that input sets and `Update` clears after use.
    ''' </summary>
    Public Shared Vel As Vector2 = New Vector2(0.0F, 0.0F)
    ''' <summary>
    ''' Altitude as an Integer, so each tick's change in height is rounded to a whole number.
    ''' </summary>
    Public Shared Height As Integer = 2000
    ''' <summary>
    ''' Copy of the starting height, taken in the constructor.
    ''' </summary>
    Public Shared PermaHeight As Integer = 3000
    Public Shared landed As Boolean = False
    ''' <summary>
    ''' Motion code written by input: 0 idle, 1 right, 2 left, 3 thrust, 4 thrust plus right, 5
    ''' thrust plus left.
    ''' </summary>
    Public Shared staye As Integer = 0
    Public Shared released As Boolean = False
    ''' <summary>
    ''' Running total of the one-unit horizontal steps applied in `Update`.
    ''' </summary>
    Public Shared exx As Integer = 0
    Public Shared wyy As Integer = 0
    Public Shared atmosphere As Boolean = True
    ''' <summary>
    ''' Parachute braking strength; zero while no chute is open. Thrust and the non-falling branch
    ''' of `Update` reset it.
    ''' </summary>
    Public Shared Parachutu As Double = 0
    Private Music As SoundEffect
    ''' <summary>
    ''' Set by Enter once per `Landing` instance. It stays True after thrust collapses the chute, so
    ''' the chute cannot be reopened during the same descent.
    ''' </summary>
    Public Shared Poof As Boolean = False
    Public Shared weather As Integer = 0
    ''' <summary>
    ''' Milliseconds gathered since the last physics tick.
    ''' </summary>
    Private AniTime As Double = 0
    Public AirFriction As Single = 0.012
    ''' <summary>
    ''' Direction in which `tyme` moves; it flips at the cycle bounds.
    ''' </summary>
    Private dir As Boolean = True
    ''' <summary>
    ''' Multiplier on the `tyme` step and on satellite angles.
    ''' </summary>
    Private ddebud As Integer = 1
    ''' <summary>
    ''' Life value from the body's entry; creatures are updated and drawn only when it is above
    ''' zero.
    ''' </summary>
    Private lif As Integer = 0
    Private starfield As Texture2D
    Public fuel As Single
    ''' <summary>
    ''' Black with an alpha derived from `tyme` and distance, recomputed on every `Update`.
    ''' </summary>
    Public Shared colous As Color
#Region "Animals"
    Public Shared Amn(0) As Aminals
    ''' <summary>
    ''' Frame counter that `Draw` wraps through 0 to 30 to choose creature animation frames.
    ''' </summary>
    Private amnamin As Integer = 100
    ''' <summary>
    ''' Builds the `Amn` creature array for the current body, giving each entry a type allowed by
    ''' the body's flag string plus starting position and motion values. The "Sun" and other-star
    ''' branches are identical apart from the table they read.
    ''' </summary>
    Public Shared Sub AminStart()
        If PCInfo.StarName = "Sun" Then
            ' A count that is zero or negative is forced to 1 and written back into the database
            ' entry.
            If Not DataBase.CB_SunSS(PCInfo.Body).Amincommon > 0 Then
                DataBase.CB_SunSS(PCInfo.Body).Amincommon = 1
            End If
            ' `ReDim` gives Amincommon plus one slots. For example, 3 gives indices 0 to 3, four
            ' entries, and slot 0 is disabled at the end.
            ReDim Amn(DataBase.CB_SunSS(PCInfo.Body).Amincommon)

            For q = 0 To Amn.Length - 1
                Amn(q) = New Aminals
                Amn(q).cd = 50 * DataBase.CB_SunSS(PCInfo.Body).AminCD
                ' Character k of `Aminaltypes` being "1" allows type k. The Contains guard gives
                ' the retry loop a flag to find, and Substring needs the string to reach the drawn
                ' index.
                If DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Contains("1") Then
                    Do
                        ' Draws types 0 to 4 and repeats until it lands on an allowed one.
                        Amn(q).Type = RNG.Free(0, 4)
                    Loop Until DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Substring(Amn(q).Type, 1) = "1"
                    ' Type 1 movement mode: AImod 0 gets a horizontal speed only, and AImod 1 gets
                    ' random X and Y speeds.
                    If Amn(q).Type = 1 Then
                        Amn(q).AImod = RNG.Free(0, 1)
                        If Amn(q).AImod = 0 Then
                            Amn(q).vel.X = RNG.Free(0, 50) / 10
                        End If
                        If Amn(q).AImod = 1 Then
                            Amn(q).vel = New Vector2(RNG.Free(-50, 50) / 10, RNG.Free(0, 50) / 10)
                        End If
                    End If
                    ' Default spawn anywhere in a 1280 by 650 area.
                    Amn(q).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 650))
                    ' Ground types 2 and 3 get a random facing in `trnar` and a turn countdown in
                    ' `trncd`.
                    If Amn(q).Type = 2 Then
                        Dim tourney As Integer = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(q).trnar = RNG.Free(0, 1)
                        Amn(q).trncd = RNG.Free(10, 100)
                    End If
                    If Amn(q).Type = 3 Then

                        Dim tourney As Integer = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(q).trnar = RNG.Free(0, 1)
                        Amn(q).trncd = RNG.Free(10, 100)

                    End If
                    ' Type 4 replaces its position with a band 450 to 700 below the ocean offset.
                    ' It also gets a speed and an AImod of 0 to 2, which `Draw` uses to pick its
                    ' sprite.
                    If Amn(q).Type = 4 Then
                        Amn(q).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(Math.Abs(MPS2.oceanH) + 450, Math.Abs(MPS2.oceanH) + 700))
                        Amn(q).sped = RNG.Free(10, 40) / 20
                        Amn(q).AImod = RNG.Free(0, 2)
                    End If
                Else
                    ' No allowed types: the entry gets -1, which `Update` and `Draw` both skip.
                    Amn(q).Type = -1
                End If
            Next
            ' Slot 0 is disabled whatever the flags say.
            Amn(0).Type = -1
        Else
            ' Same construction as above, reading the `CB_StarModule` table instead.
            If Not DataBase.CB_StarModule(PCInfo.Body).Amincommon > 0 Then
                DataBase.CB_StarModule(PCInfo.Body).Amincommon = 1
            End If
            ReDim Amn(DataBase.CB_StarModule(PCInfo.Body).Amincommon)

            For q = 0 To Amn.Length - 1
                Amn(q) = New Aminals
                Amn(q).cd = 50 * DataBase.CB_StarModule(PCInfo.Body).AminCD
                If DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Contains("1") Then

                    Do
                        Amn(q).Type = RNG.Free(0, 4)
                    Loop Until DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Substring(Amn(q).Type, 1) = "1"
                    If Amn(q).Type = 1 Then
                        Amn(q).AImod = RNG.Free(0, 1)
                        If Amn(q).AImod = 0 Then
                            Amn(q).vel.X = RNG.Free(0, 50) / 10
                        End If
                        If Amn(q).AImod = 1 Then
                            Amn(q).vel = New Vector2(RNG.Free(-50, 50) / 10, RNG.Free(0, 50) / 10)
                        End If
                    End If
                    Amn(q).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 650))

                    If Amn(q).Type = 2 Then
                        Dim tourney As Integer = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(q).trnar = RNG.Free(0, 1)
                        Amn(q).trncd = RNG.Free(10, 100)
                    End If
                    If Amn(q).Type = 3 Then

                        Dim tourney As Integer = RNG.Free(MPS2.CurrChunk - 2, MPS2.CurrChunk + 2)
                        Amn(q).trnar = RNG.Free(0, 1)
                        Amn(q).trncd = RNG.Free(10, 100)

                    End If
                    If Amn(q).Type = 4 Then
                        Amn(q).pos = New Vector2(RNG.Free(0, 1280), RNG.Free(Math.Abs(MPS2.oceanH) + 450, Math.Abs(MPS2.oceanH) + 700))
                        Amn(q).sped = RNG.Free(10, 40) / 20
                        Amn(q).AImod = RNG.Free(0, 2)
                    End If
                Else
                    Amn(q).Type = -1
                End If
            Next
            Amn(0).Type = -1
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Applies one frame of thrust when the lander is not released, not dead and has fuel.
    ''' </summary>
    Public Shared Sub thrustup()
        If released = False And MPS2.deathtype = 0 And PlayerSettings.fuel > 0 Then
            ' Thrust lifts off, so the landed flag and the landing sound flag are cleared.
            landed = False
            MPS2.landplayed = False
            ' Subtracting makes `Vel.Y` smaller or negative, and a negative value raises `Height`
            ' in `Update`.
            Vel.Y -= PlayerSettings.Thrust
            PlayerSettings.fuel -= PlayerSettings.consumption
            staye = 3

            ' Thrust collapses an open chute; `Poof` is left True.
            If Parachutu > 0 Then
                Parachutu = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets a one-tick leftward step. `Update` adds it to `exx` and clears it, so the key must be
    ''' held.
    ''' </summary>
    Public Shared Sub goleft()
        If released = False Then
            Vel.X = -1
            ' `HandleInput` runs the thrust check first, so `staye` is already 3 here when thrust
            ' is held.
            If staye = 3 Then
                staye = 5
            Else
                staye = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the body's physics and display settings, resets per-descent values and builds the
    ''' starfield.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        Me.Name = "Landing"
        Me.State = ScreenState.Active
        ' Both tables are indexed by `PCInfo.Body`; which one is used depends on whether the star
        ' is "Sun".
        Select Case PCInfo.StarName

            Case "Sun"
                Height = DataBase.CB_SunSS(PCInfo.Body).heit
                Gravity = DataBase.CB_SunSS(PCInfo.Body).Gravity
                AirFriction = DataBase.CB_SunSS(PCInfo.Body).AirFriction
                tymescale = DataBase.CB_SunSS(PCInfo.Body).timescale
                atmosphere = DataBase.CB_SunSS(PCInfo.Body).atmosphere
                weather = DataBase.CB_SunSS(PCInfo.Body).weather
                lif = DataBase.CB_SunSS(PCInfo.Body).Life
            Case Else
                Height = DataBase.CB_StarModule(PCInfo.Body).heit
                Gravity = DataBase.CB_StarModule(PCInfo.Body).Gravity
                AirFriction = DataBase.CB_StarModule(PCInfo.Body).AirFriction
                tymescale = DataBase.CB_StarModule(PCInfo.Body).timescale
                atmosphere = DataBase.CB_StarModule(PCInfo.Body).atmosphere
                weather = DataBase.CB_StarModule(PCInfo.Body).weather
                lif = DataBase.CB_StarModule(PCInfo.Body).Life
        End Select
        PermaHeight = Height
        ' Only the chute is reset here. `Vel`, `landed`, `released` and `tyme` are Shared and keep
        ' the values from the previous `Landing`.
        Poof = False
        Parachutu = 0
        ScreenManager.ShowGUI = True
        ' Produces a black 1280 by 720 texture with 201 white pixels, since the loop runs 0 to 200
        ' inclusive. Positions are random and may repeat.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For q = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        ' The texture drawn through `DrawLive` replaces the blank one.
        starfield = DrawLive.Retrieve
    End Sub

    ''' <summary>
    ''' Day-cycle counter that bounces between about -200 and 1990, moving by `tymescale * ddebud`
    ''' per `Update`.
    ''' </summary>
    Public Shared tyme As Single = 0
    Public Shared tymescale As Single = 1

    ''' <summary>
    ''' Reads keys only while the screen is active and writes the results into the Shared motion
    ''' fields.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Me.State = ScreenState.Active Then
            ' Repeats the conditions from `thrustup` so that the Else branch can reset `staye`
            ' whenever thrust is not applied.
            If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And released = False And MPS2.deathtype = 0 And PlayerSettings.fuel > 0 Then

                thrustup()
            Else
                ' After this reset, the left and right checks below write 1 or 2 instead of 5 or
                ' 4.
                staye = 0
            End If
            ' Steering needs a nonzero `Vel.Y`. The non-falling branch of `Update` zeroes `Vel.Y`,
            ' so steering stops once landed or released.
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And released = False And Vel.Y <> 0 Then
                goleft()
            End If
            ' Rightward counterpart of `goleft`, written inline: a step of +1, and a code of 4
            ' when combined with thrust.
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And released = False And Vel.Y <> 0 Then
                Vel.X = 1
                If staye = 3 Then
                    staye = 4
                Else
                    staye = 1
                End If
            End If
            ' The chute opens only while airborne and not released, and only if it has not opened
            ' before in this `Landing`.
            If Input.KeyPressed(Keys.Enter) And Poof = False And released = False And landed = False Then
                Poof = True
                Parachutu = PlayerSettings.Parachutu
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs one physics tick, advances the day cycle and satellites, handles the climb-out to
    ''' `Ascend`, and steps the creatures.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' At most one tick runs per call, and resetting `AniTime` discards any surplus time. At
        ' about 16.7 ms per frame, nearly every frame ticks.
        If AniTime > 2 And landed = False And released = False And Me.State = ScreenState.Active Then
            AniTime = 0

            ' Chute braking is applied only if it leaves the speed above 1. For example, Parachutu
            ' 50 and AirFriction 0.012 remove 0.6 per tick, so 3 becomes 2.4.
            If Poof = True And Vel.Y - Parachutu * AirFriction > 1 Then
                Vel.Y -= Parachutu * AirFriction
                ' Below 1300, a squared term adds 2500 × 0.012 = 30 more braking. It is skipped
                ' unless `Vel.Y` would still exceed 1 afterwards, which needs a speed above 31.6
                ' at this point.
                If Height < 1300 And Vel.Y - (Parachutu ^ 2) * AirFriction > 1 Then
                    Vel.Y -= (Parachutu ^ 2) * AirFriction
                End If
            End If
            ' The order is gravity, then move, then friction. From rest with 0.098 and 0.012, the
            ' lander moves by 0.098, keeps 0.086, and gains a net 0.086 per tick.
            Vel.Y += Gravity
            ' The result is rounded into an Integer: 2000 - 0.098 = 1999.902 rounds back to 2000.
            ' `Height` stops changing only once `Vel.Y` is close to zero, within about 0.5 either
            ' way.
            Height -= Vel.Y
            Vel.Y -= AirFriction
            ' A step of ±1 adds one unit per tick. Clearing `Vel.X` afterwards means a released
            ' key stops sideways motion at once.
            exx += Vel.X

            Vel.X = 0
            ' The bounds are checked before the step, so `tyme` can overshoot 1990 or -200 by one
            ' step before it turns.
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
            ' Alpha for `colous`. For example, `tyme` 1000 and Dist 400 give 100 + 20 = 120.
            Dim sped As Integer = tyme / 10
            Select Case PCInfo.StarName
                Case "Sun"
                    sped += DataBase.CB_SunSS(PCInfo.Body).Dist / 20
                    ' Satellite logic runs once per tick for each of the `satts` entries.
                    If DataBase.CB_SunSS(PCInfo.Body).hassatt = True Then
                        For q = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                            DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).LOGIC_SUN()
                        Next
                    End If
                Case Else
                    sped += DataBase.CB_StarModule(PCInfo.Body).Dist / 20
                    If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                        For q = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                            DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).LOGIC_StarModule()
                        Next
                    End If

            End Select
            ' The XNA `Color` Integer constructor clamps to 0 to 255, so out-of-range values are
            ' clamped rather than wrapped.
            colous = New Color(0, 0, 0, sped)

        Else
            ' Runs when landed, released or inactive, and also on any call with 2 ms or less
            ' gathered. `Vel.Y` is zeroed, but the day cycle and satellites still advance.
            Vel.Y = 0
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
            Dim sped As Integer = tyme / 10
            Select Case PCInfo.StarName
                Case "Sun"
                    sped += DataBase.CB_SunSS(PCInfo.Body).Dist / 20
                    If DataBase.CB_SunSS(PCInfo.Body).hassatt = True Then
                        For q = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                            DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).LOGIC_SUN()
                        Next
                    End If
                Case Else
                    sped += DataBase.CB_StarModule(PCInfo.Body).Dist / 20
                    If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                        For q = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                            DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).LOGIC_StarModule()
                        Next
                    End If

            End Select
            colous = New Color(0, 0, 0, sped)
            ' The chute is closed whenever no fall is simulated.
            Parachutu = 0
        End If
        ' Climbing above the body's starting height ends the descent and switches to the `Ascend`
        ' screen.
        Select Case PCInfo.StarName

            Case "Sun"
                ' `Height` can only exceed `heit` after a net upward movement, which means `Vel.Y`
                ' went negative under thrust.
                If Height > DataBase.CB_SunSS(PCInfo.Body).heit Then
                    Height = DataBase.CB_SunSS(PCInfo.Body).heit
                    Vel.Y = 0
                    MPS2.deathtype = 0
                    MusicKeeper.Exploring.Stop()
                    MusicKeeper.SS.Play()
                    ' `Ascend` is added before the current screens are unloaded, and this screen
                    ' unloads itself along with MPS2 and Weather.
                    ScreenManager.AddScreen(New Ascend)
                    GUI.Format -= 1
                    Rover.stait = 1
                    MPS2.CurrChunk = 5
                    MPS2.Thrust.Stop()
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
                    ScreenManager.UnloadScreen("MPS2")
                    ScreenManager.UnloadScreen("Landing")
                    ScreenManager.UnloadScreen("Weather")
                End If
        End Select
        ' Falling speed is capped at 7000; upward speed has no cap.
        If Vel.Y > 7000 Then
            Vel.Y = 7000
        End If
        ' AI runs only for entries with Type 0 or above, so entries set to -1 stay idle.
        If lif > 0 Then
            For q = 0 To Amn.Length - 1
                If Amn(q).Type >= 0 Then
                    Amn(q).AI()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws in layers: starfield, sky tint, night overlay, star, satellites, ocean, then
    ''' creatures.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate sorting makes the layers stack in call order, and PointClamp keeps the pixel
        ' sprites unfiltered.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Microsoft.Xna.Framework.Color.White)
        If atmosphere = True Then
            ' The sky tint is drawn when `starfi` is below 240, which means `Height` is above
            ' roughly 750, or when `tyme` is below 1100. Otherwise only the bare starfield shows.
            Dim starfi As Integer = 255 - Height / 50
            Dim stardist As Integer = 150
            If starfi < 240 Or tyme < 1100 Then


                Select Case PCInfo.StarName
                    Case "Sun"
                        ' An opaque fill in the body's first colour covers the starfield.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New xna.Color(DataBase.CB_SunSS(PCInfo.Body).Colous(0).R, DataBase.CB_SunSS(PCInfo.Body).Colous(0).G, DataBase.CB_SunSS(PCInfo.Body).Colous(0).B))

                    Case Else
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New xna.Color(DataBase.CB_StarModule(PCInfo.Body).Colous(0).R, DataBase.CB_StarModule(PCInfo.Body).Colous(0).G, DataBase.CB_StarModule(PCInfo.Body).Colous(0).B))

                End Select
#Region "STARS"
                ' The night overlay rises steeply near the top of the cycle. At `tyme` 779 the
                ' value is 1, at 1000 it is 1.2255^20, about 58, and at 1759 it is 2^20, which
                ' `Color` clamps to 255.
                Dim afa As Integer = ((tyme + 201) / 980) ^ 20
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New xna.Color(0, 0, 0, afa))
#End Region
            End If
        Else

        End If
        Dim orbit As Integer = 1000
        ' The star rotates about a pivot 400 source pixels above its sprite, which sits at 615,775
        ' on screen. The angle runs from 0 at `tyme` -200 to about 2.19 radians at 1990, and
        ' mirrors while `dir` is False.
        If dir = True Then

            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(161, 396, 31, 31), Stars.Locations(PCInfo.StarNo).colour, (tyme + 200) / orbit, New Vector2(0, 400), SpriteEffects.None, 0)

        Else
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(161, 396, 31, 31), Stars.Locations(PCInfo.StarNo).colour, (-tyme - 205) / orbit, New Vector2(0, 400), SpriteEffects.None, 0)
        End If

        Select Case PCInfo.StarName

            Case "Sun"
                For q = 0 To DataBase.CB_SunSS(PCInfo.Body).satts - 1
                    ' On Earth, each satellite uses a fixed 50 by 50 white sprite pivoted at 400.
                    ' Other bodies scale a tinted sprite to Size times 10 and pivot it at 800.
                    Select Case PCInfo.BodyName
                        Case "Earth"
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, 50, 50), New Rectangle(95, 92, 31, 31), Microsoft.Xna.Framework.Color.White, (DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).orbit / 100) * ddebud, New Vector2(0, 400), SpriteEffects.None, 0)

                        Case Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).Size.X * 10, DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).Size.Y * 10), New Rectangle(31, 2, 20, 24), DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).Colour, (DataBase.CB_SunSS(PCInfo.Body).Sattelites(q).orbit / 100) * ddebud, New Vector2(0, 800), SpriteEffects.None, 0)
                    End Select

                Next

            Case Else
                ' Unlike the "Sun" branch, this one checks `hassatt` before using `satts`.
                If DataBase.CB_StarModule(PCInfo.Body).hassatt = True Then
                    For q = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(615, 775, DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).Size.X * 10, DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).Size.Y * 10), New Rectangle(31, 2, 20, 24), DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).Colour, (DataBase.CB_StarModule(PCInfo.Body).Sattelites(q).orbit / 100) * ddebud, New Vector2(0, 800), SpriteEffects.None, 0)
                    Next
                End If
        End Select
        If PCInfo.StarName = "Sun" Then
            If DataBase.CB_SunSS(PCInfo.Body).hasocean = True Then
                ' The ocean top sits at Height + |oceanH| + 440, so the ocean rises on screen as
                ' `Height` falls. For example, Height 500 and oceanH -100 put it at y = 1040, off
                ' screen; at Height 100 it is at y = 640.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Height + Math.Abs(MPS2.oceanH) + 440, 1280, 1400), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
            End If
        Else
            If DataBase.CB_StarModule(PCInfo.Body).hasocean = True Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Height + Math.Abs(MPS2.oceanH) + 440, 1280, 1400), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
            End If
        End If

#Region "ANIMALS"
        ' Advances once per `Draw` call, independently of `Update`, giving a 31-frame animation
        ' cycle.
        amnamin += 1
        If amnamin > 30 Then
            amnamin = 0
        End If
        ' Creatures are hidden while a CityView screen is present.
        If lif > 0 And Not ScreenManager.Find("CityView") Then
            For q = 0 To Amn.Length - 1
                If Amn(q).Type >= 0 Then
                    ' A positive `cdcount` hides the creature for this frame.
                    If Amn(q).cdcount <= 0 Then
                        Select Case Amn(q).Type
                            ' Three frames, each shown for about a third of the cycle.
                            Case 0
                                If amnamin < 10 Then

                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 3, 2), New Rectangle(242, 166, 3, 2), Amn(q).colour)
                                ElseIf amnamin < 20 Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 3, 1), New Rectangle(242, 169, 3, 1), Amn(q).colour)
                                Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 3, 2), New Rectangle(242, 171, 3, 2), Amn(q).colour)
                                End If
                            Case 1
                                Select Case Amn(q).AImod
                                    Case 0
                                        If amnamin < 10 Then

                                            ' AImod 0 bobs vertically by up to 2 pixels along a
                                            ' sine of x with a period of about 1257 pixels.
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height + Math.Sin(Amn(q).pos.X / 200) * 2, 13, 3), New Rectangle(246, 166, 13, 3), Amn(q).colour)
                                        ElseIf amnamin < 20 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height + Math.Sin(Amn(q).pos.X / 200) * 2, 13, 3), New Rectangle(246, 170, 13, 3), Amn(q).colour)
                                        Else

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height + Math.Sin(Amn(q).pos.X / 200) * 2, 13, 5), New Rectangle(246, 175, 13, 5), Amn(q).colour)
                                        End If
                                    Case 1
                                        If amnamin < 10 Then

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 13, 3), New Rectangle(246, 166, 13, 3), Amn(q).colour)
                                        ElseIf amnamin < 20 Then
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 13, 3), New Rectangle(246, 170, 13, 3), Amn(q).colour)
                                        Else

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2, Amn(q).pos.Y + Height, 13, 5), New Rectangle(246, 175, 13, 5), Amn(q).colour)
                                        End If
                                End Select
                            Case 2
                                ' A standing pose when `dntmov` is set. `trnar` True draws it
                                ' unflipped and False mirrors it.
                                If Amn(q).dntmov = True Then
                                    If Amn(q).trnar = True Then

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 11, 6), New Rectangle(235, 184, 11, 6), Amn(q).colour)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 11, 6), New Rectangle(235, 184, 11, 6), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    End If
                                Else
                                    If Amn(q).trnar = True Then
                                        ' Two-frame walk, switching halfway through the cycle at
                                        ' frame 15.
                                        If amnamin < 15 Then

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height, 10, 4), New Rectangle(247, 180, 10, 4), Amn(q).colour)
                                        Else

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height, 10, 4), New Rectangle(247, 185, 10, 4), Amn(q).colour)
                                        End If
                                    Else
                                        If amnamin < 15 Then

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height, 10, 4), New Rectangle(247, 180, 10, 4), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                        Else

                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height, 10, 4), New Rectangle(247, 185, 10, 4), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                        End If
                                    End If
                                End If
                            Case 3
                                ' Type 3 follows the same pose, facing and two-frame rules as type
                                ' 2.
                                If Amn(q).dntmov = True And Amn(q).trnar = True Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(q).colour)

                                ElseIf Amn(q).trnar = False And Amn(q).dntmov = True Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)

                                ElseIf Amn(q).trnar = True Then
                                    If amnamin < 15 Then

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 8, 5), New Rectangle(280, 175, 8, 5), Amn(q).colour)
                                    Else

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(q).colour)
                                    End If

                                Else
                                    If amnamin < 15 Then

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 8, 5), New Rectangle(280, 175, 8, 5), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    Else

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 6, 5), New Rectangle(281, 169, 6, 5), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    End If
                                End If
                            Case 4
                                ' `trnar` False draws the sprite mirrored. AImod picks one of
                                ' three sprites, matching the 0 to 2 range set in `AminStart`.
                                If Amn(q).trnar = False Then
                                    Select Case Amn(q).AImod

                                        Case 0
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 10, 4), New Rectangle(280, 184, 10, 4), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 10, 4), New Rectangle(280, 189, 10, 4), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 11, 5), New Rectangle(279, 194, 11, 5), Amn(q).colour, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                    End Select
                                Else
                                    Select Case Amn(q).AImod

                                        Case 0
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 10, 4), New Rectangle(280, 184, 10, 4), Amn(q).colour)
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 10, 4), New Rectangle(280, 189, 10, 4), Amn(q).colour)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Amn(q).pos.X + Rover.xhi / 2 - 5, Amn(q).pos.Y + Height - 2, 11, 5), New Rectangle(279, 194, 11, 5), Amn(q).colour)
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
#End Region

        ' Closes the batch opened at the top; every path through `Draw` reaches it.
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

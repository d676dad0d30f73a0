' Flies the player's view across a star system held in DataBase.CB_SunSS. HandleInput turns held
' keys into the velocities hvel and vvel, and Update turns those into the shared offset that moves
' the central body and every other body. Draw then paints a starfield, the bodies, bands near the
' edge of the play area, a warning and an optional minimap. On entry, a zoom runs every 50 ms
' while scene is true, raising scale to 4. After that, scene and freeze clear and flight runs on a
' 10 ms tick. Each Update writes the body under the screen centre into PCInfo, and Enter reads it
' from there to push CelestialBodyMenu.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Fonts
Imports Stellaxy2.Input
Imports Stellaxy2.Randomz
Imports Stellaxy2.Textures
Namespace Stellaxy2
Public Class Screensot : Inherits BaseScreen
    ''' <summary>
    ''' Multiplies the central body's 50-pixel size and offsetRAW; the zoom raises it by 1 per tick
    ''' from 1 to 4.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Camera offset in pixels; it is added to the central body's draw position and subtracted from
    ''' each parent's StartPOS.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' During the zoom, offset is rebuilt as offsetRAW times scale.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' While true, the 10 ms flight tick is skipped; any movement key or zoom step clears it.
    ''' </summary>
    Public Shared paused As Boolean = False
    ''' <summary>
    ''' Blocks all flight input; in this class it is cleared only when the zoom finishes.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True during the opening zoom; while set, the flight tick cannot run.
    ''' </summary>
    Public Shared scene As Boolean = True
    ''' <summary>
    ''' Milliseconds since the last tick; whichever tick fires resets it to 0.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim limit As Integer
    ''' <summary>
    ''' 151 one-pixel stars (bounds 0 To 150), placed once in the constructor.
    ''' </summary>
    Dim sters(150) As Rectangle
    Dim mt As Integer = 0
    ''' <summary>
    ''' Pool of 21 missiles; a slot whose goin is False can be fired.
    ''' </summary>
    Dim missilea(20) As Missile
    ''' <summary>
    ''' Set by F8; Update then fast-forwards orbits until ten of the first ten bodies lie in the
    ''' vertical on-screen band.
    ''' </summary>
    Dim doim As Boolean = False
    Dim minimapp As Boolean = False
    Dim diro As Integer = 0
    ''' <summary>
    ''' Toggled by Tab; while set, flying over a body sets paused.
    ''' </summary>
    Dim letstop As Boolean = False
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Last direction key: 0 up, 1 left, 2 down, 3 right.
    ''' </summary>
    Dim dir As Integer = 0
    ''' <summary>
    ''' Each held key adds or subtracts 1 per HandleInput call, and each flight tick decays the
    ''' value by 0.5 toward zero.
    ''' </summary>
    Dim vvel As Single
    Dim hvel As Single
    Public Shared limiter As Integer
    Dim countonscreen As Integer = 0
    Dim aminate As Integer = 0
    Dim Prompt As Integer = 0
    Dim slide As Integer = 0
    Dim HP As Integer = 100
    ''' <summary>
    ''' X is the grey level of the central body's glow, and Y is the direction flag: 1 means
    ''' dimming, 0 means brightening.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    ''' <summary>
    ''' Recomputed each Update; for example, hvel 4 and vvel -2 give retp 3 and rotp Atan2(4, -2).
    ''' </summary>
    Dim retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
    Dim rotp As Single = Math.Atan2(hvel, vvel)
    ''' <summary>
    ''' True when either offset component passes 43000; Draw shows the warning while it is set.
    ''' </summary>
    Dim outofb As Boolean = False
    ''' <summary>
    ''' Alpha of the warning, cycling from 0.6 up to 0.8.
    ''' </summary>
    Dim fade As Single = 0.6F
    ''' <summary>
    ''' Initialises every missile slot and scatters the stars over a 2048-square area.
    ''' </summary>
    Public Sub New()
        Me.Name = "Screensot"
        Me.State = ScreenState.Active

        For i As Integer = 0 To missilea.Length - 1
            missilea(i) = New Missile
            missilea(i).init()
        Next
        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(GetRandom(0, 2048), GetRandom(0, 2048), 1, 1)
        Next
    End Sub
    Public Overrides Sub HandleInput()
        ' F7 toggles the minimap; F9 to F12 jump offset.X by or to fixed values.
        If KeyPressed(Keys.F7) Then
            If minimapp Then
                minimapp = False
            Else
                minimapp = True
            End If
        End If

        If KeyPressed(Keys.F8) Then
            ' countonscreen is reset so that Update's countonscreen < 10 test passes.
            doim = True
            countonscreen = 0
        End If

        If KeyPressed(Keys.F9) Then
            offset.X -= 2048
        End If

        If KeyPressed(Keys.F10) Then
            offset.X += 2048
        End If

        If KeyPressed(Keys.F11) Then
            offset.X = 960
        End If

        If KeyPressed(Keys.F12) Then
            offset.X = 960 * 3
        End If

        ' All steering, Enter, Tab and firing are ignored while freeze is set.
        If freeze = False Then
            If KeyDown(Keys.Up) Or KeyDown(Keys.W) Then
                vvel += 1
                dir = 0

                ' Fuel is charged once per held key per call, so a diagonal costs twice.
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If KeyDown(Keys.Left) Or KeyDown(Keys.A) Then
                hvel -= 1
                dir = 1

                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If KeyDown(Keys.Down) Or KeyDown(Keys.S) Then
                vvel -= 1
                dir = 2

                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If KeyDown(Keys.Right) Or KeyDown(Keys.D) Then
                hvel += 1
                dir = 3

                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            ' blazin clears only when none of the eight keys is held; any held key also clears
            ' paused, so flight resumes.
            If KeyDown(Keys.Up) = False And KeyDown(Keys.Down) = False And KeyDown(Keys.Left) = False And KeyDown(Keys.Right) = False And KeyDown(Keys.W) = False And KeyDown(Keys.S) = False And KeyDown(Keys.A) = False And KeyDown(Keys.D) = False Then
                blazin = False

            Else

                paused = False
                blazin = True
            End If

            If KeyPressed(Keys.Enter) Then
                ' Acts only if the previous Update found a body at the screen centre. It stores
                ' the offset, selects the star at index 0, freezes flight and opens the menu for
                ' PCInfo.Body.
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

            If KeyPressed(Keys.Tab) Then
                If letstop Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If

            ' The direction comes from the sign of each velocity, with Y negated so that moving up
            ' fires up the screen. For example, hvel 3 and vvel -1 give (10, 10).
            If KeyPressed(Keys.Y) And PlayerSettings.Missile > 0 Then
                For i As Integer = 0 To missilea.Length - 1
                    If missilea(i).goin = False Then
                        Dim po As New Point(0, 0)
                        If hvel > 0 Then
                            po.X = 10
                        End If
                        If hvel < 0 Then
                            po.X = -10
                        End If
                        If vvel > 0 Then
                            po.Y = -10
                        End If
                        If vvel < 0 Then
                            po.Y = 10
                        End If
                        missilea(i).dir = po

                        ' With both velocities at zero, the loop exits without firing, so no
                        ' missile is spent.
                        If missilea(i).dir.X = 0 And missilea(i).dir.Y = 0 Then
                            Exit For
                        End If

                        ' Angle of the direction vector plus the fixed 1.6; the missile starts at
                        ' the screen centre.
                        missilea(i).rot = Math.Atan2(missilea(i).dir.Y, missilea(i).dir.X) + 1.6
                        missilea(i).loc = New Point(GameSize.X / 2, GameSize.Y / 2)
                        missilea(i).goin = True
                        PlayerSettings.Missile -= 1


                        ' Only the first free slot fires; if every slot is in flight, nothing
                        ' happens.
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    Public Overrides Sub Update()

        ' Fast-forward: each Update spins every body and advances its orbit by Speed*2000. Among
        ' the first ten bodies, it counts those with Drawpt.Y inside -400 to 1500, stopping once
        ' all ten count. Drawpt is refreshed by LOGIC_SCRN in the ticks below.
        If doim = True And countonscreen < 10 Then
            countonscreen = 0
            For i As Integer = 0 To DataBase.CB_SunSS.Length - 1
                If i < 10 Then
                    If DataBase.CB_SunSS(i).Drawpt.Y < 1500 And DataBase.CB_SunSS(i).Drawpt.Y > -400 Then
                        countonscreen += 1
                    End If
                End If
                DataBase.CB_SunSS(i).Rotation += DataBase.CB_SunSS(i).RotationSpeed
                DataBase.CB_SunSS(i).orbit += DataBase.CB_SunSS(i).Speed * 2000
            Next

            If countonscreen >= 10 Then
                doim = False
            End If
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' Zoom tick: refreshes every body, then points each child (parint > 0) at its parent's
        ' StartPOS minus offset. Index 0 is never given a Parent.
        If AniTime > 50 And scene = True Then
            AniTime = 0
            For i As Integer = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(i).LOGIC_SCRN()
                If i > 0 And DataBase.CB_SunSS(i).parint > 0 Then
                    DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.Y - offset.Y)
                End If
            Next

            ' For example, offsetRAW (100, -50) at scale 3 gives offset (300, -150); the tick
            ' after scale reaches 4 ends the zoom and unfreezes input.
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

        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)
        ' Flight tick; it runs only after the zoom and while not paused.
        If AniTime > 10 And paused = False And scene = False Then
            AniTime = 0

            ' X steps by 1 per tick: at 255 it turns down, and at 220 it turns back up, so the
            ' glow pulses between 220 and 255.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            Else
                If brightness.X <= 220 Then
                    brightness.Y = 0
                End If
            End If
            For i As Integer = 0 To missilea.Length - 1
                ' AI runs for missiles in flight and for those whose dooe is False.
                If missilea(i).dooe = False Or missilea(i).goin = True Then
                    missilea(i).AI()
                End If
            Next

            ' aminate cycles through 0 to 19; fade gains 0.005 per tick and wraps to 0.6 after
            ' about 40 ticks.
            aminate += 1
            fade += 0.005F
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8F Then
                fade = 0.6F
            End If

            ' offset is an integer Point, so each sum with a Single velocity is rounded on
            ' assignment; for example, 10 + 0.5 becomes 10 under VB's round-half-to-even.
            offset.Y += vvel
            offset.X -= hvel

            ' Keys change velocity in whole steps and decay removes 0.5, so velocity stays a
            ' multiple of 0.5 and settles exactly at zero.
            If vvel > 0 Then
                vvel -= 0.5
            Else
                If vvel < 0 Then
                    vvel += 0.5
                End If
            End If

            If hvel > 0 Then
                hvel -= 0.5
            Else
                If hvel < 0 Then
                    hvel += 0.5
                End If
            End If

            ' Runs a second refresh after offset moves, so each child's Parent tracks the new
            ' camera position.
            For i As Integer = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(i).LOGIC_SCRN()
                If i > 0 And DataBase.CB_SunSS(i).parint > 0 Then
                    DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.X - offset.X, DataBase.CB_SunSS(DataBase.CB_SunSS(i).parint).StartPOS.Y - offset.Y)
                End If
            Next



        End If

        ' Reset each Update, so Enter sees a body only while one covers the screen centre. When
        ' several match, the highest index wins, because later matches overwrite earlier ones.
        PCInfo.BodyName = "None"
        For i As Integer = 0 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(i).Drawable = True Then
                If i <> 0 Then
                    ' The box is Drawpt plus or minus half of DrawSz; for example, Drawpt (640,
                    ' 360) with DrawSz (60, 40) spans 610 to 670 by 340 to 380.
                    Dim x1 As Integer = DataBase.CB_SunSS(i).Drawpt.X - DataBase.CB_SunSS(i).DrawSz.X / 2
                    Dim x2 As Integer = DataBase.CB_SunSS(i).Drawpt.X + DataBase.CB_SunSS(i).DrawSz.X / 2
                    Dim y1 As Integer = DataBase.CB_SunSS(i).Drawpt.Y - DataBase.CB_SunSS(i).DrawSz.Y / 2
                    Dim y2 As Integer = DataBase.CB_SunSS(i).Drawpt.Y + DataBase.CB_SunSS(i).DrawSz.Y / 2
                    If x1 < (GameSize.X / 2) And x2 > (GameSize.X / 2) Then
                        If y1 < (GameSize.Y / 2) And y2 > (GameSize.Y / 2) Then
                            PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                            ' Prompt is 2 for an orbiting body and 1 for the central body.
                            Prompt = 2
                            If letstop Then
                                paused = True
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                            PCInfo.Body = i

                        End If
                    End If
                Else
                    ' The same box Draw uses for body 0; for example, at scale 4 with offset (0,
                    ' 0), x runs from 540 to 740.
                    Dim x1 As Integer = offset.X + 640 - 25 * scale
                    Dim x2 As Integer = offset.X + 640 - 25 * scale + (50 * scale)
                    Dim y1 As Integer = offset.Y + 360 - 25 * scale
                    Dim y2 As Integer = offset.Y + 360 - 25 * scale + (50 * scale)
                    If x1 < (GameSize.X / 2) And x2 > (GameSize.X / 2) Then
                        If y1 < (GameSize.Y / 2) And y2 > (GameSize.Y / 2) Then
                            PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                            Prompt = 1
                            If letstop Then
                                paused = True
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                            PCInfo.Body = i

                        End If
                    End If

                End If
            End If
        Next

        ' Runs every Update, not per tick. Past 49950, the velocity is forced to 5 in the
        ' direction that pulls offset back. Past 49800, it is pushed back by 10.
        If Math.Abs(offset.X) > 49950 Then
            If offset.X > 0 Then
                hvel = 5
            Else
                hvel = -5
            End If
        Else
            If Math.Abs(offset.X) > 49800 Then
                If offset.X > 0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If
        End If

        ' Same edge handling for Y; because offset.Y adds vvel, the signs are reversed from X.
        If Math.Abs(offset.Y) > 49950 Then
            If offset.Y > 0 Then
                vvel = -5
            Else
                vvel = 5
            End If
        Else
            If Math.Abs(offset.Y) > 49800 Then
                If offset.Y > 0 Then
                    vvel -= 5
                Else
                    vvel -= -10
                End If

            End If
        End If

        ' The warning begins well inside the 49800 push-back zone.
        If (Math.Abs(offset.Y) > 43000) Or (Math.Abs(offset.X) > 43000) Then
            outofb = True
        Else
            outofb = False
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Immediate mode draws sprites in call order; point sampling keeps scaled sprite pixels
        ' sharp.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)


        For i As Integer = 0 To sters.Length - 1
            ' The test fails only when GetRandom returns 0, so a star now and then flickers grey.
            If GetRandom(0, 1000) > 0 Then
                SpriteBatch.Draw(Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                SpriteBatch.Draw(Null, sters(i), New Rectangle(0, 0, 1, 1), Color.DarkGray)
            End If
        Next

        ' The central body is drawn twice on the same rectangle: first tinted with its Colour,
        ' then with a grey overlay whose level and alpha follow brightness.
        SpriteBatch.Draw(SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(129, 333, 62, 62), DataBase.CB_SunSS(0).Colour)

        ' Maps the 220 to 255 brightness range to alpha of roughly 130 to 255; for example,
        ' 220^1.2 is about 647, and 647 - 517 = 130.
        Dim op As Integer = Math.Pow(brightness.X, 1.2) - 517

        SpriteBatch.Draw(SS, New Rectangle(offset.X + 640 - 25 * scale, offset.Y + 360 - 25 * scale, 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, op))

        ' Bodies 1 to 10 each use their own source region of SS, shifted by slide, which stays 0
        ' in this class. The rest share one 21x18 region tinted by Colour and pivoted at its
        ' centre.
        For i As Integer = 1 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(i).Drawable = True Then
                Select Case i
                    Case 1
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 2
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 3
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(1 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 4
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 5
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 6
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(158 + slide, 195, 59, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 7
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(148 + slide, 296, 31, 35), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 8
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 9
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 216, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case 10
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0)
                    Case Else
                        SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(i).Colour, DataBase.CB_SunSS(i).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                End Select

            End If
        Next

        ' A dark band slides in from the edge as offset.X nears ±50000; for Y, the band appears
        ' past 49000.
        If offset.X > 48000 Then
            SpriteBatch.Draw(Null, New Rectangle(offset.X - 50000 + 640, 0, -800, 2000), New Color(10, 10, 10))
        Else
            If offset.X < -48000 Then
                SpriteBatch.Draw(Null, New Rectangle(offset.X + 50000 + 640, 0, 800, 720), New Color(10, 10, 10))
            End If
        End If
        If offset.Y > 49000 Then
            SpriteBatch.Draw(Null, New Rectangle(0, offset.Y - 50000 + 360, 1280, -800), New Color(10, 10, 10))
        Else
            If offset.Y < -49000 Then
                SpriteBatch.Draw(Null, New Rectangle(0, offset.Y + 50000 + 360, 1280, 800), New Color(10, 10, 10))
            End If
        End If

        If outofb = True Then
            ' The red box is sized to the longer text line; its alpha follows fade, so the warning
            ' pulses.
            SpriteBatch.Draw(Null, New Rectangle(638 - Arial_16.MeasureString("Going Out Of Range").X / 2, 200, Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
            SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(639.5 - Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(640 - Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            SpriteBatch.DrawString(Arial_16, "Going Out Of Range", New Vector2(640 - Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)
        End If

        ' The minimap panel sits at the lower right, with bodies placed relative to the fixed
        ' player marker at (1171, 661).
        If minimapp = True Then

            '///////////////////////////////////////////////////////////////////////////////////////////////////////// BACKGROUND
            SpriteBatch.Draw(Null, New Rectangle(1070, 600, 210, 120), Color.White)

            ' Repeats the centre test's result as a prompt for Enter.
            If PCInfo.BodyName <> "None" Then
                SpriteBatch.DrawString(OCRAEXT8, PCInfo.BodyName + " - Press Enter.", New Vector2(1072, 601), Color.Black)
            End If
            SpriteBatch.Draw(Null, New Rectangle(1075, 615, 200, 100), Color.Black)

            '///////////////////////////////////////////////////////////////////////////////////////////////////////// PLANETS
            For i As Integer = 0 To 9
                ' Only bodies 0 to 9 and 91 appear, so CB_SunSS needs at least 92 entries while
                ' the minimap is on.
                If DataBase.CB_SunSS(i).Showing = True Then
                    If i = 0 Then
                        ' The central body uses a larger source dot than the others.
                        SpriteBatch.Draw(SS, New Rectangle(1172 + DataBase.CB_SunSS(i).MiniMap.X, 662 + DataBase.CB_SunSS(i).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(i).Colour)
                    Else
                        SpriteBatch.Draw(SS, New Rectangle(1172 + DataBase.CB_SunSS(i).MiniMap.X, 662 + DataBase.CB_SunSS(i).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(i).Colour)
                    End If
                End If
            Next

            If DataBase.CB_SunSS(91).Showing = True Then
                SpriteBatch.Draw(SS, New Rectangle(1172 + DataBase.CB_SunSS(91).MiniMap.X, 662 + DataBase.CB_SunSS(91).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour)
            End If
            '///////////////////////////////////////////////////////////////////////////////////////////////////////// PLAYER
            SpriteBatch.Draw(SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)


            '///////////////////////////////////////////////////////////////////////////////////////////////////////// MenuBar
            SpriteBatch.Draw(Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87F)

        End If
        ' Closes the single batch opened at the start of Draw.
        SpriteBatch.End()
    End Sub
End Class
End Namespace

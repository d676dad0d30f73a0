' Runs a scrollable, zoomable star-system view. A ship sprite stays fixed at the screen centre
' while every body moves by a shared pixel offset. On its first ticks, Update plays an intro that
' raises the zoom from its starting value up to 30 and ignores input until it finishes. After the
' intro, HandleInput turns keys into offset changes, zoom steps and velocity. Update moves the
' offset, refreshes every body through LOGIC_SUN, re-anchors satellite groups to their parent
' bodies, and finds the body under the screen centre. Draw then renders the bodies, the ship, a
' minimap, an HP bar and the selection prompt from that shared state.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class αCentauriBSS : Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last logic tick; it is reset to 0 whenever a tick runs, so
    ''' the intro and free-flight stages step at fixed intervals.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim limit As Integer
    Private paused As Boolean = False
    ''' <summary>
    ''' Shared count of trailing CB_SunSS entries that Draw leaves out; 0 draws up to the last
    ''' index.
    ''' </summary>
    Public Shared limiter As Integer
    ''' <summary>
    ''' Shared zoom factor. It starts at 1 and the intro raises it to 30; the O and P keys later
    ''' change it by 1, never below 1.
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Shared screen shift in pixels, added to every on-screen position. WASD moves it by scale
    ''' pixels per frame, arrow-key velocity moves it directly, and Update keeps each axis within
    ''' ±50000.
    ''' </summary>
    Public Shared offset As Point = New Point(0, 0)
    ''' <summary>
    ''' WASD travel counted in unzoomed units (±1 per frame). Every zoom change rebuilds offset as
    ''' offsetRAW * scale, so this is the zoom-independent part of the position.
    ''' </summary>
    Public Shared offsetRAW As Point = New Point(0, 0)
    ''' <summary>
    ''' While True, HandleInput ignores every key. The intro releases it when it ends, and pressing
    ''' Enter on a selected body sets it again.
    ''' </summary>
    Public Shared freeze As Boolean = False
    Dim mt As Integer = 0
    ''' <summary>
    ''' Auto Cling flag, toggled by Tab; while set, Update pauses motion whenever a body sits under
    ''' the screen centre.
    ''' </summary>
    Dim letstop As Boolean = False
    ''' <summary>
    ''' True while any arrow key is held; Draw uses it to choose the thrusting ship frames over the
    ''' idle ones.
    ''' </summary>
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Ship facing used by Draw: 0 up, 1 left, 2 down, 3 right, set by the last arrow key checked.
    ''' </summary>
    Dim dir As Integer = 0
    ''' <summary>
    ''' Drift velocities in pixels per tick: each held arrow key adds 1 per frame, and every
    ''' free-flight tick moves them 0.5 back toward zero.
    ''' </summary>
    Dim vvel, hvel As Single

    ''' <summary>
    ''' Frame counter cycling 0 to 19; Draw shows one thrust frame above 10 and the other at 10 or
    ''' below.
    ''' </summary>
    Dim aminate As Integer = 0
    ''' <summary>
    ''' Shared flag for the zoom-in intro. It starts True and becomes False once scale reaches 30,
    ''' and a new instance does not reset it.
    ''' </summary>
    Public Shared scene As Boolean = True

    Dim Prompt As Integer = 0
    Dim slide As Integer = 0

    Dim HP As Integer = 100

    ''' <summary>
    ''' X is the sun glow intensity, swinging between 220 and 255; Y is the direction flag (1
    ''' falling, 0 rising).
    ''' </summary>
    Dim brightness As New Point(255, 0)

    Public Sub New()
        Name = "SunSS"
        State = ScreenState.Active
        ' Maps the Persistence setting 0 to 3 onto limit; any other value leaves limit at 0.
        Select Case Settins.Persistence
            Case 0 : limit = 1000
            Case 1 : limit = 2500
            Case 2 : limit = 3000
            Case 3 : limit = 5000
        End Select
        Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' All controls are skipped while freeze is set, so nothing here runs during the intro or while
    ''' the body menu is open.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Not freeze Then
            ' WASD shifts the view by scale pixels while keeping offsetRAW in step, so a later
            ' zoom change keeps the same spot. W raises offset.Y, which moves drawn bodies down
            ' the screen.
            If Input.KeyDown(Keys.W) Then : offset.Y += scale : offsetRAW.Y += 1 : paused = False
            End If

            If Input.KeyDown(Keys.A) Then : offset.X += scale : offsetRAW.X += 1 : paused = False
            End If

            If Input.KeyDown(Keys.S) Then : offset.Y -= scale : offsetRAW.Y -= 1 : paused = False
            End If

            If Input.KeyDown(Keys.D) Then : offset.X -= scale : offsetRAW.X -= 1 : paused = False
            End If
            ' Space toggles pause. Any WASD, zoom or arrow input below clears the pause again, so
            ' pause lasts only while no movement key is touched.
            If Input.KeyPressed(Keys.Space) Then
                If paused Then : paused = False
                Else : paused = True
                End If
            End If
            ' A single press of O or P zooms out or in by one step and rescales offset from
            ' offsetRAW. For example, offsetRAW (3,-2) at new scale 5 gives offset (15,-10).
            If Input.KeyPressed(Keys.O) And scale > 1 Then : scale -= 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False

            End If
            If Input.KeyPressed(Keys.P) Then : scale += 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False

            End If
            ' With Left Shift held, O and P are read as held keys, so the zoom changes by one step
            ' every frame instead of once per press.
            If Input.KeyDown(Keys.LeftShift) Then
                If Input.KeyDown(Keys.O) And scale > 1 Then : scale -= 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False
                End If
                If Input.KeyDown(Keys.P) Then : scale += 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False
                End If
            End If
            ' Arrow keys add velocity instead of moving offset directly; Update applies and damps
            ' it. Only WASD updates offsetRAW, so a later zoom rebuilds offset from the WASD total
            ' alone.
            If Input.KeyDown(Keys.Up) Then : vvel += 1 : dir = 0

            End If
            If Input.KeyDown(Keys.Left) Then
                hvel -= 1
                dir = 1
            End If
            If Input.KeyDown(Keys.Down) Then : vvel -= 1 : dir = 2

            End If
            If Input.KeyDown(Keys.Right) Then : hvel += 1 : dir = 3

            End If
            ' blazin and the unpause depend only on whether any arrow key is down; releasing all
            ' four shows the idle sprite without stopping the drift still in vvel and hvel.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) Then : blazin = False
            Else : paused = False : blazin = True

            End If
            ' Enter acts only when the last Update found a body under the centre. It saves the
            ' view offset and the chosen body's type, then opens CelestialBodyMenu on top of this
            ' screen with input frozen.
            If Input.KeyPressed(Keys.Enter) Then
                If Not PCInfo.BodyName = "None" Then
                    paused = True : freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "Sun"
                    PCInfo.POS_GM = New Point(635, 355)
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                End If
            End If

            If Input.KeyPressed(Keys.Tab) Then
                If letstop Then : letstop = False : Else : letstop = True

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs in up to two timed stages and then checks the selection every frame. During the intro,
    ''' each tick (more than 50 ms) zooms in one step. After the intro, each tick (more than 10 ms,
    ''' when not paused) moves by velocity and animates.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro tick: every body runs LOGIC_SUN, the satellite anchors are recomputed, and then
        ' scale grows by one. The intro therefore ends when a tick finds scale already at 30,
        ' which sets scene False and lifts freeze.
        If AniTime > 50 And scene Then
            AniTime = 0
            ' The Parent anchors are assigned after this LOGIC_SUN pass, so any body that reads
            ' Parent during the pass gets the value set on the previous tick.
            With DataBase.CB_SunSS
                For i As Integer = 0 To .Length - 1
                    DataBase.CB_SunSS(i).LOGIC_SUN()
                Next

            End With
            ' Body 10 is anchored to body 3's StartPOS minus offset, and bodies 11 and 12 to body
            ' 4's in the same way, without size correction.
            DataBase.CB_SunSS(10).Parent = New Point(DataBase.CB_SunSS(3).StartPOS.X - offset.X, DataBase.CB_SunSS(3).StartPOS.Y - offset.Y)

            For i As Integer = 11 To 12
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(4).StartPOS.X - offset.X, DataBase.CB_SunSS(4).StartPOS.Y - offset.Y)

            Next

            ' For parents 5 to 8, the anchor is also moved back by half the parent's Size times
            ' scale. The groups are 13 to 21 under 5, 22 to 46 under 6, 47 to 74 under 7 and 75 to
            ' 89 under 8, and body 90 sits under 9 without that correction.
            For i As Integer = 13 To 21
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(5).StartPOS.X - DataBase.CB_SunSS(5).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(5).StartPOS.Y - DataBase.CB_SunSS(5).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 22 To 46
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(6).StartPOS.X - DataBase.CB_SunSS(6).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(6).StartPOS.Y - DataBase.CB_SunSS(6).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 47 To 74
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(7).StartPOS.X - DataBase.CB_SunSS(7).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(7).StartPOS.Y - DataBase.CB_SunSS(7).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 75 To 89
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(8).StartPOS.X - DataBase.CB_SunSS(8).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(8).StartPOS.Y - DataBase.CB_SunSS(8).Size.Y * scale / 2 - offset.Y)

            Next
            DataBase.CB_SunSS(90).Parent = New Point(DataBase.CB_SunSS(9).StartPOS.X - offset.X, DataBase.CB_SunSS(9).StartPOS.Y - offset.Y)
            ' Each intro tick rebuilds offset from offsetRAW at the new scale and clears pause, so
            ' the view zooms about the WASD position.
            If scale < 30 Then : scale += 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False

            Else : scene = False : freeze = False

            End If


        End If
        ' Free-flight tick. It runs only after the intro and while not paused, and it shares
        ' AniTime with the intro stage, which has already stopped.
        If AniTime > 10 And Not paused And Not scene Then
            AniTime = 0
            ' The glow moves by 1 per tick: from 255 it falls to 220, then rises back to 255.
            ' brightness.Y changes only when X crosses a limit.
            If brightness.Y = 1 Then : brightness.X -= 1
            Else : brightness.X += 1

            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0

            End If
            aminate += 1
            If aminate = 20 Then : aminate = 0

            End If


            ' Point fields are Integer, so the Single velocities are rounded into whole pixels
            ' here. Up adds to offset.Y, and Right subtracts from offset.X because the world moves
            ' opposite to the ship.
            offset.Y += vvel
            offset.X -= hvel
            ' Damping of 0.5 per tick toward zero. Because held keys add whole units and damping
            ' removes halves, velocities land exactly on 0 rather than swinging past it.
            If vvel > 0 Then : vvel -= 0.5
            ElseIf vvel < 0 Then : vvel += 0.5

            End If
            If hvel > 0 Then : hvel -= 0.5
            ElseIf hvel < 0 Then : hvel += 0.5

            End If
            With DataBase.CB_SunSS
                For i As Integer = 0 To .Length - 1
                    DataBase.CB_SunSS(i).LOGIC_SUN()
                Next

            End With
            DataBase.CB_SunSS(10).Parent = New Point(DataBase.CB_SunSS(3).StartPOS.X - offset.X, DataBase.CB_SunSS(3).StartPOS.Y - offset.Y)

            For i As Integer = 11 To 12
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(4).StartPOS.X - offset.X, DataBase.CB_SunSS(4).StartPOS.Y - offset.Y)

            Next

            For i As Integer = 13 To 21
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(5).StartPOS.X - DataBase.CB_SunSS(5).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(5).StartPOS.Y - DataBase.CB_SunSS(5).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 22 To 46
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(6).StartPOS.X - DataBase.CB_SunSS(6).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(6).StartPOS.Y - DataBase.CB_SunSS(6).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 47 To 74
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(7).StartPOS.X - DataBase.CB_SunSS(7).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(7).StartPOS.Y - DataBase.CB_SunSS(7).Size.Y * scale / 2 - offset.Y)

            Next

            For i As Integer = 75 To 89
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(8).StartPOS.X - DataBase.CB_SunSS(8).Size.X * scale / 2 - offset.X, DataBase.CB_SunSS(8).StartPOS.Y - DataBase.CB_SunSS(8).Size.Y * scale / 2 - offset.Y)

            Next
            DataBase.CB_SunSS(90).Parent = New Point(DataBase.CB_SunSS(9).StartPOS.X - offset.X, DataBase.CB_SunSS(9).StartPOS.Y - offset.Y)

        End If
        ' Selection is rebuilt every frame: the name is cleared, then set again by any drawable
        ' body whose box contains the screen centre. The highest matching index wins, since later
        ' matches overwrite earlier ones.
        PCInfo.BodyName = "None"
        For i = 0 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(i).Drawable Then
                If Not i = 0 Then
                    ' Drawpt is treated as the box centre, with DrawSz as its full size. A body at
                    ' Drawpt (600,300) with DrawSz (40,40) spans 580 to 620 and 280 to 320.
                    Dim x1 As Integer = DataBase.CB_SunSS(i).Drawpt.X - DataBase.CB_SunSS(i).DrawSz.X / 2
                    Dim x2 As Integer = DataBase.CB_SunSS(i).Drawpt.X + DataBase.CB_SunSS(i).DrawSz.X / 2
                    Dim y1 As Integer = DataBase.CB_SunSS(i).Drawpt.Y - DataBase.CB_SunSS(i).DrawSz.Y / 2
                    Dim y2 As Integer = DataBase.CB_SunSS(i).Drawpt.Y + DataBase.CB_SunSS(i).DrawSz.Y / 2
                    ' The inequalities are strict, so a box edge lying exactly on the centre line
                    ' does not count as a hit.
                    If x1 < (Globals.GameSize.X / 2) And x2 > (Globals.GameSize.X / 2) Then
                        If y1 < (Globals.GameSize.Y / 2) And y2 > (Globals.GameSize.Y / 2) Then
                            PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                            Prompt = 2
                            If letstop Then : paused = True
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                            PCInfo.Body = i
                        End If
                    End If
                Else
                    ' Body 0 is tested against the same 50*scale square that Draw uses for the
                    ' sun, centred at offset plus (640,360). At scale 2 and offset (0,0), it spans
                    ' 590 to 690 and 310 to 410.
                    Dim x1 As Integer = offset.X + 640 - (25 * scale)
                    Dim x2 As Integer = offset.X + 640 - (25 * scale) + (50 * scale)
                    Dim y1 As Integer = offset.Y + 360 - (25 * scale)
                    Dim y2 As Integer = offset.Y + 360 - (25 * scale) + (50 * scale)
                    If x1 < (Globals.GameSize.X / 2) And x2 > (Globals.GameSize.X / 2) Then
                        If y1 < (Globals.GameSize.Y / 2) And y2 > (Globals.GameSize.Y / 2) Then
                            PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                            Prompt = 1
                            If letstop Then : paused = True
                            End If
                            CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                            PCInfo.Body = i
                        End If
                    End If
                End If
            End If
        Next
        ' Each axis is clamped to ±50000 independently, and only that axis's velocity is zeroed,
        ' so drift on the other axis continues.
        If Math.Abs(offset.X) > 50000 Then
            hvel = 0
            If offset.X > 0 Then
                offset.X = 50000
            Else
                offset.X = -50000
            End If
        End If

        If Math.Abs(offset.Y) > 50000 Then
            vvel = 0
            If offset.Y > 0 Then
                offset.Y = 50000
            Else
                offset.Y = -50000
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws in order: the sun, the other bodies, the crosshair, the ship, the info panel, the
    ''' minimap, the HP bar and the Auto Cling label. Immediate sorting with PointClamp keeps the
    ''' scaled pixel art sharp, and later draws cover earlier ones.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Sun base layer: a 50*scale square centred on offset plus (640,360), tinted yellow.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(32, 30, 31, 31), Color.Yellow)

        ' Glow alpha from the brightness swing. At 255, 255^1.2 is about 772, giving 255; at 220,
        ' 220^1.2 is about 647, giving about 130.
        Dim op As Integer = brightness.X ^ 1.2 - 517

        ' The glow layer is drawn over the same square, with grey level brightness.X and the alpha
        ' computed above, so it pulses with the swing.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, op))
        ' Index 0 is left out because the sun is drawn above; the loop ends limiter entries before
        ' the last.
        For i = 1 To DataBase.CB_SunSS.Length - 1 - limiter
            If DataBase.CB_SunSS(i).Drawable Then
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
                    ' Bodies past index 10 share one 21x18 sprite, tinted by their Colour and
                    ' rotated about its centre (10.5,9).
                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(i).Colour, DataBase.CB_SunSS(i).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0.0F)

                End Select

            End If
        Next
        ' Red crosshair, 14 pixels wide, centred on the screen; this centre point is the one
        ' Update uses for selection.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        ' Ship drawn at four times its source size and centred by subtracting twice the source
        ' size. The left and down facings reuse the right and up frames with a flip.
        If blazin Then
            Select Case dir
                Case 0
                    If aminate > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (10.5 * 2), 9 * 4, 10.5 * 4), New Rectangle(148, 108, 18, 21), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (11 * 2), 9 * 4, 11 * 4), New Rectangle(167, 108, 18, 22), Color.White)
                    End If
                Case 1
                    If aminate > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 10.5 * 2, Globals.GameSize.Y / 2 - 9 * 2, 10.5 * 4, 9 * 4), New Rectangle(198, 294, 21, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 11 * 2, Globals.GameSize.Y / 2 - 9 * 2, 11 * 4, 9 * 4), New Rectangle(197, 313, 22, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    End If
                Case 2
                    If aminate > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (10.5 * 2), 9 * 4, 10.5 * 4), New Rectangle(148, 108, 18, 21), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (11 * 2), 9 * 4, 11 * 4), New Rectangle(167, 108, 18, 22), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                    End If
                Case 3
                    If aminate > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 10.5 * 2, Globals.GameSize.Y / 2 - 9 * 2, 10.5 * 4, 9 * 4), New Rectangle(198, 294, 21, 18), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 11 * 2, Globals.GameSize.Y / 2 - 9 * 2, 11 * 4, 9 * 4), New Rectangle(197, 313, 22, 18), Color.White)
                    End If
            End Select
        Else
            ' Idle frames use the same facing rules as the thrust frames, but with a single pose
            ' each.
            Select Case dir
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (10 * 2), 9 * 4, 10 * 4), New Rectangle(129, 108, 18, 20), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 10 * 2, Globals.GameSize.Y / 2 - 9 * 2, 10 * 4, 9 * 4), New Rectangle(199, 275, 20, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 9 * 2, Globals.GameSize.Y / 2 - (10 * 2), 9 * 4, 10 * 4), New Rectangle(129, 108, 18, 20), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 10 * 2, Globals.GameSize.Y / 2 - 9 * 2, 10 * 4, 9 * 4), New Rectangle(199, 275, 20, 18), Color.White)
            End Select
        End If
        ' Info panel: a white 210x120 box whose top strip holds the prompt, then a black 200x100
        ' inner box used as the minimap.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1070, 600, 210, 120), Color.White)
        If Not PCInfo.BodyName = "None" Then
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName & " - Press Enter.", New Vector2(1072, 601), Color.Black)

        End If
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1075, 615, 200, 100), Color.Black)

        ' Minimap markers for bodies 0 to 9 and body 91, each placed at 1172 plus its MiniMap
        ' coordinates when Showing is set. The sun uses a different source patch.
        For j As Integer = 0 To 9
            If DataBase.CB_SunSS(j).Showing Then
                If j = 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(j).MiniMap.X, 662 + DataBase.CB_SunSS(j).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(j).Colour)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(j).MiniMap.X, 662 + DataBase.CB_SunSS(j).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(j).Colour)
                End If
            End If

        Next
        If DataBase.CB_SunSS(91).Showing Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_SunSS(91).MiniMap.X, 662 + DataBase.CB_SunSS(91).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour)
        End If
        ' Player marker, drawn last so it sits over the body markers, near the centre of the black
        ' minimap box.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)

        ' Draws HP+1 bars 5 pixels wide from x=28, with the colour fading from green to red. At HP
        ' 100 the colour is (0,200,0); at 50 it is (100,100,0).
        For j As Integer = 0 To HP
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(28 + (j * 5), 24, 5, 20), New Rectangle(183, 1, 1, 5), New Color(200 - HP * 2, HP * 2, 0))
        Next
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
        ' Joining a Boolean to a string gives "True" or "False", shown on a semi-transparent black
        ' strip.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)
        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

' Runs a star-system map screen in which the ship sprite stays at the screen centre and the system
' is panned and zoomed around it. HandleInput turns WASD into direct panning, arrow keys into
' velocity, O/P into zoom steps and Enter into opening a menu for the centred body. Update first
' plays a zoom-in intro, then applies and decays velocity, pulses the star glow, hit-tests bodies
' against the screen centre to fill PCInfo, and clamps the pan. Draw renders the star, bodies,
' ship, minimap, health bar and the Auto Cling label. Enter in HandleInput acts on the
' PCInfo.BodyName that Update last set.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class ProximaCentauriSS
    Inherits BaseScreen
    ''' <summary>
    ''' Zoom factor in screen pixels per raw pan step; after a zoom change offset is rebuilt as
    ''' offsetRAW * scale, e.g. raw (3,-2) at scale 30 gives (90,-60).
    ''' </summary>
    Public Shared scale As Integer = 1
    ''' <summary>
    ''' Subtracted from the upper bound of Draw's body loop, so raising it leaves the
    ''' highest-indexed bodies undrawn.
    ''' </summary>
    Public Shared limiter As Integer
    ''' <summary>
    ''' Pixel pan applied to the star's position; Update clamps each axis to plus or minus 50000.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Counts WASD steps regardless of zoom so offset can be rebuilt when scale changes; velocity
    ''' drift changes only offset, so a zoom after drifting snaps the view back to offsetRAW *
    ''' scale.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' While True, HandleInput ignores every key; Enter sets it and the end of the intro zoom
    ''' clears it.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True during the intro, when Update raises scale by one per tick until 30.
    ''' </summary>
    Public Shared scene As Boolean = True
    ''' <summary>
    ''' Milliseconds accumulated since the last tick, shared by the intro and the animation tick.
    ''' </summary>
    Private AniTime As Double = 0
    Private limit As Integer
    ''' <summary>
    ''' When True, the animation tick in Update is skipped, so velocity, glow and flame frames stop.
    ''' </summary>
    Private paused As Boolean = False
    Private mt As Integer = 0
    ''' <summary>
    ''' Auto Cling toggle: when True, centring over any body pauses the screen.
    ''' </summary>
    Private letstop As Boolean = False
    ''' <summary>
    ''' True while any arrow key is held; Draw then shows the flame frames instead of the idle ship.
    ''' </summary>
    Private blazin As Boolean = False
    ''' <summary>
    ''' Facing: 0 up, 1 left, 2 down, 3 right; with several arrows held the last one checked wins,
    ''' so Up plus Right gives 3.
    ''' </summary>
    Private dir As Integer = 0
    ''' <summary>
    ''' Velocities in pixels per tick; each frame an arrow is held adds 1, and each tick decays them
    ''' by 0.5 toward zero.
    ''' </summary>
    Private vvel As Single
    Private hvel As Single
    ''' <summary>
    ''' Frame counter that wraps from 20 to 0; values above 10 select the first flame frame.
    ''' </summary>
    Private aminate As Integer = 0
    ''' <summary>
    ''' Update writes 1 when the star is centred and 2 for any other body.
    ''' </summary>
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    ''' <summary>
    ''' Drives the health bar in Draw, which draws HP + 1 segments.
    ''' </summary>
    Private HP As Integer = 100
    ''' <summary>
    ''' X is the glow level, swinging between 220 and 255; Y is the direction flag, 1 meaning
    ''' falling.
    ''' </summary>
    Private brightness As New Point(250, 0)
    Sub New()
        Name = "ProximaCentauriSS"
        State = ScreenState.Active
        ' The body table must be loaded before Update and Draw index into it.
        DataBase.Load__ProximaCentauriSS()
    End Sub
    Overrides Sub HandleInput()
        If freeze = False Then
            ' Panning moves the system opposite to the key, each held frame shifting by scale
            ' pixels and one raw step.
            If Input.KeyDown(Keys.W) Then
                offset.Y += scale
                offsetRAW.Y += 1
                paused = False
            End If
            If Input.KeyDown(Keys.A) Then
                offset.X += scale
                offsetRAW.X += 1
                paused = False
            End If
            If Input.KeyDown(Keys.S) Then
                offset.Y -= scale
                offsetRAW.Y -= 1
                paused = False
            End If
            If Input.KeyDown(Keys.D) Then
                offset.X -= scale
                offsetRAW.X -= 1
                paused = False
            End If
            If Input.KeyPressed(Keys.Space) Then
                If paused = True Then
                    paused = False
                Else
                    paused = True
                End If
            End If
            ' Zoom out one step, never below 1; rebuilding offset from raw keeps the view
            ' consistent, e.g. raw X 4 going from scale 3 to 2 moves offset.X from 12 to 8.
            If Input.KeyPressed(Keys.O) And scale > 1 Then
                scale -= 1
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            End If
            If Input.KeyPressed(Keys.P) Then
                scale += 1
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            End If
            ' With LeftShift held, O and P repeat every frame while held, on top of the single
            ' steps above.
            If Input.KeyDown(Keys.LeftShift) Then
                If Input.KeyDown(Keys.O) And scale > 1 Then
                    scale -= 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
                If Input.KeyDown(Keys.P) Then
                    scale += 1
                    offset.X = offsetRAW.X * scale
                    offset.Y = offsetRAW.Y * scale
                    paused = False
                End If
            End If
            ' Arrow keys build velocity instead of moving offset directly; Update turns it into
            ' movement.
            If Input.KeyDown(Keys.Up) Then
                vvel += 1
                dir = 0
            End If
            If Input.KeyDown(Keys.Left) Then
                hvel -= 1
                dir = 1
            End If
            If Input.KeyDown(Keys.Down) Then
                vvel -= 1
                dir = 2
            End If
            If Input.KeyDown(Keys.Right) Then
                hvel += 1
                dir = 3
            End If
            If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.Down) Or Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.Right) Then
                paused = False
                blazin = True
            Else
                blazin = False
            End If
            ' Only acts when Update found a centred body; saves the pan and star name to PCInfo,
            ' freezes input and pushes the body menu with that body's type.
            If Input.KeyPressed(Keys.Enter) Then
                If PCInfo.BodyName <> "None" Then
                    paused = True
                    freeze = True

                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "ProximaCentauriSS"

                    Orbit_Menu.type = DataBase.CB_ProximaCentauriSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu())
                End If
            End If
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
        End If
    End Sub
    Overrides Sub Update()
        ' The intro and the animation tick both reset AniTime, so they share this one timer.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro: each tick over 50 ms adds one to scale, so from scale 1 it takes 29 ticks to
        ' reach 30, then input is unfrozen.
        If AniTime > 50 And scene Then
            AniTime = 0
            For i = 0 To DataBase.CB_ProximaCentauriSS.Length - 1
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
        If AniTime > 10 And paused = False And scene = False Then
            AniTime = 0
            ' Ping-pong glow: rises by 1 to 255, then falls by 1 to 220, then rises again.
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
            If aminate = 20 Then
                aminate = 0
            End If
            ' Up thrust makes vvel positive and moves the system down; hvel is subtracted so Right
            ' thrust moves it left; CInt rounds the Single sum to a whole pixel.
            offset.Y = CInt(offset.Y + vvel)
            offset.X = CInt(offset.X - hvel)
            ' Velocity changes in steps of 1 and 0.5, so the decay lands exactly on zero, e.g.
            ' vvel 3 stops after 6 ticks.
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
            For i = 0 To DataBase.CB_ProximaCentauriSS.Length - 1
            Next
        End If
        ' Selection is cleared each frame and rebuilt below; if several drawable bodies contain
        ' the centre, the highest index wins.
        PCInfo.BodyName = "None"
        For i = 0 To DataBase.CB_ProximaCentauriSS.Length - 1
            If DataBase.CB_ProximaCentauriSS(i).Drawable = True Then
                If Not i = 0 Then
                    ' Drawpt is treated as the body's centre, matching the rotation origin used in
                    ' Draw, and the box spans half of DrawSz each way.
                    Dim x0 As Integer = DataBase.CB_ProximaCentauriSS(i).Drawpt.X - (DataBase.CB_ProximaCentauriSS(i).DrawSz.X / 2)
                    Dim x1 As Integer = DataBase.CB_ProximaCentauriSS(i).Drawpt.X + (DataBase.CB_ProximaCentauriSS(i).DrawSz.X / 2)
                    Dim y0 As Integer = DataBase.CB_ProximaCentauriSS(i).Drawpt.Y - (DataBase.CB_ProximaCentauriSS(i).DrawSz.Y / 2)
                    Dim y1 As Integer = DataBase.CB_ProximaCentauriSS(i).Drawpt.Y + (DataBase.CB_ProximaCentauriSS(i).DrawSz.Y / 2)
                    ' Selected only if the screen centre lies strictly inside the box.
                    If x0 < GameSize.X / 2 And x1 > GameSize.X / 2 And y0 < GameSize.Y / 2 And y1 > GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_ProximaCentauriSS(i).Name
                        Prompt = 2
                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.type = DataBase.CB_ProximaCentauriSS(i).Type
                        PCInfo.Body = i
                    End If
                Else
                    ' The star (index 0) has its box derived from offset and scale exactly as Draw
                    ' places it: a 50*scale square centred at (640 + offset.X, 360 + offset.Y),
                    ' e.g. scale 30 and no offset gives X from -110 to 1390.
                    Dim x0 As Integer = offset.X + 640 - (scale * 25)
                    Dim x1 As Integer = offset.X + 640 - (scale * 25) + (50 * scale)
                    Dim y0 As Integer = offset.Y + 360 - (scale * 25)
                    Dim y1 As Integer = offset.Y + 360 - (scale * 25) + (50 * scale)
                    If x0 < GameSize.X / 2 And x1 > GameSize.X / 2 And y0 < GameSize.Y / 2 And y1 > GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_ProximaCentauriSS(i).Name
                        Prompt = 1
                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.type = DataBase.CB_ProximaCentauriSS(i).Type
                        PCInfo.Body = i
                    End If
                End If
            End If
        Next
        ' Hard pan limit on each axis; velocity on that axis is zeroed so drift cannot push
        ' against the clamp.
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
    Overrides Sub Draw()
        ' Immediate sorting keeps draw order as written, and PointClamp keeps scaled pixel art
        ' sharp.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Base star sprite tinted by body 0's colour, then overlaid with the glow layer.
        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (scale * 25), offset.Y + (360) - (scale * 25), 50 * scale, 50 * scale), New Rectangle(129, 333, 62, 62), DataBase.CB_ProximaCentauriSS(0).Colour)
        ' Maps glow level to alpha: 220 gives about 647 - 517 = 130 and 255 gives about 255, so
        ' the overlay fades between roughly half and full opacity.
        Dim trans As Integer = CInt((brightness.X ^ 1.2) - 517.0)
        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (scale * 25), offset.Y + (360) - (scale * 25), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, trans))

        ' Bodies start at index 1; the origin (10.5, 9) is the centre of the 21x18 source, so
        ' Drawpt is each body's centre.
        For i = 1 To DataBase.CB_ProximaCentauriSS.Length - 1 - limiter
            If DataBase.CB_ProximaCentauriSS(i).Drawable = True Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_ProximaCentauriSS(i).Drawpt.X, DataBase.CB_ProximaCentauriSS(i).Drawpt.Y, DataBase.CB_ProximaCentauriSS(i).DrawSz.X, DataBase.CB_ProximaCentauriSS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_ProximaCentauriSS(i).Colour, DataBase.CB_ProximaCentauriSS(i).Rotation, New Vector2(CSng(10.5), CSng(9)), SpriteEffects.None, 0.0)
            End If
        Next
        ' Red crosshair at the exact screen centre used by the hit tests.
        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 7.0), CInt((GameSize.Y / 2) - 7.0), 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)

        ' Flames for thrust: up is drawn as is and down is flipped vertically; left reuses the
        ' right-facing frames flipped horizontally.
        If blazin = True Then
            Select Case dir
                Case 0
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 21.0), 36, 42), New Rectangle(148, 108, 18, 21), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 22.0), 36, 44), New Rectangle(167, 108, 18, 22), Color.White)

                    End If
                Case 1
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 21.0), CInt((GameSize.Y / 2) - 18.0), 42, 36), New Rectangle(198, 294, 21, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0.0)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 22.0), CInt((GameSize.Y / 2) - 18.0), 44, 36), New Rectangle(197, 313, 22, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0.0)
                    End If
                Case 2
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 21.0), 36, 42), New Rectangle(148, 108, 18, 21), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0.0)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 22.0), 36, 44), New Rectangle(167, 108, 18, 22), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0.0)

                    End If
                Case 3
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 21.0), CInt((GameSize.Y / 2) - 18.0), 42, 36), New Rectangle(198, 294, 21, 18), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 22.0), CInt((GameSize.Y / 2) - 18.0), 44, 36), New Rectangle(197, 313, 22, 18), Color.White)
                    End If
            End Select
        Else
            Select Case dir
                Case 0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 20.0), 36, 40), New Rectangle(129, 108, 18, 20), Color.White)
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 20.0), CInt((GameSize.Y / 2) - 18.0), 40, 36), New Rectangle(199, 275, 20, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0.0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 18.0), CInt((GameSize.Y / 2) - 20.0), 36, 40), New Rectangle(129, 108, 18, 20), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0.0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((GameSize.X / 2) - 20.0), CInt((GameSize.Y / 2) - 18.0), 40, 36), New Rectangle(199, 275, 20, 18), Color.White)
            End Select
        End If
        ' Info panel; the prompt only appears while Update has a body selected.
        SpriteBatch.Draw(Textures.[Null], New Rectangle(1070, 600, 210, 120), Color.White)
        If PCInfo.BodyName <> "None" Then
            SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName & " - Press Enter.", New Vector2(1072, 601), Color.Black)
        End If
        SpriteBatch.Draw(Textures.[Null], New Rectangle(1075, 615, 200, 100), Color.Black)
        ' Red dot marks the minimap centre; body dots are placed relative to it from each MiniMap
        ' offset.
        SpriteBatch.Draw(Textures.SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
        ' Indexes 0 to 10 directly, so the table needs at least 11 entries; index 0 uses a larger
        ' dot sprite.
        For sp = 0 To 10
            If DataBase.CB_ProximaCentauriSS(sp).Showing = True Then
                If sp = 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_ProximaCentauriSS(sp).MiniMap.X, 662 + DataBase.CB_ProximaCentauriSS(sp).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_ProximaCentauriSS(sp).Colour)
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + DataBase.CB_ProximaCentauriSS(sp).MiniMap.X, 662 + DataBase.CB_ProximaCentauriSS(sp).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_ProximaCentauriSS(sp).Colour)
                End If
            End If
        Next
        ' Each segment is 5 px wide from x = 28; the colour runs from (0,200,0) at HP 100 to
        ' (100,100,0) at HP 50.
        For i = 0 To HP
            SpriteBatch.Draw(Textures.SS, New Rectangle(28 + (i * 5), 24, 5, 20), New Rectangle(183, 1, 1, 5), New Color(200 - (HP * 2), HP * 2, 0))
        Next
        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)
        SpriteBatch.Draw(Textures.[Null], New Rectangle(1155, 20, 125, 20), Color.Black * 0.87F)
        ' String concatenation shows the toggle as True or False.
        SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

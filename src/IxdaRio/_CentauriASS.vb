' Runs an interactive star-system map where the player's ship stays fixed at screen centre while
' the keyboard pans, zooms and thrusts the view over the bodies held in CB_αCentauriASS.
' HandleInput turns keys into pan offsets, zoom steps, velocity and toggles. Update plays an
' opening zoom-in, then applies drift, friction and animation, and finds which body lies under the
' ship. Draw renders the sun, bodies, ship, minimap and HUD from that same state. The view fields
' are Shared, so they belong to the class rather than to one screen instance. Pressing Enter uses
' the body index picked by the latest Update to open CelestialBodyMenu.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports IxdaRio.XINFO
Imports IxdaRio.PCInfo
Imports IxdaRio.DB_TYPES

Namespace IxdaRio
Public Class αCentauriASS : Inherits BaseScreen

    ''' <summary>
    ''' Zoom factor for the whole view. The sun is drawn 50 * scale pixels square, and each WASD
    ''' step moves offset by scale pixels.
    ''' </summary>
    Public Shared scale As Integer = 1
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Unscaled pan count, moved by 1 per WASD step, so a zoom can rebuild offset as offsetRAW *
    ''' scale. Only the WASD keys change it; velocity drift and the boundary clamp change offset
    ''' alone.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)
    ''' <summary>
    ''' While True, HandleInput ignores every key. Enter sets it, and the end of the opening zoom in
    ''' Update clears it.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; both timed blocks in Update reset it to
    ''' zero when they fire.
    ''' </summary>
    Private AniTime As Double = 0.0
    Private limit As Integer
    Public Shared limiter As Integer
    ''' <summary>
    ''' True while the opening zoom-in runs; movement, brightness and animation ticks wait until it
    ''' becomes False.
    ''' </summary>
    Public Shared scene As Boolean = True
    Private paused As Boolean = False
    Private mt As Integer = 0
    ''' <summary>
    ''' Auto Cling toggle: when True, Update pauses the view as soon as the ship overlaps a body.
    ''' </summary>
    Private letstop As Boolean = False
    ''' <summary>
    ''' True while any arrow key is held, which selects the thruster sprites in Draw instead of the
    ''' idle ones.
    ''' </summary>
    Private blazin As Boolean = False
    ''' <summary>
    ''' Ship facing set by the last arrow key held: 0 up, 1 left, 2 down, 3 right.
    ''' </summary>
    Private dir As Integer = 0
    ''' <summary>
    ''' Vertical velocity in pixels per tick. Arrow keys add 1 per input frame, and Update bleeds
    ''' off 0.5 per tick.
    ''' </summary>
    Private vvel As Single
    Private hvel As Single
    Private aminate As Integer = 0
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private HP As Integer = 100
    ''' <summary>
    ''' X is the sun glow level, which swings between 220 and 255. Y is the swing direction, where 1
    ''' means dimming and 0 means brightening.
    ''' </summary>
    Private brightness As New Point(250, 0)

    ''' <summary>
    ''' Registers the screen under its name and starts it active, so the screen manager updates and
    ''' draws it.
    ''' </summary>
    Public Sub New()
        Name = "AlphaCentauriASS"
        State = ScreenState.Active
    End Sub

    ''' <summary>
    ''' Every branch is skipped while freeze is set, so no key works during a menu or before the
    ''' opening zoom finishes.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If freeze = False Then
            If Input.KeyDown(Keys.W) Then
                ' Panning moves the world, not the ship: W raises offset.Y, so bodies slide down
                ' the screen.
                offset.Y += (scale)
                offsetRAW.Y += (1)
                paused = False
            End If
            If Input.KeyDown(Keys.A) Then
                offset.X += (scale)
                offsetRAW.X += (1)
                paused = False
            End If
            If Input.KeyDown(Keys.S) Then
                offset.Y -= (scale)
                offsetRAW.Y -= (1)
                paused = False
            End If
            If Input.KeyDown(Keys.D) Then
                offset.X -= (scale)
                offsetRAW.X -= (1)
                paused = False
            End If
            If Input.KeyPressed(Keys.Space) Then
                If paused = True Then
                    paused = False
                Else
                    paused = True
                End If
            End If
            ' A zoom rebuilds offset from offsetRAW, keeping the same world point centred. For
            ' example, offsetRAW (3, -2) at scale 5 becomes offset (15, -10).
            If Input.KeyPressed(Keys.O) And scale > 1 Then
                scale -= 1
                offset.X = (offsetRAW.X * scale)
                offset.Y = (offsetRAW.Y * scale)
                paused = False
            End If
            If Input.KeyPressed(Keys.P) Then
                scale += 1
                offset.X = (offsetRAW.X * scale)
                offset.Y = (offsetRAW.Y * scale)
                paused = False
            End If
            ' With Shift held, O and P repeat every frame they stay down instead of once per
            ' press.
            If Input.KeyDown(Keys.LeftShift) Then
                If Input.KeyDown(Keys.O) And scale > 1 Then
                    scale -= 1
                    offset.X = (offsetRAW.X * scale)
                    offset.Y = (offsetRAW.Y * scale)
                    paused = False
                End If
                If Input.KeyDown(Keys.P) Then
                    scale += 1
                    offset.X = (offsetRAW.X * scale)
                    offset.Y = (offsetRAW.Y * scale)
                    paused = False
                End If

            End If
            'Speed alter
            If Input.KeyDown(Keys.Up) Then
                ' Velocity grows by 1 for each frame a key is held and has no upper limit here;
                ' only friction and the boundary clamp slow it.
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
            ' Any held arrow key unpauses the view and lights the thruster sprites.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If
            ''ENTER WORLD
            If Input.KeyPressed(Keys.Enter) Then
                ' BodyName is "None" unless the last Update found the ship over a body. Body then
                ' holds that body's index into CB_αCentauriASS.
                If BodyName <> "None" Then
                    paused = True
                    freeze = True
                    POS_SS = offset
                    StarName = "AlphaCentauriASS"
                    StarNoNe = 1
                    Orbit_Menu.type = CB_αCentauriASS(Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                End If
            End If
            ' Tab flips Auto Cling; the HUD text in Draw shows the current value.
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out the frame's view state. It runs the opening zoom or the movement tick, then the
    ''' body hit test, then the boundary clamp.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Opening zoom: every tick longer than 50 ms raises scale by 1 until it reaches 30, so
        ' from scale 1 it takes 29 ticks. After that the scene ends and input is released.
        If AniTime > 50 And scene = True Then
            AniTime = 0
            For i As Integer = 0 To CB_αCentauriASS.Length - 1
            Next
            'Cords of sun will always = 0,0
            CB_αCentauriASS(2).Parent = New Point(CB_αCentauriASS(1).StartPOS.X - offset.X, CB_αCentauriASS(1).StartPOS.Y - offset.Y)
            If scale < 30 Then
                scale += 1
                offset.X = (offsetRAW.X * scale)
                offset.Y = (offsetRAW.Y * scale)
                paused = False
            Else
                scene = False
                freeze = False
            End If
        End If

        ' Movement tick, run only after the opening zoom and while not paused. Each tick longer
        ' than 10 ms advances the glow, the thruster animation and the drift.
        If AniTime > 10 And paused = False And scene = False Then
            AniTime = 0
            ' Glow example: starting at 250 with direction 0, the level rises to 255, flips to
            ' dimming, falls to 220, then flips back.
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
            ' Counts 0 to 19 and wraps. Draw shows one thruster frame while it is above 10 and the
            ' other frame otherwise.
            aminate += 1
            If aminate = 20 Then
                aminate = 0
            End If
            'Velocity
            offset.Y += (vvel)
            offset.X -= (hvel)
            ' Friction moves each velocity 0.5 toward zero per tick. Because keys change velocity
            ' in whole steps, it always lands exactly on 0, for example 3 → 2.5 → … → 0.
            ' Fractional offsets round back to whole pixels.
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
            For i As Integer = 0 To CB_αCentauriASS.Length - 1
            Next
            'Cords of sun will always = 0,0
            CB_αCentauriASS(2).Parent = New Point(CB_αCentauriASS(1).StartPOS.X - offset.X, CB_αCentauriASS(1).StartPOS.Y - offset.Y)
        End If

        ' Reset each frame so that BodyName names a body only while the ship is actually over one.
        BodyName = "None"
        For I As Integer = 0 To CB_αCentauriASS.Length - 1
            If CB_αCentauriASS(I).Drawable = True Then
                If I <> 0 Then
                    ' Bounding box centred on the body's draw point. The ship, fixed at screen
                    ' centre, is over the body when the screen midpoint lies strictly inside this
                    ' box. A later matching index overwrites an earlier one.
                    Dim tLeft As Integer = CB_αCentauriASS(I).Drawpt.X - CB_αCentauriASS(I).DrawSz.X / 2
                    Dim tRight As Integer = CB_αCentauriASS(I).Drawpt.X + CB_αCentauriASS(I).DrawSz.X / 2
                    Dim tTop As Integer = CB_αCentauriASS(I).Drawpt.Y - CB_αCentauriASS(I).DrawSz.Y / 2
                    Dim tBottom As Integer = CB_αCentauriASS(I).Drawpt.Y + CB_αCentauriASS(I).DrawSz.Y / 2
                    If tLeft < GameSize.X / 2 And tRight > GameSize.X / 2 And tTop < GameSize.Y / 2 And tBottom > GameSize.Y / 2 Then
                        ''test for planet enter
                        BodyName = CB_αCentauriASS(I).Name
                        Prompt = 2
                        ' With Auto Cling on, contact pauses drift and animation until a movement
                        ' key or Space unpauses.
                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.Type = CB_αCentauriASS(I).Type
                        Body = I
                    End If
                Else
                    ' The sun has no Drawpt, so its box repeats the sun's draw rectangle from
                    ' Draw. For example, at scale 30 and offset (0, 0) it spans x from -110 to
                    ' 1390 and y from -390 to 1110.
                    Dim tLeft As Integer = offset.X + 640 - (25 * scale)
                    Dim tRight As Integer = (offset.X + 640 - (25 * scale)) + (50 * scale)
                    Dim tTop As Integer = offset.Y + 360 - (25 * scale)
                    Dim tBottom As Integer = (offset.Y + 360 - (25 * scale)) + (50 * scale)
                    If tLeft < GameSize.X / 2 And tRight > GameSize.X / 2 And tTop < GameSize.Y / 2 And tBottom > GameSize.Y / 2 Then
                        ''test for planet enter
                        BodyName = CB_αCentauriASS(I).Name
                        Prompt = 1
                        If letstop = True Then
                            paused = True
                        End If
                        CelestialBodyMenu.Type = CB_αCentauriASS(I).Type
                        Body = I
                    End If
                End If
            End If
        Next

        'Boundries Menu
        If Math.Abs(offset.X) > 50000 Then
            ' Clamps the view to ±50000 on each axis and kills velocity on that axis, so drift
            ' cannot push further out.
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

    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later sprites cover earlier ones. PointClamp
        ' keeps the pixel art sharp when it is scaled up.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ''SUN
        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(129, 333, 62, 62), CB_αCentauriASS(0).Colour)
        'SUN
        'brightness
        Dim A As Integer = brightness.X ^ 1.2 - 517
        ' The glow overlay's alpha grows faster than the glow level. At level 220, 220^1.2 − 517
        ' is about 130, and at level 255 it is about 255.
        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, A))
        'brightness
        For i As Integer = 1 To CB_αCentauriASS.Length - 1
            If CB_αCentauriASS(i).Drawable = True Then
                ' Indices 1 and 2 use their own sprite with RotDr as origin. All other bodies
                ' rotate about (10.5, 9), the centre of their 21×18 source.
                Select Case i
                    Case 1
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CB_αCentauriASS(i).Drawpt.X, CB_αCentauriASS(i).Drawpt.Y, CB_αCentauriASS(i).DrawSz.X, CB_αCentauriASS(i).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, CB_αCentauriASS(i).Rotation, CB_αCentauriASS(i).RotDr, SpriteEffects.None, 0) 'orbit line
                    Case 2
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CB_αCentauriASS(i).Drawpt.X, CB_αCentauriASS(i).Drawpt.Y, CB_αCentauriASS(i).DrawSz.X, CB_αCentauriASS(i).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, CB_αCentauriASS(i).Rotation, CB_αCentauriASS(i).RotDr, SpriteEffects.None, 0) 'orbit line
                    Case Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CB_αCentauriASS(i).Drawpt.X, CB_αCentauriASS(i).Drawpt.Y, CB_αCentauriASS(i).DrawSz.X, CB_αCentauriASS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), CB_αCentauriASS(i).Colour, CB_αCentauriASS(i).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
                End Select
            End If
        Next
        ' Red marker for the ship's fixed position at screen centre, drawn under the ship sprite.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 7, GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        ' Left and down reuse the right and up sprites, mirrored horizontally or vertically. Each
        ' sprite is drawn at twice its source size.
        If blazin = True Then
            Select Case dir
                Case 0
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 21, 36, 42), New Rectangle(148, 108, 18, 21), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 22, 36, 44), New Rectangle(167, 108, 18, 22), Color.White)
                    End If
                Case 1
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 21, GameSize.Y / 2 - 18, 42, 36), New Rectangle(198, 294, 21, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 22, GameSize.Y / 2 - 18, 44, 36), New Rectangle(197, 313, 22, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    End If
                Case 2
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 21, 36, 42), New Rectangle(148, 108, 18, 21), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 22, 36, 44), New Rectangle(167, 108, 18, 22), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                    End If
                Case 3
                    If aminate > 10 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 21, GameSize.Y / 2 - 18, 42, 36), New Rectangle(198, 294, 21, 18), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 22, GameSize.Y / 2 - 18, 44, 36), New Rectangle(197, 313, 22, 18), Color.White)
                    End If
            End Select
        Else
            ' Idle ship sprite for the last facing, shown when no arrow key is held.
            Select Case dir
                Case 0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 20, 36, 40), New Rectangle(129, 108, 18, 20), Color.White)
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 20, GameSize.Y / 2 - 18, 40, 36), New Rectangle(199, 275, 20, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 18, GameSize.Y / 2 - 20, 36, 40), New Rectangle(129, 108, 18, 20), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 20, GameSize.Y / 2 - 18, 40, 36), New Rectangle(199, 275, 20, 18), Color.White)
            End Select
        End If
        'Boarder
        SpriteBatch.Draw(Textures.Null, New Rectangle(1070, 600, 210, 120), Color.White)
        ' Entry prompt, shown only while Update has a body under the ship.
        If Not BodyName = "None" Then
            ''char info
            SpriteBatch.DrawString(Fonts.OCRAEXT8, BodyName + " - Press Enter.", New Vector2(1072, 601), Color.Black)
        End If
        'Black
        SpriteBatch.Draw(Textures.Null, New Rectangle(1075, 615, 200, 100), Color.Black)
        'Planets
        For i As Integer = 0 To 1
            ' Only the first two bodies go on the minimap, placed by their MiniMap offset from the
            ' panel centre. The sun uses a 7×7 source and the other body a 5×5 source, both drawn
            ' 5×5.
            If CB_αCentauriASS(i).Showing = True Then
                If i = 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + CB_αCentauriASS(i).MiniMap.X, 662 + CB_αCentauriASS(i).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), CB_αCentauriASS(i).Colour)
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(1172 + CB_αCentauriASS(i).MiniMap.X, 662 + CB_αCentauriASS(i).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), CB_αCentauriASS(i).Colour)
                End If
            End If
        Next
        'player
        SpriteBatch.Draw(Textures.SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
        ''health
        For i As Integer = 0 To HP
            ' The loop runs 0 To HP inclusive, so HP 100 draws 101 five-pixel segments. The colour
            ' shifts from green (0, 200, 0) at HP 100 to red (200, 0, 0) at HP 0.
            SpriteBatch.Draw(Textures.SS, New Rectangle(28 + (i * 5), 24, 5, 20), New Rectangle(183, 1, 1, 5), New Color(200 - (HP * 2), (HP * 2), 0))
        Next
        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)
        SpriteBatch.Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
        ' Concatenating the Boolean prints "True" or "False" for the Auto Cling state.
        SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

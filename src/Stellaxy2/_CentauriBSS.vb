' A MonoGame screen for flying a ship over a star-system map built from DataBase.CB_SunSS: a sun
' at index 0, then planets, moons and other bodies. While scene is True, Update plays an intro
' that zooms scale from its start value up to 30 and holds input frozen. After that, HandleInput
' adds arrow-key velocity, WASD panning and O/P zoom to the shared offset and scale. Update
' applies these on a roughly 10 ms step, finds the body under the screen centre and publishes it
' through PCInfo. Enter then pushes a CelestialBodyMenu for that body.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Fonts
Imports Stellaxy2.Textures
Namespace Stellaxy2
Public Class αCentauriBSS
    Inherits BaseScreen

    ''' <summary>
    ''' Zoom multiplier for the whole map. Zoom keys stop at 1 on the way down, and the intro raises
    ''' it to 30. Each zoom rebuilds offset as offsetRAW * scale.
    ''' </summary>
    Public Shared scale As Integer = 1

    ''' <summary>
    ''' Pixel pan of the map; the sun is drawn centred at offset + (640, 360). Update clamps each
    ''' axis to ±50000.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    ''' <summary>
    ''' Unscaled count of WASD steps, kept so a zoom can rebuild offset. For example, offsetRAW.X =
    ''' 10 at scale 3 gives offset.X = 30, and pressing P gives scale 4 and offset.X = 40.
    ''' </summary>
    Public Shared offsetRAW As New Point(0, 0)

    ''' <summary>
    ''' While True, HandleInput ignores every key. Enter sets it, and the end of the intro clears
    ''' it.
    ''' </summary>
    Public Shared freeze As Boolean = False
    ''' <summary>
    ''' True only during the intro zoom. Once scale reaches 30 it is set False, and no shown code
    ''' sets it back.
    ''' </summary>
    Public Shared scene As Boolean = True
    ''' <summary>
    ''' Milliseconds since the last step. Whichever step fires resets it: the intro step after more
    ''' than 50 ms, the normal step after more than 10 ms.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Set in the constructor from Settins.Persistence. A setting outside 0–3 leaves it at 0.
    ''' </summary>
    Dim limit As Integer
    ''' <summary>
    ''' Stops the normal animation step. Space toggles it, and any movement or zoom clears it. Enter
    ''' sets it, and so does Auto Cling when a body is under the crosshair.
    ''' </summary>
    Dim paused As Boolean = False
    Dim mt As Integer = 0
    ''' <summary>
    ''' Auto Cling flag, toggled by Tab and shown top right. When True, finding a body under the
    ''' crosshair pauses the map.
    ''' </summary>
    Dim letstop As Boolean = False
    ''' <summary>
    ''' True while any arrow key is held; it makes Draw pick the thrust sprites instead of the idle
    ''' ones.
    ''' </summary>
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Facing of the ship sprite: 0 up, 1 left, 2 down, 3 right.
    ''' </summary>
    Dim dir As Integer = 0

    ''' <summary>
    ''' Pan velocity in pixels per step. Each input call with an arrow key held adds 1, and each
    ''' normal step moves 0.5 back toward zero. For example, vvel 3 moves the map 3, 2.5, 2 … and
    ''' stops after six steps. The values are added to the integer Point offset, so fractions are
    ''' rounded.
    ''' </summary>
    Dim vvel As Single
    Dim hvel As Single

    ''' <summary>
    ''' Leaves the last limiter entries of CB_SunSS out of the Draw loop.
    ''' </summary>
    Public Shared limiter As Integer

    ''' <summary>
    ''' Frame counter for the thrust flame, cycling 0–19 once per normal step. Values above 10
    ''' select the first frame.
    ''' </summary>
    Dim aminate As Integer = 0
    ''' <summary>
    ''' Set to 1 when the sun is under the crosshair and to 2 for any other body.
    ''' </summary>
    Dim Prompt As Integer = 0

    ''' <summary>
    ''' Added to the source X of the sprites for bodies 1–10.
    ''' </summary>
    Dim slide As Integer = 0
    ''' <summary>
    ''' Health. The bar draws HP + 1 segments and shades from red to green with this value.
    ''' </summary>
    Dim HP As Integer = 100
    ''' <summary>
    ''' X is the sun's brightness, bouncing between 220 and 255. Y is the direction: 1 means
    ''' dimming, 0 means brightening.
    ''' </summary>
    Dim brightness As New Point(255, 0)
    Public Sub New()                                            ' Called when this screen is initialised
        Me.Name = "SunSS"
        Me.State = ScreenState.Active
        ' Maps the Persistence setting 0–3 to limit values of 1000, 2500, 3000 and 5000.
        Select Case Settins.Persistence                         '   Sets up starting values based on Persistence Setting
            Case 0 : limit = 1000
            Case 1 : limit = 2500
            Case 2 : limit = 3000
            Case 3 : limit = 5000
        End Select
        ' Blocks the calling thread for 100 ms before the screen is used.
        System.Threading.Thread.Sleep(100)
    End Sub
    Public Overrides Sub HandleInput()
        If Not freeze Then
            ' W raises offset.Y, which shifts every drawn body down, so the view moves up.
            ' offsetRAW moves by one unscaled step alongside offset.
            If Input.KeyDown(Keys.W) Then offset.Y += scale : offsetRAW.Y += 1 : paused = False
            If Input.KeyDown(Keys.A) Then offset.X += scale : offsetRAW.X += 1 : paused = False
            If Input.KeyDown(Keys.S) Then offset.Y -= scale : offsetRAW.Y -= 1 : paused = False
            If Input.KeyDown(Keys.D) Then offset.X -= scale : offsetRAW.X -= 1 : paused = False

            If Input.KeyPressed(Keys.Space) Then If paused Then paused = False Else paused = True

            ' A single press changes zoom by one step. Rebuilding offset from offsetRAW keeps WASD
            ' panning proportional to the new scale.
            If Input.KeyPressed(Keys.O) And scale > 1 Then scale = scale - 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False
            If Input.KeyPressed(Keys.P) Then scale = scale + 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False

            ' With Shift held, zoom repeats on every input call. On the call where P is first
            ' pressed, both this block and the one above fire, so scale jumps by 2.
            If Input.KeyDown(Keys.LeftShift) Then
                If Input.KeyDown(Keys.O) And scale > 1 Then scale = scale - 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False
                If Input.KeyDown(Keys.P) Then scale = scale + 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False
            End If

            ' Each held key changes velocity independently, so opposite keys cancel. dir keeps the
            ' last key checked, so Right wins over the others when several are held.
            If Input.KeyDown(Keys.Up) Then vvel += 1 : dir = 0
            If Input.KeyDown(Keys.Left) Then hvel -= 1 : dir = 1
            If Input.KeyDown(Keys.Down) Then vvel -= 1 : dir = 2
            If Input.KeyDown(Keys.Right) Then hvel += 1 : dir = 3
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If

            ' BodyName is reset and refilled on every Update, so Enter only acts while a body is
            ' under the crosshair. The current offset is saved in PCInfo before the menu screen is
            ' added.
            If Input.KeyPressed(Keys.Enter) Then
                If Not PCInfo.BodyName = "None" Then
                    paused = True
                    freeze = True
                    PCInfo.POS_SS = offset
                    PCInfo.StarName = "Sun"
                    PCInfo.POS_GM = New Point(635, 355)
                    ' PCInfo.Body is the index that Update last matched under the crosshair.
                    Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                    ScreenManager.AddScreen(New CelestialBodyMenu)
                End If
            End If

            If Input.KeyPressed(Keys.Tab) Then
                If letstop Then letstop = False Else letstop = True
            End If

        End If

    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Intro step, run every 50 ms or more. Each step grows scale by 1, so from scale 1 the
        ' zoom takes 29 steps, about 1.5 s. It stops at 30, which ends the scene and releases
        ' input.
        If AniTime > 50 And scene Then
            AniTime = 0

            ' LOGIC_SUN runs before the Parent points below are written, so each call sees the
            ' Parent values from the previous step.
            For i = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(i).LOGIC_SUN()
            Next

            ' Index 10 follows body 3, 11–12 follow body 4, and 90 follows body 9. Each Parent is
            ' that body's StartPOS shifted by the pan.
            DataBase.CB_SunSS(10).Parent = New Point(DataBase.CB_SunSS(3).StartPOS.X - offset.X, DataBase.CB_SunSS(3).StartPOS.Y - offset.Y) 'Moon

            For i = 11 To 12
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(4).StartPOS.X - offset.X, DataBase.CB_SunSS(4).StartPOS.Y - offset.Y) 'Mars
            Next
            For i = 13 To 21
                ' For bodies 5–8, half the scaled Size is also subtracted. For example, StartPOS
                ' (700, 400), Size (20, 20), scale 30 and offset (100, 0) give Parent (300, 100).
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(5).StartPOS.X - DataBase.CB_SunSS(5).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(5).StartPOS.Y - DataBase.CB_SunSS(5).Size.Y * scale / 2) - offset.Y) 'Jupiter
            Next
            For i = 22 To 46
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(6).StartPOS.X - DataBase.CB_SunSS(6).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(6).StartPOS.Y - DataBase.CB_SunSS(6).Size.Y * scale / 2) - offset.Y) 'Saturn
            Next
            For i = 47 To 74
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(7).StartPOS.X - DataBase.CB_SunSS(7).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(7).StartPOS.Y - DataBase.CB_SunSS(7).Size.Y * scale / 2) - offset.Y) 'Uranus
            Next
            For i = 75 To 89
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(8).StartPOS.X - DataBase.CB_SunSS(8).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(8).StartPOS.Y - DataBase.CB_SunSS(8).Size.Y * scale / 2) - offset.Y) 'Neptune
            Next
            DataBase.CB_SunSS(90).Parent = New Point(DataBase.CB_SunSS(9).StartPOS.X - offset.X, DataBase.CB_SunSS(9).StartPOS.Y - offset.Y) 'Pluto

            ' On this single-line If, the Else covers everything after it: once scale reaches 30,
            ' the scene ends and freeze is cleared.
            If scale < 30 Then scale += 1 : offset.X = offsetRAW.X * scale : offset.Y = offsetRAW.Y * scale : paused = False Else scene = False : freeze = False
        End If


        ' Normal step, run every 10 ms or more. It is skipped while paused, so velocity, the sun
        ' pulse and body logic all hold still.
        If AniTime > 10 And Not paused And Not scene Then
            AniTime = 0

            ' Moves brightness by 1 per step, so one full 220→255→220 cycle takes about 70 steps.
            If brightness.Y = 1 Then brightness.X -= 1 Else brightness.X += 1
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If

            aminate += 1
            If aminate = 20 Then aminate = 0
            ' Up adds to offset.Y and Right subtracts from offset.X, so the map slides opposite to
            ' the ship's travel.
            offset.Y += vvel
            offset.X -= hvel

            ' Because velocity only changes in whole or half units, stepping by 0.5 lands exactly
            ' on 0.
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

            ' The same body update as the intro, run at the faster normal rate.
            For i = 0 To DataBase.CB_SunSS.Length - 1
                DataBase.CB_SunSS(i).LOGIC_SUN()
            Next
            DataBase.CB_SunSS(10).Parent = New Point(DataBase.CB_SunSS(3).StartPOS.X - offset.X, DataBase.CB_SunSS(3).StartPOS.Y - offset.Y) 'Moon

            For i = 11 To 12
                DataBase.CB_SunSS(i).Parent = New Point(DataBase.CB_SunSS(4).StartPOS.X - offset.X, DataBase.CB_SunSS(4).StartPOS.Y - offset.Y) 'Mars
            Next
            For i = 13 To 21
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(5).StartPOS.X - DataBase.CB_SunSS(5).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(5).StartPOS.Y - DataBase.CB_SunSS(5).Size.Y * scale / 2) - offset.Y) 'Jupiter
            Next
            For i = 22 To 46
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(6).StartPOS.X - DataBase.CB_SunSS(6).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(6).StartPOS.Y - DataBase.CB_SunSS(6).Size.Y * scale / 2) - offset.Y) 'Saturn
            Next
            For i = 47 To 74
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(7).StartPOS.X - DataBase.CB_SunSS(7).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(7).StartPOS.Y - DataBase.CB_SunSS(7).Size.Y * scale / 2) - offset.Y) 'Uranus
            Next
            For i = 75 To 89
                DataBase.CB_SunSS(i).Parent = New Point(CInt(DataBase.CB_SunSS(8).StartPOS.X - DataBase.CB_SunSS(8).Size.X * scale / 2) - offset.X, CInt(DataBase.CB_SunSS(8).StartPOS.Y - DataBase.CB_SunSS(8).Size.Y * scale / 2) - offset.Y) 'Neptune
            Next
            DataBase.CB_SunSS(90).Parent = New Point(DataBase.CB_SunSS(9).StartPOS.X - offset.X, DataBase.CB_SunSS(9).StartPOS.Y - offset.Y) 'Pluto


        End If

        ' Picks the body under the screen centre. Every later match overwrites an earlier one, so
        ' the highest index wins, and "None" remains when nothing matches.
        PCInfo.BodyName = "None"
        For i = 0 To DataBase.CB_SunSS.Length - 1
            If DataBase.CB_SunSS(i).Drawable Then
                If Not i = 0 Then
                    ' Other bodies are treated as a box of DrawSz centred on Drawpt. The screen
                    ' centre must lie strictly inside it.
                    Dim x1 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.X - DataBase.CB_SunSS(i).DrawSz.X / 2)
                    Dim x2 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.X + DataBase.CB_SunSS(i).DrawSz.X / 2)
                    Dim y1 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.Y - DataBase.CB_SunSS(i).DrawSz.Y / 2)
                    Dim y2 As Integer = CInt(DataBase.CB_SunSS(i).Drawpt.Y + DataBase.CB_SunSS(i).DrawSz.Y / 2)
                    If x1 < GameSize.X / 2 And x2 > GameSize.X / 2 And y1 < GameSize.Y / 2 And y2 > GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_SunSS(i).Name

                        Prompt = 2
                        If letstop Then paused = True
                        CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                        PCInfo.Body = i
                    End If
                Else
                    ' The sun's box is its drawn rectangle. For example, at scale 30 and offset
                    ' (0, 0) it spans x from −110 to 1390 and y from −390 to 1110.
                    Dim x1 As Integer = CInt(offset.X + 640 - 25 * scale)
                    Dim x2 As Integer = CInt(offset.X + 640 - 25 * scale + 50 * scale)
                    Dim y1 As Integer = CInt(offset.Y + 360 - 25 * scale)
                    Dim y2 As Integer = CInt(offset.Y + 360 - 25 * scale + 50 * scale)
                    If x1 < GameSize.X / 2 And x2 > GameSize.X / 2 And y1 < GameSize.Y / 2 And y2 > GameSize.Y / 2 Then
                        PCInfo.BodyName = DataBase.CB_SunSS(i).Name

                        Prompt = 1

                        If letstop Then paused = True
                        CelestialBodyMenu.type = DataBase.CB_SunSS(i).Type
                        PCInfo.Body = i
                    End If
                End If
            End If
        Next

        ' Past ±50000 the axis is pinned to the limit and its velocity dropped to zero. offsetRAW
        ' is left unchanged.
        If Math.Abs(offset.X) > 50000 Then
            hvel = 0
            If offset.X > 0 Then offset.X = 50000 Else offset.X = -50000
        End If
        If Math.Abs(offset.Y) > 50000 Then
            vvel = 0
            If offset.Y > 0 Then offset.Y = 50000 Else offset.Y = -50000
        End If


    End Sub
    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order. PointClamp keeps the scaled pixel art sharp.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' A yellow glow sized 50 * scale, drawn under the pulsing overlay.
        SpriteBatch.Draw(SS, New Rectangle(CInt(offset.X + 640 - 25 * scale), CInt(offset.Y + 360 - 25 * scale), 50 * scale, 50 * scale), New Rectangle(32, 30, 31, 31), Color.Yellow) 'Sun Glow
        ' The overlay alpha follows brightness: 255^1.2 − 517 ≈ 255, and 220^1.2 − 517 ≈ 130, so
        ' the pulse fades between about half and full opacity.
        Dim alp As Integer = CInt(Math.Pow(brightness.X, 1.2) - 517)
        SpriteBatch.Draw(SS, New Rectangle(CInt(offset.X + 640 - 25 * scale), CInt(offset.Y + 360 - 25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, alp)) 'Sun Brighten

        ' Index 0 is skipped because the sun is drawn above. Cases 1–10 have their own sprite and
        ' rotation origin RotDr. Every other index uses a shared 21×18 sprite, tinted with its
        ' Colour and rotated about its centre (10.5, 9).
        For i = 1 To DataBase.CB_SunSS.Length - 1 - limiter
            If DataBase.CB_SunSS(i).Drawable Then
                Select Case i
                    Case 1 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Mercury
                    Case 2 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 30, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Venus
                    Case 3 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(1 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Earth
                    Case 4 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Mars
                    Case 5 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(64 + slide, 61, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Jupiter
                    Case 6 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(158 + slide, 195, 59, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Saturn
                    Case 7 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(148 + slide, 296, 31, 35), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Uranus
                    Case 8 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(32 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Neptune
                    Case 9 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 216, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Pluto
                    Case 10 : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(95 + slide, 92, 31, 31), Color.White, DataBase.CB_SunSS(i).Rotation, DataBase.CB_SunSS(i).RotDr, SpriteEffects.None, 0) 'Earth Moon
                    Case Else : SpriteBatch.Draw(SS, New Rectangle(DataBase.CB_SunSS(i).Drawpt.X, DataBase.CB_SunSS(i).Drawpt.Y, DataBase.CB_SunSS(i).DrawSz.X, DataBase.CB_SunSS(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_SunSS(i).Colour, DataBase.CB_SunSS(i).Rotation, New Vector2(10.5, 9), SpriteEffects.None, 0) 'Sun System
                End Select
            End If
        Next
        ' A 14×14 crosshair centred on the screen; it marks the point that Update tests bodies
        ' against.
        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 7), CInt(GameSize.Y / 2 - 7), 14, 14), New Rectangle(57, 1, 14, 14), Color.Red) 'Center Target

        ' Left reuses the right-facing art flipped, and down reuses the up art flipped. Sprites
        ' are drawn at double size. While thrusting, aminate values 11–19 show the first flame
        ' frame and 0–10 show the second.
        If blazin Then
            Select Case dir
                Case 0
                    If aminate > 10 Then
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 21), 36, 42), New Rectangle(148, 108, 18, 21), Color.White) 'up
                    Else
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 22), 36, 44), New Rectangle(167, 108, 18, 22), Color.White) 'up
                    End If
                Case 1
                    If aminate > 10 Then
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 21), CInt(GameSize.Y / 2 - 18), 42, 36), New Rectangle(198, 294, 21, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'left
                    Else
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 22), CInt(GameSize.Y / 2 - 18), 44, 36), New Rectangle(197, 313, 22, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'left
                    End If
                Case 2
                    If aminate > 10 Then
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 21), 36, 42), New Rectangle(148, 108, 18, 21), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0) 'down
                    Else
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 22), 36, 44), New Rectangle(167, 108, 18, 22), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0) 'down
                    End If
                Case 3
                    If aminate > 10 Then
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 21), CInt(GameSize.Y / 2 - 18), 42, 36), New Rectangle(198, 294, 21, 18), Color.White) 'right
                    Else
                        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 22), CInt(GameSize.Y / 2 - 18), 44, 36), New Rectangle(197, 313, 22, 18), Color.White) 'right
                    End If
            End Select
        Else
            Select Case dir
                Case 0
                    SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 20), 36, 40), New Rectangle(129, 108, 18, 20), Color.White) 'up
                Case 1
                    SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 20), CInt(GameSize.Y / 2 - 18), 40, 36), New Rectangle(199, 275, 20, 18), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'left
                Case 2
                    SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 18), CInt(GameSize.Y / 2 - 20), 36, 40), New Rectangle(129, 108, 18, 20), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0) 'down
                Case 3
                    SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2 - 20), CInt(GameSize.Y / 2 - 18), 40, 36), New Rectangle(199, 275, 20, 18), Color.White) 'right
            End Select
        End If

        ' The white rectangle is covered by the black viewport at 1075,615, leaving a 5-pixel
        ' frame. The prompt text sits in the taller top strip, which is why it is drawn before the
        ' viewport.
        SpriteBatch.Draw(Null, New Rectangle(1070, 600, 210, 120), Color.White) 'Just the border colour
        If Not PCInfo.BodyName = "None" Then SpriteBatch.DrawString(OCRAEXT8, PCInfo.BodyName & " - Press Enter.", New Vector2(1072, 601), Color.Black)
        SpriteBatch.Draw(Null, New Rectangle(1075, 615, 200, 100), Color.Black) 'Main ViewPort

        ' Only entries 0–9 and 91 get minimap dots, placed at MiniMap relative to (1172, 662). The
        ' sun uses a larger source sprite.
        For i = 0 To 9
            If DataBase.CB_SunSS(i).Showing Then
                If i = 0 Then
                    SpriteBatch.Draw(SS, New Rectangle(CInt(1172 + DataBase.CB_SunSS(i).MiniMap.X), CInt(662 + DataBase.CB_SunSS(i).MiniMap.Y), 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(i).Colour) 'Object
                Else
                    SpriteBatch.Draw(SS, New Rectangle(CInt(1172 + DataBase.CB_SunSS(i).MiniMap.X), CInt(662 + DataBase.CB_SunSS(i).MiniMap.Y), 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(i).Colour) 'Object
                End If
            End If
        Next
        If DataBase.CB_SunSS(91).Showing Then SpriteBatch.Draw(SS, New Rectangle(CInt(1172 + DataBase.CB_SunSS(91).MiniMap.X), CInt(662 + DataBase.CB_SunSS(91).MiniMap.Y), 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour) 'Object

        ' The ship marker stays at the minimap centre, since MiniMap positions are already
        ' relative to it.
        SpriteBatch.Draw(SS, New Rectangle(1171, 661, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red) 'Ship

        ' The loop draws HP + 1 five-pixel segments, coloured (200 − 2·HP, 2·HP, 0). At HP 100
        ' that is solid green (0, 200, 0); at HP 50 it is (100, 100, 0).
        For i = 0 To HP
            SpriteBatch.Draw(SS, New Rectangle(28 + i * 5, 24, 5, 20), New Rectangle(183, 1, 1, 5), New Color(200 - HP * 2, HP * 2, 0)) 'HP Bar
        Next
        SpriteBatch.Draw(SS, New Rectangle(0, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White) 'HP Icon

        ' Color.Black * 0.87 gives a mostly opaque backing for the Auto Cling label.
        SpriteBatch.Draw(Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87) 'Background
        ' Concatenating the Boolean prints "True" or "False".
        SpriteBatch.DrawString(Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)

        SpriteBatch.End()
    End Sub
End Class
End Namespace

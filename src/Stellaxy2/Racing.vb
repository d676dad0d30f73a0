' Runs a timed race around the current solar system: the player's ship stays at screen centre
' while the world scrolls, and a rival ship steers itself through the same checkpoints. The
' constructor builds the procedural system if needed, renders a starfield texture and scatters
' dust. HandleInput turns keys into velocity, and it ends the screen once a result exists. Update
' moves the world, the rival and the checkpoints in fixed steps gated by a countdown and a freeze
' flag. Draw paints the scene, guide arrows, a lead indicator and the result text. The shared
' offset field ties Update's scrolling to Draw's positions.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Racing
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds since the last simulation step; Update steps only once this passes 10 and then
    ''' resets it.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Multiplier for the star sprite, which Draw makes 50 * scale pixels wide (1500 at the default
    ''' 30).
    ''' </summary>
    Public Shared scale As Integer = 30
    ''' <summary>
    ''' Camera scroll in pixels; the star is drawn centred at offset plus the screen centre (640,
    ''' 360), so this is also the star's on-screen displacement.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    Private limit As Integer
    Private sters(100) As Rectangle
    Private offsetRAW As New Point(0, 0)
    Private paused As Boolean = False
    Private mt As Integer = 0
    ''' <summary>
    ''' Holds the first satts entries of DataBase.Photigropho, copied in the constructor.
    ''' </summary>
    Private Planyets(50) As Texture2D
    Private starfield As Texture2D
    ''' <summary>
    ''' Twenty-one particles (indices 0 to 20) that drift with the player's velocity in Update.
    ''' </summary>
    Private Dust(20) As Dust
    Private diro As Integer = 0
    Private letstop As Boolean = False
    Private freeze As Boolean = False
    Private blazin As Boolean = False
    ''' <summary>
    ''' Last thrust key held: 0 up, 1 left, 2 down, 3 right.
    ''' </summary>
    Private dir As Integer = 0
    ''' <summary>
    ''' Vertical speed, positive meaning upward: Update adds it to offset.Y, so the world moves down
    ''' on screen.
    ''' </summary>
    Private vvel As Single
    ''' <summary>
    ''' Horizontal speed, positive meaning rightward: Update subtracts it from offset.X.
    ''' </summary>
    Private hvel As Single
    Private scene As Boolean = False
    ''' <summary>
    ''' Number of trailing CB_StarModule entries that Draw leaves out.
    ''' </summary>
    Private limiter As Integer
    ''' <summary>
    ''' Index into CB_StarModule of the player's next checkpoint; it runs 1 to satts and then 0, the
    ''' star, which is the finish.
    ''' </summary>
    Public goal As Integer = 1
    ''' <summary>
    ''' Per-axis speed cap for the rival, set from difficulty in the constructor.
    ''' </summary>
    Private sped As Single = 20
    Private done As Boolean = False
    Private aminate As Integer = 0
    Private Prompt As Integer = 0
    Private slide As Integer = 0
    Private HP As Integer = 100
    ''' <summary>
    ''' X is the glow intensity, swinging between 220 and 255; Y is the swing direction, 1 while
    ''' dimming and 0 while brightening.
    ''' </summary>
    Private brightness As New Point(250, 0)
    ''' <summary>
    ''' Both velocities are still zero when this initializer runs, so this starts at 0; Update
    ''' recomputes it each frame as the mean of the absolute speeds.
    ''' </summary>
    Private retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
    ''' <summary>
    ''' Starts as Atan2(0, 0) = 0 and is refreshed in Update as the heading angle.
    ''' </summary>
    Private rotp As Single = Math.Atan2(hvel, vvel)
    Private outofb As Boolean = False
    ''' <summary>
    ''' Alpha for the out-of-range warning, cycling from 0.6 up to 0.8.
    ''' </summary>
    Private fade As Single = 0.6
    ''' <summary>
    ''' Rival's screen position, starting 120 pixels below the player at (640, 480).
    ''' </summary>
    Private Versus As New Vector2(640, 480)
    Private VersusVel As Vector2
    ''' <summary>
    ''' Rival's checkpoint index, following the same 1..satts then 0 order as goal.
    ''' </summary>
    Private VersusGoal As Integer = 1
    ''' <summary>
    ''' Race result: 0 while racing, 1 if the player finished first, 2 if the rival did.
    ''' </summary>
    Private Winning As Integer = 0
    ''' <summary>
    ''' Countdown from 1000 in steps of 5 per Update. Above 0 it shows 3/2/1/GO and locks control.
    ''' It stops at -100, which is when the rival starts steering.
    ''' </summary>
    Private cooldown As Integer = 1000
    ''' <summary>
    ''' Prepares the race: hides the GUI, makes sure the generated system matches the player's star,
    ''' builds the background and sets the rival's speed cap.
    ''' </summary>
    Sub New()
        ScreenManager.ShowGUI = False
        Name = "Racing"
        State = ScreenState.Active

        ' Regenerates when no system is loaded or when the loaded star's name differs from the
        ' player's, so index 0 is always the current star before anything reads it.
        If DataBase.CB_StarModule(0) Is Nothing Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        ElseIf DataBase.CB_StarModule(0).Name <> PCInfo.StarName Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        End If
        offset = New Point(0, 0)
        offsetRAW = New Point(0, 0)

        ' Copies textures only for the satts satellites counted on the star entry.
        For i As Integer = 0 To DataBase.CB_StarModule(0).satts - 1
            Planyets(i) = DataBase.Photigropho(i)
        Next

        ' Renders a 1280x720 starfield through DrawLive: Send targets the new texture and the
        ' first Modify fills it black.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)

        ' Runs 201 times. Each star is a five-pixel plus shape: the centre pixel and its four
        ' neighbours, at a random point.
        For y As Integer = 0 To 200
            Dim ss = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(ss.X, ss.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(ss.X + 1, ss.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(ss.X - 1, ss.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(ss.X, ss.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(ss.X, ss.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)

        Next
        ' Retrieves the finished texture and keys out the black fill, so only the white crosses
        ' stay opaque over the clear colour.
        starfield = DrawLive.Retrieve
        starfield = DrawLive.Transparancy(starfield, Color.Black)
        ' Creates every dust particle before Update calls Fnctn on all of them, so none is
        ' Nothing.
        For y As Integer = 0 To Dust.Length - 1
            Dust(y) = New Dust()
            Dust(y).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

        ' offsetRAW was just reset, so this leaves offset at (0, 0): the star starts centred on
        ' the player.
        offset.X = offsetRAW.X * scale
        offset.Y = offsetRAW.Y * scale
        ' Difficulty 0, 1, 2 gives the rival a cap of 10, 20 or 50 per axis; any other value keeps
        ' the default of 20.
        Select Case PlayerSettings.Difficulty
            Case 0
                sped = 10
            Case 1
                sped = 20
            Case 2
                sped = 50

        End Select

        ' Passes this screen's name to PauseAll; the finish path in HandleInput undoes it with
        ' ResumeAll before unloading.
        ScreenManager.PauseAll("Racing")
    End Sub
    ''' <summary>
    ''' Reads controls. While racing it adds thrust; once the race is frozen and done it waits for
    ''' Enter to pay out and close the screen.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Semicolon rebuilds the solar system from PCInfo.StarNo at any time during the race.
        If Input.KeyPressed(Keys.OemSemicolon) Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        End If

        ' Control is live only after the countdown reaches 0 and before a finish freezes the race.
        If freeze = False And cooldown <= 0 Then
            ' Each held key adds 1 to its axis per frame and uses fuel separately, so a diagonal
            ' (for example W+D) costs twice the consumption. Update's drag takes back only 0.5 per
            ' step, so holding a key accelerates by a net 0.5 per frame.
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
            ' blazin drives the thruster animation in Draw. Any held direction key also clears
            ' paused, which otherwise blocks Update's simulation step.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) _
                And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False

            Else
                paused = False
                blazin = True
            End If
            ' Tab flips letstop on each press.
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else : letstop = True

                End If
            End If
        Else
            ' Reached while frozen or counting down; only a finished race (done) reacts, so Enter
            ' during the countdown does nothing.
            If done = True Then
                If Input.KeyPressed(Keys.Enter) Then
                    If done = True Then
                        ' Only a player win pays out: 200 to the balance and the same 200 to
                        ' GUI.moneyschange.
                        If Winning = 1 Then
                            PlayerSettings.Moneys += 200
                            GUI.moneyschange += 200
                        End If
                        ' Undoes the constructor's PauseAll and hidden GUI before removing this
                        ' screen by the name set in New.
                        ScreenManager.ResumeAll()
                        ScreenManager.ShowGUI = True
                        ScreenManager.UnloadScreen("Racing")
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Advances the race. Timers, checkpoint orbits, the boundary push and dust run every call;
    ''' movement, rival steering and finish checks run only in the gated step.
    ''' </summary>
    Public Overrides Sub Update()
        ' Accumulates real elapsed time. At 60 fps each frame adds about 16.7 ms, which is over
        ' the 10 ms threshold, so the step runs once per frame.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Atan2 takes (x, y) here, so 0 means heading up and positive angles turn clockwise.
        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)
        ' One simulation step. It needs 10 ms elapsed, a thrust key pressed at least once (paused
        ' cleared), no finish yet, and the countdown at or below 0.
        If AniTime > 10 And paused = False And freeze = False And cooldown <= 0 Then
            AniTime = 0
            ' Moves brightness.X one unit per step and reverses at the ends. From 250 it climbs to
            ' 255, then falls to 220, then climbs again.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else : brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            Else
                If brightness.X <= 220 Then
                    brightness.Y = 0
                End If
            End If
            ' aminate cycles 0..19 for the thruster frames. fade climbs 0.005 per step and wraps
            ' from above 0.8 back to 0.6, about 40 steps a cycle.
            aminate += 1
            fade += 0.005
            If aminate = 20 Then
                aminate = 0
            End If
            If fade > 0.8 Then
                fade = 0.6
            End If

            ' offset is an integer Point, so half-unit velocities are rounded as they are stored.
            offset.Y += vvel
            offset.X -= hvel

            ' The rival lives in screen space, so it is shifted by the same scroll as the world to
            ' stay fixed relative to the bodies.
            Versus.X -= hvel
            Versus.Y += vvel

            ' Drag of 0.5 per step toward zero. Thrust and drag both change speed by multiples of
            ' 0.5, so a drifting ship comes to exactly 0 rather than oscillating.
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

            ' Applies the rival's velocity from the previous step before it is steered again.
            Versus.X += VersusVel.X
            Versus.Y += VersusVel.Y
            ' Steering starts only when cooldown has bottomed out at -100. That is 20 Update calls
            ' after the player's controls unlock at 0, and VersusVel stays zero until then.
            If cooldown = -100 Then
                ' Pushes each axis 1 unit toward the rival's checkpoint. An axis that is already
                ' exactly aligned gets no push.
                If DataBase.CB_StarModule(VersusGoal).Drawpt.X > Versus.X Then
                    VersusVel.X += 1
                End If
                If DataBase.CB_StarModule(VersusGoal).Drawpt.Y > Versus.Y Then
                    VersusVel.Y += 1
                End If
                If DataBase.CB_StarModule(VersusGoal).Drawpt.X < Versus.X Then
                    VersusVel.X -= 1
                End If
                If DataBase.CB_StarModule(VersusGoal).Drawpt.Y < Versus.Y Then
                    VersusVel.Y -= 1
                End If
                ' Caps each axis at ±sped. For example, at difficulty 2 a long chase reaches 50
                ' per axis before drag.
                If VersusVel.X > sped Then
                    VersusVel.X = sped
                End If
                If VersusVel.X < (-sped) Then
                    VersusVel.X = (-sped)
                End If
                If VersusVel.Y > sped Then
                    VersusVel.Y = sped
                End If
                If VersusVel.Y < (-sped) Then
                    VersusVel.Y = (-sped)
                End If

                ' Same 0.5 drag as the player, applied after the cap, so the rival's steady top
                ' speed is sped - 0.5.
                If VersusVel.Y > 0 Then
                    VersusVel.Y -= 0.5
                ElseIf VersusVel.Y < 0 Then

                    VersusVel.Y += 0.5
                End If
                If VersusVel.X > 0 Then
                    VersusVel.X -= 0.5
                ElseIf VersusVel.X < 0 Then

                    VersusVel.X += 0.5
                End If
            End If

            ' The player sits at screen centre, so a checkpoint counts as reached when its Drawpt
            ' lies within 40 pixels of (640, 360) on both axes.
            If Math.Abs(DataBase.CB_StarModule(goal).Drawpt.X - 640) < 40 And Math.Abs(0 - DataBase.CB_StarModule(goal).Drawpt.Y + 360) < 40 Then
                ' Reaching goal 0, the star, ends the race as a win and freezes the step.
                If goal = 0 Then
                    freeze = True
                    Winning = 1
                    done = True
                Else : goal += 1
                    ' After the last satellite the goal wraps to the star. With satts = 3 the
                    ' order is 1, 2, 3, then 0.
                    If goal > DataBase.CB_StarModule(0).satts Then
                        goal = 0
                    End If
                End If
            End If
            ' The same 40-pixel box test, measured from the rival's screen position instead of the
            ' screen centre.
            If Math.Abs(DataBase.CB_StarModule(VersusGoal).Drawpt.X - Versus.X) < 40 And Math.Abs(0 - DataBase.CB_StarModule(VersusGoal).Drawpt.Y + Versus.Y) < 40 Then
                If VersusGoal = 0 Then
                    freeze = True
                    Winning = 2
                    done = True
                Else : VersusGoal += 1
                    If VersusGoal > DataBase.CB_StarModule(0).satts Then
                        VersusGoal = 0
                    End If
                End If
            End If
        End If
        ' Every body runs its racing logic each call, even while frozen or counting down.
        For ax As Integer = 0 To DataBase.CB_StarModule.Length - 1
            DataBase.CB_StarModule(ax).LOGIC_Racing()

            If ax > 0 Then
                If DataBase.CB_StarModule(ax).parint > 0 Then
                    ' For a body orbiting another entry, parint indexes that parent. Parent is set
                    ' to the parent's StartPOS shifted by the camera offset, so the body follows
                    ' its parent in screen space.
                    DataBase.CB_StarModule(ax).Parent = New Point(DataBase.CB_StarModule(DataBase.CB_StarModule(ax).parint).StartPOS.X - offset.X, DataBase.CB_StarModule(DataBase.CB_StarModule(ax).parint).StartPOS.Y - offset.Y)

                End If
            End If
        Next
        ' 1000 down to -100 in steps of 5 takes 220 calls. It is counted per Update, not per step,
        ' so the countdown runs even before any key is pressed.
        If cooldown > -100 Then
            cooldown -= 5
        End If
        ' Soft wall at ±50000. Past 49800 the horizontal speed gains 10 toward the centre on every
        ' call. Past 49950 it is forced to 5 toward the centre, because Update subtracts hvel from
        ' offset.X. Example: offset.X = 49900 adds 10 to hvel each frame.
        If Math.Abs(offset.X) > 49950 Then
            If offset.X > 0 Then
                hvel = 5
            Else : hvel = -5
            End If
        ElseIf Math.Abs(offset.X) > 49800 Then
            If offset.X > 0 Then
                hvel -= -10
            Else : hvel -= 10

            End If
        End If

        ' The vertical wall mirrors the horizontal one, with signs flipped because vvel is added
        ' to offset.Y.
        If Math.Abs(offset.Y) > 49950 Then
            If offset.Y > 0 Then
                vvel = -5
            Else : vvel = 5
            End If
        ElseIf Math.Abs(offset.Y) > 49800 Then
            If offset.Y > 0 Then
                vvel -= 10
            Else : vvel -= -10

            End If
        End If
        ' Starts the warning well inside the wall, once either axis passes 43000.
        If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
            outofb = True
        Else
            outofb = False
        End If
        ' Dust gets the same screen-space motion as the world, (-hvel, vvel).
        For iss = 0 To Dust.Length - 1
            Dust(iss).Fnctn(New Vector2(-hvel, vvel))
        Next
    End Sub

    ''' <summary>
    ''' Paints back to front: background, star, bodies, rival, player, guide arrows, boundary bands,
    ''' warning, lead icon, result and countdown.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Point sampling keeps the scaled sprite-sheet art sharp, and Immediate mode draws each
        ' call in order.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate,
        BlendState.AlphaBlend, SamplerState.PointClamp,
        DepthStencilState.Default, RasterizerState.CullNone, Nothing)

        ' The starfield never scrolls; only dust and bodies move.
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        For i As Integer = 0 To Dust.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Dust(i).Pos.X, Dust(i).Pos.Y, 1, 1), Color.Silver)
        Next
        ' The star is centred on (offset + screen centre) and tinted with the star entry's colour.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), DataBase.CB_StarModule(0).Colour)

        ' Glow alpha from intensity. 220^1.2 - 517 is about 130 and 255^1.2 - 517 is about 255, so
        ' the overlay fades between half and full opacity as brightness swings.
        Dim sdss As Integer = brightness.X ^ 1.2 - 517
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, sdss))

        ' Starts at 1 because the star was drawn above. Sprites are rotated about their centres,
        ' so Drawpt is each body's centre.
        For i = 1 To DataBase.CB_StarModule.Length - 1 - limiter
            If DataBase.CB_StarModule(i).Drawable = True Then
                If i <> 0 Then
                    If i <= DataBase.CB_StarModule(0).satts Then
                        ' Hand-made bodies use fixed 31x31 sprite-sheet cells chosen by exact
                        ' name; Ike alone is tinted with its own colour.
                        If DataBase.CB_StarModule(i).manual = True Then
                            Select Case DataBase.CB_StarModule(i).Name
                                Case "Ekzerra"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 247, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Moho"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(95, 123, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Eve"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 154, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Kerbin"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 154, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Mun"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 154, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Duna"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(95, 154, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Ike"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(i).Colour, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Dres"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 185, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Jool"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 185, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Laythe"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 185, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Vall"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(95, 185, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Tylo"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 216, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Pol"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 216, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Eeloo"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 216, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                'moons of other planets-----------------------------------------------------------------------------
                                Case "Mann"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 247, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Polyphemus"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Pandora"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Hel"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(95, 247, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Octopopoulos"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 278, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Sovyett"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 278, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Blob"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 278, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Home"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(95, 278, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Proxima Centauri b"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(1, 309, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)


                                Case "Gallifrey"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(32, 309, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                Case "Donk"
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(64, 309, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                                ' A manual body with an unlisted name falls back to the generic
                                ' 21x18 cell, tinted with its colour.
                                Case Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(i).Colour, DataBase.CB_StarModule(i).Rotation, New Vector2(10, 12), SpriteEffects.None, 0)

                            End Select


                        Else

                            ' Generated bodies draw their own texture, then a sprite-sheet cell
                            ' over it with the same size and rotation.
                            Globals.SpriteBatch.Draw(DataBase.Photigropho(i), New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, DataBase.CB_StarModule(i).Rotation, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        End If
                    Else
                        ' Entries past satts use the same generic cell, with a slightly different
                        ' origin.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(DataBase.CB_StarModule(i).Drawpt.X, DataBase.CB_StarModule(i).Drawpt.Y, DataBase.CB_StarModule(i).DrawSz.X, DataBase.CB_StarModule(i).DrawSz.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(i).Colour, DataBase.CB_StarModule(i).Rotation, New Vector2(10.5, 9.0), SpriteEffects.None, 0)


                    End If

                End If

            End If

        Next

        ' Red marker for the player, centred on the screen.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)

        ' Atan2(x, -y) turns screen-down-positive velocity into a clockwise-from-up angle. For
        ' example, VersusVel = (0, -5), moving up, gives 0.
        Dim rotaz As Single = Math.Atan2(VersusVel.X, -VersusVel.Y)

        ' The rival's 20x31 cell is doubled to 40x62 and rotated about its centre.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Versus.X, Versus.Y, 40, 62), New Rectangle(511, 1, 20, 31), Color.White, rotaz, New Vector2(10, 15.5), SpriteEffects.None, 0)


        ' Upward speed is positive vvel, so Atan2(hvel, vvel) faces up at rest (Atan2(0, 0) = 0)
        ' and right when hvel alone is positive.
        Dim rot As Single = Math.Atan2(hvel, vvel)

        ' While thrusting, the flame alternates each half of aminate's 20-step cycle: ShipF1 above
        ' 10, ShipF2 otherwise. The flame is drawn first so the hull covers it.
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


        ' Points toward the star, whose offset from centre is (offset.X, offset.Y). The origin
        ' lies beyond the 9-pixel cell, so the arrow sits out from the ship in that direction.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2 - 0, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 25), SpriteEffects.None, 0)
        ' Lime arrow, enlarged 3x, toward the player's current checkpoint, using the same
        ' clockwise-from-up angle.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 21, 27), New Rectangle(194, 130, 7, 9), Color.Lime, (Math.Atan2(DataBase.CB_StarModule(goal).Drawpt.X - 640, -DataBase.CB_StarModule(goal).Drawpt.Y + 360)), New Vector2(3.5, 25), SpriteEffects.None, 0)

        ' Yellow arrow toward the rival's screen position.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(194, 130, 7, 9), Color.Yellow, (Math.Atan2(Versus.X - 640, -Versus.Y + 360)), New Vector2(3.5, 25), SpriteEffects.None, 0)

        ' Dark band whose edge sits where world x = ±50000 falls on screen. For example, offset.X
        ' = 49800 puts the edge at x = 440.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle((-50000 + offset.X) + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle((50000 + offset.X) + 640, 0, 800, 720), New Color(10, 10, 10))

        End If
        ' The vertical band appears later than the horizontal one, past 49000 instead of 48000.
        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (-50000 + offset.Y) + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (50000 + offset.Y) + 360, 1280, 800), New Color(10, 10, 10))

        End If
        ' Warning box as wide as the longer line plus 4 pixels. "WARNING" is drawn twice half a
        ' pixel apart to thicken it, and all parts share the pulsing fade.
        If outofb = True Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(638 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 200, Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)
        End If

        ' Lead icon: cell (201,248) when the player ranks ahead, (218,248) otherwise. Goal 0 ranks
        ' highest because it is the final leg. Example: goal 3 against VersusGoal 0 means the
        ' rival leads.
        If goal > VersusGoal Then
            If VersusGoal <> 0 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
            Else
                If goal = 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(218, 248, 16, 16), Color.White)
                End If
            End If
        ElseIf goal = VersusGoal Then
            ' On the same checkpoint, the racer with the smaller x+y distance to it leads.
            If Math.Abs(DataBase.CB_StarModule(goal).Drawpt.X - 640) + Math.Abs(0 - DataBase.CB_StarModule(goal).Drawpt.Y + 360) < Math.Abs(DataBase.CB_StarModule(VersusGoal).Drawpt.X - Versus.X) + Math.Abs(0 - DataBase.CB_StarModule(VersusGoal).Drawpt.Y + Versus.Y) Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(218, 248, 16, 16), Color.White)
            End If
        Else
            ' Behind on index, the player still leads if already on the final leg (goal 0).
            If goal = 0 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1216, 656, 64, 64), New Rectangle(218, 248, 16, 16), Color.White)
            End If
        End If

        ' Result text appears once a finish sets done; "YOU LOSE!" is drawn black, then red in the
        ' same place.
        If done = True Then
            Select Case Winning
                Case 0
                Case 1
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "YOU WON!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("YOU WON!").X / 2, 201), Color.Blue)
                Case 2
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "YOU LOSE!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("YOU LOSE!").X / 2, 201), Color.Black)
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "YOU LOSE!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("YOU LOSE!").X / 2, 201), Color.Red)
            End Select
        End If
        ' About 50 updates per label: 3, 2, 1, then "GO!" for 250 down to 5. A value of exactly
        ' 750 matches the "2" case first because Select takes the first match.
        If cooldown > 0 Then
            Select Case cooldown
                Case 0 To 250
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT_B, "GO!", New Vector2(640 - Fonts.OCRAEXT_B.MeasureString("GO!").X / 2, 201), Color.Black)
                Case 251 To 500
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT_B, "1", New Vector2(640 - Fonts.OCRAEXT_B.MeasureString("1").X / 2, 201), Color.Black)
                Case 501 To 750
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT_B, "2", New Vector2(640 - Fonts.OCRAEXT_B.MeasureString("2").X / 2, 201), Color.Black)
                Case 750 To 1000
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT_B, "3", New Vector2(640 - Fonts.OCRAEXT_B.MeasureString("3").X / 2, 201), Color.Black)
            End Select

        End If

        ' Ends the batch begun at the top of Draw; every draw above must come before this.
        Globals.SpriteBatch.End()

    End Sub

End Class
End Namespace

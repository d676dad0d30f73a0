' A race screen in which the player's ship stays fixed at screen centre (640,360) while the world
' scrolls past it, and a computer-steered rival must be beaten to every orbiting body in index
' order and then back to the star at index 0. The constructor regenerates the star system if
' needed, bakes a starfield texture, sets the rival's speed cap from difficulty and pauses the
' other screens. HandleInput turns held keys into velocity and fuel use, and after the race Enter
' pays any prize and unloads the screen. Update runs the countdown, scrolls the camera and the
' rival, advances both racers' checkpoints, updates the bodies and pushes back at the world edge.
' Draw renders the result from that shared state.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Racing : Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds collected since the last simulation step; Update steps only once this passes 10
    ''' and then resets it to 0, discarding any leftover time.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim limit As Integer
    Dim sters(100) As Rectangle

    Dim mt As Integer = 0

    ''' <summary>
    ''' Filled by the constructor for indices 0 to satts-1; with 51 slots, a system with more than
    ''' 51 satellites would overflow it.
    ''' </summary>
    Dim Planyets(50) As Texture2D
    ''' <summary>
    ''' Baked once in the constructor and drawn unscrolled each frame; only the dust shows motion.
    ''' </summary>
    Dim starfield As Texture2D
    ''' <summary>
    ''' 21 particles, moved each Update by the same camera shift as the world.
    ''' </summary>
    Dim Dust(20) As Dust

    Dim diro As Integer = 0
    Dim letstop As Boolean = False
    ''' <summary>
    ''' Set when either racer finishes; it blocks input and simulation steps, so only one result is
    ''' normally recorded.
    ''' </summary>
    Dim freeze As Boolean = False
    ''' <summary>
    ''' True while any movement key is held; Draw uses it to add the engine flame.
    ''' </summary>
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Last direction pressed: 0 up, 1 left, 2 down, 3 right.
    ''' </summary>
    Dim dir As Integer = 0

    ''' <summary>
    ''' Player velocity in pixels per step; positive vvel moves the ship up, positive hvel moves it
    ''' right, because Update shifts the world the opposite way.
    ''' </summary>
    Dim vvel As Single
    Dim hvel As Single
    Dim scene As Boolean = False
    ''' <summary>
    ''' Bodies dropped from the end of the draw loop; at its default of 0 every body after the star
    ''' is drawn.
    ''' </summary>
    Dim limiter As Integer
    ''' <summary>
    ''' Index into CB_StarModule of the player's next checkpoint, starting at the first satellite; 0
    ''' (the star) is the final leg.
    ''' </summary>
    Public goal As Integer = 1
    ''' <summary>
    ''' Per-axis limit on the rival's velocity, set from difficulty.
    ''' </summary>
    Dim sped As Single = 20
    ''' <summary>
    ''' Race over; only then does Enter leave the screen.
    ''' </summary>
    Dim done As Boolean = False
    ''' <summary>
    ''' Cycles 0 to 19, one count per step; Draw swaps flame frames at 10.
    ''' </summary>
    Dim aminate As Integer = 0
    Dim Prompt As Integer = 0
    Dim slide As Integer
    Dim HP As Integer = 100

    ''' <summary>
    ''' X is the pulsing brightness of the star's inner layer (swings between 220 and 255); Y is the
    ''' direction flag, 1 while dimming.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    ''' <summary>
    ''' These initializers see hvel and vvel at 0, so Update recomputes both each call.
    ''' </summary>
    Dim retp As Integer = CInt((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
    Dim rotp As Single = Math.Atan2(hvel, vvel)
    ''' <summary>
    ''' The star is drawn as a square of 50*scale pixels (1500 at 30) and offsetRAW is multiplied by
    ''' it to give pixels.
    ''' </summary>
    Public Shared scale As Integer = 30
    ''' <summary>
    ''' Camera displacement in whole pixels; the star is drawn at offset+(640,360), so this is also
    ''' the star's screen offset from the ship. It is Shared, so the constructor resets it for each
    ''' new race.
    ''' </summary>
    Public Shared offset As New Point(0, 0)
    Dim offsetRAW As Point = New Point(0, 0)
    Dim outofb As Boolean = False
    ''' <summary>
    ''' Alpha multiplier for the out-of-range warning, cycling 0.6 to 0.8.
    ''' </summary>
    Dim fade As Single = 0.6

    ''' <summary>
    ''' Rival position in screen space, starting 120 pixels below the player.
    ''' </summary>
    Dim Versus As Vector2 = New Vector2(640, 480)
    Dim VersusVel As Vector2
    ''' <summary>
    ''' The rival's checkpoint index, following the same order as goal.
    ''' </summary>
    Dim VersusGoal As Integer = 1

    ''' <summary>
    ''' 0 while racing, 1 when the player won, 2 when the rival won.
    ''' </summary>
    Dim Winning As Integer = 0
    ''' <summary>
    ''' Countdown that drops by 5 each Update from 1000 and stops at -100; player control opens at 0
    ''' (after 200 Updates) and rival steering at exactly -100 (after 220), giving the player a
    ''' 20-Update head start.
    ''' </summary>
    Dim cooldown As Integer = 1000

    ''' <summary>
    ''' Prepares the race: system, offsets, starfield texture, dust and rival speed, then pauses the
    ''' other screens.
    ''' </summary>
    Public Sub New()
        ScreenManager.ShowGUI = False
        Name = "Racing"
        State = ScreenState.Active

        ' Regenerates the system when none exists or it belongs to a different star; the ElseIf is
        ' reached only when slot 0 is not Nothing, so Name is never read from an empty slot.
        If CB_StarModule(0) Is Nothing Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)

        ElseIf Not CB_StarModule(0).Name = PCInfo.StarName Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo)
        End If

        ' offset is Shared and keeps its value from any earlier race, so it must be zeroed before
        ' anything is placed relative to it.
        offset = New Point(0, 0)
        offsetRAW = New Point(0, 0)

        For n = 0 To CB_StarModule(0).satts - 1 'Gets planet textures.
            Planyets(n) = Photigropho(n)
        Next

        ' Clears a 1280x720 texture to black, stamps 201 five-pixel plus-shaped stars at random
        ' spots (some can fall partly off the edge), then applies Transparancy with the black
        ' background colour.
        starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield) : DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For n = 0 To 200 'Sets starfield.
            Dim pt As Point = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(pt.X, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(pt.X + 1, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(pt.X - 1, pt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(pt.X, pt.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(pt.X, pt.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ' Scatters each dust particle at a random point on the 1280x720 screen.
        For n = 0 To Dust.Length - 1
            Dust(n) = New Dust
            Dust(n).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

        ' offsetRAW is (0,0) at this point, so offset stays zero; the multiply only matters if
        ' offsetRAW is set first.
        offset.X = offsetRAW.X * scale
        offset.Y = offsetRAW.Y * scale

        ' Difficulty 0, 1 and 2 give caps of 10, 20 and 50; any other value keeps the default 20.
        Select Case PlayerSettings.Difficulty
            Case 0
                sped = 10
            Case 1
                sped = 20
            Case 2
                sped = 50
        End Select

        ' Passes this screen's name to PauseAll; HandleInput calls ResumeAll when the race is
        ' left.
        ScreenManager.PauseAll("Racing")
    End Sub

    Dim paused As Boolean = False

    ''' <summary>
    ''' Reads keys once per call; steering applies only while the race is live, and Enter is only
    ''' handled once it is over.
    ''' </summary>
    Public Overrides Sub HandleInput()

        ' Semicolon regenerates the system mid-race without resetting either racer's goal.
        If Input.KeyPressed(Keys.OemSemicolon) Then
            GEN_SolarSystem.ProceduralGen2(PCInfo.StarNo) 'REROLL!!!!
        End If

        ' Steering needs the countdown at or below 0 and no finish. Each held key adds 1 to its
        ' axis and charges one fuel unit per call, so a diagonal costs double and opposite keys
        ' cancel in velocity but still both burn fuel.
        If Not freeze And cooldown <= 0 Then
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

            ' Clears paused whenever a movement key is held; Update will not step while paused is
            ' True.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If
            If Input.KeyPressed(Keys.Tab) Then
                If letstop = True Then
                    letstop = False
                Else
                    letstop = True
                End If
            End If
        Else
            ' Reached during the countdown or after the finish; done is only ever set together
            ' with freeze, so Enter does nothing until the race ends.
            If done Then
                If Input.KeyPressed(Keys.Enter) Then
                    If done = True Then
                        ' Only a player win pays the 200 prize; a loss just leaves.
                        If Winning = 1 Then
                            PlayerSettings.Moneys += 200
                            moneyschange += 200
                        End If

                        ScreenManager.ResumeAll()
                        ScreenManager.ShowGUI = True
                        ScreenManager.UnloadScreen("Racing")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs every frame; the movement block is gated to one step per 10+ ms, while countdown, body
    ''' logic, edge push-back and dust run on every call.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        retp = CInt((Math.Abs(hvel) + Math.Abs(vvel)) / 2)
        rotp = Math.Atan2(hvel, vvel)

        ' No step runs while paused, after a finish or during the countdown.
        If AniTime > 10 And paused = False And freeze = False And cooldown <= 0 Then
            AniTime = 0
            ' Ping-pong: from 250 rising, X climbs to 255, flips Y to 1, falls to 220, flips back
            ' and rises again.
            Select Case brightness.Y = 1
                Case True : brightness.X -= 1
                Case False : brightness.X += 1
            End Select
            If brightness.X >= 255 Then
                brightness.Y = 1
            Else
                If brightness.X <= 220 Then brightness.Y = 0
            End If

            ' fade rises 0.005 per step and wraps from above 0.8 to 0.6, about 40 steps per cycle.
            aminate += 1 : fade += 0.005F
            If aminate = 20 Then aminate = 0
            If fade > 0.8F Then fade = 0.6F

            ' offset is an integer Point, so each sum is rounded back to a whole pixel; the world
            ' moves opposite to the ship, hence the sign flip on X.
            offset.Y += vvel
            offset.X -= hvel
            Versus.X -= hvel : Versus.Y += vvel
            ' Friction of 0.5 per step toward zero; since keys add whole units and the edge code
            ' adds multiples of 5, velocity stays a multiple of 0.5 and decays to exactly 0
            ' without flipping sign.
            If vvel > 0 Then vvel -= 0.5 Else If vvel < 0 Then vvel += 0.5
            If hvel > 0 Then hvel -= 0.5 Else If hvel < 0 Then hvel += 0.5

            ' Versus is kept in screen space, so it first shifts with the same camera move as
            ' offset (applied above, before the decay) and then by its own velocity.

            Versus.X += VersusVel.X : Versus.Y += VersusVel.Y
            ' Steering starts only once cooldown has settled at -100. Each axis gains 1 toward the
            ' goal's Drawpt, is clamped to sped, then loses 0.5, so the rival's net acceleration
            ' is 0.5 per step and its speed after a step never exceeds sped-0.5 (e.g. 19.5 at sped
            ' 20).
            If cooldown = -100 Then
                If CB_StarModule(VersusGoal).Drawpt.X > Versus.X Then VersusVel.X += 1
                If CB_StarModule(VersusGoal).Drawpt.Y > Versus.Y Then VersusVel.Y += 1
                If CB_StarModule(VersusGoal).Drawpt.X < Versus.X Then VersusVel.X -= 1
                If CB_StarModule(VersusGoal).Drawpt.Y < Versus.Y Then VersusVel.Y -= 1

                If VersusVel.X > sped Then VersusVel.X = sped
                If VersusVel.X < -sped Then VersusVel.X = -sped
                If VersusVel.Y > sped Then VersusVel.Y = sped
                If VersusVel.Y < -sped Then VersusVel.Y = -sped

                If VersusVel.Y > 0 Then VersusVel.Y -= 0.5 Else If VersusVel.Y < 0 Then VersusVel.Y += 0.5
                If VersusVel.X > 0 Then VersusVel.X -= 0.5 Else If VersusVel.X < 0 Then VersusVel.X += 0.5
            End If

            ' The goal counts as reached when its Drawpt lies within 40 pixels of screen centre on
            ' both axes (the Y term is 360 minus Drawpt.Y). Goals run 1, 2, ..., satts, then wrap
            ' to 0; reaching 0 wins. Bodies above satts are never goals.
            If Math.Abs(CB_StarModule(goal).Drawpt.X - 640) < 40 And Math.Abs(0 - CB_StarModule(goal).Drawpt.Y + 360) < 40 Then 'Changes goal.
                If goal = 0 Then
                    freeze = True
                    Winning = 1
                    done = True
                Else
                    goal += 1 : If goal > CB_StarModule(0).satts Then goal = 0
                End If
            End If

            ' Same test for the rival, measured from Versus. It runs after the player's check, so
            ' if both reach the star in one step Winning ends at 2.
            If Math.Abs(CB_StarModule(VersusGoal).Drawpt.X - Versus.X) < 40 And Math.Abs(0 - CB_StarModule(VersusGoal).Drawpt.Y + Versus.Y) < 40 Then 'Changes goal.
                If VersusGoal = 0 Then
                    freeze = True
                    Winning = 2
                    done = True
                Else
                    VersusGoal += 1 : If VersusGoal > CB_StarModule(0).satts Then VersusGoal = 0
                End If
            End If
        End If

        ' Every body runs its logic on every Update, even during countdown or after the finish. A
        ' body with a parent index gets Parent set to that parent's StartPOS shifted into screen
        ' space; the assignment follows the body's own LOGIC_Racing, so that call sees the value
        ' set on the previous Update.
        For n = 0 To CB_StarModule.Length - 1
            CB_StarModule(n).LOGIC_Racing
            If n > 0 And CB_StarModule(n).parint > 0 Then
                CB_StarModule(n).Parent = New Point(CB_StarModule(CB_StarModule(n).parint).StartPOS.X - offset.X, CB_StarModule(CB_StarModule(n).parint).StartPOS.Y - offset.Y)
            End If
        Next

        ' Steps of 5 from 1000 land exactly on -100 and then stop, which is the value the rival's
        ' steering test waits for.
        If cooldown > -100 Then cooldown -= 5

        ' World edge at about 50000 pixels: between 49800 and 49950 velocity is pushed 10 back
        ' toward the centre on each Update, and beyond 49950 it is set to 5 inward. Positive
        ' offset.X means the ship went left, so the push is toward positive hvel.
        If Math.Abs(offset.X) > 49950 Then
            If offset.X > 0 Then hvel = 5 Else hvel = -5
        ElseIf Math.Abs(offset.X) > 49800 Then
            If offset.X > 0 Then hvel -= -10 Else hvel -= 10
        End If
        If Math.Abs(offset.Y) > 49950 Then
            If offset.Y > 0 Then vvel = -5 Else vvel = 5
        ElseIf Math.Abs(offset.Y) > 49800 Then
            If offset.Y > 0 Then vvel -= 10 Else vvel -= -10
        End If
        ' The warning shows well before the push-back starts, from 43000 on either axis.
        If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
            outofb = True
        Else
            outofb = False
        End If

        ' Dust gets the same (-hvel, vvel) shift as the world, so it drifts with the bodies.
        For n = 0 To Dust.Length - 1
            Dust(n).Fnctn(New Vector2(-hvel, vvel))
        Next
    End Sub

    ''' <summary>
    ''' Draws back to front: starfield, dust, star, bodies, ship and rival, arrows, edge bands,
    ''' warnings, position badge, result and countdown, all in one immediate-mode batch.
    ''' </summary>
    Public Overrides Sub Draw()

        '========================================================================================================================================================
        '                                                                       PREPARE!
        '========================================================================================================================================================

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White) 'Draw Starfield.
        For n = 0 To Dust.Length - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(Dust(n).Pos.X), CInt(Dust(n).Pos.Y), 1, 1), Color.Silver) 'Draws a 'peice of interstellar dust.
        Next

        '========================================================================================================================================================
        '                                                                       DRAW STARS & PLANNETS.
        '========================================================================================================================================================

        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(256, 425, 62, 62), CB_StarModule(0).Colour) '(star - outer layer)
        ' Inner-layer alpha from brightness: at X=220 it is about 647-517=130, at X=255 about
        ' 772-517=255, so the pulse mostly changes opacity.
        Dim alpha = CInt((brightness.X ^ 1.2) - 517)
        SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 640 - (25 * scale), offset.Y + 360 - (25 * scale), 50 * scale, 50 * scale), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, alpha)) '(star - inner layer)

        ' Starts at 1 because the star is drawn above. Bodies with index above satts get the
        ' generic tinted sprite; up to satts, hand-made bodies are picked by name from the sprite
        ' sheet and others use their generated texture under an overlay. All but the generic
        ' sprites pivot at (15.5,15.5), the centre of a 31x31 source, so Drawpt is each body's
        ' centre.
        For t = 1 To CB_StarModule.Length - 1 - limiter
            If CB_StarModule(t).Drawable = True And Not t = 0 Then
                If Not t <= CB_StarModule(0).satts Then
                    SpriteBatch.Draw(SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(3, 8, 21, 18), CB_StarModule(t).Colour, CB_StarModule(t).Rotation, New Vector2(10.5F, 9), SpriteEffects.None, 0)
                Else
                    If CB_StarModule(t).manual = True Then
                        Select Case CB_StarModule(t).Name
                            Case "Ekzerra"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 247, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Moho"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(95, 123, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Eve"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 154, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Kerbin"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 154, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Mun"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 154, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Duna"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(95, 154, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Ike"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 92, 31, 31), CB_StarModule(t).Colour, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Dres"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 185, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Jool"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 185, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Laythe"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 185, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Vall"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(95, 185, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Tylo"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 216, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Pol"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 216, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Eeloo"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 216, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Mann"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 247, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Polyphemus"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 123, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Pandora"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 123, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Hel"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(95, 247, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Octopopoulos"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 278, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Sovyett"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 278, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Blob"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 278, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Home"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(95, 278, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Proxima Centauri b"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(1, 309, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Gallifrey"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(32, 309, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case "Donk"
                                SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(64, 309, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                            Case Else
                                SpriteBatch.Draw(SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(3, 8, 21, 18), CB_StarModule(t).Colour, CB_StarModule(t).Rotation, New Vector2(10, 12), SpriteEffects.None, 0)
                        End Select
                    Else
                        SpriteBatch.Draw(Photigropho(t), New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(0, 0, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(t).Drawpt.X, CB_StarModule(t).Drawpt.Y, CB_StarModule(t).DrawSz.X, CB_StarModule(t).DrawSz.Y), New Rectangle(129, 396, 31, 31), Color.White, CB_StarModule(t).Rotation, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                    End If
                End If
            End If
        Next

        '========================================================================================================================================================
        '                                                                       DRAW OVERLAY & SHIP.
        '========================================================================================================================================================
        SpriteBatch.Draw(SS, New Rectangle((GameSize.X / 2) - 7, (GameSize.Y / 2) - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red) ' RED DOT
        ' Angle 0 means moving up the screen (negative Y), matching the ship's own Atan2(hvel,
        ' vvel) where positive vvel is up.
        Dim rotez As Single = Math.Atan2(VersusVel.X, 0 - VersusVel.Y)
        SpriteBatch.Draw(SS, New Rectangle(CInt(Versus.X), CInt(Versus.Y), 40, 62), New Rectangle(511, 1, 20, 31), Color.White, rotez, New Vector2(10, 15.5F), SpriteEffects.None, 0)
        If blazin = True Then
            Dim rot As Single = Math.Atan2(hvel, vvel)

            ' aminate 11 to 19 shows ShipF1 and 0 to 10 shows ShipF2, flickering the flame; the
            ' flame goes down first so the hull covers it.
            If aminate > 10 Then
                SpriteBatch.Draw(ShipF1, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), ShipF1.Width * 2, ShipF1.Height * 2), Nothing, Color.White, rot, New Vector2(ShipF1.Width / 2, ShipF1.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(Ship, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), Ship.Width * 2, Ship.Height * 2), Nothing, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(ShipF2, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), ShipF2.Width * 2, ShipF2.Height * 2), Nothing, Color.White, rot, New Vector2(ShipF2.Width / 2, ShipF2.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(Ship, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), Ship.Width * 2, Ship.Height * 2), Nothing, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            Dim rot As Single = Math.Atan2(hvel, vvel)

            SpriteBatch.Draw(Ship, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), Ship.Width * 2, Ship.Height * 2), Nothing, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' Points toward the star, whose screen offset is offset itself. The origin sits 25 source
        ' pixels below a 9-pixel sprite, so the arrow is drawn out from the ship along that angle
        ' rather than over it.
        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, 0 - offset.Y), New Vector2(3.5F, 25), SpriteEffects.None, 0) 'Arrow.
        ' Green arrow toward the player's goal, measured from screen centre; the yellow one below
        ' points at the rival.
        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), 21, 27), New Rectangle(194, 130, 7, 9), Color.Lime, Math.Atan2(CB_StarModule(goal).Drawpt.X - 640, 0 - CB_StarModule(goal).Drawpt.Y + 360), New Vector2(3.5F, 25), SpriteEffects.None, 0) 'Goal Arrow.
        SpriteBatch.Draw(SS, New Rectangle(CInt(GameSize.X / 2), CInt(GameSize.Y / 2), 14, 18), New Rectangle(194, 130, 7, 9), Color.Yellow, Math.Atan2(Versus.X - 640, 0 - Versus.Y + 360), New Vector2(3.5F, 25), SpriteEffects.None, 0) 'Other Arrow.

        ' Dark band marking the world edge at 50000 pixels, placed by projecting that line into
        ' screen space through offset; it only starts to matter near the push-back zone.
        If offset.X > 48000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        Else
            If offset.X < -48000 Then : SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
            End If
        End If
        If offset.Y > 49000 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        Else
            If offset.Y < -49000 Then : SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
            End If
        End If
        ' WARNING is drawn twice, half a pixel apart, to thicken it; the red box is the width of
        ' the longer line plus 4.
        If outofb Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(638 - (Arial_16.MeasureString("Going Out Of Range").X / 2)), 200, CInt(Arial_16.MeasureString("Going Out Of Range").X + 4), 40), Color.Red * fade)
            SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(CSng(639.5 - (Arial_16.MeasureString("WARNING").X / 2)), 201), Color.Black * fade)
            SpriteBatch.DrawString(Arial_16, "WARNING", New Vector2(CSng(640 - (Arial_16.MeasureString("WARNING").X / 2)), 201), Color.Black * fade)
            SpriteBatch.DrawString(Arial_16, "Going Out Of Range", New Vector2(CSng(640 - (Arial_16.MeasureString("Going Out Of Range").X / 2)), 221), Color.White * fade)
        End If
        ' Leader badge. Because 0 is the last leg, goal 0 ranks above any other index: the player
        ' leads with a higher goal while the rival is not yet on 0, with goal 0 against a rival
        ' still on a satellite, or with the same goal and the smaller Manhattan distance to it.
        ' Every other case shows the second sprite.
        If goal > VersusGoal And VersusGoal <> 0 Then
            SpriteBatch.Draw(SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
        ElseIf goal = VersusGoal Then
            If Math.Abs(CB_StarModule(goal).Drawpt.X - 640) + Math.Abs(0 - CB_StarModule(goal).Drawpt.Y + 360) < Math.Abs(CB_StarModule(VersusGoal).Drawpt.X - Versus.X) + Math.Abs(0 - CB_StarModule(VersusGoal).Drawpt.Y + Versus.Y) Then
                SpriteBatch.Draw(SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
            Else
                SpriteBatch.Draw(SS, New Rectangle(1216, 656, 64, 64), New Rectangle(218, 248, 16, 16), Color.White)
            End If
        Else
            If goal = 0 Then
                SpriteBatch.Draw(SS, New Rectangle(1216, 656, 64, 64), New Rectangle(201, 248, 16, 16), Color.White)
            Else
                SpriteBatch.Draw(SS, New Rectangle(1216, 656, 64, 64), New Rectangle(218, 248, 16, 16), Color.White)
            End If
        End If

        ' Winning 0 draws nothing; the loss text is drawn twice in place, with red on top.
        If done Then
            Select Case Winning
                Case 0

                Case 1
                    SpriteBatch.DrawString(OCRAEXT, "YOU WON!", New Vector2(640 - (OCRAEXT.MeasureString("YOU WON!").X / 2), 201), Color.Blue)
                Case 2
                    SpriteBatch.DrawString(OCRAEXT, "YOU LOSE!", New Vector2(640 - (OCRAEXT.MeasureString("YOU LOSE!").X / 2), 201), Color.Black)
                    SpriteBatch.DrawString(OCRAEXT, "YOU LOSE!", New Vector2(640 - (OCRAEXT.MeasureString("YOU LOSE!").X / 2), 201), Color.Red)
            End Select
        End If

        ' Each number shows for 250 units (50 Updates). A value of exactly 750 matches the earlier
        ' 501-750 case first, and GO! disappears when cooldown reaches 0, the moment steering
        ' opens.
        If cooldown > 0 Then
            Select Case cooldown
                Case 0 To 250
                    SpriteBatch.DrawString(OCRAEXT_B, "GO!", New Vector2(640 - (OCRAEXT_B.MeasureString("GO!").X / 2), 201), Color.Black)
                Case 251 To 500
                    SpriteBatch.DrawString(OCRAEXT_B, "1", New Vector2(640 - (OCRAEXT_B.MeasureString("1").X / 2), 201), Color.Black)
                Case 501 To 750
                    SpriteBatch.DrawString(OCRAEXT_B, "2", New Vector2(640 - (OCRAEXT_B.MeasureString("2").X / 2), 201), Color.Black)
                Case 750 To 1000
                    SpriteBatch.DrawString(OCRAEXT_B, "3", New Vector2(640 - (OCRAEXT_B.MeasureString("3").X / 2), 201), Color.Black)
            End Select
        End If

        SpriteBatch.End()
    End Sub

End Class

End Namespace

' Runs a corridor where the player walks along the floor, walks into a door with Up and then hands
' over to that door's screen, or backs out with Down. HandleInput only sets the entering slot
' (positive to walk in, negative to walk out). Update plays that out tick by tick, resizing the
' player and stepping openness, and Draw reads the same state. A news ticker scrolls across the
' top and refills from News_Generic.TradeCentre each time it leaves the screen. The door state and
' the player are Shared, so they outlive each instance.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class RC_Main
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds since the last tick; it is reset to 0 once past 2, so each Update runs at most
    ''' one tick and drops the excess.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim walking As Integer = 0

    ''' <summary>
    ''' 0 is idle, 1 to 5 means walking into that door slot, and -1 to -5 means walking back out.
    ''' Being Shared, it keeps its value after unloading.
    ''' </summary>
    Public Shared entering As Integer = 0
    ''' <summary>
    ''' Width of the drawn door opening, moved in steps of 2 between 0 and 150, the width of a
    ''' frame.
    ''' </summary>
    Public Shared openness As Integer = 0
    Dim Scroll As Integer = 1290
    Public Shared ScrollText As String = "Strange activity spotted in a nearby star system. Scientists are investigating the source carefully but believe it is a false positive."
    Public Shared ScrollColour As Color = Color.Lime
    ''' <summary>
    ''' Y 460 is the floor, where sideways moves work; Y 440 is where a walk-in pauses while the
    ''' door opens. Moving between them resizes the sprite.
    ''' </summary>
    Public Shared player As New Rectangle(0, 440, 44, 116)

    ''' <summary>
    ''' Walks the player from Y 440 to the floor in the same 2-pixel steps Update uses. Height is an
    ''' Integer, so += 2.2 rounds to +2: 10 passes give Y 460, Width 54, Height 136. The loop stops
    ''' only when Y equals 460 exactly, so it needs an even start Y not above 460, which Case 5 in
    ''' Update restores.
    ''' </summary>
    Sub New()
        Name = "RC_Main"
        State = ScreenState.Active
        Do
            player.Y += 2
            player.Width += 1
            player.Height += 2.2
        Loop While player.Y <> 460
    End Sub

    Dim amination As Integer = 0

    Public Overrides Sub HandleInput()
        ' Only allowed on the floor. The step scales with width: at 54 it is 2 + (54 - 40) / 2 = 9
        ' pixels.
        If (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        If (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2)
            walking = -1
        End If

        ' Needs the idle state and the player below Y 440. A slot is picked only if the whole
        ' sprite lies inside a 150-pixel door span: at X 150 and Width 54 it covers 150 to 204,
        ' inside 140 to 290, so slot 1.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And player.Y > 440 And entering = 0 Then

            If player.X > 140 And (player.X + player.Width) < 290 Then
                entering = 1
            ElseIf player.X > 340 And (player.X + player.Width) < 490 Then
                entering = 2
            ElseIf player.X > 540 And (player.X + player.Width) < 690 Then
                entering = 3
            ElseIf player.X > 740 And (player.X + player.Width) < 890 Then
                entering = 4
            ElseIf player.X > 940 And (player.X + player.Width) < 1090 Then
                entering = 5
            End If
        End If
        ' Possible at any point of the walk-in. Negating turns slot n into -n, so Update plays the
        ' walk-out.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And entering > 0 Then
            entering *= -1
        End If

        If Not (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) And Not (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) Then walking = 0

    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0

            Scroll -= 1
            If Scroll < Fonts.Quartz.MeasureString(ScrollText).X * -1 Then Scroll = 1290 : ScrollText = News_Generic.TradeCentre()

            amination += 1
            If amination = 100 Then amination = 0

            ' Walk-in from the floor: Y steps from 460 to 440 in 10 ticks while openness climbs 2
            ' per tick. Openness then climbs alone to 150 (75 ticks in all), the Else lifts the
            ' player to 438 and then 436, and the next tick switches screens.
            If entering > 0 Then
                walking = -1
                If player.Y > 440 Then
                    player.Y -= 2
                    player.Width -= 1
                    player.Height -= 2.2
                End If
                If openness < 150 And player.Y > 439 Then
                    openness += 2

                Else
                    If player.Y > 437 Then
                        player.Y -= 2
                        player.Width -= 1
                        player.Height -= 2.2
                    Else
                        ' Only case 5 resets the Shared state; the other cases hand over with it
                        ' as it was left.
                        Select Case entering
                            Case 1
                                ScreenManager.AddScreen(New TC_Upgrade)
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 2
                                ScreenManager.AddScreen(New TC_Store)
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 3

                            Case 4
                                ScreenManager.AddScreen(New TC_Repair)
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 5
                                entering = 0
                                walking = 0
                                openness = 0
                                amination = 0
                                player = New Rectangle(0, 440, 44, 116)
                                ScreenManager.AddScreen(New Exitin)
                                ScreenManager.UnloadScreen("RC_Main")
                        End Select
                    End If
                End If
            ElseIf entering < 0 Then
                walking = -1
                If player.Y < 460 Then
                    player.Y += 2
                    player.Width += 1
                    player.Height += 2.2
                End If
                If openness > 0 Then openness -= 2
                If openness = 0 Then entering = 0
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)


        'Colors
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

        Dim XXX As Integer = 90

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + XXX, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(250 + XXX, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(650 + XXX, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(850 + XXX, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)

        ' Abs draws the door for both directions. The opening is centred in its frame at X = frame
        ' + 75 - openness / 2, so openness 20 gives a strip 65 pixels in, and 150 fills the frame.
        Select Case Math.Abs(entering)
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((50 + (75 - openness / 2)) + XXX), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((250 + (75 - openness / 2)) + XXX), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 3

            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((650 + (75 - openness / 2)) + XXX), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 5
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt((850 + (75 - openness / 2)) + XXX), 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
        End Select

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(90 + XXX, 300, 70, 60), New Rectangle(301, 32, 7, 6), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(290 + XXX, 300, 70, 60), New Rectangle(293, 32, 7, 6), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(690 + XXX, 293, 70, 70), New Rectangle(329, 0, 14, 14), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(890 + XXX, 300, 70, 60), New Rectangle(309, 32, 7, 6), Color.White)

        ' A nonzero walking value alternates two frames every 10 ticks of amination (Mod 20);
        ' otherwise the standing frame is drawn.
        If walking Then
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, player, New Rectangle(302, 85, 11, 29), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, player, New Rectangle(314, 85, 11, 29), Color.White)

            End If
        Else
            Globals.SpriteBatch.Draw(Textures.SS, player, New Rectangle(364, 55, 11, 29), Color.White)
        End If

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 205, 1280, 25), Color.Black)

        Globals.SpriteBatch.DrawString(Fonts.Quartz, ScrollText, New Vector2(Scroll, 200), ScrollColour)

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

' Animates a corridor scene where the player sprite walks between doors under a scrolling news
' ticker and can walk into a door to switch screens. HandleInput moves the player and writes a
' door number into entering, Update advances one animation step per tick, and Draw renders the
' state the other two leave. A positive entering walks the player in and ends in a screen switch,
' a negative one backs out, and zero frees walking again. entering, openness and player are
' Shared, so they persist across instances of this screen.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class RC_Main : Inherits BaseScreen
    Dim AniTime As Double = 0
    Public Shared entering As Integer = 0
    Public Shared openness As Integer = 0
    Public Shared ScrollText As String = "Strange activity spotted in a nearby star system. Scientists are investigating the source carefully but believe it is a false positive."
    Public Shared ScrollColour As Color = Color.Lime
    Public Shared player As New Rectangle(0, 440, 44, 116)
    Dim walking As Integer = 0
    Dim Scroll As Integer = 1290
    Dim amination As Integer = 0
    Public Sub New()
        With Me
            .Name = "RC_Main"
            .State = ScreenState.Active
            ' Ten passes take Y from 440 to 460, width from 44 to 54 and height from 116 to 136,
            ' since each added 2.2 is rounded back to an integer 2. The loop ends only when Y
            ' equals 460, so it relies on the start pose that case 5 of Update restores.
            Do
                player.Y += 2
                player.Width += 1
                player.Height += 2.2
            Loop Until player.Y = 460
        End With
    End Sub
    Public Overrides Sub HandleInput()
        ' Walking needs Y exactly 460, so it is blocked during door animations; at width 54 each
        ' press moves 2 + 7 = 9 pixels.
        If (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        If (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) And player.X > 0 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' The player's whole rectangle must lie strictly inside a span: at width 54 and X 150 the
        ' right edge is 204, inside 140 to 290, so door 1 is chosen.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And player.Y > 440 And entering = 0 Then
            If player.X > 140 And player.X + player.Width < 290 Then
                entering = 1
            ElseIf player.X > 340 And player.X + player.Width < 490 Then
                entering = 2
            ElseIf player.X > 540 And player.X + player.Width < 690 Then
                entering = 3
            ElseIf player.X > 740 And player.X + player.Width < 890 Then
                entering = 4
            ElseIf player.X > 940 And player.X + player.Width < 1090 Then
                entering = 5
            End If
        End If
        ' Negating keeps the door number for Update's reverse branch and for Draw's Math.Abs.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And entering > 0 Then entering *= -1

        If Not (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) And Not (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) Then walking = 0
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime is reset rather than reduced, so at most one step runs per call.
        If AniTime > 2 Then
            AniTime = 0
            Scroll -= 1
            ' Restarts the ticker just past the right edge once all of it has left the left edge,
            ' then loads a new headline; an 800-pixel string resets when Scroll reaches -801.
            If Scroll < Fonts.Quartz.MeasureString(ScrollText).X * -1 Then
                Scroll = 1290
                ScrollText = News_Generic.TradeCentre()
            End If
            amination += 1
            If amination = 100 Then amination = 0
            If entering > 0 Then

                walking = -1
                If player.Y > 440 Then
                    player.Y -= 2
                    player.Width -= 1
                    player.Height -= 2.2
                End If
                ' From Y 460, player and door step 2 per tick together, giving Y 440 and openness
                ' 20 after 10 ticks; the door then opens alone to 150, Y drops to 438 and 436, and
                ' the next tick switches screens.
                If openness < 150 And player.Y > 439 Then
                    openness += 2
                Else
                    If player.Y > 437 Then
                        player.Y -= 2
                        player.Width -= 1
                        player.Height -= 2.2
                    Else
                        ' Each case unloads this screen by the name set in the constructor, so the
                        ' two must match.
                        Select Case entering
                            Case 1
                                ScreenManager.AddScreen(New TC_Upgrade())
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 2
                                ScreenManager.AddScreen(New TC_Store)
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 3
                            Case 4
                                ScreenManager.AddScreen(New TC_Repair)
                                ScreenManager.UnloadScreen("RC_Main")
                            Case 5
                                ' Shared state goes back to the starting pose so the next RC_Main
                                ' starts outside the doors.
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
                ' openness only moves in steps of 2 from 0, so it hits 0 exactly and entering
                ' returns to 0.
                If openness > 0 Then openness -= 2
                If openness = 0 Then entering = 0
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later calls cover earlier ones.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

        ' Shifting by 90 puts the first door at 140, the start of HandleInput's first span.
        Dim xO As Integer = 90
        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + xO, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(250 + xO, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White) 'Store
        SpriteBatch.Draw(Textures.SS, New Rectangle(650 + xO, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White) 'Repair
        SpriteBatch.Draw(Textures.SS, New Rectangle(850 + xO, 370, 150, 150), New Rectangle(281, 16, 15, 15), Color.White) 'Exit

        Select Case Math.Abs(entering)
            Case 1
                ' The overlay is openness wide and centred in the 150-wide door: at openness 20 it
                ' starts 75 - 10 = 65 pixels in.
                SpriteBatch.Draw(Textures.SS, New Rectangle((50 + (75 - (openness / 2))) + xO, 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 2
                SpriteBatch.Draw(Textures.SS, New Rectangle((250 + (75 - (openness / 2))) + xO, 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 4
                SpriteBatch.Draw(Textures.SS, New Rectangle((650 + (75 - (openness / 2))) + xO, 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
            Case 5
                SpriteBatch.Draw(Textures.SS, New Rectangle((850 + (75 - (openness / 2))) + xO, 370, openness, 150), New Rectangle(297, 16, 3, 15), Color.White)
        End Select

        SpriteBatch.Draw(Textures.SS, New Rectangle(90 + xO, 300, 70, 60), New Rectangle(301, 32, 7, 6), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(290 + xO, 300, 70, 60), New Rectangle(293, 32, 7, 6), Color.White) 'Store
        SpriteBatch.Draw(Textures.SS, New Rectangle(690 + xO, 293, 70, 70), New Rectangle(329, 0, 14, 14), Color.White) 'Repair
        SpriteBatch.Draw(Textures.SS, New Rectangle(890 + xO, 300, 70, 60), New Rectangle(309, 32, 7, 6), Color.White) 'Exit

        ' Update also sets walking to -1 during door animations, so the walk frames play then too.
        If walking <> 0 Then
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, player, New Rectangle(302, 85, 11, 29), Color.White)
            Else
                SpriteBatch.Draw(Textures.SS, player, New Rectangle(314, 85, 11, 29), Color.White)
            End If
        Else
            SpriteBatch.Draw(Textures.SS, player, New Rectangle(364, 55, 11, 29), Color.White)
        End If
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 205, 1280, 25), Color.Black)
        SpriteBatch.DrawString(Fonts.Quartz, ScrollText, New Vector2(Scroll, 200), ScrollColour)

        SpriteBatch.End()
    End Sub
End Class
End Namespace

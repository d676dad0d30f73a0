' Plays the exit cutscene: the ship flies down and to the left away from the enlarged arm while
' randomly flickering explosion sprites cover part of it, then the shared Constants.Arms count is
' lowered and another screen takes over. Update moves the ship one step at a time, counts Explode
' down, re-rolls the explosions every third step and chooses the next screen. Draw reads that
' state to render starfield, ship, arm and explosions in that order. The Explode countdown links
' the two methods, because Draw shows explosions only after it falls below a threshold that
' depends on the arm count.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class FlyingOutArm
    Inherits BaseScreen

    Dim AniTime As Double = 0

    ''' <summary>
    ''' Ship centre starts at (800, 100), the end point of FlyingIntoArm's climb in reverse
    ''' direction.
    ''' </summary>
    Dim Pos As New Vector2(800, 100)
    Dim Blazin As Boolean = False

    Dim aminate As Integer = 0


    Dim rot As Single
    ''' <summary>
    ''' Opposite of FlyingIntoArm's velocity: left 4 and down 3.25 pixels per step.
    ''' </summary>
    Dim Vel As New Vector2(-4, 3.25)

    ''' <summary>
    ''' Countdown lowered once per motion step and allowed to go negative; Draw compares it with 50
    ''' or 100.
    ''' </summary>
    Dim Explode As Integer = 200

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 51 explosion records.
    ''' </summary>
    Dim Explosions(50) As Explodies
    Public Sub New()
        ' Update unloads this screen by passing this same string to ScreenManager.UnloadScreen.
        Name = "FlyingOutArm"
        State = ScreenState.Active

        For i = 0 To Explosions.Length - 1
            Explosions(i) = New Explodies
            ' Each explosion gets a random offset that Draw adds to a per-arm anchor point, plus a
            ' random size state.
            Explosions(i).Pos = New Vector2(RNG.Free(0, 239), RNG.Free(0, 200))

            Explosions(i).State = RNG.Free(0, 2)
        Next
    End Sub

    Public Overrides Sub HandleInput()

    End Sub

    Public Overrides Sub Update()
        ' As in FlyingIntoArm, motion, countdown and re-rolls advance one step per Update once
        ' over 2 ms has accumulated, so their pace follows the update rate.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then
            AniTime = 0

            Pos.X += Vel.X
            Pos.Y += Vel.Y

            ' Atan2(-4, -3.25) is about -2.253 rad, pointing the ship down and left under the same
            ' clockwise-from-up convention as FlyingIntoArm.
            rot = Math.Atan2(Vel.X, -Vel.Y)

            Explode -= 1

            ' Every third step (Explode 198, 195, and so on) all explosions get a new state; Mod 3
            ' still yields 0 at -3, -6 and beyond once the countdown is negative.
            If Explode Mod 3 = 0 Then
                For i = 0 To Explosions.Length - 1

                    Explosions(i).State = RNG.Free(0, 2)
                    ' Only explosions that roll state 2 jump to a new spot; the others change size
                    ' where they are.
                    If Explosions(i).State = 2 Then
                        Explosions(i).Pos = New Vector2(RNG.Free(0, 239), RNG.Free(0, 200))

                    End If

                Next
                ' The explosion sound plays after a re-roll only when this roll exceeds 80;
                ' PlayerSettings.Sounds divided by 100 becomes SoundEffect's 0-to-1 volume, with
                ' pitch and pan left at 0.
                If RNG.Free(0, 100) > 80 Then
                    Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            End If

            ' Y first exceeds 900 on step 247 (902.75), when Explode is -47. Both branches
            ' decrement the shared Arms count before switching, so screens drawn afterwards,
            ' including FlyingIntoArm, see one fewer arm. A count of 1 leads to FS_PhaseII and any
            ' other count to Intro, and the new screen is added before this one is unloaded by
            ' name.
            If Pos.Y > 900 Then
                If Constants.Arms = 1 Then
                    Constants.Arms -= 1
                    ScreenManager.AddScreen(New FS_PhaseII)
                    ScreenManager.UnloadScreen("FlyingOutArm")
                Else
                    Constants.Arms -= 1
                    ScreenManager.AddScreen(New Intro)
                    ScreenManager.UnloadScreen("FlyingOutArm")
                End If

            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate,
                          BlendState.AlphaBlend,
                          SamplerState.PointClamp,
                          DepthStencilState.Default,
                          RasterizerState.CullNone)
        SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        ' The ship is skipped while Y is 250 or less; step 46 gives 249.5 and step 47 gives
        ' 252.75, so it first appears on step 47.
        If Pos.Y > 250 Then
            ' Same flame cycle as FlyingIntoArm: aminate 1 to 10 overlays ShipF2, 11 to 20 ShipF1,
            ' then it resets to 0.
            If Blazin = True Then

                aminate += 1

                If aminate > 10 Then
                    SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height),
                                              PCInfo.Ship.Bounds, Color.White, rot,
                                              New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2),
                                              SpriteEffects.None, 0)
                    SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height),
                                              PCInfo.ShipF1.Bounds, Color.White, rot,
                                              New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2),
                                              SpriteEffects.None, 0)
                Else
                    SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height),
                                                          PCInfo.Ship.Bounds, Color.White, rot,
                                                          New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2),
                                                          SpriteEffects.None, 0)
                    SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height),
                                              PCInfo.ShipF2.Bounds, Color.White, rot,
                                              New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2),
                                              SpriteEffects.None, 0)
                End If

                If aminate > 19 Then
                    aminate = 0
                End If

            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height),
                                              PCInfo.Ship.Bounds, Color.White, rot,
                                              New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2),
                                              SpriteEffects.None, 0)

            End If
        End If


        ' Each case draws the same sheet region and placement as FlyingIntoArm for that count,
        ' then overlays explosions at an anchor plus each stored offset: (120, 340) for 4, (140,
        ' 400) for 3, (420, 300) for 2 and (540, 180) for 1.
        Select Case Constants.Arms
            Case 4

                SpriteBatch.Draw(Textures.SS,
                                 New Rectangle(0, -300, 2200, 1040),
                                 New Rectangle(532, 1, 55, 26),
                                 Color.White)
                ' With four or three arms explosions appear once Explode drops below 50, which
                ' happens on step 151.
                If Explode < 50 Then
                    For i = 0 To Explosions.Length - 1

                        ' State picks the sprite size: 0 draws a 7x7 region at sheet x 778, 1 an
                        ' 11x11 at 786 and 2 an 18x16 at 798, all at y 1; any other state draws
                        ' nothing.
                        Select Case Explosions(i).State
                            Case 0
                                ' The origin at half the sprite size, where / yields fractional
                                ' values such as 3.5, centres each explosion on its
                                ' anchor-plus-offset point.
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(120 + Explosions(i).Pos.X,
                                       340 + Explosions(i).Pos.Y, 7, 7),
                         New Rectangle(778, 1, 7, 7),
                         Color.White, 0, New Vector2(7 / 2, 7 / 2), SpriteEffects.None, 0)
                            Case 1
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(120 + Explosions(i).Pos.X,
                                       340 + Explosions(i).Pos.Y, 11, 11),
                         New Rectangle(786, 1, 11, 11),
                         Color.White, 0, New Vector2(11 / 2, 11 / 2), SpriteEffects.None, 0)
                            Case 2
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(120 + Explosions(i).Pos.X,
                                       340 + Explosions(i).Pos.Y, 18, 16),
                         New Rectangle(798, 1, 18, 16),
                         Color.White, 0, New Vector2(18 / 2, 16 / 2), SpriteEffects.None, 0)

                        End Select

                    Next

                End If

            ' Anchor (140, 400) and the same threshold of 50 as the four-arm case.
            Case 3
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-300, -400, 2200, 1040),
                                         New Rectangle(670, 1, 55, 26),
                                         Color.White)

                If Explode < 50 Then
                    For i = 0 To Explosions.Length - 1

                        Select Case Explosions(i).State
                            Case 0
                                SpriteBatch.Draw(Textures.SS,
                                     New Rectangle(140 + Explosions(i).Pos.X,
                                                   400 + Explosions(i).Pos.Y, 7, 7),
                            New Rectangle(778, 1, 7, 7),
                            Color.White, 0, New Vector2(7 / 2, 7 / 2), SpriteEffects.None, 0)
                            Case 1
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(140 + Explosions(i).Pos.X,
                                       400 + Explosions(i).Pos.Y, 11, 11),
                         New Rectangle(786, 1, 11, 11),
                         Color.White, 0, New Vector2(11 / 2, 11 / 2), SpriteEffects.None, 0)
                            Case 2
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(140 + Explosions(i).Pos.X,
                                       400 + Explosions(i).Pos.Y, 18, 16),
                         New Rectangle(798, 1, 18, 16),
                         Color.White, 0, New Vector2(18 / 2, 16 / 2), SpriteEffects.None, 0)

                        End Select
                    Next

                End If
            Case 2
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-1100, -500, 2200, 1040),
                                         New Rectangle(670, 28, 55, 26),
                                         Color.White)

                ' The threshold is 100 here, so explosions start on step 101, 50 steps earlier
                ' than with three or four arms.
                If Explode < 100 Then
                    For i = 0 To Explosions.Length - 1

                        Select Case Explosions(i).State
                            Case 0
                                SpriteBatch.Draw(Textures.SS,
                                     New Rectangle(420 + Explosions(i).Pos.X,
                                                   300 + Explosions(i).Pos.Y, 7, 7),
                            New Rectangle(778, 1, 7, 7),
                            Color.White, 0, New Vector2(7 / 2, 7 / 2), SpriteEffects.None, 0)
                            Case 1
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(420 + Explosions(i).Pos.X,
                                       300 + Explosions(i).Pos.Y, 11, 11),
                         New Rectangle(786, 1, 11, 11),
                         Color.White, 0, New Vector2(11 / 2, 11 / 2), SpriteEffects.None, 0)
                            Case 2
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(420 + Explosions(i).Pos.X,
                                       300 + Explosions(i).Pos.Y, 18, 16),
                         New Rectangle(798, 1, 18, 16),
                         Color.White, 0, New Vector2(18 / 2, 16 / 2), SpriteEffects.None, 0)

                        End Select
                    Next
                End If
            Case 1
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-1300, -500, 2200, 1040),
                                         New Rectangle(670, 55, 55, 26),
                                         Color.White)
                ' One remaining arm also uses threshold 100, with anchor (540, 180).
                If Explode < 100 Then
                    For i = 0 To Explosions.Length - 1

                        Select Case Explosions(i).State
                            Case 0
                                SpriteBatch.Draw(Textures.SS,
                                     New Rectangle(540 + Explosions(i).Pos.X,
                                                   180 + Explosions(i).Pos.Y, 7, 7),
                            New Rectangle(778, 1, 7, 7),
                            Color.White, 0, New Vector2(7 / 2, 7 / 2), SpriteEffects.None, 0)
                            Case 1
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(540 + Explosions(i).Pos.X,
                                       180 + Explosions(i).Pos.Y, 11, 11),
                         New Rectangle(786, 1, 11, 11),
                         Color.White, 0, New Vector2(11 / 2, 11 / 2), SpriteEffects.None, 0)
                            Case 2
                                SpriteBatch.Draw(Textures.SS,
                         New Rectangle(540 + Explosions(i).Pos.X,
                                       180 + Explosions(i).Pos.Y, 18, 16),
                         New Rectangle(798, 1, 18, 16),
                         Color.White, 0, New Vector2(18 / 2, 16 / 2), SpriteEffects.None, 0)

                        End Select
                    Next
                End If
        End Select

        SpriteBatch.End()
    End Sub

End Class
End Namespace

' Plays two short cutscenes around a large arm drawn from a sprite sheet, with the player ship
' flying past on a fixed straight line. FlyingOutArm moves the ship from the top right down and to
' the left while random explosions flicker over the arm. When the ship drops below the screen, it
' lowers Constants.Arms and hands off to the next screen. FlyingIntoArm runs the other way, from
' the bottom left up to the right, then opens InsideArm. Both classes read Constants.Arms to pick
' which arm sprite to draw and where to draw it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
''' <summary>
''' Exit cutscene: Update moves the ship and counts down the explosions, and Draw paints the
''' starfield, then the ship, then the arm, then the explosions, so the arm covers the ship.
''' </summary>
Public Class FlyingOutArm : Inherits BaseScreen

    ''' <summary>
    ''' Collects elapsed milliseconds so that Update moves things forward only once more than 2 ms
    ''' have built up.
    ''' </summary>
    Private AniTime As Double = 0
    Private Pos As New Vector2(800, 100)
    Private Blazin As Boolean = False
    Private aminate As Integer = 0
    Private rot As Single
    ''' <summary>
    ''' Velocity never changes, so the ship moves in a straight line and its rotation stays the same
    ''' the whole time.
    ''' </summary>
    Private Vel As Vector2 = New Vector2(-4, 3.25)

    ''' <summary>
    ''' Counts down by one each movement step. Draw uses it to hold the explosions back until late
    ''' in the flight, and Update uses it to reroll them every third step.
    ''' </summary>
    Private Explode As Integer = 200
    ''' <summary>
    ''' VB arrays are declared by upper bound, so this holds 51 explosions, indexed 0 to 50.
    ''' </summary>
    Private Explosions(50) As Explodies

    Public Sub New()
        Name = "FlyingOutArm"
        State = ScreenState.Active

        ' Each explosion gets a random point inside a 239 by 200 box and a random sprite size.
        ' Draw offsets that box onto the arm.
        For ex As Integer = 0 To Explosions.Length - 1
            Explosions(ex) = New Explodies
            Explosions(ex).Pos = New Vector2(RNG.Free(0, 239), RNG.Free(0, 200))
            Explosions(ex).State = RNG.Free(0, 2)
        Next
    End Sub

#Region "Update & Draw"
    Public Overrides Sub HandleInput()
        'nope!
    End Sub

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime is set back to zero rather than reduced, so Update takes at most one step per
        ' call. At about 16.7 ms a frame, that is one step of (-4, 3.25) pixels each frame,
        ' whatever the frame rate.
        If AniTime > 2 Then
            AniTime = 0
            Pos.X += Vel.X
            Pos.Y += Vel.Y

            ' Atan2(x, -y) measures the heading clockwise from straight up, which fits a ship
            ' sprite that points up. For (-4, 3.25) it gives about -2.25 rad, which is down and to
            ' the left.
            rot = Math.Atan2(Vel.X, -Vel.Y)

            Explode -= 1
            ' Starting from 200, the first reroll happens at 198, then 195, and so on. VB Mod also
            ' gives 0 for negative multiples of 3, so the rerolls continue after Explode goes
            ' below zero.
            If Explode Mod 3 = 0 Then
                For ex As Integer = 0 To Explosions.Length - 1
                    Explosions(ex).State = RNG.Free(0, 2)
                    ' Only explosions that roll the largest size jump to a new point. The smaller
                    ' ones flicker in place.
                    If Explosions(ex).State = 2 Then Explosions(ex).Pos = New Vector2(RNG.Free(0, 239), RNG.Free(0, 200))
                Next
                ' The volume setting is divided by 100 as floating-point division, so a setting of
                ' 50 plays the sound at 0.5. The roll has to beat 80 before any sound plays.
                If RNG.Free(0, 100) > 80 Then Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If

            ' Y starts at 100 and rises by 3.25 each step, so after 246 steps it is 899.5 and
            ' after 247 steps it is 902.75, which ends the scene.
            If Pos.Y > 900 Then
                ' Arms is lowered on both branches. Only when it was 1, and so reaches 0, does the
                ' game move on to FS_PhaseII; otherwise it goes back to Intro.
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
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        ' The ship stays hidden until it clears Y 250, which happens at step 47 (252.75), so it
        ' looks as if it comes out from behind the arm.
        If Pos.Y > 250 Then
            If Blazin Then
                ' aminate goes up once per Draw and is reset after 20, so frames 1 to 10 show
                ' ShipF2 and frames 11 to 20 show ShipF1. Because of that reset, the flame swaps
                ' every 10 frames.
                aminate += 1
                If aminate > 10 Then
                    ' The origin is set to half the texture size, so the ship rotates about its
                    ' centre, and Pos marks its centre.
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0.0F)
                Else
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0.0F)
                End If
                If aminate > 19 Then aminate = 0
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
            End If
        End If

        'start arm draw
        Select Case Constants.Arms
            Case 4
                ' The 55 by 26 source is stretched to 2200 by 1040, exactly 40 times in each
                ' direction. Each arm count uses its own source cell and screen offset.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, -300, 2200, 1040), New Rectangle(532, 1, 55, 26), Color.White)
                ' Explode falls below 50 after 151 steps, so with 4 or 3 arms the explosions show
                ' up for about the last 96 steps.
                If Explode < 50 Then
                    For ex As Integer = 0 To Explosions.Length - 1
                        Select Case Explosions(ex).State
                            Case 0
                                ' Each explosion's destination matches its source size, and its
                                ' origin is half that size, so the sprite is centred on its point.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120 + Explosions(ex).Pos.X, 340 + Explosions(ex).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0.0F)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120 + Explosions(ex).Pos.X, 340 + Explosions(ex).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0.0F)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120 + Explosions(ex).Pos.X, 340 + Explosions(ex).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0.0F)
                        End Select
                    Next
                End If
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-300, -400, 2200, 1040), New Rectangle(670, 1, 55, 26), Color.White)
                If Explode < 50 Then
                    For ex As Integer = 0 To Explosions.Length - 1
                        Select Case Explosions(ex).State
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(140 + Explosions(ex).Pos.X, 400 + Explosions(ex).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0.0F)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(140 + Explosions(ex).Pos.X, 400 + Explosions(ex).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0.0F)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(140 + Explosions(ex).Pos.X, 400 + Explosions(ex).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0.0F)
                        End Select
                    Next
                End If
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-1100, -500, 2200, 1040), New Rectangle(670, 28, 55, 26), Color.White)
                ' With 2 or 1 arms, the threshold of 100 is passed after 101 steps, so explosions
                ' start about 50 steps sooner than with more arms.
                If Explode < 100 Then
                    For ex As Integer = 0 To Explosions.Length - 1
                        Select Case Explosions(ex).State
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(420 + Explosions(ex).Pos.X, 300 + Explosions(ex).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0.0F)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(420 + Explosions(ex).Pos.X, 300 + Explosions(ex).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0.0F)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(420 + Explosions(ex).Pos.X, 300 + Explosions(ex).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0.0F)
                        End Select
                    Next
                End If
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-1300, -500, 2200, 1040), New Rectangle(670, 55, 55, 26), Color.White)
                If Explode < 100 Then
                    For ex As Integer = 0 To Explosions.Length - 1
                        Select Case Explosions(ex).State
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(540 + Explosions(ex).Pos.X, 180 + Explosions(ex).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0.0F)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(540 + Explosions(ex).Pos.X, 180 + Explosions(ex).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0.0F)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(540 + Explosions(ex).Pos.X, 180 + Explosions(ex).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0.0F)
                        End Select
                    Next
                End If
        End Select
        'end arm draw

        Globals.SpriteBatch.End()
    End Sub
#End Region

End Class


''' <summary>
''' Entry cutscene: the same ship movement as FlyingOutArm, run in reverse, with no explosions and
''' no change to Arms.
''' </summary>
Public Class FlyingIntoArm : Inherits BaseScreen

    Private AniTime As Double = 0
    Private Pos As New Vector2(0, 700)
    Private Blazin As Boolean = False
    Private aminate As Integer = 0
    Private rot As Single
    ''' <summary>
    ''' Atan2(4, 3.25) is about 0.89 rad, which aims the sprite up and to the right.
    ''' </summary>
    Private Vel As Vector2 = New Vector2(4, -3.25)

#Region "Main"
    Public Sub New()
        Name = "FlyingIntoArm"
        State = ScreenState.Active
    End Sub
#End Region

#Region "Update & Draw"
    Public Overrides Sub HandleInput()
        'nope!
    End Sub

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            Pos.X += Vel.X
            Pos.Y += Vel.Y

            rot = Math.Atan2(Vel.X, -Vel.Y)

            ' Y starts at 700 and falls by 3.25 each step, so the scene ends after 185 steps, with
            ' Y at 98.75 and X at 740.
            If Pos.Y < 100 Then
                ScreenManager.AddScreen(New InsideArm)
                ScreenManager.UnloadScreen("FlyingIntoArm")
            End If
        End If

    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        ' Unlike the exit scene, the ship is drawn for the whole flight, from the first frame on.
        If Blazin Then
            aminate += 1
            If aminate > 10 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0.0F)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0.0F)
            End If
            If aminate > 19 Then aminate = 0
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
        End If

        'start arm draw
        Select Case Constants.Arms
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, -300, 2200, 1040), New Rectangle(532, 1, 55, 26), Color.White)
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-300, -400, 2200, 1040), New Rectangle(670, 1, 55, 26), Color.White)
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-1100, -500, 2200, 1040), New Rectangle(670, 28, 55, 26), Color.White)
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-1300, -500, 2200, 1040), New Rectangle(670, 55, 55, 26), Color.White)
        End Select
        'end arm draw

        Globals.SpriteBatch.End()
    End Sub
#End Region

End Class
End Namespace

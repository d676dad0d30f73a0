' Plays a short cutscene in which the PCInfo ship sprite flies up and to the right across a
' starfield toward a greatly enlarged arm sprite, then hands control to the InsideArm screen.
' Update advances a fixed motion step and decides when the scene ends. Draw reads the resulting
' position and angle to render the starfield, the ship and the arm chosen by the shared
' Constants.Arms count, in that order.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class FlyingIntoArm
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds summed since the last motion step; Update resets it to zero whenever it steps,
    ''' so at most one step happens per Update call.
    ''' </summary>
    Dim AniTime As Double = 0

    ''' <summary>
    ''' Centre of the ship in screen pixels; it starts below the 720-pixel-high view.
    ''' </summary>
    Dim Pos As New Vector2(0, 700)
    Dim Blazin As Boolean = False

    Dim aminate As Integer = 0


    Dim rot As Single
    ''' <summary>
    ''' Pixels per step: right 4 and up 3.25, so climbing 600 pixels takes about 185 steps and
    ''' drifts the ship 740 pixels right.
    ''' </summary>
    Dim Vel As New Vector2(4, -3.25)
    Public Sub New()
        ' Update unloads this screen by passing this same string to ScreenManager.UnloadScreen.
        Name = "FlyingIntoArm"
        State = ScreenState.Active
    End Sub

    Public Overrides Sub HandleInput()

    End Sub

    Public Overrides Sub Update()
        ' Elapsed time is accumulated instead of scaling Vel, so once a frame lasts over 2 ms the
        ' ship moves one whole step per frame.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then
            AniTime = 0

            Pos.X += Vel.X
            Pos.Y += Vel.Y

            ' Atan2 with X first and Y negated gives the clockwise angle from straight up in
            ' y-down screen space; for (4, -3.25) that is about 0.889 rad.
            rot = Math.Atan2(Vel.X, -Vel.Y)



            ' From Y 700, step 185 gives 98.75, the first value under 100; InsideArm is added
            ' before this screen is unloaded.
            If Pos.Y < 100 Then
                ScreenManager.AddScreen(New InsideArm)
                ScreenManager.UnloadScreen("FlyingIntoArm")
            End If

        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, so the arm drawn last covers the ship, and
        ' PointClamp keeps the 40-times-enlarged sheet pixels hard-edged.
        SpriteBatch.Begin(SpriteSortMode.Immediate,
                          BlendState.AlphaBlend,
                          SamplerState.PointClamp,
                          DepthStencilState.Default,
                          RasterizerState.CullNone)

        SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)


        If Blazin = True Then


            ' aminate runs 1 to 20 across draws: 1 to 10 overlays ShipF2, 11 to 20 ShipF1, and
            ' reaching 20 resets it to 0.
            aminate += 1

            If aminate > 10 Then
                ' The origin at half the texture size makes Pos the centre of both drawing and
                ' rotation; Pos is converted to Integer for the Rectangle.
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


        ' Each case scales a 55x26 sheet region 40 times to 2200x1040 at its own offset; counts
        ' other than 1 to 4 draw no arm.
        Select Case Constants.Arms


            Case 4
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(0, -300, 2200, 1040),
                                         New Rectangle(532, 1, 55, 26),
                                         Color.White)

            Case 3
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-300, -400, 2200, 1040),
                                         New Rectangle(670, 1, 55, 26),
                                         Color.White)
            Case 2
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-1100, -500, 2200, 1040),
                                         New Rectangle(670, 28, 55, 26),
                                         Color.White)
            Case 1
                SpriteBatch.Draw(Textures.SS,
                                         New Rectangle(-1300, -500, 2200, 1040),
                                         New Rectangle(670, 55, 55, 26),
                                         Color.White)
        End Select


        SpriteBatch.End()
    End Sub

End Class
End Namespace

' Runs a small steering screen. HandleInput turns the sprite with A/D, thrusts it along its
' heading with W and resets it with S. Update moves it and applies drag, and Draw paints a blue
' backdrop with the rotated sprite on top.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Submarine
    Inherits BaseScreen
    Public Shared SubOffset As Vector2
    Public Sub New()
        Name = "Submarine"
        State = ScreenState.Active
        pos = New Vector2(300, 300)
    End Sub
    Dim AniTime As Double = 0
    Private vel, pos As Vector2
    Private rot As Single
    Public Overrides Sub HandleInput()
        If Input.KeyDown(Keys.W) Then
            ' Each axis gains thrust only while strictly inside -2..2, so a component can
            ' overshoot once (1.5 + 1 = 2.5) and then gets no more thrust until drag brings it
            ' back under 2.
            If vel.X < 2 And vel.X > -2 Then
                vel.X += 1 * Math.Cos(rot)
            End If
            If vel.Y < 2 And vel.Y > -2 Then
                vel.Y += 1 * Math.Sin(rot)
            End If
        End If
        If Input.KeyDown(Keys.A) Then
            rot -= 0.1
        End If
        If Input.KeyDown(Keys.S) Then
            pos = New Vector2(300, 300)
            vel = New Vector2(0, 0)
        End If
        If Input.KeyDown(Keys.D) Then
            rot += 0.1
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' The physics step runs once more than 2 ms have built up; resetting to 0 drops leftover
        ' time instead of carrying it over.
        If AniTime > 2 Then
            AniTime = 0
            pos += vel
            ' Drag divides velocity on each step, e.g. 2 becomes about 1.96.
            vel /= 1.02
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Blue)
        ' Origin (10, 5) is the centre of the 20x10 source, so the sprite, drawn at twice that
        ' size, rotates about pos.
        SpriteBatch.Draw(Textures.SS, New Rectangle(pos.X, pos.Y, 40, 20), New Rectangle(127, 285, 20, 10), Color.White, rot, New Vector2(10, 5), SpriteEffects.None, 0)
        If PCInfo.StarName = "Sun" Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(142, 398, 1, 1), Color.Blue)
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

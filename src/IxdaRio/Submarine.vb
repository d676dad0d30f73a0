' Moves a small sprite over a blue screen. HandleInput turns it with A and D, thrusts it with W
' and resets it with S. Update then applies the velocity and a drag factor, and Draw renders it
' rotated about its centre.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
    Public Class Submarine
        Inherits BaseScreen
        Dim AniTime As Double = 0, rot As Single
        Public Shared SubOffset As Vector2
        Dim vel, pos As Vector2
        Sub New()
            Me.Name = "Submarine"
            Me.State = ScreenState.Active
            pos = New Vector2(300, 300)
        End Sub
        Public Overrides Sub HandleInput()
            If Input.KeyDown(Keys.W) Then
                If vel.X < 2 And vel.X > -2 Then
                    ' Thrust follows the heading rot in radians. Each component is checked only
                    ' before the add, so a value of 1.9 can still rise to 2.9.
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
            ' Movement runs at most once per Update call, once over 2 ms have built up, and any
            ' leftover time is dropped. Dividing by 1.02 removes about 2% of the speed each step.
            If AniTime > 2 Then
                AniTime = 0
                pos += vel
                vel /= 1.02
            End If
        End Sub
        Public Overrides Sub Draw()
            ' The submarine is drawn with origin (10, 5), the middle of its 20x10 source cell, so
            ' rot turns the 40x20 sprite about its centre.
            Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
            'Background
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Blue)
            'Submarine
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(pos.X), CInt(pos.Y), 40, 20), New Rectangle(127, 285, 20, 10), Color.White, rot, New Vector2(10, 5), SpriteEffects.None, 0)
            ' When the star is named Sun, one source pixel is stretched over the whole screen as a
            ' tint over the submarine.
            If PCInfo.StarName = "Sun" Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(142, 398, 1, 1), Color.Blue)
            Else

            End If
            Globals.SpriteBatch.End()
        End Sub
    End Class
End Namespace

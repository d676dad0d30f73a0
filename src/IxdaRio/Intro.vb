' Runs the opening screen. The constructor builds a starfield texture of white plus-shaped stars
' and scatters the shared Dust particles. Update advances in fixed steps: it waits 201 steps, then
' scrolls Camera up one pixel per step until it passes -150, when it adds Drone_Chase and unloads
' itself. Each step also eases the ship's velocity toward zero, clamps the ship to the screen and
' feeds the velocity to every Dust particle. Draw layers the starfield, the dust, a station sprite
' chosen by Constants.Arms, an arc of road pieces and the ship.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class Intro
    Inherits BaseScreen
    Private AniTime As Double = 0
    ''' <summary>
    ''' Camera starts at the screen centre, and Draw subtracts 640 and 360 from it. So at the start,
    ''' the drawn offsets equal screen coordinates, and only Camera.Y changes afterwards.
    ''' </summary>
    Private Camera As Vector2 = New Vector2(640, 360)
    Private Pos As Vector2 = New Vector2(640, 650)
    ''' <summary>
    ''' Counts steps before the camera starts to scroll; it stops increasing once it exceeds 200.
    ''' </summary>
    Private movingout As Integer = 0
    Private Blazin As Boolean = False
    Private aminate As Integer = 0
    Private rot As Single
    Private vel As Vector2
    Public Sub New()
        Name = "Intro"
        State = ScreenState.Active

        ' A fresh 1280x720 texture goes to DrawLive.Send, and the first Modify covers its full
        ' area in black before stars are added.
        Constants.Starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(Constants.Starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)

        ' The loop runs 0 To 200, which gives 201 stars. Each star is five white pixels: the
        ' centre and its four neighbours. A star at X 0 therefore places one pixel at X -1.
        For I = 0 To 200
            Dim star As New Point()
            star = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(star.X, star.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(star.X + 1, star.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(star.X - 1, star.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(star.X, star.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(star.X, star.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        ' The texture from Retrieve replaces Constants.Starfield, then passes through Transparancy
        ' with black, the same colour as the background fill.
        Constants.Starfield = DrawLive.Retrieve
        Constants.Starfield = DrawLive.Transparancy(Constants.Starfield, Color.Black)

        ' Constants.Dust must already be an array; every slot gets a new Dust at a random screen
        ' position.
        For i = 0 To Constants.Dust.Length - 1
            Constants.Dust(i) = New Dust
            Constants.Dust(i).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

    End Sub

    Public Overrides Sub HandleInput()

    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' This uses the same stepping as other screens: more than 2 ms must build up, and the
        ' remainder is discarded on reset.
        If AniTime > 2 Then
            AniTime = 0
            ' Steps 1 to 201 only raise movingout to 201. From step 202, Camera.Y drops from 360
            ' by one per step, and it first goes below -150 at -151, on step 712.
            If movingout > 200 Then
                Camera.Y -= 1
                If Camera.Y < -150 Then
                    ScreenManager.AddScreen(New Drone_Chase())
                    ScreenManager.UnloadScreen("Intro")
                End If
            Else
                movingout += 1
            End If

            ' Each axis moves 0.1 toward zero per step. The four checks after this snap any value
            ' within 0.1 of zero to exactly zero, so it cannot swing back and forth around zero.
            ' For example, 0.25 becomes 0.15, then 0.05, then 0.
            If vel.Y > 0 Then
                vel.Y -= 0.1
            ElseIf vel.Y < 0 Then
                vel.Y += 0.1
            End If

            If vel.X > 0 Then
                vel.X -= 0.1
            ElseIf vel.X < 0 Then
                vel.X += 0.1
            End If
            If vel.X < 0.1 And vel.X > 0 Then vel.X = 0
            If vel.Y < 0.1 And vel.Y > 0 Then vel.Y = 0
            If vel.X > -0.1 And vel.X < 0 Then vel.X = 0
            If vel.Y > -0.1 And vel.Y < 0 Then vel.Y = 0

            ' Y is subtracted, so a positive vel.Y moves the ship up the screen. Hitting any edge
            ' of the 1280x720 area pins the ship there and zeroes only that axis's velocity.
            Pos.X += vel.X
            Pos.Y -= vel.Y
            If Pos.X < 0 Then
                Pos.X = 0
                vel.X = 0
            End If
            If Pos.X > 1280 Then
                Pos.X = 1280
                vel.X = 0
            End If
            If Pos.Y < 0 Then
                Pos.Y = 0
                vel.Y = 0
            End If
            If Pos.Y > 720 Then
                Pos.Y = 720
                vel.Y = 0
            End If
            ' Passing vel.X as the first Atan2 argument makes rot 0 for straight-up motion or zero
            ' velocity, and pi/2 when moving right. For example, vel (1, 0) gives Atan2(1, 0) =
            ' pi/2.
            rot = Math.Atan2(vel.X, vel.Y)

            For i = 0 To Constants.Dust.Length - 1
                ' The X component is negated before it reaches Fnctn, while Y is passed unchanged.
                Constants.Dust(i).Fnctn(New Vector2(-vel.X, vel.Y))
            Next
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        For i = 0 To Constants.Dust.Length - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(Constants.Dust(i).Pos.X, Constants.Dust(i).Pos.Y, 1, 1), Color.Silver)
        Next

        ' Arms picks the station sprite and how many 2x-scaled pods are drawn. 4 uses the source
        ' at X 532 and draws pods 0 to 3; 3, 2, 1 and 0 use source rows Y 1, 28, 55 and 82 at X
        ' 670. Those draw pods 1 to 3, pods 2 and 3, pod 3 only, and no pods. Any other value
        ' draws nothing here.
        Select Case Constants.Arms
            Case 4
                ' The 55x26 source is scaled 4 times to 220x104; with Camera at (640, 360), its
                ' top-left is at (530, 30).
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(532, 1, 55, 26), Color.White)
                For i = 0 To 3
                    If i = 0 Or i = 3 Then
                        ' With Camera at (640, 360), outer pods 0 and 3 land at X 330 and 870, Y
                        ' 40. Inner pods 1 and 2 use the other formula and land at X 450 and 770,
                        ' Y 160.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + i * 180, Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + i * 320, Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 3
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 1, 55, 26), Color.White)
                For i = 0 To 3
                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + i * 180, Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    ElseIf i = 2 Or i = 1 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + i * 320, Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 2
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 28, 55, 26), Color.White)
                For i = 0 To 3
                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + i * 180, Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    ElseIf i = 2 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + i * 320, Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 1
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 55, 55, 26), Color.White)
                For i = 0 To 3
                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + i * 180, Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 0
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
        End Select
        ' There are 21 road pieces spaced 53.33 apart, from X 94 to about 1160. Y follows 360
        ' minus 4 times the squared distance from the middle index. Piece 10 sits at 360 and
        ' pieces 0 and 20 at -40, so the arc's ends are higher on screen than its middle.
        For i = 0 To 20
            Dim Roadx As Single = 94 + (i * 53.333333333333336)
            Dim Roady As Single = 360 - (Math.Abs(i - 10) ^ 2) * 4
            SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 640 + Roadx, Camera.Y - 360 + Roady, 25, 19), New Rectangle(444, 14, 25, 19), Color.White)
        Next

        ' When Blazin is set, a flame frame is drawn over the ship: ShipF1 while aminate exceeds
        ' 10, otherwise ShipF2. Both are rotated by rot about their centres. Otherwise the bare
        ' ship is drawn.
        If Blazin Then
            If aminate > 10 Then
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Pos.X, Pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If

        SpriteBatch.End()
    End Sub

End Class
End Namespace

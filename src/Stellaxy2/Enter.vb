' Plays an arrival animation in which a ship slides in from the right edge across a starfield
' toward a spinning seven-layer swirl, then hands over to the trade screen. Update advances a
' fixed-step timer that moves the ship, turns the swirl and cycles the engine-flame counter. Draw
' reads those same fields each frame. Arrival and an Enter press take the same exit: stop the SS
' track, start Trade, add TC_Main and unload this screen by the name "Enter", which must match
' Me.Name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class Enter
    Inherits BaseScreen
    Private AniTime As Double = 0
    Private rot As Single = 0
    ''' <summary>
    ''' Ship x in pixels. It starts off screen right and drops 3 per step, so 254 steps take it from
    ''' 1300 to 538, the first value below 540.
    ''' </summary>
    Private pos As Integer = 1300
    Public Sub New()
        Me.Name = "Enter"
        Me.State = ScreenState.Active
        ' Fills 101 one-pixel stars at random screen spots, because VB array bounds are inclusive.
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)
        Next
    End Sub
    Dim sters(100) As Rectangle
    ''' <summary>
    ''' Engine-flame counter cycling 0 to 20. Draw shows the flame while it is 5 or less, and
    ''' setting it to -1 on arrival keeps the flame lit.
    ''' </summary>
    Private amination As Integer = 0
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) Then

            MusicKeeper.SS.Stop()
            MusicKeeper.Trade.Play()
            ScreenManager.AddScreen(New TC_Main)
            ScreenManager.UnloadScreen("Enter")


        End If
    End Sub
    Public Overrides Sub Update()


        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' At most one step runs per call, and only once over 2 ms has built up, so motion follows
        ' the call rate rather than elapsed time.
        If AniTime > 2 Then
            AniTime = 0
            rot += 0.1
            pos -= 3

            amination += 1
            If amination > 20 Then
                amination = 0
            End If
            If pos < 540 Then
                amination = -1
                pos = 530

                MusicKeeper.SS.Stop()
                MusicKeeper.Trade.Play()
                ScreenManager.AddScreen(New TC_Main)
                ScreenManager.UnloadScreen("Enter")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                  SamplerState.PointClamp, DepthStencilState.Default, _
                                  RasterizerState.CullNone, Nothing, Nothing)

        For i = 0 To sters.Length - 1
            ' A star turns dark gray only when GetRandom returns 0, so flicker is rare and random.
            If Randomz.GetRandom(0, 1000) > 0 Then
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.DarkGray)
            End If

        Next
        If amination > 5 Then
            ' 4.712389 radians is three quarters of a turn. The origin centres the sprite on pos.
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((CInt(pos)), 350, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, 4.712389F, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((CInt(pos)), 350, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, 4.712389F, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

            Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle((CInt(pos)), 350, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, 4.712389F, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
        End If
        For i = 1 To 7

            ' Layer i is 260+(i-1)*10 px, grey (i-1)*40, turning at rot/i. Layer 1 is 260 px,
            ' black and fastest; layer 7 is 320 px, grey 240 and turns at a seventh of that speed.
            ' Drawn after the ship, the swirl covers it.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(440, 350, 260 + (i - 1) * 10, 260 + (i - 1) * 10), New Rectangle(129, 429 - 1, 57, 57), New Color(((i - 1) * 40), ((i - 1) * 40), ((i - 1) * 40)), rot / i, New Vector2(57 / 2, 57 / 2), SpriteEffects.None, 0)
        Next
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

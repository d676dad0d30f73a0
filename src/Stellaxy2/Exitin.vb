' Plays a departure animation in which the ship leaves the swirl and flies right off the screen
' over a starfield, then opens the galaxy map. The constructor hides the GUI and scatters the
' stars. Update moves the ship, turns the swirl and cycles the flame counter once per step. Draw
' renders from those fields. Reaching the right edge or pressing Enter both add Galaxy_Map and
' unload this screen by the name "Exitin", which must equal Me.Name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class Exitin
    Inherits BaseScreen
    Private AniTime As Double = 0
    Private rot As Single = 0
    ''' <summary>
    ''' Ship x starts at the swirl's 540 and rises 3 per step. After 254 steps it reaches 1302,
    ''' which is over 1300, and is clamped back to 1300.
    ''' </summary>
    Private pos As Integer = 540
    Public Sub New()
        Me.Name = "Exitin"
        Me.State = ScreenState.Active
        ' The GUI stays hidden for this screen, and nothing here turns it back on.
        ScreenManager.ShowGUI = False
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)
        Next
    End Sub
    Dim sters(100) As Rectangle
    Private amination As Integer = 0
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) Then


            ScreenManager.AddScreen(New Galaxy_Map)
            ScreenManager.UnloadScreen("Exitin")


        End If
    End Sub
    Public Overrides Sub Update()


        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Needs over 2 ms of accumulated time; any excess is dropped when AniTime resets to 0.
        If AniTime > 2 Then
            AniTime = 0
            rot += 0.1
            pos += 3

            amination += 1
            ' Counter runs 0 to 20, so the flame is drawn on 6 of every 21 steps.
            If amination > 20 Then
                amination = 0
            End If
            If pos > 1300 Then
                amination = -1
                pos = 1300


                ScreenManager.AddScreen(New Galaxy_Map)
                ScreenManager.UnloadScreen("Exitin")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                  SamplerState.PointClamp, DepthStencilState.Default, _
                                  RasterizerState.CullNone, Nothing, Nothing)

        For i = 0 To sters.Length - 1
            ' Only a GetRandom result of 0 draws a star dark gray, giving an occasional twinkle.
            If Randomz.GetRandom(0, 1000) > 0 Then
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.DarkGray)
            End If

        Next
        If amination > 5 Then
            ' PiOver2 points the ship a quarter turn, the opposite way to the arrival screen's
            ' three-quarter turn.
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((CInt(pos)), 350, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((CInt(pos)), 350, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)

            Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle((CInt(pos)), 350, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
        End If
        For i = 1 To 7

            ' The swirl layers are 260 to 320 px, grey 0 to 240 and turn at rot/i. Centred at
            ' 440,350 and drawn last, they cover the ship.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(440, 350, 260 + (i - 1) * 10, 260 + (i - 1) * 10), New Rectangle(129, 429 - 1, 57, 57), New Color(((i - 1) * 40), ((i - 1) * 40), ((i - 1) * 40)), rot / i, New Vector2(57 / 2, 57 / 2), SpriteEffects.None, 0)
        Next
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Animates a hyperspace jump from one star to another and then opens the destination screen: SunSS
' for the star named "Sun", StarModule otherwise. The shared stors pair carries departure (X) and
' destination (Y). Arrival writes Y back to PCInfo.StarNoNe and turns the GUI on again. Update
' drives the timed scroll offset, speed, streaking stars and a pulsing glow brightness, which Draw
' turns into sprite positions and alpha. Arrival happens at the end of braking, on an Enter press,
' or at once when departure equals destination.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class HyperDrive
    Inherits BaseScreen
    Private AniTime As Double = 0
    ''' <summary>
    ''' Shared pair of star indices. X is copied from PCInfo.StarNoNe in the constructor, and Y is
    ''' written back to PCInfo.StarNoNe on arrival. Being Shared, Y keeps its value across
    ''' instances.
    ''' </summary>
    Public Shared stors As New Point(0, 0)

    Public Sub New()
        Me.Name = "HyperDrive"
        Me.State = ScreenState.Active
        stors.X = PCInfo.StarNoNe
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)


        Next
        ScreenManager.ShowGUI = False
        Sounds.Warping.Play(PlayerSettings.Sounds / 100, 0, 0)
        Game1.Precrashcheck()
    End Sub
    Private offset As Integer = 0
    ''' <summary>
    ''' Scroll speed in pixels per step. It climbs to 20, then brakes to 0.
    ''' </summary>
    Private sped As Integer = 1
    ''' <summary>
    ''' Holds 1001 streaks, since the bound is inclusive.
    ''' </summary>
    Dim sters(1000) As Rectangle
    ''' <summary>
    ''' X is glow brightness and Y its direction (1 falling, 0 rising). Starting at 250 and rising,
    ''' it reaches 255, then swings between 255 and 220.
    ''' </summary>
    Private brightness As New Point(250, 0)
    Public Overrides Sub HandleInput()
        ' The arrival screen is constructed before StarNoNe changes, so its constructor still sees
        ' the departure number.
        If Input.KeyPressed(Keys.Enter) Then
            Select Case PCInfo.StarName
                Case "Sun"

                    ScreenManager.AddScreen(New SunSS)
                    ScreenManager.ShowGUI = True
                    ScreenManager.UnloadScreen("HyperDrive")
                Case Else
                    ScreenManager.AddScreen(New StarModule)
                    ScreenManager.ShowGUI = True
                    ScreenManager.UnloadScreen("HyperDrive")
            End Select
            PCInfo.StarNoNe = stors.Y


        End If
    End Sub
    Public Overrides Sub Update()
        ' With equal departure and destination there is no trip, and the first Update moves
        ' straight to the arrival screen.
        If stors.X = stors.Y Then
            Select Case PCInfo.StarName
                Case "Sun"

                    ScreenManager.AddScreen(New SunSS)
                    ScreenManager.ShowGUI = True
                    ScreenManager.UnloadScreen("HyperDrive")
                Case Else
                    ScreenManager.AddScreen(New StarModule)
                    ScreenManager.ShowGUI = True
                    ScreenManager.UnloadScreen("HyperDrive")
            End Select
            PCInfo.StarNoNe = stors.Y
        End If

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 10 Then
            AniTime = 0

            If brightness.Y = 1 Then
                brightness.X -= 1


            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If

            ' Accelerating: speed grows by 1 per step to a cap of 20. Trace: the first 20 steps
            ' move 1+2+...+20 = 210 px, then 20 px per step, so offset first reaches -7510 after
            ' 385 steps.
            If offset > -7500 Then
                offset -= sped
                sped += 1
                If sped > 20 Then
                    sped = 20
                End If
            Else
                ' Braking moves by sped and then lowers it. Trace: 20+19+...+1 = 210 more, so from
                ' -7510 the trip ends at offset -7720.
                offset -= sped
                sped -= 1
                If sped < 1 Then
                    sped = 0
                    If offset < 7600 Then

                        ' At offset -7720 the destination, drawn at offset+8200, sits at x 480,
                        ' close to the 500 where the departure star began.
                        Select Case PCInfo.StarName
                            Case "Sun"

                                ScreenManager.AddScreen(New SunSS)
                                ScreenManager.ShowGUI = True
                                ScreenManager.UnloadScreen("HyperDrive")
                            Case Else
                                ScreenManager.AddScreen(New StarModule)
                                ScreenManager.ShowGUI = True
                                ScreenManager.UnloadScreen("HyperDrive")
                        End Select
                        PCInfo.StarNoNe = stors.Y
                    End If
                End If

            End If

            For i = 0 To sters.Length - 1
                ' Streaks widen with speed (sped+1 px) and respawn at x 1281 to 1300 once they
                ' pass the left edge. At rest they shrink to 1 px dots.
                sters(i).Width = sped + 1
                sters(i).X -= sped
                If sters(i).X < 0 Then
                    sters(i).X = Randomz.GetRandom(1281, 1300)
                End If
            Next


        End If
    End Sub

    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                  SamplerState.PointClamp, DepthStencilState.Default, _
                                  RasterizerState.CullNone, Nothing, Nothing)

        For i = 0 To sters.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, sters(i), Color.White)
        Next

        ' The departure star is a 310 px square, centred vertically because 155 is half of 310,
        ' tinted with its location colour and scrolling left with offset.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 500), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.X).colour)


        ' The sprite is picked by the Type of PCInfo.StarNo's location but tinted with stors.Y's
        ' colour. Types outside 0 to 6 draw no destination.
        Select Case Stars.Locations(PCInfo.StarNo).Type
            Case 0

                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.Y).colour)
                ' Glow alpha: 220^1.2-517 is about 130 and 255^1.2-517 is about 255, so the glow
                ' pulses between roughly half and full opacity.
                Dim amounts As Integer = CInt((brightness.X ^ 1.2) - 517)

                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, amounts))
                ' Above 12 aliens, an overlay 10 px larger on every side is drawn over the type 0
                ' body.
                If Stars.Locations(PCInfo.StarNo).Aliens > 12 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8190), CInt((Globals.GameSize.Y / 2) - 165), 330, 330), New Rectangle(187, 456, 41, 43), Color.White)
                End If
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(695, 903, 62, 62), Stars.Locations(stors.Y).colour)
                Dim amounts As Integer = CInt((brightness.X ^ 1.2) - 517)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, amounts))
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(1072, 903, 62, 62), Stars.Locations(stors.Y).colour)
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(832, 903, 50, 41), Stars.Locations(stors.Y).colour)
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(883, 903, 62, 62), Stars.Locations(stors.Y).colour)
            Case 5
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(946, 903, 62, 62), Stars.Locations(stors.Y).colour)
            Case 6
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(offset + 8200), CInt((Globals.GameSize.Y / 2) - 155), 310, 310), New Rectangle(1009, 903, 62, 62), Stars.Locations(stors.Y).colour)
        End Select

        ' The ship stays at screen centre, at twice its texture size and turned a quarter turn.
        ' Drawn last, it sits over both stars.
        Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(CInt((Globals.GameSize.X / 2)), CInt((Globals.GameSize.Y / 2)), PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)


        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

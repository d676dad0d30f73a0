' Runs a space battle screen: the ship sits near screen centre while drones come in from the
' right, and the player shoots them until none remain. Update works on a tick of just over 10 ms.
' Each tick it scrolls a starfield, moves player and enemy shots, applies hits, rewards kills, and
' switches screens on death or victory. HandleInput unlocks movement and firing only after the
' opening scroll has moved offset past -1500. Draw reads the same shared lists and counters to
' render stars, the departing and arriving star sprites, the ship, the health bar, drones and
' shots.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.GamerServices
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media
Namespace IxdaRio
Public Class Fight_Drone : Inherits BaseScreen
    Private AniTime As Double = 0
    ''' <summary>
    ''' offset is the x position of the departing star sprite and sped is its per-tick scroll step;
    ''' sters holds 1001 star rectangles, because a VB array bound of 1000 is inclusive.
    ''' </summary>
    Private offset As Integer = 0, sped As Integer = 1, sters(1000) As Rectangle
#Region "Objects"
    ''' <summary>
    ''' stors.X indexes Stars.Locations for the star being left and stors.Y for the destination;
    ''' player is the ship's offset from screen centre.
    ''' </summary>
    Public Shared stors As New Point(0, 0), player As Vector2
    Public Shared Bullets, Bulletz As List(Of Shot)
    ''' <summary>
    ''' Counts down one per tick, so the first shot needs about 200 ticks (a little over two
    ''' seconds).
    ''' </summary>
    Private cooldown As Integer = 200
    Public Shared Emenies As List(Of Drone)
    ''' <summary>
    ''' brightness.X pulses between 220 and 255, and brightness.Y is its direction flag (1 falling,
    ''' 0 rising); holdback is the destination star's x offset, which only shrinks once every drone
    ''' is gone.
    ''' </summary>
    Private shipspeed As Single = 4, brightness As New Point(250, 0), holdback As Integer = 8200
#End Region
    ''' <summary>
    ''' Fight with stars.
    ''' </summary>
    Public Sub New()
        Me.Name = "Fight_Drone"
        Me.State = ScreenState.Active
        stors.X = PCInfo.StarNoNe
        player = New Vector2(0, 0)
        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)
        Next

        Bullets = New List(Of Shot) : Bulletz = New List(Of Shot)
        Emenies = New List(Of Drone)
        ' The loop bound is inclusive, so one more drone is spawned than the drawn number; x
        ' values of 2000 to 8000 start them off screen so they arrive staggered.
        For i As Integer = 0 To RNG.Free(20, 40)
            Dim yes As New Drone : yes.Pos = New Vector2(RNG.Free(2000, 8000), RNG.Free(0, 680))
            Emenies.Add(yes)
            Emenies(i).Init()
        Next
    End Sub
    Public Overrides Sub HandleInput()
        ' Movement is clamped to -600..400 horizontally and -330..330 vertically around the
        ' centre.
        If offset < -1500 Then
            If Input.KeyDown(Keys.W) And player.Y > -330 Then player.Y -= shipspeed
            If Input.KeyDown(Keys.A) And player.X > -600 Then player.X -= shipspeed
            If Input.KeyDown(Keys.S) And player.Y < 330 Then player.Y += shipspeed
            If Input.KeyDown(Keys.D) And player.X < 400 Then player.X += shipspeed
            ' After a shot, cooldown is 20 and must fall below zero, so shots are at least 21
            ' ticks apart.
            If Input.KeyPressed(Keys.Y) And cooldown < 0 Then
                cooldown = 20
                ' The shot starts 22 pixels right of the ship's centre point.
                Dim beam As New Shot : beam.Pos = New Vector2(Globals.GameSize.X / 2 + 22 + player.X, Globals.GameSize.Y / 2 + player.Y) : Bullets.Add(beam) : Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime is reset to 0 rather than reduced by 10, so at most one tick runs per frame.
        If AniTime > 10 Then
            AniTime = 0 : cooldown -= 1
            ' Ping-pong: rising from 220 it reaches 255, flips to falling, drops back to 220 and
            ' flips again.
            If brightness.Y = 1 Then : brightness.X -= 1 : Else : brightness.X += 1 : End If
            If brightness.X >= 255 Then : brightness.Y = 1
            ElseIf brightness.X <= 220 Then : brightness.Y = 0 : End If
            ' The intro scroll speeds up by 1 per tick, capped at 20; once offset passes -1500 the
            ' stars drift at 5.
            If offset > -1500 Then
                offset -= sped : sped += 1 : If sped > 20 Then sped = 20
            ElseIf offset < -1500 Then
                sped = 5
            End If
            'Player DED
            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0 : MusicKeeper.Fight.Stop() : ScreenManager.AddScreen(New GameOver()) : ScreenManager.UnloadScreen("Fight_Drone")
            End If
            'All Enemies DED
            If Emenies.Count = 0 Then
                ' holdback falls by 20 a tick from 8200, so the arriving star slides in over about
                ' 410 ticks before the next screen loads.
                sped = 20 : holdback -= sped : If holdback < 0 Then
                    MusicKeeper.Fight.Stop() : MusicKeeper.SS.Pitch = 0 : MusicKeeper.SS.Play()
                    Select Case PCInfo.StarName
                        Case "Sun" : ScreenManager.AddScreen(New SunSS()) : ScreenManager.UnloadScreen("Fight_Drone")
                        Case Else : ScreenManager.AddScreen(New StarModule()) : ScreenManager.UnloadScreen("Fight_Drone")
                    End Select : PCInfo.StarNoNe = stors.Y
                End If
            End If
            'Stars
            For si As Integer = 0 To sters.Length - 1
                ' Stars become streaks sped+1 wide moving sped-1 per tick; at sped 5 they are 6
                ' pixels wide and move 4, then wrap to just past the right edge.
                sters(si).Width = sped + 1 : sters(si).X -= sped - 1
                If sters(si).X < 0 Then sters(si).X = Randomz.GetRandom(1281, 1300)
            Next
            'Shots
            If Bullets.Count > 0 Then
                For i As Integer = 0 To Bullets.Count - 1
                    ' RemoveAt shifts later items, so the loop exits right after it; that removes
                    ' at most one dead shot per tick and skips Move for the rest of that tick.
                    If Bullets(i).Dead = False Then : Bullets(i).Move() : Else : Bullets.RemoveAt(i) : Exit For : End If
                Next
            End If
            If Bulletz.Count > 0 Then
                For i As Integer = 0 To Bulletz.Count - 1
                    Bulletz(i).Move()
                    ' The ship is drawn rotated a quarter turn, so its texture height is the
                    ' horizontal hit extent and its width the vertical half-extent around the
                    ' centre.
                    If Bulletz(i).Pos.X < Globals.GameSize.X / 2 + PCInfo.Ship.Height + player.X And Bulletz(i).Pos.X > Globals.GameSize.X / 2 + player.X Then
                        If Bulletz(i).Pos.Y < Globals.GameSize.Y / 2 + player.Y + PCInfo.Ship.Width And Bulletz(i).Pos.Y > Globals.GameSize.Y / 2 + player.Y - PCInfo.Ship.Width Then
                            ' Damage grows with difficulty; any other difficulty value deals none.
                            Select Case PlayerSettings.Difficulty
                                Case 0 : PlayerSettings.HP -= 5
                                Case 1 : PlayerSettings.HP -= 10
                                Case 2 : PlayerSettings.HP -= 20
                                Case 3 : PlayerSettings.HP -= 40
                            End Select
                            ' Exiting after RemoveAt keeps the index in range, so at most one
                            ' enemy shot hits per tick.
                            Bulletz.RemoveAt(i) : Exit For
                        End If
                    End If
                Next
            End If
            'Enemies
            If Emenies.Count > 0 Then
                For ie As Integer = 0 To Emenies.Count - 1
                    If Emenies(ie).HP > 0 Then
                        Emenies(ie).AI()
                        If Bullets.Count > 0 Then
                            For ib As Integer = 0 To Bullets.Count - 1
                                ' The 38 by 50 hit box matches the drone's drawn size in Draw.
                                If Bullets(ib).Pos.X < Emenies(ie).Pos.X + 38 And Bullets(ib).Pos.X > Emenies(ie).Pos.X Then
                                    If Bullets(ib).Pos.Y < Emenies(ie).Pos.Y + 50 And Bullets(ib).Pos.Y > Emenies(ie).Pos.Y Then
                                        ' The inner loop exits after a hit, so each drone takes at
                                        ' most one shot per tick.
                                        Emenies(ie).HP -= PlayerSettings.Damage : Bullets.RemoveAt(ib) : Exit For
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' A drone whose HP reached zero is removed on a later tick, paying 50 to
                        ' 400 money plus 5 to 20 ore in a random slot; the exit limits this to one
                        ' removal per tick.
                        Dim reward As Integer = RNG.Free(50, 400)
                        Emenies.RemoveAt(ie) : GUI.moneyschange += reward : PlayerSettings.Moneys += reward
                        PlayerSettings.Ores(RNG.Free(0, 3)) += RNG.Free(5, 20)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, and PointClamp keeps scaled sprites sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For i As Integer = 0 To sters.Length - 1
            Globals.SpriteBatch.Draw(Textures.Null, sters(i), Color.White)
        Next

        ' A 62-pixel source cell scaled five times to 310, tinted with the star's colour.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset + 500, Globals.GameSize.Y / 2 - 155, 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.X).colour)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500 + holdback, Globals.GameSize.Y / 2 - 155, 310, 310), New Rectangle(256, 425, 62, 62), Stars.Locations(stors.Y).colour)
        ' At 220 this is about 130 and at 255 about 256, so the overlay fades in and out with the
        ' pulse.
        Dim alpha As Integer = brightness.X ^ 1.2 - 517
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500 + holdback, Globals.GameSize.Y / 2 - 155, 310, 310), New Rectangle(192, 333, 62, 62), New Color(brightness.X, brightness.X, brightness.X, alpha))
        'Drone Fight
        If Emenies.Count > 0 Then
            ' Flame frame follows the pulse: above 245 no flame, 236 to 245 ShipF1, lower ShipF2.
            If brightness.X > 245 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            ElseIf brightness.X > 235 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
            ' The bar is drawn as 50 pixels wide and filled to HP/2, so an HP of 100 fills it.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, 50, 3), Color.Green)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, PlayerSettings.HP / 2, 3), Color.Lime)
            If Emenies.Count > 0 Then
                For i As Integer = 0 To Emenies.Count - 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X, Emenies(i).Pos.Y, 38, 50), New Rectangle(491, 0, 19, 25), Color.White)
                Next
            End If
            If Bullets.Count > 0 Then
                For i As Integer = 0 To Bullets.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 10, 2), Color.Lime)
                Next
            End If
            If Bulletz.Count > 0 Then
                For i As Integer = 0 To Bulletz.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bulletz(i).Pos.X, Bulletz(i).Pos.Y, 10, 2), Color.Red)
                Next
            End If
        Else  'ugly cheat :D
            ' With no drones left, the ship is drawn at the exact centre without player offset,
            ' flame or health bar.
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

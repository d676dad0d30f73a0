' Runs a duel between the player's ship and a turret that slides up and down at x = 1204. The
' constructor resets the shared ship position and both shot lists: Bullets holds the player's
' shots and Bulletz the turret's. HandleInput moves the ship and fires, Update advances everything
' in fixed ticks, and Draw renders that state. Controls stay locked until the ship has flown in.
' The screen replaces itself with GameOver when PlayerSettings.HP runs out, or with FlyingOutArm
' when TurretHP reaches zero.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports System
Namespace IxdaRio
Public Class FSturret : Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Counts ticks until the player may fire. It must drop below zero, so the first shot waits 201
    ''' ticks from construction and each later shot waits 21.
    ''' </summary>
    Dim cooldown As Integer = 200
    Dim shipspeed As Single = 4
    Public Shared player As Vector2
    Dim entering As Boolean = True
    Public Shared Bullets As List(Of Shot)
    Public Shared Bulletz As List(Of Shot)
    Dim TurretY As Integer = 0
    Dim TurretDir As Boolean = False
    Dim TurretHP As Integer = 50
    ''' <summary>
    ''' X is a level swinging between 220 and 255, and Y is its direction (1 falling, 0 rising).
    ''' Draw picks the ship overlay from X.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    Public Sub New()
        Name = "FSturret"
        State = ScreenState.Active
        player = New Vector2(-640, 0)
        Bullets = New List(Of Shot)
        Bulletz = New List(Of Shot)
    End Sub

    Public Overrides Sub HandleInput()
        If entering = False Then
            ' Each key moves 4 units only while the ship is still inside the limit, so it can
            ' overshoot a limit by less than one step; for example, Y goes from -328 to -332.
            If Input.KeyDown(Keys.W) And player.Y > -330 Then player.Y -= shipspeed
            If Input.KeyDown(Keys.A) And player.X > -600 Then player.X -= shipspeed
            If Input.KeyDown(Keys.S) And player.Y < 330 Then player.Y += shipspeed
            If Input.KeyDown(Keys.D) And player.X < 400 Then player.X += shipspeed
            ' KeyPressed rather than KeyDown, so holding Y fires once per press. The shot starts
            ' 22 units right of the ship's screen point.
            If Input.KeyPressed(Keys.Y) And cooldown < 0 Then
                cooldown = 20
                Dim Bullet As New Shot
                Bullet.Pos = New Vector2((Globals.GameSize.X / 2) + 22 + player.X, (Globals.GameSize.Y / 2) + player.Y)
                Bullets.Add(Bullet)
            End If
        End If
    End Sub

    Public Overrides Sub Update()
        ' Elapsed milliseconds accumulate until they pass 2, then one tick runs and the remainder
        ' is dropped, so there is at most one tick per Update call.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0

            ' On entry the ship starts at X = -640 and slides 1 unit per tick, handing over
            ' control after exactly 60 ticks at -580. The equality test works because whole-number
            ' steps stay exact in a Single.
            If entering = True Then
                player.X += 1
                If player.X = -580 Then entering = False
            ElseIf entering = False Then

                ' The turret bounces between Y 0 and 660 at 3 units per tick; for example, from
                ' 657 it steps to 660 and turns.
                If TurretDir = True Then
                    TurretY -= 3
                    If TurretY <= 0 Then TurretDir = False
                Else
                    TurretY += 3
                    If TurretY >= 660 Then TurretDir = True
                End If

                ' A random flip of direction can also happen at an edge, pushing the turret one
                ' step past it (to -3, say) before it turns back.
                If RNG.Free(0, 1000) < 10 Then
                    If TurretDir = True Then TurretDir = False Else TurretDir = True
                End If

                ' The turret fires when RNG.Free(0, 100) returns above 95, spawning an enemy shot
                ' 35 units below the turret's top.
                If RNG.Free(0, 100) > 95 Then
                    Dim Bullet As New Shot
                    Bullet.Pos = New Vector2(1250, TurretY + 35)
                    Bullet.emny = True
                    Bulletz.Add(Bullet)
                End If
            End If

            cooldown -= 1

            ' Starting at 250 and rising, the level reaches 255, falls to 220 and climbs back, a
            ' 70-tick cycle after the first five ticks.
            If brightness.Y = 1 Then brightness.X -= 1 Else brightness.X += 1
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If

            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("FSturret")
            End If
            ' Dead player shots are removed at most one per tick. Exit For stops the scan because
            ' RemoveAt shortens the list under the index.
            If Bullets.Count > 0 Then
                For i As Integer = 0 To Bullets.Count - 1
                    If Bullets.Item(i).Dead = False Then
                        Bullets.Item(i).Move()
                    Else
                        Bullets.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If

            If Bulletz.Count > 0 Then
                For i As Integer = 0 To Bulletz.Count - 1
                    Bulletz.Item(i).Move()
                    ' The hit box spans Height to the right of the ship point and Width above and
                    ' below it. The texture's sides are swapped to match the quarter turn applied
                    ' in Draw.
                    If Bulletz.Item(i).Pos.X < (Globals.GameSize.X / 2) + PCInfo.Ship.Height + player.X And Bulletz.Item(i).Pos.X > (Globals.GameSize.X / 2) + player.X Then
                        If Bulletz.Item(i).Pos.Y < (Globals.GameSize.Y / 2) + player.Y + PCInfo.Ship.Width And Bulletz.Item(i).Pos.Y > (Globals.GameSize.Y / 2) + player.Y - PCInfo.Ship.Width Then
                            ' Damage doubles with each difficulty level, from 5 to 40. Any other
                            ' Difficulty value costs no HP.
                            Select Case PlayerSettings.Difficulty
                                Case 0
                                    PlayerSettings.HP -= 5
                                    Exit Select
                                Case 1
                                    PlayerSettings.HP -= 10
                                    Exit Select
                                Case 2
                                    PlayerSettings.HP -= 20
                                    Exit Select
                                Case 3
                                    PlayerSettings.HP -= 40
                                    Exit Select
                            End Select

                            ' Only the first shot that hits is removed and the loop exits, so at
                            ' most one hit lands per tick.
                            Bulletz.RemoveAt(i)
                            Exit For
                        End If
                    End If
                Next
            End If

            For i As Integer = 0 To Bullets.Count - 1
                ' The turret's hit box is 38 by 50 from (1204, TurretY), smaller than the 76 by 70
                ' sprite. With TurretY = 300, a shot at (1220, 320) hits.
                If Bullets(i).Pos.X < (1204 + 38) And Bullets(i).Pos.X > 1204 Then
                    If Bullets(i).Pos.Y < TurretY + 50 And Bullets(i).Pos.Y > TurretY Then
                        TurretHP -= PlayerSettings.Damage
                        Bullets.RemoveAt(i)
                        Exit For
                    End If
                End If
            Next
            If TurretHP <= 0 Then
                ScreenManager.AddScreen(New FlyingOutArm)
                ScreenManager.UnloadScreen("FSturret")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Two 720-wide tiles of one sprite-sheet region fill the background.
        For i As Integer = 0 To 1
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(i * 720, 0, 720, 720), New Rectangle(827, 0, 65, 64), Color.White)
        Next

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

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1204, TurretY, 76, 70), New Rectangle(782, 24, 38, 35), Color.White)
        ' The red overlay's alpha grows with damage taken: TurretHP 25 gives (50 - 25) / 50 = 0.5.
        If TurretHP < 50 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1204, TurretY, 76, 70), New Rectangle(782, 24, 38, 35), Color.Red * ((50 - TurretHP) / 50))

        ' The ship is always drawn at double size, turned a quarter turn about its centre. At
        ' levels 236 to 245 it also gets the ShipF1 overlay, and at 235 or below ShipF2 instead.
        If brightness.X > 245 Then
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((Globals.GameSize.X / 2) + player.X, (Globals.GameSize.Y / 2) + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        ElseIf brightness.X > 235 Then
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((Globals.GameSize.X / 2) + player.X, (Globals.GameSize.Y / 2) + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle((Globals.GameSize.X / 2) + player.X, (Globals.GameSize.Y / 2) + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle((Globals.GameSize.X / 2) + player.X, (Globals.GameSize.Y / 2) + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle((Globals.GameSize.X / 2) + player.X, (Globals.GameSize.Y / 2) + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
        End If

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

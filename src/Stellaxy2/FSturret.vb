' Runs a duel in which the player's ship, stored as an offset from screen centre, dodges and
' shoots a turret that sweeps up and down the right edge. HandleInput moves the ship and fires
' once the entry glide ends. Update advances the logic in ticks: it moves both shot lists, applies
' hits to player or turret HP, and swaps to the GameOver or FlyingOutArm screen. Draw renders the
' background, shots, turret and ship. The constructor resets the shared position and shot lists
' that all three methods use.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class FSturret : Inherits BaseScreen
    ''' <summary>
    ''' Update runs a tick only once this passes 2 ms, then resets it to 0 rather than subtracting,
    ''' so each Update call runs at most one tick.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Counts down one per tick and firing needs it below zero, so the first shot waits about 200
    ''' ticks and later shots 20.
    ''' </summary>
    Dim cooldown As Integer = 200
    Dim shipspeed As Single = 4
    ''' <summary>
    ''' Offset from screen centre, not a screen position; Draw and the hit tests add GameSize / 2.
    ''' </summary>
    Public Shared player As Vector2
    ''' <summary>
    ''' While True, input is ignored and the ship glides right 1 px per tick from X -640 until it
    ''' equals -580, which takes 60 ticks.
    ''' </summary>
    Dim entering As Boolean = True
    Public Shared Bullets As List(Of Shot)
    ''' <summary>
    ''' Turret shots, tested against the ship; Bullets holds the player's shots, tested against the
    ''' turret.
    ''' </summary>
    Public Shared Bulletz As List(Of Shot)
    Dim TurretY As Integer = 0
    Dim TurretDir As Boolean = False
    Dim TurretHP As Integer = 50
    ''' <summary>
    ''' X is a pulsing brightness between 220 and 255; Y is its direction, 1 for falling and 0 for
    ''' rising.
    ''' </summary>
    Dim brightness As Point = New Point(250, 0)
    Public Sub New()
        Name = "FSturret"
        State = ScreenState.Active

        player = New Vector2(-640, 0)
        Bullets = New List(Of Shot)
        Bulletz = New List(Of Shot)

    End Sub

    Public Overrides Sub HandleInput()
        If entering = False Then
            ' Limits are checked before the 4 px step, so the ship can pass a limit by up to one
            ' step, e.g. Y -328 becomes -332.
            If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And player.Y > -330 Then
                player.Y -= shipspeed
            End If

            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -600 Then
                player.X -= shipspeed
            End If

            If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And player.Y < 330 Then
                player.Y += shipspeed
            End If

            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 400 Then
                player.X += shipspeed
            End If

            If Input.KeyPressed(Keys.Y) And cooldown < 0 Then
                cooldown = 20
                Dim big As New Shot
                ' The shot starts 22 px right of the ship centre.
                big.Pos = New Vector2(GameSize.X / 2 + 22 + player.X, GameSize.Y / 2 + player.Y)
                Bullets.Add(big)
                ' Play takes a volume from 0 to 1, so a Sounds setting of 80 plays at 0.8.
                Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0

            If entering = True Then
                player.X += 1
                ' Exact equality holds because X rises in whole steps of 1 from -640.
                If player.X = -580 Then
                    entering = False
                End If
            ElseIf entering = False Then

                ' The turret moves 3 px per tick and turns at 0 and 660, so a full sweep takes 220
                ' ticks.
                If TurretDir Then
                    TurretY -= 3
                    If TurretY <= 0 Then TurretDir = False
                Else
                    TurretY += 3
                    If TurretY >= 660 Then TurretDir = True
                End If
                If RNG.Free(0, 1000) < 10 Then
                    If TurretDir Then TurretDir = False Else TurretDir = True
                End If

                If RNG.Free(0, 100) > 95 Then
                    Dim big As New Shot
                    ' Turret shots start at x 1250, 35 px below the turret top.
                    big.Pos = New Vector2(1250, TurretY + 35)
                    big.emny = True
                    Bulletz.Add(big)
                End If

            End If
            cooldown -= 1

            ' From 250 and rising, X reaches 255 in 5 ticks, then falls 1 per tick to 220 and
            ' turns again.
            If brightness.Y = 1 Then brightness.X -= 1 Else brightness.X += 1
            If brightness.X >= 255 Then brightness.Y = 1 Else If brightness.X <= 220 Then brightness.Y = 0

            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0

                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("FSturret")

            End If


            If Bullets.Count > 0 Then
                ' The loop bound is fixed when the loop starts, so the loop must exit after
                ' RemoveAt. At most one dead shot is dropped per tick, and shots after it skip
                ' their move that tick.
                For i = 0 To Bullets.Count - 1
                    If Bullets(i).Dead = False Then
                        Bullets(i).Move()
                    Else
                        Bullets.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If

            If Bulletz.Count > 0 Then
                For i = 0 To Bulletz.Count - 1
                    Bulletz(i).Move()
                    ' The hit box spans Ship.Height along X and Ship.Width on either side along Y,
                    ' matching the quarter-turn rotation used in Draw.
                    If Bulletz(i).Pos.X < GameSize.X / 2 + PCInfo.Ship.Height + player.X And Bulletz(i).Pos.X > GameSize.X / 2 + player.X Then
                        If Bulletz(i).Pos.Y < GameSize.Y / 2 + player.Y + PCInfo.Ship.Width And Bulletz(i).Pos.Y > GameSize.Y / 2 + player.Y - PCInfo.Ship.Width Then
                            ' Difficulty 0 to 3 costs 5, 10, 20 or 40 HP; any other value costs
                            ' nothing.
                            Select Case PlayerSettings.Difficulty
                                Case 0
                                    PlayerSettings.HP -= 5
                                Case 1
                                    PlayerSettings.HP -= 10
                                Case 2
                                    PlayerSettings.HP -= 20
                                Case 3
                                    PlayerSettings.HP -= 40
                            End Select

                            Bulletz.RemoveAt(i)
                            Exit For
                        End If
                    End If
                Next
            End If


            ' The hit window is x 1204 to 1242 and y TurretY to TurretY+50, inside the 76x70
            ' sprite, and at most one shot can hit per tick.
            For i = 0 To Bullets.Count - 1
                If Bullets(i).Pos.X < 1242 And Bullets(i).Pos.X > 1204 Then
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

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For i = 0 To 1
            SpriteBatch.Draw(Textures.SS, New Rectangle(i * 720, 0, 720, 720), New Rectangle(827, 0, 65, 64), Color.White)
        Next

        ' Shots are 10x2 strips of Textures.Null, lime for the player and red for the turret.
        If Bullets.Count > 0 Then
            For i = 0 To Bullets.Count - 1
                SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 10, 2), Color.Lime)
            Next
        End If
        If Bulletz.Count > 0 Then
            For i = 0 To Bulletz.Count - 1
                SpriteBatch.Draw(Textures.Null, New Rectangle(Bulletz(i).Pos.X, Bulletz(i).Pos.Y, 10, 2), Color.Red)
            Next
        End If

        SpriteBatch.Draw(Textures.SS, New Rectangle(1204, TurretY, 76, 70), New Rectangle(782, 24, 38, 35), Color.White)
        ' The red overlay's opacity is (50 - TurretHP) / 50, e.g. 0.5 at HP 25 and fully red at 0.
        If TurretHP < 50 Then SpriteBatch.Draw(Textures.SS, New Rectangle(1204, TurretY, 76, 70), New Rectangle(782, 24, 38, 35), Color.Red * ((50 - TurretHP) / 50))
        ' Above 245 only the hull shows; 236 to 245 adds ShipF1 and 220 to 235 adds ShipF2. Each
        ' is drawn at double size, turned a quarter turn about its centre.
        If brightness.X > 245 Then
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        ElseIf brightness.X > 235 Then
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(GameSize.X / 2 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
        End If

        SpriteBatch.End()

    End Sub
End Class
End Namespace

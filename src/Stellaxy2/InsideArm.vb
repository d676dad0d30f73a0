' Runs a side-scrolling shooter stage. The constructor lays out six background tiles, puts the
' player at the screen centre and spawns a random batch of drones beyond the right edge. Update
' runs one logic tick once more than 2 ms have built up: it scrolls the tiles, eases in the intro
' scroll, moves both shot lists, resolves hits and pays out for dead drones. It also switches
' screens on death, or after a delay once every drone is gone. HandleInput moves or fires only
' after the intro scroll passes -1500, and Draw renders the same shared lists and player offset
' that the other methods change.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class InsideArm
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds built up since the last logic tick. Update resets it to zero rather than
    ''' subtracting, so at most one tick runs per call.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Intro scroll position. It only falls, and HandleInput ignores keys until it is below -1500.
    ''' </summary>
    Private offset As Integer = 0
    ''' <summary>
    ''' Step for offset on each tick, growing 1, 2, … up to 20. It is later forced to 20 as the
    ''' holdback step.
    ''' </summary>
    Private sped As Integer = 1
    ''' <summary>
    ''' Player displacement from the screen centre in pixels.
    ''' </summary>
    Public Shared player As Vector2
    ''' <summary>
    ''' Player shots, drawn lime and tested against drones.
    ''' </summary>
    Public Shared Bullets As List(Of Shot)
    ''' <summary>
    ''' Shots drawn red and tested against the player's box. Nothing in this class adds to it.
    ''' </summary>
    Public Shared Bulletz As List(Of Shot)
    ''' <summary>
    ''' Ticks until the next shot. Firing needs it below zero and resets it to 20, so there is at
    ''' most one shot per 21 ticks. The initial 200 is counted down from construction.
    ''' </summary>
    Private cooldown As Integer = 200
    Public Shared Emenies As List(Of Drone)
    Private shipspeed As Single = 4
    ''' <summary>
    ''' X is a pulse swinging between 220 and 255, and Y is its direction flag (1 means falling).
    ''' Draw picks the thruster frame from X.
    ''' </summary>
    Private brightness As New Point(250, 0)
    ''' <summary>
    ''' Six background tiles. X is the left edge and Y selects one of four sprite cells.
    ''' </summary>
    Private Panels(5) As Point
    ''' <summary>
    ''' Counted down once every drone is dead, before the next screen loads. At 20 per tick, 8200
    ''' takes 411 ticks to drop below zero.
    ''' </summary>
    Private holdback As Integer = 8200

    Public Sub New()
        Me.Name = "InsideArm"
        Me.State = ScreenState.Active

        For q = 0 To Panels.Length - 1
            ' Tiles sit side by side at 0, 720, … 3600, spanning 4320 px.
            Panels(q) = New Point(720 * q, RNG.Free(0, 3))
        Next

        player = New Vector2(0, 0)
        Bullets = New List(Of Shot)
        Bulletz = New List(Of Shot)

        Emenies = New List(Of Drone)
        ' The loop bound is inclusive, so a result of 20 gives 21 drones.
        For i = 0 To RNG.Free(20, 40)
            Dim E As New Drone
            E.Pos = New Vector2(RNG.Free(2000, 8000), RNG.Free(0, 680))
            Emenies.Add(E)
            ' Index i is the drone just added, because the list started empty and grows by one on
            ' each pass.
            Emenies(i).Init()
        Next
    End Sub

    Public Overrides Sub HandleInput()
        If offset < -1500 Then
            ' Each limit is checked before the move, so the player can pass it by up to shipspeed,
            ' e.g. Y going from -328 to -332.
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
                Dim ob As New Shot
                ' The shot starts 22 px right of the ship's centre point.
                ob.Pos = New Vector2(Globals.GameSize.X / 2 + 22 + player.X, Globals.GameSize.Y / 2 + player.Y)
                Bullets.Add(ob)
                Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If
        End If


    End Sub

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            For q = 0 To Panels.Length - 1
                Panels(q).X -= 15
                If Panels(q).X < -720 Then
                    ' A panel is moved right when it leaves on the left, for example from -735 to
                    ' 3585.
                    Panels(q).X += 720 * Panels.Length
                    Panels(q).Y = RNG.Free(0, 3)
                End If
            Next

            ' This count-down is what re-arms firing in HandleInput.
            cooldown -= 1

            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If

            ' Starting at 250 and rising, X reaches 255, Y flips, X falls to 220, and Y flips
            ' back, giving a triangle wave.
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If


            ' Offset falls by 1, 2, … 20 (reaching -210 after 20 ticks), then by 20 per tick,
            ' landing on -1510. The exact -1500 case, where neither branch runs, is therefore not
            ' reached.
            If offset > -1500 Then
                offset -= sped
                sped += 1
                If sped > 20 Then sped = 20
            ElseIf offset < -1500 Then
                sped = 5
            End If

            ' The rest of this tick still runs after the screens are switched.
            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("InsideArm")
            End If

            If Emenies.Count = 0 Then
                ' Forcing sped to 20 fixes the countdown rate.
                sped = 20
                holdback -= sped
                If holdback < 0 Then
                    ScreenManager.AddScreen(New FSturret)
                    ScreenManager.UnloadScreen("InsideArm")
                End If
            End If

            If Bullets.Count > 0 Then
                For i = 0 To Bullets.Count - 1
                    If Not Bullets(i).Dead Then
                        Bullets(i).Move()

                    Else
                        ' Only one dead shot is removed per tick. Exit For is needed because the
                        ' loop bound was fixed before the removal shifted later indices, and shots
                        ' after it are not moved this tick.
                        Bullets.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
            If Bulletz.Count > 0 Then
                For o = 0 To Bulletz.Count - 1
                    Bulletz(o).Move()
                    ' The box uses Ship.Height horizontally and Ship.Width vertically because the
                    ' ship is drawn turned 90 degrees. It runs rightwards from the centre point
                    ' and ±Width vertically.
                    If Bulletz(o).Pos.X < Globals.GameSize.X / 2 + PCInfo.Ship.Height + player.X And Bulletz(o).Pos.X > Globals.GameSize.X / 2 + player.X Then
                        If Bulletz(o).Pos.Y < Globals.GameSize.Y / 2 + player.Y + PCInfo.Ship.Width And Bulletz(o).Pos.Y > Globals.GameSize.Y / 2 + player.Y - PCInfo.Ship.Width Then
                            PlayerSettings.HP -= 1
                            ' A hit ends the loop for the same index-shift reason, so at most 1 HP
                            ' is lost per tick.
                            Bulletz.RemoveAt(o)
                            Exit For
                        End If
                    End If
                Next
            End If

            If Emenies.Count > 0 Then
                For w = 0 To Emenies.Count - 1
                    ' A live drone loses at most 1 HP per tick, since the inner loop stops at its
                    ' first hit. The 38 by 50 box matches the drawn drone size.
                    If Emenies(w).HP > 0 Then
                        Emenies(w).AI()
                        If Bullets.Count > 0 Then
                            For uehe = 0 To Bullets.Count - 1
                                If Bullets(uehe).Pos.X < Emenies(w).Pos.X + 38 And Bullets(uehe).Pos.X > Emenies(w).Pos.X Then
                                    If Bullets(uehe).Pos.Y < Emenies(w).Pos.Y + 50 And Bullets(uehe).Pos.Y > Emenies(w).Pos.Y Then
                                        Emenies(w).HP -= 1
                                        Bullets.RemoveAt(uehe)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' Removal shifts indices, so the loop exits: one dead drone is cleared per
                        ' tick, and the drones after it skip AI this tick.
                        Emenies.RemoveAt(w)
                        Dim reward As Integer = RNG.Free(50, 400)
                        ' The same reward goes to the displayed change counter and to the stored
                        ' balance.
                        GUI.moneyschange += reward
                        PlayerSettings.Moneys += reward
                        PlayerSettings.Ores(RNG.Free(0, 3)) += RNG.Free(5, 20)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)
        For i = 0 To Panels.Length - 1
            ' Each case picks a 65 by 64 cell from the sheet, with cells 66 px apart, and
            ' stretches it to a 720 px square tile.
            Select Case Panels(i).Y
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(827, 0, 65, 64), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(893, 0, 65, 64), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(959, 0, 65, 64), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(1025, 0, 65, 64), Color.White)
            End Select
        Next
        ' A 20% black overlay over 1280 by 720 darkens the tiles.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
        If Emenies.Count > 0 Then
            ' The pulse picks the thruster: above 245 the hull alone, above 235 the hull with
            ' ShipF1, otherwise ShipF2. The flame therefore flickers as brightness cycles.
            If brightness.X > 245 Then
                ' Size is doubled and the sprite turned 90 degrees about the texture centre, so
                ' the rectangle position is where the ship's centre lands.
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            ElseIf brightness.X > 235 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, 50, 3), Color.Green)
            ' The lime bar is HP/2 wide over a 50 px track, e.g. HP 60 gives 30 px.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, PlayerSettings.HP / 2, 3), Color.Lime)
            
            If Emenies.Count > 0 Then
                For Q = 0 To Emenies.Count - 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(Q).Pos.X, Emenies(Q).Pos.Y, 38, 50), New Rectangle(491, 0, 19, 25), Color.White)
                Next
            End If

            If Bullets.Count > 0 Then
                For z = 0 To Bullets.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(z).Pos.X, Bullets(z).Pos.Y, 10, 2), Color.Lime)
                Next
            End If
            If Bulletz.Count > 0 Then
                For c = 0 To Bulletz.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bulletz(c).Pos.X, Bulletz(c).Pos.Y, 10, 2), Color.Red)
                Next
            End If


        Else
            ' With no drones left, only the bare hull is drawn, at the exact screen centre without
            ' the player offset, while holdback counts down.
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If

        Globals.SpriteBatch.End()
    End Sub



End Class
End Namespace

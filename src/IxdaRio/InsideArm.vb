' A side-scrolling shooter screen: tiled background panels scroll left, the player steers a ship
' and fires at drones, and hostile shots cost the player health. Update does its work in fixed
' steps, gated by accumulated time, and within each step it scrolls the panels, runs the intro
' slide, resolves hits and switches screens on death or once every drone is gone. HandleInput
' ignores keys until that intro has finished. Draw renders the same state that Update mutates. The
' player position and the shot and drone lists are Shared, so each new InsideArm replaces them for
' every reader.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class InsideArm : Inherits BaseScreen

    ''' <summary>
    ''' Accumulated milliseconds; Update runs at most one step per call once this exceeds 2, then
    ''' resets it to 0.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Intro scroll distance; it falls by sped each step until it passes -1500, and until then
    ''' HandleInput returns early.
    ''' </summary>
    Dim offset As Integer = 0
    ''' <summary>
    ''' Starts at 1 and grows by 1 per intro step up to 20, so the first 20 steps move 1+2+…+20 =
    ''' 210, then 65 steps of 20 bring offset to -1510, ending the intro.
    ''' </summary>
    Dim sped As Integer = 1
    ''' <summary>
    ''' Ship offset from screen centre; HandleInput keeps X near -600..400 and Y near -330..330.
    ''' </summary>
    Public Shared player As Vector2

    Public Shared Bullets As List(Of Shot)
    ''' <summary>
    ''' Hostile shots, tested against the ship's box in Update; nothing here adds to it.
    ''' </summary>
    Public Shared Bulletz As List(Of Shot)
    ''' <summary>
    ''' Steps until the next shot is allowed; firing needs a value below 0 and resets it to 20, so
    ''' shots are 21 steps apart and the first waits 201 steps.
    ''' </summary>
    Dim cooldown As Integer = 200

    Public Shared Emenies As List(Of Drone)
    Dim shipspeed As Single = 4.0
    ''' <summary>
    ''' X is a pulsing level bouncing between 220 and 255; Y is its direction, 1 meaning falling.
    ''' Draw uses X to choose the exhaust frame.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    ''' <summary>
    ''' Six panels (upper bound 5); X is the screen position and Y selects one of the four tiles
    ''' that Draw handles (0 to 3).
    ''' </summary>
    Dim Panels(5) As Point
    ''' <summary>
    ''' Once no drones remain, this falls by 20 each step, so the screen switches after 411 steps.
    ''' </summary>
    Dim holdback As Integer = 8200


    Public Sub New()
        Name = "InsideArm"
        State = ScreenState.Active

        For i = 0 To Panels.Length - 1
            ' Panels start 720 px apart, covering 0 to 4320.
            Panels(i) = New Point(720 * i, RNG.Free(0, 3))
        Next

        player = New Vector2(0.0F, 0.0F)
        Bullets = New List(Of Shot)()
        Bulletz = New List(Of Shot)()
        Emenies = New List(Of Drone)()

        ' The loop bound is inclusive, so one more drone than the drawn count is spawned;
        ' Emenies(i) is the drone just added because the list starts empty.
        For i As Integer = 0 To (RNG.Free(20, 40))
            Dim rico As New Drone()
            rico.Pos = New Vector2(RNG.Free(2000, 8000), RNG.Free(0, 680))
            Emenies.Add(rico)
            Emenies(i).Init()
        Next
    End Sub

    Public Overrides Sub HandleInput()
        If offset >= -1500 Then Return
        ' Bounds are checked before moving, so the ship can pass a limit by up to shipspeed, e.g.
        ' Y -328 becomes -332.
        If Input.KeyDown(Keys.W) And player.Y > -330 Then
            player.Y -= shipspeed
        End If
        If Input.KeyDown(Keys.A) And player.X > -600 Then
            player.X -= shipspeed
        End If
        If Input.KeyDown(Keys.S) And player.Y < 330 Then
            player.Y += shipspeed
        End If
        If Input.KeyDown(Keys.D) And player.X < 400 Then
            player.X += shipspeed
        End If
        If (Input.KeyPressed(Keys.Y) And cooldown < 0) Then
            cooldown = 20
            Dim NewBullet As New Shot
            ' Shots start at the ship's drawn centre, 22 px ahead of it.
            NewBullet.Pos = New Vector2(Globals.GameSize.X / 2 + 22 + player.X, Globals.GameSize.Y / 2 + player.Y)
            Bullets.Add(NewBullet)
            ' Volume is the settings percentage scaled to 0..1, with no pitch shift and centred
            ' pan.
            Sounds.Pew.Play((PlayerSettings.Sounds / 100), 0, 0)

        End If
    End Sub

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then
            AniTime = 0
            For i = 0 To Panels.Length - 1
                Panels(i).X -= 15
                ' A panel that has left the screen jumps right by six widths (4320 px), which
                ' keeps the spacing, and gets a new random tile.
                If (Panels(i).X < -720) Then
                    Panels(i).X += 720 * Panels.Length
                    Panels(i).Y = RNG.Free(0, 3)
                End If
            Next
            cooldown -= 1

            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If

            ' Direction flips at the ends, so X keeps cycling between about 220 and 255.
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If

            If offset > -1500 Then
                offset -= sped
                sped += 1
                If sped > 20 Then sped = 20
            ElseIf offset < -1500 Then
                sped = 5
            End If

            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("InsideArm")
            End If

            ' With every drone destroyed, holdback counts down before the next screen loads.
            If Emenies.Count = 0 Then
                sped = 20
                holdback -= sped
                If holdback < 0 Then
                    ScreenManager.AddScreen(New FSturret())
                    ScreenManager.UnloadScreen("InsideArm")
                End If
            End If


            ' Only the first dead shot is removed in a step, and the loop stops there because
            ' removal shifts the indexes past a fixed bound; later shots skip moving that step.
            If Bullets.Count > 0 Then
                For i = 0 To Bullets.Count - 1
                    If (Not Bullets(i).Dead) Then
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
                    ' The ship is drawn rotated by a quarter turn, so its texture height spans X
                    ' and its width spans Y around the centre line.
                    If ((Bulletz(i).Pos.X < Globals.GameSize.X / 2 + PCInfo.Ship.Height + player.X) And (Bulletz(i).Pos.X > Globals.GameSize.X / 2 + player.X)) Then
                        If ((Bulletz(i).Pos.Y < Globals.GameSize.Y / 2 + player.Y + PCInfo.Ship.Width) And (Bulletz(i).Pos.Y > Globals.GameSize.Y / 2 + player.Y - PCInfo.Ship.Width)) Then
                            PlayerSettings.HP -= 1
                            Bulletz.RemoveAt(i)
                            Exit For
                        End If
                    End If
                Next
            End If
            If Emenies.Count > 0 Then

                For i = 0 To Emenies.Count - 1
                    If Emenies(i).HP > 0 Then
                        Emenies(i).AI()
                        If Bullets.Count > 0 Then
                            For xi = 0 To Bullets.Count - 1
                                ' This 38×50 box matches the drone's drawn size; one shot hitting
                                ' removes that shot and costs the drone 1 HP.
                                If ((Bullets(xi).Pos.X < Emenies(i).Pos.X + 38) And (Bullets(xi).Pos.X > Emenies(i).Pos.X)) Then
                                    If ((Bullets(xi).Pos.Y < Emenies(i).Pos.Y + 50) And (Bullets(xi).Pos.Y > Emenies(i).Pos.Y)) Then
                                        Emenies(i).HP -= 1
                                        Bullets.RemoveAt(xi)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' A destroyed drone is removed and pays a random amount of money plus ore
                        ' of a random kind; Exit For stops the loop, whose bound no longer matches
                        ' the list.
                        Emenies.RemoveAt(i)
                        Dim reward As Integer = RNG.Free(50, 400)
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
        ' Point clamp sampling keeps the small tiles sharp when stretched.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For i = 0 To Panels.Length - 1
            ' Each tile is a 65×64 region of the sheet, 66 px apart, stretched to 720×720.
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

        ' A 20% black overlay dims the background.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)

        If Emenies.Count > 0 Then
            ' Exhaust frames follow the pulse: above 245 no flame, 236 to 245 frame 1, otherwise
            ' frame 2.
            If brightness.X > 245 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
            ElseIf brightness.X > 235 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0.0F)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0.0F)
            End If
            ' The health bar is 50 px wide, with the lime part HP/2 wide, so 100 HP fills it.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, 50, 3), Color.Green)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - PCInfo.Ship.Height + player.X, Globals.GameSize.Y / 2 - 55 + player.Y, PlayerSettings.HP / 2, 3), Color.Lime)
            If Emenies.Count > 0 Then
                For i = 0 To Emenies.Count - 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Emenies(i).Pos.X, Emenies(i).Pos.Y, 38, 50), New Rectangle(491, 0, 19, 25), Color.White)
                Next
            End If

            If Bullets.Count > 0 Then
                For i = 0 To Bullets.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Pos.X, Bullets(i).Pos.Y, 10, 2), Color.Lime)
                Next
            End If
            If Bulletz.Count > 0 Then
                For i = 0 To Bulletz.Count - 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bulletz(i).Pos.X, Bulletz(i).Pos.Y, 10, 2), Color.Red)
                Next
            End If
        Else
            ' Once all drones are gone, only the ship is drawn, at screen centre, ignoring the
            ' player offset.
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.PiOver2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)

        End If

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

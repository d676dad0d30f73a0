' Runs a space fight: the player's ship moves with thrust and drag inside a 1280x720 field, fires
' from a pooled bullet array, and faces 21 enemies placed on a box around the centre. Once no
' survivors remain, bullets are tested against a central mothership that turns at random. The
' constructor resets the shared fight state and fills every pool. HandleInput turns keys into
' velocity, rotation, fuel use and shots, Update advances the simulation on a timer, and Draw
' renders from the same fields. Enter leaves for StarModule only after Update has set oktogo, and
' Update switches to GameOver once HP reaches zero.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Battle : Inherits BaseScreen

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 21 entries; being Shared, its contents outlive
    ''' a Battle instance until the next constructor refills it.
    ''' </summary>
    Public Shared enemies(20) As Dortero_AI
    ''' <summary>
    ''' survivors starts at the array length of 21, and MS_HP is the mothership's health; the
    ''' constructor resets all three so values from an earlier battle do not carry over.
    ''' </summary>
    Public Shared pos As New Vector2(640, 680), survivors As Integer = enemies.Length, MS_HP As Integer = 100
    Dim AniTime As Double = 0
    ''' <summary>
    ''' The highest bullet index the fire loop searches, so a limit of 10 makes 11 slots usable.
    ''' </summary>
    Dim limit As Integer = 10
    ''' <summary>
    ''' blazin selects the flame sprites, aminate counts 0 to 19 to alternate flame frames, and
    ''' speed is the thrust added per HandleInput call.
    ''' </summary>
    Dim blazin As Boolean = False, aminate As Integer = 0, speed As Single = 0.3
    Dim bullets(1000) As Bullet
    Dim vel As Vector2
    Dim rot As Single
    Dim oktogo As Boolean = False
    ''' <summary>
    ''' fixed counts ticks until the mothership picks a new turn roll in inst; dimm bounces between
    ''' 20 and 80 to pulse the shield glow, and updn gives its direction.
    ''' </summary>
    Dim inst As Integer, fixed As Integer = 20, sters(200) As Rectangle, MS_rot As Single = 0, dimm As Single = 50, updn As Boolean
    Public Sub New()
        Name = "Battle"
        State = ScreenState.Active
        For f As Integer = 0 To sters.Length - 1
            sters(f) = New Rectangle(GetRandom(0, 1280), GetRandom(0, 720), 1, 1)
        Next

        For f As Integer = 0 To enemies.Length - 1
            enemies(f) = New Dortero_AI
            ' Strength and HP scale linearly with Difficulty; for example, Difficulty 2 with a
            ' roll of 3 gives HP 9.
            enemies(f).Strength = GetRandom(1, 3) * (Difficulty + 1)
            enemies(f).HP = GetRandom(1, 5) * (Difficulty + 1)
            ' The roll picks one edge of the box from 540 to 740 by 260 to 460; Case Else takes
            ' every roll above 75.
            Dim side As Integer = GetRandom(0, 100)
            Select Case side
                Case 0 To 25
                    enemies(f).location = New Vector2(540, GetRandom(260, 460))
                Case 26 To 50
                    enemies(f).location = New Vector2(740, GetRandom(260, 460))
                Case 51 To 75
                    enemies(f).location = New Vector2(GetRandom(540, 740), 260)
                Case Else
                    enemies(f).location = New Vector2(GetRandom(540, 740), 460)
            End Select
            ' Enemy bullets are created here so Draw can read Inuse on every slot.
            For b As Integer = 0 To enemies(f).Bullets.Length - 1
                enemies(f).Bullets(b) = New Bullet()
            Next
        Next

        For f As Integer = 0 To bullets.Length - 1
            bullets(f) = New Bullet
            bullets(f).Owner = 0
            bullets(f).Inuse = False
        Next
        ' Difficulty 0 gives 50 and Difficulty 3 gives 200; the health bar drawn is twice this
        ' wide.
        MS_HP = 50 + Difficulty * 50
        Bullet.roundlim = 100
        survivors = enemies.Length
        pos = New Vector2(640, 680)
        ' Weapon values outside 0 to 4 leave limit at its default of 10.
        Select Case Weapon
            Case 0
                limit = 10
            Case 1
                limit = 20
            Case 2
                limit = 30
            Case 3
                limit = 50
            Case 4
                limit = 100
        End Select
    End Sub

    Public Overrides Sub HandleInput()
        'Movement 
        If Input.KeyDown(Keys.Up) = True Or Input.KeyDown(Keys.W) = True Then
            ' With rot 0, vel.Y gains 0.3, and Update subtracts vel.Y from pos.Y, so the ship
            ' moves up the screen.
            vel.X += Math.Sin(rot) * speed
            vel.Y += Math.Cos(rot) * speed

            ShipFuel -= consumption
        End If
        If Input.KeyDown(Keys.Left) = True Or Input.KeyDown(Keys.A) = True Then
            ' Turning costs a tenth of the fuel that thrust costs.
            rot -= 0.1
            ShipFuel -= consumption / 10
        End If
        If Input.KeyDown(Keys.Right) = True Or Input.KeyDown(Keys.D) = True Then
            rot += 0.1
            ShipFuel -= consumption / 10
        End If

        '-------------------------------------------------------------
        If Input.KeyDown(Keys.Up) = False And Input.KeyDown(Keys.Left) = False And Input.KeyDown(Keys.Right) = False And Input.KeyDown(Keys.W) = False And Input.KeyDown(Keys.A) = False And Input.KeyDown(Keys.D) = False Then
            ' blazin is true whenever any movement key is held, which shows the flame.
            blazin = False
        Else
            blazin = True
        End If
        '--------------------------------------------------------------------------------------------

        'Shooting
        If Input.KeyPressed(Keys.Y) = True Then
            ' KeyPressed fires once per press. The loop takes the first free slot from 0 to limit
            ' inclusive; if all are in use, no shot and no sound.
            For f As Integer = 0 To limit
                If bullets(f).Inuse = False Then
                    bullets(f).Inuse = True
                    bullets(f).loc = pos
                    bullets(f).rot = rot
                    ' Bullet speed is a fixed 2 along the facing, independent of the ship's
                    ' velocity.
                    bullets(f).vel.X = Math.Sin(bullets(f).rot) * 2
                    bullets(f).vel.Y = Math.Cos(bullets(f).rot) * 2
                    Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Exit For
                End If
            Next
        End If

        'Trans
        If Input.KeyPressed(Keys.Enter) = True And oktogo = True Then
            ' Reached only after Update sets oktogo. The victory is recorded in global state
            ' before the screen swap, and the name passed to UnloadScreen must match Name.
            DataBase.Aliens(1).Interacted = True
            AddToInv("Mothership Core", 1)
            Boss1.Stop()
            GA(PCInfo.Galaxy).Defeated = 1
            MusicKeeper.SS.Pitch = 0
            MusicKeeper.SS.Play()
            ScreenManager.AddScreen(New StarModule)
            ScreenManager.UnloadScreen("Battle")

        End If
    End Sub

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' The whole simulation steps only when more than 2 ms have built up; AniTime resets to 0
        ' instead of subtracting, so the step rate follows the frame rate.
        If AniTime > 2 Then
            AniTime = 0
            aminate += 1
            ' dimm moves by 1 and is compared for equality; it starts at 50 and falls, so it stays
            ' between 20 and 80.
            If updn = True Then
                dimm += 1
                If dimm = 80 Then updn = False
            Else
                dimm -= 1
                If dimm = 20 Then updn = True
            End If

            If aminate = 20 Then aminate = 0
            ' Each living enemy acts, then every active player bullet is tested against that
            ' enemy's location along with its index.
            For f As Integer = 0 To enemies.Length - 1
                If enemies(f).alive = True Then
                    enemies(f).Fight()
                    For x As Integer = 0 To bullets.Length - 1
                        If bullets(x).Inuse = True Then
                            bullets(x).checkfor(enemies(f).location, f)
                        End If
                    Next
                End If
            Next

            ' Bullets move after the hit tests, so each tick tests positions from before that
            ' tick's movement.
            For f As Integer = 0 To bullets.Length - 1
                If bullets(f).Inuse = True Then bullets(f).Phys()
            Next

            ' Drag removes 0.1 per tick on each axis toward zero.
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

            ' Y is subtracted because a positive vel.Y means upward.
            pos.X += vel.X
            pos.Y -= vel.Y
            ' Clamping also zeroes velocity on that axis, so the ship stops at the edge.
            If pos.X < 0 Then
                pos.X = 0
                vel.X = 0
            End If
            If pos.X > 1280 Then
                pos.X = 1280
                vel.X = 0
            End If
            If pos.Y < 0 Then
                pos.Y = 0
                vel.Y = 0
            End If
            If pos.Y > 720 Then
                pos.Y = 720
                vel.Y = 0
            End If

            ' Mothership phase: hits are tested at the fixed centre (640, 360), with index -1 to
            ' tell it apart from enemy indices.
            If survivors <= 0 And MS_HP > 0 Then

                For q As Integer = 0 To bullets.Length - 1
                    If bullets(q).Inuse = True Then
                        bullets(q).checkfor(New Vector2(640, 360), -1)
                    End If
                Next

                ' When fixed reaches zero, a new duration of 15 to 40 ticks and a new roll are
                ' drawn; at 0.05 per tick, a turn lasts 0.75 to 2 radians, and rolls above 50 hold
                ' still.
                fixed -= 1
                If fixed = 0 Then
                    fixed = GetRandom(15, 40)
                    inst = GetRandom(0, 100)
                Else
                    Select Case inst
                        Case 0 To 25
                            MS_rot += 0.05
                        Case 26 To 50
                            MS_rot -= 0.05
                        Case Else

                    End Select
                End If
            End If

            ' The oktogo guard makes this reward block run only once; it also enables the Enter
            ' exit.
            If survivors <= 0 And MS_HP <= 0 And oktogo = False Then
                oktogo = True
                For f As Integer = 0 To 8
                    Convert(5, "BaTtLe", f, True)
                Next
                Missile += GetRandom(20, 40)
                Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If

            ' HP is clamped at zero before the switch to GameOver.
            If HP <= 0 Then
                HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("Battle")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        spritebatch.begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For f As Integer = 0 To sters.Length - 1
            ' Almost every roll is above 0, so stars are white, with a rare silver frame for a
            ' twinkle.
            If GetRandom(0, 1000) > 0 Then
                spritebatch.draw(Textures.Null, sters(f), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                spritebatch.draw(Textures.Null, sters(f), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next

        If MS_HP > 0 Then
            ' A 33x26 source is scaled 4x to 132x104, with the origin at the source centre so the
            ' ship rotates about (640, 360).
            spritebatch.draw(Textures.SS, New Rectangle(640, 360, 132, 104), New Rectangle(410, 6, 33, 26), Color.White, MS_rot, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)
            ' The bar is centred on x 640: MS_HP 100 gives x 540 and width 200.
            spritebatch.draw(Textures.Null, New Rectangle(640 - MS_HP, 260, MS_HP * 2, 8), Color.Green)
            If survivors > 0 Then
                ' dimm 50 gives darr 0.5 and cone 5, so the colour is (5, 153, 255) at half
                ' strength.
                Dim darr As Single = (dimm / 100) * 1
                Dim cone As Integer = dimm / 10
                spritebatch.draw(Textures.SS, New Rectangle(640, 360, 140, 140), New Rectangle(161, 396, 31, 31), New Color(0 + cone, 148 + cone, 255) * darr, 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
            End If
        End If

        For f As Integer = 0 To enemies.Length - 1
            If enemies(f).alive = True Then
                spritebatch.draw(Textures.SS, New Rectangle(enemies(f).location.X, enemies(f).location.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.White, enemies(f).rotre, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                ' While hit, the red overlay shows on about half the frames, which makes it
                ' flicker.
                If enemies(f).hit And GetRandom(0, 2) = 1 Then
                    spritebatch.draw(Textures.SS, New Rectangle(enemies(f).location.X, enemies(f).location.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.Red, enemies(f).rotre, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                End If
                For g As Integer = 0 To enemies(f).Bullets.Length - 1
                    If enemies(f).Bullets(g).Inuse = True Then
                        spritebatch.draw(Textures.Null, New Rectangle(enemies(f).Bullets(g).loc.X, enemies(f).Bullets(g).loc.Y, 2, 2), New Rectangle(0, 0, 1, 1), Color.White, enemies(f).Bullets(g).rot, New Vector2(0.5, 0.5), SpriteEffects.None, 0)
                    End If
                Next
                ' Enemy health bar width equals HP in pixels, drawn 20 pixels above the enemy.
                spritebatch.draw(Textures.Null, New Rectangle(enemies(f).location.X, enemies(f).location.Y - 20, enemies(f).HP, 2), Color.Green)
            End If
        Next

        For f As Integer = 0 To bullets.Length - 1
            If bullets(f).Inuse = True Then
                spritebatch.draw(Textures.Null, New Rectangle(bullets(f).loc.X, bullets(f).loc.Y, 2, 2), New Rectangle(0, 0, 1, 1), Color.White, bullets(f).rot, New Vector2(0.5, 0.5), SpriteEffects.None, 0)
            End If
        Next

        If blazin = True Then
            ' aminate 11 to 19 shows ShipF1 and 0 to 10 shows ShipF2, which alternates the flame.
            If aminate > 10 Then
                spritebatch.draw(Ship, New Rectangle(pos.X, pos.Y, Ship.Width, Ship.Height), Ship.Bounds, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
                spritebatch.draw(ShipF1, New Rectangle(pos.X, pos.Y, ShipF1.Width, ShipF1.Height), ShipF1.Bounds, Color.White, rot, New Vector2(ShipF1.Width / 2, ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                spritebatch.draw(Ship, New Rectangle(pos.X, pos.Y, Ship.Width, Ship.Height), Ship.Bounds, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
                spritebatch.draw(ShipF2, New Rectangle(pos.X, pos.Y, ShipF2.Width, ShipF2.Height), ShipF2.Bounds, Color.White, rot, New Vector2(ShipF2.Width / 2, ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            spritebatch.draw(Ship, New Rectangle(pos.X, pos.Y, Ship.Width, Ship.Height), Ship.Bounds, Color.White, rot, New Vector2(Ship.Width / 2, Ship.Height / 2), SpriteEffects.None, 0)
        End If

        spritebatch.draw(Textures.SS, New Rectangle(398, 24, 500, 20), New Rectangle(183, 1, 1, 5), New Color(50, 50, 50))
        ' Fill width is HP / HPmax times 500; HP 50 of 100 gives 250 px with red (100 - 50) * 2 =
        ' 100 and green 100.
        spritebatch.draw(Textures.SS, New Rectangle(398, 24, HP / HPmax * 500, 20), New Rectangle(183, 1, 1, 5), New Color(CInt((HPmax - HP) * 2), CInt(HP * 2), 0))
        spritebatch.draw(Textures.SS, New Rectangle(370, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)

        If oktogo = True Then
            ' The prompt is centred horizontally and sits on the bottom edge of GameSize.
            spritebatch.drawstring(OCRAEXT, "Press 'Enter' to Continue", New Vector2(GameSize.X / 2 - OCRAEXT.MeasureString("Press 'Enter' to Continue").X / 2, GameSize.Y - OCRAEXT.MeasureString("Press 'Enter' to Continue").Y), Color.Gray)
        End If

        spritebatch.End()
    End Sub
End Class
End Namespace

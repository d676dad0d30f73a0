' Runs a space battle in which the player's ship fights 21 AI enemies spread around a central
' mothership, then the mothership itself once the enemies are gone. HandleInput turns keys into
' thrust, turning, fuel use and shots from a fixed bullet pool. Update advances everything in
' small timed steps: enemy fights, bullet physics and hit checks, ship friction and screen
' clamping, the mothership phase, and the win and lose checks. Draw renders stars, the mothership
' with its pulsing shield, enemies, bullets, the ship with its flame frames, and the HP bars. The
' public Shared fields outlive any one instance, so the constructor resets them. Enter leaves the
' battle only after oktogo is set.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Media
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Randomz
Namespace Stellaxy2
Public Class Battle : Inherits BaseScreen
    ''' <summary>
    ''' The bounds are inclusive, so this holds 21 enemies, indices 0 to 20.
    ''' </summary>
    Public Shared enemies(0 To 20) As Dortero_AI
    Public Shared pos As New Vector2(640, 680)

    ''' <summary>
    ''' Milliseconds gathered since the last step; Update only acts once this exceeds 2.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Highest bullet index the fire loop scans, set from the weapon. Weapon 0 gives 10, so indices
    ''' 0 to 10 allow 11 shots in flight.
    ''' </summary>
    Private limit As Integer = 10
    Private blazin As Boolean = False
    ''' <summary>
    ''' Step counter cycling 0 to 19; above 10 draws flame frame ShipF1, otherwise ShipF2.
    ''' </summary>
    Private aminate As Integer = 0
    Private speed As Single = 0.3
    Private bullets(0 To 1000) As Bullet
    Private vel As Vector2
    Private rot As Single
    Private inst As Integer
    ''' <summary>
    ''' Steps left before the mothership picks a new rotation instruction in inst.
    ''' </summary>
    Private fixed As Integer = 20
    Private sters(0 To 200) As Rectangle
    Private MS_rot As Single = 0
    Public Shared oktogo As Boolean = False
    ''' <summary>
    ''' Starts at enemies.Length, which is 21, and is set again in the constructor.
    ''' </summary>
    Public Shared survivors As Integer = enemies.Length
    Public Shared MS_HP As Integer = 100

    ''' <summary>
    ''' Shield brightness, bouncing between 20 and 80; updn gives the direction.
    ''' </summary>
    Private dimm As Single = 50
    Private updn As Boolean

    Sub New()
        MyBase.New()
        Name = "Battle"
        State = ScreenState.Active

        ' Scatters 201 one-pixel stars over the 1280 by 720 field.
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(GetRandom(0, 1280), GetRandom(0, 720), 1, 1)
        Next

        For i = 0 To enemies.Length - 1
            enemies(i) = New Dortero_AI
            ' Both stats scale with Difficulty + 1. For example, Difficulty 2 and an HP roll of 3
            ' give 9 HP.
            enemies(i).Strength = GetRandom(1, 3) * (PlayerSettings.Difficulty + 1)
            enemies(i).HP = GetRandom(1, 5) * (PlayerSettings.Difficulty + 1)
            ' Puts each enemy on one edge of the square 540 to 740 by 260 to 460 around the
            ' mothership at (640, 360). Case Else takes every roll above 75.
            Select Case GetRandom(0, 100)
                Case 0 To 25
                    enemies(i).location = New Vector2(540, GetRandom(260, 460))
                Case 26 To 50
                    enemies(i).location = New Vector2(740, GetRandom(260, 460))
                Case 51 To 75
                    enemies(i).location = New Vector2(GetRandom(540, 740), 260)
                Case Else
                    enemies(i).location = New Vector2(GetRandom(540, 740), 460)
            End Select
            ' The enemy bullet pool is filled before Fight is ever called.
            For j = 0 To enemies(i).Bullets.Length - 1
                enemies(i).Bullets(j) = New Bullet
            Next
        Next

        For i = 0 To bullets.Length - 1
            bullets(i) = New Bullet
            bullets(i).Owner = 0
            bullets(i).Inuse = False
        Next
        ' Difficulty 0 gives 50, which makes the green bar exactly fill its 100-pixel background
        ' in Draw.
        MS_HP = 50 + PlayerSettings.Difficulty * 50
        Bullet.roundlim = 100
        survivors = enemies.Length
        pos = New Vector2(640, 680)

        ' Any weapon value not listed keeps the default of 10.
        Select Case PlayerSettings.Weapon
            Case 0 : limit = 10
            Case 1 : limit = 20
            Case 2 : limit = 30
            Case 3 : limit = 50
            Case 4 : limit = 100
        End Select

        oktogo = False
    End Sub

    Public Overrides Sub HandleInput()
        ' Thrust follows rot, with sine for X and cosine for Y. Update subtracts Y, so rot 0
        ' pushes the ship up the screen.
        If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then
            vel.X += Math.Sin(rot) * speed
            vel.Y += Math.Cos(rot) * speed
            PlayerSettings.ShipFuel -= PlayerSettings.consumption
        End If
        If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
            rot -= 0.075
            PlayerSettings.ShipFuel -= PlayerSettings.consumption / 10
        End If
        If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
            rot += 0.075
            PlayerSettings.ShipFuel -= PlayerSettings.consumption / 10
        End If

        ' The flame is drawn whenever any steering key is held.
        If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
            blazin = False
        Else
            blazin = True
        End If

        ' KeyPressed fires once per press. The first free slot from 0 to limit is launched at 2
        ' units per step; if every slot is busy, nothing fires.
        If Input.KeyPressed(Keys.Y) Then
            For i = 0 To limit
                If Not bullets(i).Inuse Then
                    bullets(i).Inuse = True
                    bullets(i).loc = pos
                    bullets(i).rot = rot
                    bullets(i).vel.X = Math.Sin(bullets(i).rot) * 2
                    bullets(i).vel.Y = Math.Cos(bullets(i).rot) * 2
                    Sounds.Pew.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Exit For
                End If
            Next
        End If
        ' This hands out the reward item, marks the current galaxy defeated, switches music, then
        ' swaps this screen for StarModule.
        If Input.KeyPressed(Keys.Enter) And oktogo Then
            DataBase.Aliens(1).Interacted = True
            PlayerSettings.AddToInv("Mothership Core", 1)
            MusicKeeper.Fight.Stop()
            Galaxies.GA(PCInfo.Galaxy).Defeated = 1
            MusicKeeper.SS.Pitch = 0
            MusicKeeper.SS.Play()
            Tutorial.fighting = False
            ScreenManager.AddScreen(New StarModule)
            ScreenManager.UnloadScreen("Battle")
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Everything below runs once per step. The gathered time is reset to 0 rather than
        ' reduced, so the pace depends on the frame rate.
        If AniTime > 2 Then
            AniTime = 0
            aminate += 1

            ' dimm moves by 1 from 50, so it always lands exactly on 80 and 20 and the equality
            ' checks turn it around.
            If updn Then
                dimm += 1
                If dimm = 80 Then updn = False
            Else
                dimm -= 1
                If dimm = 20 Then updn = True
            End If
            If aminate = 20 Then aminate = 0
            ' Each live enemy acts, then every in-use player bullet is tested against it, passing
            ' the enemy's index.
            For i = 0 To enemies.Length - 1
                If enemies(i).alive Then
                    enemies(i).Fight()
                    For j = 0 To bullets.Length - 1
                        If bullets(j).Inuse Then bullets(j).checkfor(enemies(i).location, i)
                    Next
                End If
            Next
            For i = 0 To bullets.Length - 1
                If bullets(i).Inuse Then
                    bullets(i).Phys()
                End If
            Next
            ' Friction takes 0.1 per step off each axis, toward zero.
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
            pos.X += vel.X
            ' Screen Y grows downward, so positive vel.Y moves the ship up.
            pos.Y -= vel.Y
            ' Each edge stops the ship and zeroes speed on that axis only.
            If pos.X < 0 Then pos.X = 0 : vel.X = 0
            If pos.X > 1280 Then pos.X = 1280 : vel.X = 0
            If pos.Y < 0 Then pos.Y = 0 : vel.Y = 0
            If pos.Y > 720 Then pos.Y = 720 : vel.Y = 0
            ' Mothership phase: bullets are tested against its centre with index -1 in place of an
            ' enemy index.
            If survivors <= 0 And MS_HP > 0 Then
                For i = 0 To bullets.Length - 1
                    If bullets(i).Inuse Then
                        bullets(i).checkfor(New Vector2(640, 360), -1)
                    End If
                Next
                ' When the countdown hits 0, a new instruction lasting 15 to 40 steps is chosen. A
                ' roll of 0 to 25 turns one way, 26 to 50 the other, and anything else holds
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
            ' Setting oktogo makes the rewards below apply only once per battle.
            If survivors <= 0 And MS_HP <= 0 And Not oktogo Then
                oktogo = True
                For i = 0 To 8
                    OreToOres.Convert(5, "BaTtLe", i, True)
                Next
                PlayerSettings.Missile += GetRandom(20, 40)
                Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
            End If
            ' Losing clamps HP at 0 and replaces this screen with GameOver.
            If PlayerSettings.HP <= 0 Then
                PlayerSettings.HP = 0
                ScreenManager.AddScreen(New GameOver)
                ScreenManager.UnloadScreen("Battle")
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        ' PointClamp keeps the scaled pixel-art sprites sharp.
        SpriteBatch.Begin(SpriteSortMode.Immediate,BlendState.AlphaBlend,SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For i = 0 To sters.Length - 1
            ' Each star turns silver with roughly a 1-in-1000 chance per frame, which makes it
            ' twinkle.
            If GetRandom(0, 1000) > 0 Then
                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next
        If MS_HP > 0 Then
            ' The 33 by 26 source is drawn four times larger and rotated about its centre,
            ' matching the screen centre at 640, 360.
            SpriteBatch.Draw(Textures.SS, New Rectangle(640, 360, 132, 104), New Rectangle(410, 6, 33, 26), Color.White, MS_rot, New Vector2(16.5, 13), SpriteEffects.FlipVertically, 0)

            SpriteBatch.Draw(Textures.Null, New Rectangle(590, 260, 100, 8), New Color(50, 50, 50))
            ' The bar is centred on x 640 and is MS_HP * 2 wide. For example, 50 HP spans 590 to
            ' 690.
            SpriteBatch.Draw(Textures.Null, New Rectangle(640 - MS_HP, 260, MS_HP * 2, 8), Color.Green)

            If survivors > 0 Then
                ' Shield opacity runs 0.2 to 0.8 as dimm moves, and the tint shifts by dimm / 10
                ' on red and green.
                Dim m As Single = dimm / 100 * 1
                Dim i As Integer = CInt(dimm / 10)
                SpriteBatch.Draw(Textures.SS, New Rectangle(640, 360, 140, 140), New Rectangle(161, 396, 31, 31), New Color(0 + i, 148 + i, 255) * m, 0, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
            End If
        End If
        For i = 0 To enemies.Length - 1
            If enemies(i).alive Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(enemies(i).location.X, enemies(i).location.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.White, enemies(i).rotre, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                ' A hit enemy is overdrawn in red on random frames, so it flickers.
                If enemies(i).hit And GetRandom(0, 2) = 1 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(enemies(i).location.X, enemies(i).location.Y, 25, 19), New Rectangle(444, 14, 25, 19), Color.Red, enemies(i).rotre, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                End If
                For j = 0 To enemies(i).Bullets.Length - 1
                    If enemies(i).Bullets(j).Inuse Then
                        SpriteBatch.Draw(Textures.Null, New Rectangle(enemies(i).Bullets(j).loc.X, enemies(i).Bullets(j).loc.Y, 2, 2), New Rectangle(0, 0, 1, 1), Color.White, enemies(i).Bullets(j).rot, New Vector2(0.5, 0.5), SpriteEffects.None, 0)
                    End If
                Next
                ' The enemy HP bar is one pixel wide per HP point.
                SpriteBatch.Draw(Textures.Null, New Rectangle(enemies(i).location.X, enemies(i).location.Y - 20, enemies(i).HP, 2), Color.Green)
            End If
        Next
        For i = 0 To bullets.Length - 1
            If bullets(i).Inuse Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(bullets(i).loc.X, bullets(i).loc.Y, 2, 2), New Rectangle(0, 0, 1, 1), Color.White, bullets(i).rot, New Vector2(0.5, 0.5), SpriteEffects.None, 0)
            End If
        Next

        If blazin Then
            ' aminate alternates the two flame frames, each lasting about ten steps.
            If aminate > 10 Then
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(pos.X, pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(pos.X, pos.Y, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(pos.X, pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(pos.X, pos.Y, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(pos.X, pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If

        SpriteBatch.Draw(Textures.SS, New Rectangle(398, 24, 500, 20), New Rectangle(183, 1, 1, 5), New Color(50, 50, 50))
        ' Width is the HP fraction of 500, and the colour goes from green toward red as HP drops.
        ' For example, 50 of 100 gives width 250 and colour (100, 100, 0).
        SpriteBatch.Draw(Textures.SS, New Rectangle(398, 24, PlayerSettings.HP / PlayerSettings.HPmax * 500, 20), New Rectangle(183, 1, 1, 5), New Color(CInt((PlayerSettings.HPmax - PlayerSettings.HP) * 2), CInt(PlayerSettings.HP * 2), 0))
        SpriteBatch.Draw(Textures.SS, New Rectangle(370, 20, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)

        ' The prompt is centred horizontally on the bottom edge, measured with the same font it is
        ' drawn in.
        If oktogo Then SpriteBatch.DrawString(Fonts.OCRAEXT, "Press 'Enter' to Continue", New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Press 'Enter' to Continue").X / 2, GameSize.Y - Fonts.OCRAEXT.MeasureString("Press 'Enter' to Continue").Y), Color.Gray)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

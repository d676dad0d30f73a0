' Runs an arena fight between the player, one boss and a set of allied ships. The constructor
' renders a starfield texture, resets the shared ship, bullet and power-up lists, and spawns the
' boss plus allies chosen from the faction coordinates. Each frame, HandleInput turns keys into
' thrust, turning and shots. Update then runs a fixed-step tick that moves the player, counts down
' cooldowns, resolves bullet and pickup overlaps and culls dead objects, and Draw renders
' everything with health bars. Once no enemy ship remains, Enter grants the reward and switches
' back to the galaxy map.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Faction_Battle
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last simulation tick. Update runs one tick once this passes
    ''' 2 and then resets it to 0, so at most one tick happens per Update call whatever the frame
    ''' time.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim Starfield As Texture2D
    ''' <summary>
    ''' These lists are shared at type level and replaced in the constructor, so each new battle
    ''' starts with empty ship, bullet and power-up lists.
    ''' </summary>
    Public Shared Ships As List(Of FB_Ship)
    Public Shared Bullets As List(Of FB_Pew)
    Public Shared PowerUps As List(Of FB_PowerUp)
    ''' <summary>
    ''' Full bounds of the player ship texture, used as the draw source rectangle; its Width is also
    ''' the side of the player's square hitbox.
    ''' </summary>
    Dim Player As Rectangle
    ''' <summary>
    ''' Heading in radians; 0 faces up the screen because thrust adds Sin to X and subtracts Cos
    ''' from Y.
    ''' </summary>
    Dim PLayerRot As Single
    Dim PlayerVel As Vector2
    ''' <summary>
    ''' Player centre in screen pixels, shared at type level; Update clamps it to 0..1280 by 0..720.
    ''' </summary>
    Public Shared PLayerloc As Vector2
    ''' <summary>
    ''' Ticks until the player may fire again; set to 20 on each shot and counted down to a floor of
    ''' 0 in Update.
    ''' </summary>
    Dim PlayerPewCD As Integer = 0
    ''' <summary>
    ''' -1 means no heal-over-time is running; a type 1 pickup sets 250, and Update counts it down,
    ''' healing on every multiple of 10.
    ''' </summary>
    Dim HealingCD As Integer = -1

    ''' <summary>
    ''' 0 fires a single plain bolt, 1 a single type 1 bolt, 2 a three-way spread; it reverts to 0
    ''' whenever firingcd sits at 0.
    ''' </summary>
    Dim firingtype As Integer = 0
    Dim firingcd As Integer = 0
    ''' <summary>
    ''' True while any non-allied ship is in Ships; Update sets it False once none remain and
    ''' nothing sets it back, which unlocks the Enter reward and the prompt.
    ''' </summary>
    Dim THreat As Boolean = True
    ''' <summary>
    ''' Index in Ships of the boss drawn this frame, or -1; recomputed in every Draw and used for
    ''' the boss health bar.
    ''' </summary>
    Dim bossactive As Integer = -1

    Public Sub New()
        Name = "FactionBattle"
        State = ScreenState.Active

        ' The background is rendered once into an off-screen 1280x720 texture through DrawLive: a
        ' black fill, then 201 stars (j runs 0 to 200 inclusive), each a five-pixel plus shape.
        Starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(Starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For j = 0 To 200
            Dim POINt As Point = New Point(RNG.Free(0, 1280), RNG.Free(0, 720))

            DrawLive.Modify(Textures.Null, New Rectangle(POINt.X, POINt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(POINt.X + 1, POINt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(POINt.X - 1, POINt.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(POINt.X, POINt.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            DrawLive.Modify(Textures.Null, New Rectangle(POINt.X, POINt.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        ' The rendered texture is retrieved and passed to Transparancy with Color.Black, the fill
        ' colour, so the fill rather than the white star pixels is the colour it works on.
        Starfield = DrawLive.Retrieve()
        Starfield = DrawLive.Transparancy(Starfield, Color.Black)


        Ships = New List(Of FB_Ship)
        Bullets = New List(Of FB_Pew)
        PowerUps = New List(Of FB_PowerUp)


        ' The whole texture is the source rectangle, so the player is drawn at the texture's own
        ' size.
        Player = PCInfo.Ship.Bounds


        PLayerloc = New Vector2(640, 600)

        ' The only enemy is a species 1 boss with 500 HP at screen centre; Draw's boss bar divides
        ' by the same 500, so change both together.
        Dim tempship As FB_Ship = New FB_Ship
        tempship.HP = 500
        tempship.IsAlly = False
        tempship.IsBoss = True
        tempship.Loc = New Vector2(640, 360)
        tempship.Species = 1
        tempship.Init()
        Ships.Add(tempship)

        ' Allies depend on the sign of each faction coordinate: a zero on either axis adds none,
        ' and each quadrant adds its own fixed species list. Example: X = 3, Y = -2 requests
        ' species 13 and 17, each added only if AddAlly's interaction check passes.
        If PlayerSettings.FactionCoords.X = 0 Or PlayerSettings.FactionCoords.Y = 0 Then

        Else
            If PlayerSettings.FactionCoords.X > 0 Then
                If PlayerSettings.FactionCoords.Y < 0 Then
                    AddAlly(13)
                    AddAlly(17)

                ElseIf PlayerSettings.FactionCoords.Y > 0 Then
                    AddAlly(3)
                    AddAlly(4)
                    AddAlly(5)
                    AddAlly(7)
                    AddAlly(15)
                    AddAlly(10)
                End If
            ElseIf PlayerSettings.FactionCoords.X < 0 Then
                If PlayerSettings.FactionCoords.Y < 0 Then
                    AddAlly(2)
                    AddAlly(14)
                    AddAlly(22)
                    AddAlly(14)
                ElseIf PlayerSettings.FactionCoords.Y > 0 Then
                    AddAlly(8)
                    AddAlly(9)
                    AddAlly(16)
                    AddAlly(19)
                    AddAlly(24)
                End If
            End If
        End If


        ' Turns off the ScreenManager GUI flag while this battle screen is built.
        ScreenManager.ShowGUI = False


    End Sub
    ''' <summary>
    ''' Adds a 10 HP allied ship of species q at a random position with a random movement goal, but
    ''' only when DataBase.Aliens(q) has been interacted with; otherwise nothing is added.
    ''' </summary>
    Public Sub AddAlly(q As Integer)
        If DataBase.Aliens(q).Interacted Then
            Dim tempship As FB_Ship = New FB_Ship
            tempship.HP = 10
            tempship.IsAlly = True
            tempship.IsBoss = False
            tempship.Loc = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
            tempship.Species = q
            tempship.LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
            tempship.Init()
            Ships.Add(tempship)
        End If

    End Sub
    Public Overrides Sub HandleInput()
        ' Thrust adds 0.3 per HandleInput call along the heading, while Update's decay runs per
        ' tick. Example: at rotation 0, W leaves X unchanged and subtracts 0.3 from Y, pushing the
        ' ship up; S does the opposite.
        If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
            PlayerVel.X += Math.Sin(PLayerRot) * 0.3
            PlayerVel.Y -= Math.Cos(PLayerRot) * 0.3
        End If
        If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
            PlayerVel.X -= Math.Sin(PLayerRot) * 0.3
            PlayerVel.Y += Math.Cos(PLayerRot) * 0.3
        End If
        ' Turning is 0.075 radians per call with no wrapping, so the angle can grow past 2π; Sin
        ' and Cos accept any value.
        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
            PLayerRot -= 0.075
        End If
        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
            PLayerRot += 0.075
        End If

        ' Y fires only when the cooldown is 0, so holding it shoots once every 20 simulation
        ' ticks.
        If Input.KeyDown(Keys.Y) Then
            If PlayerPewCD = 0 Then
                ' Bolts start at the player centre and move at speed 5 along the heading, using
                ' the same Sin and -Cos convention as thrust.
                Dim TempPew As FB_Pew = New FB_Pew
                TempPew.Loc = PLayerloc
                TempPew.rot = PLayerRot
                TempPew.Vel.X = Math.Sin(TempPew.rot) * 5
                TempPew.Vel.Y = -1 * Math.Cos(TempPew.rot) * 5
                TempPew.IsAlly = True
                TempPew.Init()

                ' The first bolt's Type follows firingtype: 1 gives type 1, which Draw shows as a
                ' sprite; 0 and 2 both give the plain type 0.
                Select Case firingtype
                    Case 0
                        TempPew.Type = 0
                    Case 1
                        TempPew.Type = 1
                    Case 2
                        TempPew.Type = 0
                End Select

                Bullets.Add(TempPew)

                ' The spread adds two more type 0 bolts 0.3 radians either side of the heading, so
                ' three bullets enter Bullets from one shot.
                If firingtype = 2 Then
                    TempPew = New FB_Pew
                    TempPew.Loc = PLayerloc
                    TempPew.rot = PLayerRot - 0.3
                    TempPew.Vel.X = Math.Sin(TempPew.rot) * 5
                    TempPew.Vel.Y = -1 * Math.Cos(TempPew.rot) * 5
                    TempPew.IsAlly = True
                    TempPew.Init()
                    Bullets.Add(TempPew)

                    TempPew = New FB_Pew
                    TempPew.Loc = PLayerloc
                    TempPew.rot = PLayerRot + 0.3
                    TempPew.Vel.X = Math.Sin(TempPew.rot) * 5
                    TempPew.Vel.Y = -1 * Math.Cos(TempPew.rot) * 5
                    TempPew.IsAlly = True
                    TempPew.Init()
                    Bullets.Add(TempPew)
                End If

                PlayerPewCD = 20
            End If
        End If

        ' Enter is honoured only after victory. It grants one core item and 10000 money, pushes a
        ' new galaxy map screen and unloads this one by the name set in the constructor.
        If THreat = False Then
            If Input.KeyPressed(Keys.Enter) Then
                PlayerSettings.AddToInv("Mothership Core", 1)
                PlayerSettings.Moneys += 10000
                ScreenManager.AddScreen(New Galaxy_Map)
                ScreenManager.UnloadScreen("FactionBattle")
            End If
        End If
    End Sub
    Public Overrides Sub Update()
        ' Example: on a 16.7 ms frame AniTime passes 2 and one tick runs. The surplus is dropped,
        ' not carried over, so simulation speed follows the frame rate.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0

            ' Velocity is applied first and then decayed by dividing by 1.03 each tick, so 3 px
            ' per tick falls to about 2.91. Reaching an edge clamps the position and zeroes only
            ' that axis's velocity.
            PLayerloc += PlayerVel
            PlayerVel.X /= 1.03
            PlayerVel.Y /= 1.03
            If PLayerloc.X < 0 Then PLayerloc.X = 0 : PlayerVel.X = 0
            If PLayerloc.X > 1280 Then PLayerloc.X = 1280 : PlayerVel.X = 0
            If PLayerloc.Y < 0 Then PLayerloc.Y = 0 : PlayerVel.Y = 0
            If PLayerloc.Y > 720 Then PLayerloc.Y = 720 : PlayerVel.Y = 0

            ' The cooldown only moves here, once per tick, so the 20 set on firing means 20 ticks
            ' rather than 20 frames.
            PlayerPewCD -= 1
            If PlayerPewCD < 0 Then PlayerPewCD = 0


            ' From 250 the counter passes 240, 230 … 0, healing a tenth of HPmax 25 times, each
            ' heal capped at HPmax. The next tick takes it to -1, whose Mod 10 is -1, so healing
            ' stops and Draw drops the yellow tint.
            If HealingCD >= 0 Then
                HealingCD -= 1
                If HealingCD Mod 10 = 0 Then
                    PlayerSettings.HP += PlayerSettings.HPmax / 10

                    If PlayerSettings.HP > PlayerSettings.HPmax Then PlayerSettings.HP = PlayerSettings.HPmax
                End If
            End If


            ' Once expired, firingcd stays at 0, so firingtype is forced back to 0 on every tick
            ' until a pickup sets both again.
            If firingcd > 0 Then
                firingcd -= 1

            ElseIf firingcd = 0 Then
                firingtype = 0
            End If

            ' Each live bullet moves by its own AI and is then tested against every ship with a
            ' centre-based box overlap, where each edge is Loc plus or minus half the size.
            For i = 0 To Bullets.Count - 1
                If Bullets(i).Dead = False Then
                    Bullets(i).AI()
                    For j = 0 To Ships.Count - 1
                        If Bullets(i).Loc.X - Bullets(i).size.X / 2 < Ships(j).Loc.X + Ships(j).Size.X / 2 And Bullets(i).Loc.X + Bullets(i).size.X / 2 > Ships(j).Loc.X - Ships(j).Size.X / 2 Then
                            If Bullets(i).Loc.Y - Bullets(i).size.X / 2 < Ships(j).Loc.Y + Ships(j).Size.X / 2 And Bullets(i).Loc.Y + Bullets(i).size.X / 2 > Ships(j).Loc.Y - Ships(j).Size.X / 2 Then
                                ' Only opposite sides collide. Damage is zeroed on a hit because
                                ' the inner loop keeps running after Dead is set, and a second
                                ' overlap in the same tick then subtracts nothing.
                                If Bullets(i).IsAlly <> Ships(j).IsAlly Then
                                    Bullets(i).Dead = True
                                    Ships(j).HP -= Bullets(i).damage
                                    Bullets(i).damage = 0

                                    ' A type 2 hit also sets the ship's PoisonedCD to a random
                                    ' value from RNG.Free(20, 40).
                                    If Bullets(i).Type = 2 Then
                                        Ships(j).PoisonedCD = RNG.Free(20, 40)
                                    End If
                                End If

                            End If
                        End If

                        ' The player test reuses the overlap check with the square hitbox of side
                        ' Player.Width, and only enemy bullets hurt. It sits inside the ship loop
                        ' and so repeats once per ship; the zeroed damage keeps those repeats from
                        ' hurting twice.
                        If Bullets(i).Loc.X - Bullets(i).size.X / 2 < PLayerloc.X + Player.Width / 2 And Bullets(i).Loc.X + Bullets(i).size.X / 2 > PLayerloc.X - Player.Width / 2 Then
                            If Bullets(i).Loc.Y - Bullets(i).size.X / 2 < PLayerloc.Y + Player.Width / 2 And Bullets(i).Loc.Y + Bullets(i).size.X / 2 > PLayerloc.Y - Player.Width / 2 Then
                                If Bullets(i).IsAlly = False Then
                                    Bullets(i).Dead = True
                                    PlayerSettings.HP -= Bullets(i).damage
                                    Bullets(i).damage = 0
                                End If

                            End If
                        End If
                    Next

                End If
            Next
            ' At most one dead bullet is removed per tick, and Exit For stops the loop running
            ' past the shortened list. Other dead bullets wait for later ticks, and the Dead check
            ' keeps them from acting meanwhile.
            For i = 0 To Bullets.Count - 1
                If Bullets(i).Dead = True Then
                    Bullets.RemoveAt(i)
                    Exit For
                End If
            Next


            ' Enemies are counted before HP removal, so a boss at 0 HP still counts. Example: the
            ' boss drops to 0 on tick N and is removed at the end of that tick, and THreat turns
            ' False on tick N+1.
            Dim enemiesremain = False
            For i = 0 To Ships.Count - 1
                Ships(i).AI()
                If Ships(i).IsAlly = False Then enemiesremain = True
            Next
            If enemiesremain = False Then
                THreat = False
            End If
            ' As with bullets, at most one ship with HP at or below 0 is removed per tick.
            For i = 0 To Ships.Count - 1
                If Ships(i).HP <= 0 Then
                    Ships.RemoveAt(i)
                    Exit For
                End If
            Next

            ' A power-up is collected when it overlaps the player hitbox. Type 0 restores full HP,
            ' type 1 starts heal-over-time, and types 2 and 3 give the spread or type 1 bolts for
            ' 250 ticks.
            For i = 0 To PowerUps.Count - 1
                If PowerUps(i).Loc.X - PowerUps(i).size.X / 2 < PLayerloc.X + Player.Width / 2 And PowerUps(i).Loc.X + PowerUps(i).size.X / 2 > PLayerloc.X - Player.Width / 2 Then
                    If PowerUps(i).Loc.Y - PowerUps(i).size.X / 2 < PLayerloc.Y + Player.Width / 2 And PowerUps(i).Loc.Y + PowerUps(i).size.X / 2 > PLayerloc.Y - Player.Width / 2 Then
                        PowerUps(i).Dead = True
                        Select Case PowerUps(i).Type
                            Case 0
                                PlayerSettings.HP = PlayerSettings.HPmax
                            Case 1
                                HealingCD = 250
                            Case 2
                                firingtype = 2
                                firingcd = 250
                            Case 3
                                firingtype = 1
                                firingcd = 250
                            Case 4

                        End Select
                    End If
                End If
            Next
            ' At most one collected power-up is removed per tick, the same way as bullets and
            ' ships.
            For i = 0 To PowerUps.Count - 1
                If PowerUps(i).Dead = True Then
                    PowerUps.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub


    Public Overrides Sub Draw()
        ' Immediate mode with point sampling. Later draws appear on top, in this order: starfield,
        ' ships, power-ups, bullets, player, bars, prompt.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' Reset every frame, so once the boss leaves Ships no boss bar is drawn and the stale
        ' index is never used.
        bossactive = -1
        For i = 0 To Ships.Count - 1

            ' Each species has a fixed rectangle on the SS sheet and an origin near the sprite's
            ' centre, so it rotates about Loc; species without a Case are not drawn. Only species
            ' 1 uses the ship's drawcol.
            Select Case Ships(i).Species
                Case 1
                    ' The boss is drawn at three times its 33x26 source size (99x78), and its
                    ' index is recorded for the boss bar.
                    If Ships(i).IsBoss Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 99, 78), New Rectangle(410, 6, 33, 26), Ships(i).drawcol, Ships(i).Rot, New Vector2(16.5, 12.5), SpriteEffects.None, 0)
                        bossactive = i
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 25, 19), New Rectangle(444, 14, 25, 19), Ships(i).drawcol, Ships(i).Rot, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                    End If
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 19, 19), New Rectangle(328, 15, 19, 19), Color.White, Ships(i).Rot, New Vector2(9.5, 9.5), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 27, 23), New Rectangle(348, 11, 27, 23), Color.White, Ships(i).Rot, New Vector2(13.5, 11.5), SpriteEffects.None, 0)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 13, 16), New Rectangle(376, 17, 13, 16), Color.White, Ships(i).Rot, New Vector2(6.5, 8), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 19, 18), New Rectangle(390, 15, 19, 18), Color.White, Ships(i).Rot, New Vector2(9.5, 9), SpriteEffects.None, 0)
                Case 7
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 9, 21), New Rectangle(439, 32, 9, 21), Color.White, Ships(i).Rot, New Vector2(4.5, 10.5), SpriteEffects.None, 0)
                Case 8
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 19, 19), New Rectangle(411, 33, 19, 19), Color.White, Ships(i).Rot, New Vector2(9.5, 9.5), SpriteEffects.None, 0)
                Case 9
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 19, 19), New Rectangle(494, 38, 19, 19), Color.White, Ships(i).Rot, New Vector2(10.5, 11), SpriteEffects.None, 0)
                Case 10
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 20, 31), New Rectangle(511, 1, 20, 31), Color.White, Ships(i).Rot, New Vector2(10, 15.5), SpriteEffects.None, 0)
                Case 12
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 11, 18), New Rectangle(456, 34, 11, 18), Color.White, Ships(i).Rot, New Vector2(5.5, 9), SpriteEffects.None, 0)
                Case 13
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 18, 8), New Rectangle(691, 561, 18, 8), Color.SaddleBrown, Ships(i).Rot, New Vector2(9, 4), SpriteEffects.None, 0)
                Case 14
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 15, 15), New Rectangle(478, 40, 15, 15), Color.White, Ships(i).Rot, New Vector2(7.5, 7.5), SpriteEffects.None, 0)
                Case 15
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 11, 22), New Rectangle(514, 36, 11, 22), Color.White, Ships(i).Rot, New Vector2(10.5, 11), SpriteEffects.None, 0)
                Case 16
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 18, 17), New Rectangle(526, 40, 18, 17), Color.White, Ships(i).Rot, New Vector2(9, 8.5), SpriteEffects.None, 0)
                Case 17
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 9, 17), New Rectangle(545, 40, 9, 17), Color.White, Ships(i).Rot, New Vector2(4.5, 8.5), SpriteEffects.None, 0)
                Case 19
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 13, 13), New Rectangle(567, 37, 13, 13), Color.White, Ships(i).Rot, New Vector2(6.5, 6.5), SpriteEffects.None, 0)
                Case 22
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 25, 19), New Rectangle(637, 21, 25, 19), Color.White, Ships(i).Rot, New Vector2(12.5, 9.5), SpriteEffects.None, 0)
                Case 24
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ships(i).Loc.X, Ships(i).Loc.Y, 19, 18), New Rectangle(732, 55, 19, 18), Color.White, Ships(i).Rot, New Vector2(9.5, 9), SpriteEffects.None, 0)
            End Select

        Next
        For i = 0 To PowerUps.Count - 1
            Select Case PowerUps(i).Type
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(PowerUps(i).Loc.X, PowerUps(i).Loc.Y, 12, 12), New Rectangle(809, 75, 6, 6), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(PowerUps(i).Loc.X, PowerUps(i).Loc.Y, 12, 12), New Rectangle(815, 68, 6, 6), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(PowerUps(i).Loc.X, PowerUps(i).Loc.Y, 16, 15), New Rectangle(810, 83, 16, 15), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(PowerUps(i).Loc.X, PowerUps(i).Loc.Y, 10, 12), New Rectangle(813, 101, 10, 12), Color.White)
                Case 4

            End Select
        Next
        ' Type 0 bullets are 3x5 solid rectangles from the Null texture, rotated about their
        ' top-left corner. Lime marks allied and red enemy bullets for types 0 and 1; type 2 is
        ' always drawn white.
        For i = 0 To Bullets.Count - 1
            Select Case Bullets(i).Type
                Case 0
                    If Bullets(i).IsAlly Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Loc.X, Bullets(i).Loc.Y, 3, 5), New Rectangle(0, 0, 1, 1), Color.Lime, Bullets(i).rot, New Vector2(0, 0), SpriteEffects.None, 0)
                    Else
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bullets(i).Loc.X, Bullets(i).Loc.Y, 3, 5), New Rectangle(0, 0, 1, 1), Color.Red, Bullets(i).rot, New Vector2(0, 0), SpriteEffects.None, 0)
                    End If

                Case 1
                    If Bullets(i).IsAlly Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bullets(i).Loc.X, Bullets(i).Loc.Y, 30, 19), New Rectangle(739, 31, 30, 19), Color.Lime, Bullets(i).rot, New Vector2(15, 9.5), SpriteEffects.FlipVertically, 0)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bullets(i).Loc.X, Bullets(i).Loc.Y, 30, 19), New Rectangle(739, 31, 30, 19), Color.Red, Bullets(i).rot, New Vector2(15, 9.5), SpriteEffects.FlipVertically, 0)
                    End If

                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bullets(i).Loc.X, Bullets(i).Loc.Y, 7, 7), New Rectangle(817, 75, 7, 7), Color.White, Bullets(i).rot, New Vector2(3.5, 3.5), SpriteEffects.FlipVertically, 0)

            End Select
        Next


        ' The player sprite is tinted yellow while heal-over-time is running.
        If HealingCD > -1 Then
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(PLayerloc.X, PLayerloc.Y, Player.Width, Player.Height), Player, Color.Yellow, PLayerRot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(PLayerloc.X, PLayerloc.Y, Player.Width, Player.Height), Player, Color.White, PLayerRot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' The player health bar sits 18 px above the centre: grey at full width, with lime scaled
        ' by HP/HPmax over it. Example: 30 of 60 HP on a 40-px-wide ship gives 20 px of lime.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(PLayerloc.X - Player.Width / 2, PLayerloc.Y - 18, Player.Width, 4), Color.Gray)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(PLayerloc.X - Player.Width / 2, PLayerloc.Y - 18, PlayerSettings.HP / PlayerSettings.HPmax * Player.Width, 4), Color.Lime)


        ' The boss bar spans x 240 to 1040 at the top of the screen, with lime width HP/500*800,
        ' so 250 HP gives 400 px.
        If bossactive <> -1 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(240, 0, 800, 20), Color.Gray)
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(240, 0, Ships(bossactive).HP / 500 * 800, 20), Color.Lime)
        End If


        If THreat = False Then
            ' The prompt is centred horizontally, with its bottom edge on the bottom of the game
            ' area.
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Press 'Enter' to Continue", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Press 'Enter' to Continue").X / 2, Globals.GameSize.Y - Fonts.OCRAEXT.MeasureString("Press 'Enter' to Continue").Y), Color.Gray)
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

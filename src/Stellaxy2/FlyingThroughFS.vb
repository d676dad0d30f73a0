' Runs a scripted scene in three phases, all driven by Update. First, background panels scroll
' until a chosen panel reaches the ship, which then sinks 250 pixels. Next, a walk and dialogue
' cutscene plays. Finally, the ship climbs back and the player dodges vertically bouncing doors
' through HandleInput. Update moves through the phases using the Stopp counter, the leaving flag
' and the outdist distance, and Draw reads the same fields to pick sprites and place the ship. A
' door hit replaces the screen with GameOver, and outdist falling below 500 replaces it with
' FSboom; both paths stop the music the constructor started.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' The whole sequence is timed in update steps rather than seconds; only the on-screen countdown
''' uses real time.
''' </summary>
Public Class FlyingThroughFS
    Inherits BaseScreen
    Public Shared HP As Integer = 10
    ''' <summary>
    ''' Milliseconds gathered since the last step. Update runs one step once this passes 2 and then
    ''' zeroes it, so at normal frame rates the logic advances one step per frame and any leftover
    ''' time is dropped.
    ''' </summary>
    Dim AniTime As Double = 0

    ''' <summary>
    ''' Swaps the music and lays the six panels edge to edge from x 0, each with a random type. It
    ''' then places the 64 doors past the right edge, 500 pixels apart; door 3, for example, starts
    ''' at 1280 + 1500 = 2780.
    ''' </summary>
    Sub New()
        MusicKeeper.Boss1.Stop()
        MusicKeeper.SkiaKing.Play()
        Name = "FlyingThroughFS"
        State = ScreenState.Active
        For i As Integer = 0 To Panels.Length - 1
            Panels(i) = New Point(720 * i, RNG.Free(0, 3))
        Next
        player = New Vector2(0, 0)
        ' For both vectors, X and Y are the screen position and Z is the animation frame index
        ' that Draw switches on.
        KingSkia = New Vector3(1280, 535, 0)
        playerC = New Vector3(Globals.GameSize.X / 4, 613, 0)
        For i As Integer = 0 To Doors.Length - 1
            Doors(i) = New Dours()
            Doors(i).Pos = New Vector2(1280 + i * 500, RNG.Free(0, 720))
            Doors(i).dir = RNG.Free(0, 1)
        Next
        ' Difficulty sets the vertical door speed in pixels per step, from 2 at level 0 to 5 at
        ' level 3; any other value keeps the field default of 3.
        Select Case PlayerSettings.Difficulty
            Case 0
                drsped = 2
            Case 1
                drsped = 3
            Case 2
                drsped = 4
            Case 3
                drsped = 5
        End Select
    End Sub

    ''' <summary>
    ''' Until the climb in the escape finishes, Draw adds this to an anchor a quarter of the game
    ''' width across and half its height down. After that it is an absolute screen position.
    ''' </summary>
    Public Shared player As Vector2
    Dim offset As Integer = 0
    Dim cooldown As Integer = 200
    Dim Doors(63) As Dours
    ''' <summary>
    ''' X is a brightness value that moves by one per step between 220 and 255, and Y is the
    ''' direction (1 means falling). Draw uses X only to choose the engine flame frame.
    ''' </summary>
    Dim brightness As Point = New Point(250, 0)

    Dim drsped As Integer = 3

    ''' <summary>
    ''' Six panels. X is the left edge of a 720-pixel-wide slab and Y is its type: 0 to 3 are
    ''' random, 4 is the panel that stops the ship, and 5 is used for every panel after it.
    ''' </summary>
    Dim Panels(5) As Point
    ''' <summary>
    ''' Phase counter: 0 means scrolling, 1 means the next wrapped panel becomes type 4, 2 means
    ''' later wraps become type 5, and 3 means the ship has sunk. From 3 onward it counts cutscene
    ''' steps.
    ''' </summary>
    Dim Stopp As Integer = 0
    ''' <summary>
    ''' Number of free-scrolling steps before Stopp is raised to 1.
    ''' </summary>
    Dim holdback As Integer = 1000

    Dim KingSkia As Vector3
    Dim playerC As Vector3
    ''' <summary>
    ''' Steps the king idles after arriving before the pointing frame; once this passes -50 the
    ''' agent starts moving.
    ''' </summary>
    Dim pointcd As Integer = 60
    Dim pudrone As New Vector2(-50, 535)
    Dim leaving As Boolean = False
    ''' <summary>
    ''' Distance left in the escape. It stays 4000 while the ship is still climbing, then counts
    ''' down one per step from 3999. Below 500 the scene ends, so the dodge lasts 3500 steps.
    ''' </summary>
    Dim outdist As Integer = 4000
    ''' <summary>
    ''' Countdown shown on screen, with X as minutes and Y as seconds, starting at 1:00.
    ''' </summary>
    Dim timer As New Point(1, 0)
    Dim tmr As Double
    ''' <summary>
    ''' Input moves the ship only after the climb has finished, 10 pixels per call. Movement is
    ''' clamped between 0 and 720 minus the doubled ship height, the same box the door collision
    ''' test uses.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If leaving = True Then
            If outdist <> 4000 Then
                If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
                    If player.Y > 0 Then
                        player.Y -= 10
                        If player.Y < 0 Then player.Y = 0
                    End If
                End If
                If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
                    If player.Y < 720 - PCInfo.Ship.Height * 2 Then
                        player.Y += 10
                        If player.Y > 720 - PCInfo.Ship.Height * 2 Then player.Y = 720 - PCInfo.Ship.Height * 2
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the phase logic at most once per call, and the countdown on its own one-second clock.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            If leaving = False Then
                If Stopp < 3 Then
                    For z = 0 To Panels.Length - 1
                        ' A type 4 panel whose left edge has passed player.X (still 0 here) holds
                        ' while the ship sinks one pixel per step, and reaching 250 sets Stopp to
                        ' 3. Because of the ElseIf, every other panel scrolls only while the ship
                        ' has not begun sinking, so the whole row halts as soon as it does.
                        If Panels(z).Y = 4 And player.X > Panels(z).X Then
                            player.Y += 1
                            If player.Y >= 250 Then Stopp = 3
                        ElseIf player.Y < 1 Then
                            Panels(z).X -= 15
                        End If
                        ' A panel fully past the left edge jumps one panel width per panel to the
                        ' right.
                        If Panels(z).X < -720 Then
                            ' With six panels the jump is 4320, so a panel at -735 reappears at
                            ' 3585, just right of the last panel in the row.
                            Panels(z).X += 720 * Panels.Length
                            If Stopp = 0 Then
                                Panels(z).Y = RNG.Free(0, 3)
                            ElseIf Stopp = 1 Then
                                ' Only the first wrap after holdback runs out becomes type 4;
                                ' Stopp then moves to 2, so every later wrap becomes type 5.
                                Panels(z).Y = 4
                                Stopp = 2
                            Else
                                Panels(z).Y = 5
                            End If
                        End If
                    Next

                Else
                    ' From 3 on Stopp counts steps, so the walk below advances once every five
                    ' steps.
                    Stopp += 1
                    ' The king walks left 3 pixels per move from 1280 down to 650, which takes 210
                    ' moves, or 1050 steps. His frame cycles 0 to 5, while the character's frame
                    ' alternates 0 and 1 until it is clamped at x 340 with frame 2.
                    If Stopp Mod 5 = 0 And KingSkia.X > 650 Then
                        playerC.Z += 1
                        KingSkia.Z += 1
                        KingSkia.X -= 3
                        playerC.X += 1
                        If playerC.Z > 1 Then playerC.Z = 0
                        If playerC.X > 340 Then playerC.X = 340 : playerC.Z = 2
                        If KingSkia.Z > 5 Then KingSkia.Z = 0
                    ElseIf KingSkia.X <= 650 Then
                        KingSkia.Z = 0
                        pointcd -= 1
                        If pointcd < 0 Then KingSkia.Z = 6
                        If pointcd < -50 Then
                            KingSkia.Z = 7
                            pudrone.X += 14
                        End If
                        If pudrone.X + 10 > KingSkia.X Then
                            KingSkia.Z = 8
                        End If
                    End If
                    ' The agent passing x 1500 starts the escape and marks DataBase.Aliens(1) as
                    ' interacted; from 650 this takes 61 more moves.
                    If pudrone.X > 1500 Then
                        leaving = True
                        DataBase.Aliens(1).Interacted = True
                    End If
                End If
            Else
                ' The ship first climbs back one pixel per step, and the exact test for 0 works
                ' because the offset only ever changed by whole pixels. Reaching 0 starts the
                ' countdown at 3999 and turns player into absolute coordinates equal to the anchor
                ' Draw was adding, so the ship does not jump.
                If outdist = 4000 Then
                    player.Y -= 1
                    If player.Y = 0 Then outdist = 3999 : player = New Vector2((Globals.GameSize.X / 4), (Globals.GameSize.Y / 2))
                Else
                    ' Each door moves left 10 per step and vertically at drsped, reversing
                    ' direction so its 221-pixel height stays between 0 and 720.
                    For i As Integer = 0 To Doors.Length - 1
                        Doors(i).Pos.X -= 10
                        If Doors(i).dir = 0 Then 'up
                            Doors(i).Pos.Y -= drsped
                        ElseIf Doors(i).dir = 1 Then ' down
                            Doors(i).Pos.Y += drsped
                        End If
                        If Doors(i).Pos.Y <= 0 Then
                            Doors(i).dir = 1
                        ElseIf Doors(i).Pos.Y + 221 >= 720 Then
                            Doors(i).dir = 0
                        End If
                        ' Collision is tested only while a door is between x 250 and 900. Inside
                        ' that band, any overlap between the doubled ship box and the 25 by 221
                        ' door ends the game immediately.
                        If Doors(i).Pos.X < 900 And Doors(i).Pos.X > 250 Then
                            If player.X + PCInfo.Ship.Width * 2 > Doors(i).Pos.X And player.X < Doors(i).Pos.X + 25 Then
                                If player.Y + PCInfo.Ship.Height * 2 > Doors(i).Pos.Y And player.Y < Doors(i).Pos.Y + 221 Then
                                    PlayerSettings.HP = 0
                                    MusicKeeper.SkiaKing.Stop()
                                    ScreenManager.AddScreen(New GameOver())
                                    ScreenManager.UnloadScreen("FlyingThroughFS")
                                End If
                            End If
                        End If
                    Next
                    outdist -= 1
                    For i As Integer = 0 To Panels.Length - 1
                        Panels(i).X -= 25
                        ' Panels scroll 25 per step and keep wrapping only while outdist is above
                        ' 720, so in the last stretch the row runs out.
                        If Panels(i).X < -720 And outdist > 720 Then
                            Panels(i).X += 720 * Panels.Length
                            Panels(i).Y = RNG.Free(0, 3)
                        End If
                    Next
                End If
            End If
            ' This is checked in every phase, but outdist only falls during the escape.
            If outdist < 500 Then
                MusicKeeper.SkiaKing.Stop()
                ScreenManager.AddScreen(New FSboom())
                ScreenManager.UnloadScreen("FlyingThroughFS")
            End If
            ' Starting at 250, the value rises to 255, falls to 220 and repeats, giving a 70-step
            ' cycle.
            If brightness.Y = 1 Then brightness.X -= 1 Else brightness.X += 1
            If brightness.X >= 255 Then brightness.Y = 1 Else If brightness.X <= 220 Then brightness.Y = 0
            holdback -= 1
            ' Holdback runs out after 1000 steps, but it arms the type 4 panel only if scrolling
            ' is still in progress.
            If holdback <= 0 And Stopp = 0 Then Stopp = 1
        End If

        ' The countdown uses real elapsed milliseconds rather than steps and runs only during the
        ' escape. It goes 1:00, 0:59 and so on down to 0:00, then stays there; nothing here ends
        ' the scene on it.
        If leaving = True Then
            tmr += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
            If tmr > 1000 Then
                tmr = 0
                ' When the seconds reach 0 with minutes left, a minute is borrowed as 59 seconds;
                ' otherwise one second is taken off.
                If timer.Y = 0 And timer.X > 0 Then timer.X -= 1 : timer.Y = 59 Else If timer.Y > 0 Then timer.Y -= 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws in layer order: starfield, panels, a 20% black dim, king and agent, the walking
    ''' character, the ship, the doors, then the countdown.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        Globals.SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For iss = 0 To Panels.Length - 1
            ' Each panel type maps to a 65 by 64 cell of the sheet, 66 pixels apart, stretched to
            ' a 720 by 720 slab.
            Select Case Panels(iss).Y
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(827, 0, 65, 64), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(893, 0, 65, 64), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(959, 0, 65, 64), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(1025, 0, 65, 64), Color.White)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(1091, 0, 65, 64), Color.White)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Panels(iss).X, 0, 720, 720), New Rectangle(1157, 0, 65, 64), Color.White)
            End Select
        Next
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
        ' King frames 1 and 2 are one source pixel taller, so they are drawn 2 pixels higher to
        ' keep his feet level. Frame 8 draws only the agent.
        Select Case KingSkia.Z
            Case 0
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1226, 1, 30, 46), Color.White)
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y - 2, 60, 94), New Rectangle(1257, 1, 30, 47), Color.White)
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y - 2, 60, 94), New Rectangle(1288, 1, 30, 47), Color.White)
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y, 62, 92), New Rectangle(1319, 1, 31, 46), Color.White)
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1351, 1, 30, 46), Color.White)
            Case 5
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1382, 1, 30, 46), Color.White)
            Case 6
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X - 20, KingSkia.Y, 80, 92), New Rectangle(1413, 1, 40, 46), Color.White)
            Case 7
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X - 20, KingSkia.Y, 80, 92), New Rectangle(1413, 1, 40, 46), Color.White) 'king
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(KingSkia.X - 30, KingSkia.Y - 60, 150, 44), New Rectangle(1223, 51, 75, 22), Color.White) 'dialogue
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pudrone.X, pudrone.Y, 76, 100), New Rectangle(491, 0, 19, 25), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'agent
            Case 8
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(pudrone.X, pudrone.Y, 76, 100), New Rectangle(491, 0, 19, 25), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0) 'agent
        End Select
        ' The character appears only after Stopp passes 3 and disappears once the escape starts.
        If Stopp > 3 And leaving = False Then
            Select Case playerC.Z
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(302, 85, 11, 29), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(314, 85, 11, 29), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(364, 55, 11, 29), Color.White)
            End Select
        End If
        ' After the climb, player is an absolute position; before it, the position is the anchor
        ' plus the offset. The 90-degree rotation is about the texture centre, which lands at the
        ' rectangle's X and Y.
        If leaving = True And outdist <> 4000 Then
            ' Brightness picks the flame: above 245 there is none, 236 to 245 uses ShipF1, and 235
            ' or below uses ShipF2, so the flame changes as brightness moves through each 70-step
            ' cycle.
            If brightness.X > 245 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
            ElseIf brightness.X > 235 Then
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(player.X, player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0.0F)
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(player.X, player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0.0F)
            End If
        Else
            ' While the ship is sunk 250 or more below the anchor, it is drawn without a flame.
            If player.Y < 250 Then
                If brightness.X > 245 Then
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                ElseIf brightness.X > 235 Then
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0.0F)
                Else
                    Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
                    Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0.0F)
                End If
            Else
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 4 + player.X, Globals.GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, MathHelper.ToRadians(90), New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0.0F)
            End If
        End If
        ' Doors are drawn in every phase but move only during the escape, so before then they sit
        ' at x 1280 and beyond. A door moving down is drawn flipped vertically.
        For i As Integer = 0 To Doors.Length - 1
            If Doors(i).dir = 0 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Doors(i).Pos.X, Doors(i).Pos.Y, 25, 221), New Rectangle(827, 65, 25, 221), Color.White)
            ElseIf Doors(i).dir = 1 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Doors(i).Pos.X, Doors(i).Pos.Y, 25, 221), New Rectangle(827, 65, 25, 221), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
            End If
        Next
        If leaving = True Then
            ' A box at the top centre holds three digits: minutes, tens of seconds and units of
            ' seconds.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 50), 0, 100, 55), New Rectangle(1299, 49, 20, 11), Color.White)
            ' Digit cells are 4 by 7 pixels at a stride of 5, with 1 to 9 starting at x 1300 and 0
            ' after them at 1345. The minutes digit only has cases for 0 to 2.
            Select Case timer.X
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 40), 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 40), 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 40), 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
            End Select
            ' Dividing the seconds by 10 and flooring gives the tens digit, which is 0 to 5
            ' because seconds never go above 59.
            Select Case Math.Floor(timer.Y / 10)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1320, 61, 4, 7), Color.White)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1315, 61, 4, 7), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1310, 61, 4, 7), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 - 5), 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
            End Select
            Select Case timer.Y Mod 10
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1310, 61, 4, 7), Color.White)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1315, 61, 4, 7), Color.White)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1320, 61, 4, 7), Color.White)
                Case 6
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1325, 61, 4, 7), Color.White)
                Case 7
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1330, 61, 4, 7), Color.White)
                Case 8
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1335, 61, 4, 7), Color.White)
                Case 9
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Globals.GameSize.X / 2 + 20), 10, 20, 35), New Rectangle(1340, 61, 4, 7), Color.White)
            End Select
        End If

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

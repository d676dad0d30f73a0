' Runs a scripted stage in three phases, each advanced by fixed steps in Update: a scrolling
' approach that ends when the ship sinks onto a special panel, a cutscene with two animated
' figures and a drone, and an escape where the player steers between bouncing barriers until a
' distance counter runs out. Update and Draw share the phase fields Stopp, leaving and outdist,
' and Draw reads the Z parts of the Vector3 fields as frame numbers. HandleInput only moves the
' ship during the escape. The screen replaces itself with GameOver on a barrier hit or FSboom once
' the distance is covered.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class FlyingThroughFS
  Inherits BaseScreen
  Public Shared HP As Integer = 10
  ''' <summary>
  ''' Milliseconds gathered toward the next fixed step in Update.
  ''' </summary>
  Dim AniTime As Double = 0
  Dim offset As Integer = 0
  ''' <summary>
  ''' During the approach and cutscene this is an offset from the screen's quarter-width and
  ''' half-height point. Once the escape starts it is the ship's absolute position.
  ''' </summary>
  Public Shared player As Vector2
  Dim cooldown As Integer = 200
  ''' <summary>
  ''' 64 barriers that start off screen to the right, 500 apart. A dir of 0 moves a barrier up and 1
  ''' moves it down.
  ''' </summary>
  Dim Doors(63) As Dours
  ''' <summary>
  ''' X swings between 220 and 255 by one per step, and Y is the direction (1 means falling). Draw
  ''' uses X to pick the engine flame frame.
  ''' </summary>
  Dim brightness As New Point(250, 0)
  ''' <summary>
  ''' Vertical barrier speed in pixels per step.
  ''' </summary>
  Dim drsped As Integer = 3
  ''' <summary>
  ''' X is a panel's left edge. Y is its tile kind: 0 to 3 are ordinary, 4 is the panel the ship
  ''' sinks onto, and 5 comes after it.
  ''' </summary>
  Dim Panels(5) As Point
  ''' <summary>
  ''' Approach state: 0 is normal, 1 means the next recycled panel becomes kind 4, and 2 means it
  ''' has been placed. It is set to 3 when the ship has sunk, and from then on it counts cutscene
  ''' steps.
  ''' </summary>
  Dim Stopp As Integer = 0
  ''' <summary>
  ''' Steps before the approach arms Stopp to place the special panel.
  ''' </summary>
  Dim holdback As Integer = 1000
  ''' <summary>
  ''' X and Y are the drawn position and Z is the animation frame, 0 to 8.
  ''' </summary>
  Dim KingSkia As Vector3
  ''' <summary>
  ''' X and Y are the position; Z is frame 0 or 1 while walking, and 2 after stopping.
  ''' </summary>
  Dim playerC As Vector3
  ''' <summary>
  ''' Steps the cutscene waits at the stopping point before frames 6 and 7.
  ''' </summary>
  Dim pointcd As Integer = 60
  Dim pudrone As New Vector2(-50, 535)
  ''' <summary>
  ''' True from the end of the cutscene onward, covering both the ascent and the barrier run.
  ''' </summary>
  Dim leaving As Boolean = False
  ''' <summary>
  ''' 4000 means the escape run has not begun. It counts down one per step from 3999, and the stage
  ''' ends below 500.
  ''' </summary>
  Dim outdist As Integer = 4000
  ''' <summary>
  ''' Countdown shown during the escape, with X as minutes and Y as seconds, starting at 1:00.
  ''' </summary>
  Dim timer As New Point(1, 0)
  ''' <summary>
  ''' Real milliseconds toward the next countdown second.
  ''' </summary>
  Dim tmr As Double
  Sub New()
    MusicKeeper.Boss1.Stop()
    MusicKeeper.SkiaKing.Play()
    Name = "FlyingThroughFS"
    State = ScreenState.Active
    For i As Integer = 0 To Panels.Length - 1
      ' Panels sit edge to edge at x 0, 720, 1440 and so on up to 3600.
      Panels(i) = New Point(720 * i, RNG.Free(0, 3))
    Next
    player = New Vector2(0, 0)
    KingSkia = New Vector3(1280, 535, 0)
    playerC = New Vector3(GameSize.X / 4, 613, 0)
    For i As Integer = 0 To Doors.Length - 1
      Doors(i) = New Dours
      ' Barrier i starts at x 1280 + 500i, so the last one starts at 32780.
      Doors(i).Pos = New Vector2(1280 + (i * 500), RNG.Free(0, 720))
      Doors(i).dir = RNG.Free(0, 1)
    Next
    ' Difficulty values outside 0 to 3 keep the default speed of 3.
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

  Overrides Sub HandleInput()
    ' Steering works only after the ascent has reset the ship, and it moves 10 pixels per call,
    ' clamped so the doubled ship height stays within the 720-pixel screen.
    If leaving = True And outdist <> 4000 Then
      If Input.KeyDown(Keys.W) And player.Y > 0 Then
        player.Y -= 10
        If player.Y < 0 Then
          player.Y = 0
        End If
      End If
      If Input.KeyDown(Keys.S) And player.Y < 720 - PCInfo.Ship.Height * 2 Then
        player.Y += 10
        If player.Y > 720 - PCInfo.Ship.Height * 2 Then
          player.Y = 720 - PCInfo.Ship.Height * 2
        End If
      End If
    End If
  End Sub

  Overrides Sub Update()
    AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
    ' Once more than 2 ms have gathered, the count resets to 0 and the leftover is dropped. So a
    ' call runs at most one step, and the stage speed follows the frame rate.
    If AniTime > 2 Then
      AniTime = 0
      If leaving = False Then
        If Stopp < 3 Then
          For i As Integer = 0 To Panels.Length - 1
            ' The ship's X offset stays 0 here, so a kind-4 panel starts lowering the ship once
            ' its left edge scrolls past 0. Because panels only scroll while player.Y is below 1,
            ' the scrolling halts as soon as the ship starts sinking.
            If Panels(i).Y = 4 And player.X > Panels(i).X Then
              player.Y += 1
              If player.Y >= 250 Then
                Stopp = 3
              End If
            Else
              If player.Y < 1 Then
                Panels(i).X -= 15
              End If
            End If
            ' A panel that has left the screen jumps ahead by 6 × 720 = 4320, so one at -721
            ' reappears at 3599, just behind the last panel.
            If Panels(i).X < -720 Then
              Panels(i).X += 720 * Panels.Length
              If Stopp = 0 Then
                Panels(i).Y = RNG.Free(0, 3)
              ElseIf Stopp = 1 Then
                Panels(i).Y = 4
                Stopp = 2
              Else
                Panels(i).Y = 5
              End If
            End If
          Next
        Else
          ' Cutscene: Stopp now counts steps, and it starts at 4, so Draw's Stopp > 3 test shows
          ' the walker.
          Stopp += 1
          ' The figure moves only every fifth step, 3 pixels at a time. From 1280 it needs 210
          ' moves, or 1050 steps, to reach 650.
          If Stopp Mod 5 = 0 And KingSkia.X > 650 Then
            playerC.Z += 1
            KingSkia.Z += 1
            KingSkia.X -= 3
            playerC.X += 1
            ' The walker alternates frames 0 and 1. On reaching x 340 it stops on frame 2.
            If playerC.Z > 1 Then
              playerC.Z = 0
            End If
            If playerC.X > 340 Then
              playerC.X = 340
              playerC.Z = 2
            End If
            If KingSkia.Z > 5 Then
              KingSkia.Z = 0
            End If
          ElseIf KingSkia.X <= 650 Then
            KingSkia.Z = 0
            ' pointcd goes negative after 61 steps, giving frame 6. Below -50 (after 111 steps),
            ' frame 7 shows and the drone flies right 14 per step.
            pointcd -= 1
            If pointcd < 0 Then
              KingSkia.Z = 6
            End If
            If pointcd < -50 Then
              KingSkia.Z = 7
              pudrone.X += 14
            End If
            ' Starting from -50, the drone reaches 650 on its 50th move, and 650 + 10 > 650
            ' switches to frame 8.
            If pudrone.X + 10 > KingSkia.X Then
              KingSkia.Z = 8
            End If
          End If
          ' The drone passes 1500 on its 111th move, at 1504. This starts the escape and marks the
          ' alien record.
          If pudrone.X > 1500 Then
            leaving = True
            DataBase.Aliens(1).Interacted = True
          End If
        End If
      Else
        ' Ascent: player.Y falls from at least 250 in whole steps, so it reaches exactly 0. The
        ' ship then takes an absolute position at the same screen point it was drawn from.
        If outdist = 4000 Then
          player.Y -= 1
          If player.Y = 0 Then
            outdist = 3999
            player = New Vector2(GameSize.X / 4, GameSize.Y / 2)
          End If
        Else
          ' Barriers move 10 left per step and drsped vertically.
          For i As Integer = 0 To Doors.Length - 1
            Doors(i).Pos.X -= 10
            If Doors(i).dir = 0 Then
              Doors(i).Pos.Y -= drsped
            ElseIf Doors(i).dir = 1 Then
              Doors(i).Pos.Y += drsped
            End If
            ' Barriers bounce at the top edge, or when their 221-pixel height touches the bottom
            ' at 720.
            If Doors(i).Pos.Y <= 0 Then
              Doors(i).dir = 1
            ElseIf Doors(i).Pos.Y + 221 >= 720 Then
              Doors(i).dir = 0
            End If
            ' Hits are only tested while a barrier is between x 250 and 900. The ship box is its
            ' texture size doubled, as drawn, and each barrier is tested as its drawn 25 by 221.
            If Doors(i).Pos.X < 900 And Doors(i).Pos.X > 250 And player.X + PCInfo.Ship.Width * 2 > Doors(i).Pos.X And player.X < Doors(i).Pos.X + 25 And player.Y + PCInfo.Ship.Height * 2 > Doors(i).Pos.Y And player.Y < Doors(i).Pos.Y + 221 Then
              ' A hit ends the stage at once by zeroing HP and swapping to the game-over screen.
              PlayerSettings.HP = 0.0F
              MusicKeeper.SkiaKing.Stop()
              ScreenManager.AddScreen(New GameOver)
              ScreenManager.UnloadScreen("FlyingThroughFS")
            End If
          Next
          ' From 3999, the stage ends after 3500 steps, and the barriers travel 35000 pixels in
          ' that time. The last barrier goes from 32780 to -2220, so every barrier passes the
          ' ship.
          outdist -= 1
          For i As Integer = 0 To Panels.Length - 1
            Panels(i).X -= 25
            ' Panels stop recycling once outdist is 720 or less, so the scenery scrolls away and
            ' leaves only the starfield.
            If Panels(i).X < -720 And outdist > 720 Then
              Panels(i).X += 720 * Panels.Length
              Panels(i).Y = RNG.Free(0, 3)
            End If
          Next
        End If
      End If
      ' This test runs in every phase, but outdist only drops during the barrier run.
      If outdist < 500 Then
        MusicKeeper.SkiaKing.Stop()
        ScreenManager.AddScreen(New FSboom)
        ScreenManager.UnloadScreen("FlyingThroughFS")
      End If
      ' Moving from 250 upward, X turns at 255, falls to 220, and turns again.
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
      holdback -= 1
      ' Arming only happens from state 0, so the special panel is placed once.
      If holdback <= 0 And Stopp = 0 Then
        Stopp = 1
      End If
    End If
    ' The countdown uses real time, not fixed steps. It begins with the ascent and stops at 0:00.
    ' The shown code only displays it.
    If leaving = True Then
      tmr += GameTime.ElapsedGameTime.TotalMilliseconds
      If tmr > 1000 Then
        tmr = 0
        ' At a whole minute, the minutes drop by one and the seconds wrap to 59, so 1:00 becomes
        ' 0:59.
        If timer.Y = 0 And timer.X > 0 Then
          timer.X -= 1
          timer.Y = 59
        ElseIf timer.Y > 0 Then
          timer.Y -= 1
        End If
      End If
    End If
  End Sub

  Overrides Sub Draw()
    ' Point sampling keeps the small sprite-sheet frames sharp when they are scaled up.
    SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
    SpriteBatch.Draw(Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
    ' Each kind selects a 65-by-64 tile at x 827 + 66 × kind, stretched to 720 by 720.
    For i As Integer = 0 To Panels.Length - 1
      Select Case Panels(i).Y
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(827, 0, 65, 64), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(893, 0, 65, 64), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(959, 0, 65, 64), Color.White)
        Case 3
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(1025, 0, 65, 64), Color.White)
        Case 4
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(1091, 0, 65, 64), Color.White)
        Case 5
          SpriteBatch.Draw(SS, New Rectangle(Panels(i).X, 0, 720, 720), New Rectangle(1157, 0, 65, 64), Color.White)
      End Select
    Next
    ' Dims the whole scene under the figures and ship.
    SpriteBatch.Draw(Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
      ' Frames 6 and 7 use a wider sprite shifted 20 left. Frame 7 also draws a sprite above the
      ' figure and the drone, and frame 8 draws only the drone.
      Select Case KingSkia.Z
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1226, 1, 30, 46), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y - 2, 60, 94), New Rectangle(1257, 1, 30, 47), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y - 2, 60, 94), New Rectangle(1288, 1, 30, 47), Color.White)
        Case 3
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y, 62, 92), New Rectangle(1319, 1, 31, 46), Color.White)
        Case 4
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1351, 1, 30, 46), Color.White)
        Case 5
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X, KingSkia.Y, 60, 92), New Rectangle(1382, 1, 30, 46), Color.White)
        Case 6
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X - 20, KingSkia.Y, 80, 92), New Rectangle(1413, 1, 40, 46), Color.White)
        Case 7
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X - 20, KingSkia.Y, 80, 92), New Rectangle(1413, 1, 40, 46), Color.White)
          SpriteBatch.Draw(SS, New Rectangle(KingSkia.X - 30, KingSkia.Y - 60, 150, 44), New Rectangle(1223, 51, 75, 22), Color.White)
          SpriteBatch.Draw(SS, New Rectangle(pudrone.X, pudrone.Y, 76, 100), New Rectangle(491, 0, 19, 25), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
        Case 8
          SpriteBatch.Draw(SS, New Rectangle(pudrone.X, pudrone.Y, 76, 100), New Rectangle(491, 0, 19, 25), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
      End Select
    ' The walker is drawn only during the cutscene.
    If Stopp > 3 And leaving = False Then
      Select Case playerC.Z
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(302, 85, 11, 29), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(314, 85, 11, 29), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(playerC.X, playerC.Y, 6, 14), New Rectangle(364, 55, 11, 29), Color.White)
      End Select
    End If
    ' Escape view: the ship is drawn at double size and turned a quarter turn about its texture
    ' centre. The flame frame depends on brightness: no flame above 245, the first flame from 236
    ' to 245, and the second below that.
    If leaving = True And outdist <> 4000 Then
      If brightness.X > 245 Then
        SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
      ElseIf brightness.X > 235 Then
        SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(player.X, player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
      Else
        SpriteBatch.Draw(PCInfo.Ship, New Rectangle(player.X, player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(player.X, player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
      End If
    Else
      ' Approach and ascent view: drawn offset from the screen point. The flame is hidden while
      ' the ship sits at 250 or lower.
      If player.Y < 250 Then
        If brightness.X > 245 Then
          SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        ElseIf brightness.X > 235 Then
          SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
          SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
        Else
          SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
          SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
        End If
      Else
        SpriteBatch.Draw(PCInfo.Ship, New Rectangle(GameSize.X / 4 + player.X, GameSize.Y / 2 + player.Y, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, Math.PI / 2, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
      End If
    End If
    ' Barriers moving down are drawn flipped vertically.
    For i As Integer = 0 To Doors.Length - 1
      If Doors(i).dir = 0 Then
        SpriteBatch.Draw(SS, New Rectangle(Doors(i).Pos.X, Doors(i).Pos.Y, 25, 221), New Rectangle(827, 65, 25, 221), Color.White)
      ElseIf Doors(i).dir = 1 Then
        SpriteBatch.Draw(SS, New Rectangle(Doors(i).Pos.X, Doors(i).Pos.Y, 25, 221), New Rectangle(827, 65, 25, 221), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipVertically, 0)
      End If
    Next
    ' Countdown display: a frame, then minutes, tens of seconds and units. Digit glyphs run from 1
    ' at x 1300 to 9 at 1340 in steps of 5, with 0 at 1345.
    If leaving = True Then
      SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 50, 0, 100, 55), New Rectangle(1299, 49, 20, 11), Color.White)
      ' Only minute values 0 to 2 have a glyph.
      Select Case timer.X
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 40, 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 40, 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 40, 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
      End Select
      Select Case Math.Floor(timer.Y / 10)
        Case 5
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1320, 61, 4, 7), Color.White)
        Case 4
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1315, 61, 4, 7), Color.White)
        Case 3
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1310, 61, 4, 7), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 - 5, 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
      End Select
      Select Case timer.Y Mod 10
        Case 0
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1345, 61, 4, 7), Color.White)
        Case 1
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1300, 61, 4, 7), Color.White)
        Case 2
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1305, 61, 4, 7), Color.White)
        Case 3
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1310, 61, 4, 7), Color.White)
        Case 4
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1315, 61, 4, 7), Color.White)
        Case 5
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1320, 61, 4, 7), Color.White)
        Case 6
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1325, 61, 4, 7), Color.White)
        Case 7
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1330, 61, 4, 7), Color.White)
        Case 8
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1335, 61, 4, 7), Color.White)
        Case 9
          SpriteBatch.Draw(SS, New Rectangle(GameSize.X / 2 + 20, 10, 20, 35), New Rectangle(1340, 61, 4, 7), Color.White)
      End Select
    End If
    SpriteBatch.End()
  End Sub
End Class
End Namespace

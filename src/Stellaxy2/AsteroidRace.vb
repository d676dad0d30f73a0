' Runs a side-scrolling race screen. The player only moves up and down at X 250, while Speed
' pushes every asteroid and racer left, so the world scrolls past. The constructor builds two
' asteroid fields, a starfield texture and nine racers, then calls ScreenManager.PauseAll with
' this screen's name. Update advances the simulation in fixed steps, resolves box collisions,
' counts the racers ahead of the player into placement, and counts Goal down by Speed. When Goal
' passes zero, Update pays a prize for first place and unloads the screen.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class AsteroidRace
    Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Holds 501 foreground rocks, because VB array bounds are inclusive. Only these rocks collide
    ''' with the player and the racers.
    ''' </summary>
    Dim Asteroids(500) As AsteroidObj
    ''' <summary>
    ''' Holds 1001 smaller, darker backdrop rocks that scroll and respawn but never collide with
    ''' anything.
    ''' </summary>
    Dim BGasteroids(1000) As AsteroidObj
    Dim player As Vector2
    ''' <summary>
    ''' World scroll speed, subtracted from every asteroid and racer X on each step, so it acts as
    ''' the player's forward speed.
    ''' </summary>
    Dim Speed As Single = 0.1
    Dim starfield As Texture2D

    ''' <summary>
    ''' Nine racers (indices 0 to 8), so placement ranges from 0 to 9, which matches the ten icon
    ''' cases in Draw.
    ''' </summary>
    Dim Ricers(8) As Racer
    ''' <summary>
    ''' Remaining distance, reduced by Speed on each step; the race ends once it falls below zero.
    ''' </summary>
    Dim Goal As Integer = 5
    Dim placement As Integer = 0
    Dim done As Boolean = False

    Public Sub New()
        Name = "AsteroidRace"
        State = ScreenState.Active

        For i = 0 To Asteroids.Length - 1
            Asteroids(i) = New AsteroidObj
            Asteroids(i).Vel = New Vector2(RNG.Free(-12, -3), RNG.Free(-1, 1) / 100)
            Asteroids(i).RotSpeed = RNG.Free(1, 250) / 4000
            Asteroids(i).colour = New Color(107, 93, 84)
            Dim Pointless = New Color(RNG.Free(-7, 7), RNG.Free(-7, 7), RNG.Free(-7, 13))
            Dim Pointless2 = RNG.Free(-20, 20)
            Asteroids(i).colour.R += Pointless.R + Pointless2
            Asteroids(i).colour.G += Pointless.G + Pointless2
            Asteroids(i).colour.B += Pointless.B + Pointless2
            ' Index i starts at 2000 plus i times a 250 to 1500 roll, so the rocks spread along
            ' the track; for example, i = 2 with a roll of 400 sits at 2800.
            Asteroids(i).Pos.X = 2000 + RNG.Free(250, 1500) * i
            Asteroids(i).Pos.Y = RNG.Free(0, 720)
            Asteroids(i).Type = RNG.Free(0, 1)
            Asteroids(i).Size = New Vector2(RNG.Free(300, 1000) / 10, RNG.Free(300, 1000) / 10)
        Next
        For i = 0 To BGasteroids.Length - 1
            BGasteroids(i) = New AsteroidObj
            BGasteroids(i).Vel = New Vector2(RNG.Free(-200, -100) / 100, RNG.Free(-1, 1) / 100)
            BGasteroids(i).RotSpeed = RNG.Free(1, 250) / 4000
            BGasteroids(i).colour = New Color(107, 93, 84)
            Dim Pointless = New Color(RNG.Free(-7, 7), RNG.Free(-7, 7), RNG.Free(-7, 13))
            ' The shared offset here is -80 to -50, against -20 to 20 for foreground rocks, so
            ' backdrop rocks come out darker.
            Dim Pointless2 = RNG.Free(-80, -50)
            BGasteroids(i).colour.R += Pointless.R + Pointless2
            BGasteroids(i).colour.G += Pointless.G + Pointless2
            BGasteroids(i).colour.B += Pointless.B + Pointless2
            ' Backdrop rocks start spread across the visible width, while foreground rocks all
            ' start off-screen to the right.
            BGasteroids(i).Pos.X = RNG.Free(-100, 1300)
            BGasteroids(i).Pos.Y = RNG.Free(0, 720)
            BGasteroids(i).Type = RNG.Free(0, 1)
            BGasteroids(i).Size = New Vector2(RNG.Free(50, 1000) / 20, RNG.Free(50, 1000) / 20)
        Next
        player.X = 250
        player.Y = 360

        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' Hands the texture to DrawLive, fills it black, then stamps 201 single white pixels
        ' through the 1x1 source, before retrieving the result.
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null,
                        New Rectangle(0, 0, 1280, 720),
                        New Rectangle(0, 0, 1, 1),
                        Color.Black)
        For i = 0 To 200
            Dim placeplace As New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null,
                            New Rectangle(placeplace.X, placeplace.Y, 1, 1),
                            New Rectangle(0, 0, 1, 1),
                            Color.White)
        Next
        starfield = DrawLive.Retrieve
        starfield = DrawLive.Transparancy(starfield, Color.Black)

        For i = 0 To Ricers.Length - 1
            Ricers(i) = New Racer
            ' Racers start level with the player's X of 250, at a random height and from rest.
            Ricers(i).Pos = New Vector2(250, RNG.Free(0, 720))
            Ricers(i).Speed = 0
        Next
        ScreenManager.PauseAll("AsteroidRace")
    End Sub

    Public Overrides Sub HandleInput()
        If Input.KeyDown(Keys.W) And player.Y > 4 Then player.Y -= 5
        ' A lowers Speed by 0.1 per frame, twice the 0.05 that D adds. Speed has no bounds, so
        ' holding A can make it negative.
        If Input.KeyDown(Keys.A) Then Speed -= 0.1
        If Input.KeyDown(Keys.S) And player.Y < 716 Then player.Y += 5
        If Input.KeyDown(Keys.D) Then Speed += 0.05
    End Sub
    Public Overrides Sub Update()
        ' Milliseconds accumulate, and once more than 2 have passed, one simulation step runs and
        ' the counter resets. Each step moves things by fixed amounts, not by scaled elapsed time.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            For i = 0 To Asteroids.Length - 1
                Asteroids(i).Update()
                Asteroids(i).Pos.X -= Speed
                ' Rocks that pass X -100 wrap to 201500, so each one returns only after a long
                ' stretch of track.
                If Asteroids(i).Pos.X < -100 Then Asteroids(i).Pos.X = 201500
                ' Tests the rock's box, centred on Pos and sized by Size, against the player's 20
                ' by 18 box at its top-left. For example, a rock at X 260 with width 60 spans 230
                ' to 290, which overlaps the player's 250 to 270.
                If Asteroids(i).Pos.X - Asteroids(i).Size.X / 2 < player.X + 20 And
                        Asteroids(i).Pos.X + Asteroids(i).Size.X / 2 > player.X And
                        Asteroids(i).Pos.Y - Asteroids(i).Size.Y / 2 < player.Y + 18 And
                        Asteroids(i).Pos.Y + Asteroids(i).Size.Y / 2 > player.Y Then
                    ' A hit drops the player back to the starting speed rather than to zero.
                    Speed = 0.1
                End If
            Next
            For i = 0 To BGasteroids.Length - 1
                BGasteroids(i).Update()
                BGasteroids(i).Pos.X -= Speed
                If BGasteroids(i).Pos.X < -100 Then
                    BGasteroids(i).Pos.X = RNG.Free(1300, 1350)
                    BGasteroids(i).Vel = New Vector2(RNG.Free(-200, -100) / 100, RNG.Free(-1, 1) / 100)
                End If

            Next
            ' placement is rebuilt from zero on each step, so it always reflects the current
            ' positions.
            placement = 0
            If Goal >= 0 Then

                For i = 0 To Ricers.Length - 1
                    Ricers(i).AI()
                    ' Each racer first moves right by its own speed in AI, then left by Speed, so
                    ' its X shows its lead over the player. A racer at speed 3 against a Speed of
                    ' 2 gains 1 pixel per step.
                    Ricers(i).Pos.X -= Speed
                    For j = 0 To Asteroids.Length - 1
                        If Asteroids(j).Pos.X - Asteroids(j).Size.X / 2 < Ricers(i).Pos.X + 20 And
                                Asteroids(j).Pos.X + Asteroids(j).Size.X / 2 > Ricers(i).Pos.X And
                                Asteroids(j).Pos.Y - Asteroids(j).Size.Y / 2 < Ricers(i).Pos.Y + 18 And
                                Asteroids(j).Pos.Y + Asteroids(j).Size.Y / 2 > Ricers(i).Pos.Y Then
                            ' A racer that touches any foreground rock loses all its speed and
                            ' must build it up again in AI.
                            Ricers(i).Speed = 0
                        End If
                    Next
                    If Ricers(i).Pos.X > player.X Then placement += 1
                Next
            End If
            ' Goal is an Integer, so each subtraction is rounded when stored. At Speed 0.1, 5 -
            ' 0.1 = 4.9 stores back as 5, so Goal only falls when the rounded difference changes.
            Goal -= Speed
            ' The done flag makes the payout run only once. placement here is the count from the
            ' racer pass above, taken on the same step that the goal is crossed.
            If Goal < 0 And done = False Then
                Goal = 0
                done = True
                ' The prize is paid only when no racer is ahead; the same 200 is also added to
                ' GUI.moneyschange.
                If placement = 0 Then
                    PlayerSettings.Moneys += 200
                    GUI.moneyschange += 200
                End If
            End If
            ' Resumes the other screens, restores the GUI and unloads this screen on the same step
            ' that the race ends.
            If done Then
                ScreenManager.ResumeAll()
                ScreenManager.ShowGUI = True
                ScreenManager.UnloadScreen("AsteroidRace")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, so the order of the calls below sets the
        ' layering. PointClamp keeps the scaled sprite pixels sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, _
               DepthStencilState.Default, RasterizerState.CullNone, Nothing)

        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        For i = 0 To BGasteroids.Length - 1
            ' Types 0 and 1 pick two rock sprites. The origin is the centre of each source
            ' rectangle, so Pos is the rock's centre, which matches the Pos ± Size/2 box used in
            ' Update.
            Select Case BGasteroids(i).Type
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(BGasteroids(i).Pos.X, BGasteroids(i).Pos.Y,
                                                              BGasteroids(i).Size.X, BGasteroids(i).Size.Y),
                                     New Rectangle(3, 8, 21, 18), BGasteroids(i).colour, BGasteroids(i).Rot,
                                     New Vector2(10.5, 9), SpriteEffects.None, 0)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(BGasteroids(i).Pos.X, BGasteroids(i).Pos.Y,
                                                              BGasteroids(i).Size.X, BGasteroids(i).Size.Y),
                                     New Rectangle(31, 2, 20, 24), BGasteroids(i).colour, BGasteroids(i).Rot,
                                     New Vector2(10, 12), SpriteEffects.None, 0)
            End Select
        Next
        For i = 0 To Asteroids.Length - 1
            Select Case Asteroids(i).Type
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Asteroids(i).Pos.X, Asteroids(i).Pos.Y,
                                                              Asteroids(i).Size.X, Asteroids(i).Size.Y),
                                     New Rectangle(3, 8, 21, 18), Asteroids(i).colour, Asteroids(i).Rot,
                                     New Vector2(10.5, 9), SpriteEffects.None, 0)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Asteroids(i).Pos.X, Asteroids(i).Pos.Y,
                                                              Asteroids(i).Size.X, Asteroids(i).Size.Y),
                                     New Rectangle(31, 2, 20, 24), Asteroids(i).colour, Asteroids(i).Rot,
                                     New Vector2(10, 12), SpriteEffects.None, 0)
            End Select
        Next
        For i = 0 To Ricers.Length - 1
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ricers(i).Pos.X, Ricers(i).Pos.Y, 20, 18),
                             New Rectangle(352, 950, 31, 20), Color.White)
        Next
        ' The player is drawn from its top-left at 20 by 18, the same box that the collision tests
        ' use.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(player.X, player.Y, 20, 18),
                             New Rectangle(199, 275, 20, 18), Color.White)

        ' The icon fills the bottom-right corner: 64 × 19.5 = 1248 and 64 × 10.75 = 688, and
        ' adding 32 to each reaches 1280 by 720. The source X steps by 17 per placement, so
        ' placement 2 reads from 235.
        Select Case placement
            Case 0
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(201, 248, 16, 16), Color.White)
            Case 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(218, 248, 16, 16), Color.White)
            Case 2
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(235, 248, 16, 16), Color.White)
            Case 3
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(252, 248, 16, 16), Color.White)
            Case 4
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(269, 248, 16, 16), Color.White)
            Case 5
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(286, 248, 16, 16), Color.White)
            Case 6
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(303, 248, 16, 16), Color.White)
            Case 7
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(320, 248, 16, 16), Color.White)
            Case 8
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(337, 248, 16, 16), Color.White)
            Case 9
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(64 * 19.5, 64 * 10.75, 32, 32),
                             New Rectangle(354, 248, 16, 16), Color.White)
        End Select
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Draws a galaxy overview that the player pans with the keyboard, showing the galaxies in
' Galaxies.GA, five space stations and, until the story reaches a set point, a boss mothership.
' Update checks about every 30 ms which object sits under the fixed screen point (640,360) and
' stores it in selected: a galaxy index (0 or more), -69 for the mothership, -100 - i for station
' i, or -1 for nothing. HandleInput moves the camera and, when Enter is pressed, acts on the value
' Update last left in selected. Draw places every object at its position minus the camera and
' marks the current selection. Before leaving, the screen stores the camera in PCinfo.POS_GX, and
' the next Galaxy_View starts from that stored point.
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Media
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio
Namespace Stellaxy2
Public Class Galaxy_View
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last selection pass in Update; it is set back to 0 once it
    ''' goes past 30.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Controls both the mothership hit test in Update and its drawing in Draw; the constructor
    ''' clears it once StoryProg reaches 1000.
    ''' </summary>
    Dim showBoss As Boolean = True
    ''' <summary>
    ''' Set by Update when the camera is over the mothership but the "Mothership Core" item's Value
    ''' is below 30; Draw then shows a text hint.
    ''' </summary>
    Dim Show30warn As Boolean = False

    ''' <summary>
    ''' Holds five entries (indices 0 to 4). Because it is Shared, every new Galaxy_View rebuilds
    ''' all five stations at new random positions, and other code reads the same array.
    ''' </summary>
    Public Shared Stations(4) As SpaceStations
    Public Sub New()
        Name = "Galaxy View"
        State = ScreenState.Active
        ' Field initializers such as camera's (-640,-360) run before this constructor body, so the
        ' saved galaxy position always replaces that default.
        camera = New Vector2(PCinfo.POS_GX.X, PCinfo.POS_GX.Y)
        If PlayerSettings.StoryProg >= 1000 Then showBoss = False
        For i As Integer = 0 To (Stations.Length - 1)
            Stations(i) = New SpaceStations
            ' Stations get random world X in 200..1200 and Y in -1000..1000, the bounds as
            ' RNG.Free applies them; positions are not checked against galaxies or each other, so
            ' objects can overlap.
            Stations(i).Pos = New Vector2(RNG.Free(200, 1200), RNG.Free(-1000, 1000))
            ' The -1 default is overwritten for indices 0 to 4, so with five entries every station
            ' ends up with species 2, 3, 4, 5 or 7 in that order.
            Stations(i).Species = -1
            If i = 0 Then Stations(0).Species = 2
            If i = 1 Then Stations(1).Species = 3
            If i = 2 Then Stations(2).Species = 4
            If i = 3 Then Stations(3).Species = 5
            If i = 4 Then Stations(4).Species = 7
            ' Size must match the sprite size Draw uses for that species, because Update uses it
            ' as the hit box and Draw uses it as the highlight rectangle. Only the species set
            ' above reach this block, so cases 0 and 1 are not hit here.
            With Stations(i)
                Select Case .Species
                    Case 0
                        .Size = New Vector2(11, 30)
                    Case 1
                        .Size = New Vector2(110, 52)
                    Case 2
                        .Size = New Vector2(38, 38)
                    Case 3
                        .Size = New Vector2(43, 40)
                    Case 4
                        .Size = New Vector2(43, 37)
                    Case 5
                        .Size = New Vector2(47, 47)
                    Case 7 : .Size = New Vector2(37, 27)
                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' Shared selection code written by Update and read by HandleInput and Draw: 0 or more means a
    ''' galaxy index, -69 the mothership, -100 and below a station, and -1 nothing.
    ''' </summary>
    Public Shared selected As Integer = -1
    Dim camera As Vector2 = New Vector2(-640, -360)
    ''' <summary>
    ''' A scale factor for galaxy and station sprite sizes; the code shown here never changes it
    ''' from 1.
    ''' </summary>
    Dim drawsize As Single = 1

    Public Overrides Sub HandleInput()
        ' Each call moves the camera one unit, or ten with Left Shift held (1 + 9). Opposite keys
        ' cancel out, and diagonal moves combine.
        If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
            camera.Y -= 1
            If Input.KeyDown(Keys.LeftShift) Then camera.Y -= 9
        End If
        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
            camera.X -= 1
            If Input.KeyDown(Keys.LeftShift) Then camera.X -= 9
        End If
        If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
            camera.Y += 1
            If Input.KeyDown(Keys.LeftShift) Then camera.Y += 9
        End If
        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
            camera.X += 1
            If Input.KeyDown(Keys.LeftShift) Then camera.X += 9
        End If
        ' A galaxy is selected. The FTL sound volume scales PlayerSettings.Sounds from a 0..100
        ' range to 0..1, so 50 plays at 0.5.
        If Input.KeyPressed(Keys.Enter) And selected > -1 Then
            Sounds.FTL.Play(PlayerSettings.Sounds / 100, 0, 0)
            ' The camera starts from a Point and only moves in whole steps of 1 or 10, so
            ' converting it back to a Point loses nothing.
            PCinfo.POS_GX = New Point(camera.X, camera.Y)
            PCinfo.Galaxy = selected
            ' The galaxy map screen always starts at this fixed position, whatever the galaxy.
            PCinfo.POS_GM = New Point(635, 355)
            MusicKeeper.SS.Pitch = 0.2
            ScreenManager.AddScreen(New Galaxy_Map())
            ScreenManager.UnloadScreen("Galaxy View")
            ' A Format of 8 switches to 0; every other value switches to 4.
            If GUI.Format = 8 Then
                GUI.Format = 0
            Else
                GUI.Format = 4
            End If
        ElseIf Input.KeyPressed(Keys.Enter) And selected = -69 Then
            PCinfo.POS_GX = New Point(camera.X, camera.Y)
            ' PCinfo.Galaxy is given the -69 code rather than a galaxy index, so any code that
            ' reads it must handle negative values.
            PCinfo.Galaxy = selected
            MusicKeeper.SS.Stop()
            MusicKeeper.Boss1.Play()
            ScreenManager.AddScreen(New Intro())
            ScreenManager.UnloadScreen("Galaxy View")
            ScreenManager.ShowGUI = False
        ElseIf Input.KeyPressed(Keys.Enter) And selected < -99 Then
            PCinfo.POS_GX = New Point(camera.X, camera.Y)
            PCinfo.Galaxy = selected
            MusicKeeper.SS.Stop()
            ' Station.Species is set before the Station is built, so its constructor sees the
            ' right species, and set again afterwards so the value is also in place if something
            ' during AddScreen changed it.
            Station.Species = Stations(Math.Abs(selected + 100)).Species
            ScreenManager.AddScreen(New Station())
            Station.Species = Stations(Math.Abs(selected + 100)).Species
            ScreenManager.UnloadScreen("Galaxy View")
            ScreenManager.ShowGUI = False
        End If
    End Sub

    Public Overrides Sub Update()
        ' Adds the frame's elapsed time. Selection is recalculated only once more than 30 ms have
        ' built up, and any time beyond that is dropped by the reset below.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 30 Then
            AniTime = 0
            ' The selection is rebuilt from scratch on each pass, so moving away clears it. Later
            ' checks override earlier ones: stations win over the mothership, which wins over
            ' galaxies.
            selected = -1
            Show30warn = False
            For i As Integer = 0 To (Galaxies.GA.Length - 1)
                ' A galaxy is selected when its screen top-left lies strictly within 30 pixels
                ' left of and above the centre (640,360). For example, Pos (700,50) with camera
                ' (80,-300) gives 620 and 350, which is selected. If galaxies overlap, the one
                ' with the highest index wins.
                If Galaxies.GA(i).Pos.X - camera.X < 640 And Galaxies.GA(i).Pos.X - camera.X > 610 Then
                    If Galaxies.GA(i).Pos.Y - camera.Y < 360 And Galaxies.GA(i).Pos.Y - camera.Y > 330 Then selected = i
                End If
            Next
            If showBoss = True Then
                ' Core of the Modded Mothership at 1xxE,-xxN
                ' Real Coords: -500,-20
                If -500 - camera.X < 640 And -500 - camera.X > 530 Then
                    If -20 - camera.Y < 360 And -20 - camera.Y > 308 Then
                        ' Every inventory slot is checked. If more than one item is named
                        ' "Mothership Core", the last one decides the warning and whether the
                        ' mothership can be selected.
                        For i As Integer = 0 To (PlayerSettings.Inventory.Length - 1)
                            If PlayerSettings.Inventory(i).Name = "Mothership Core" Then
                                If PlayerSettings.Inventory(i).Value >= 30 Then
                                    Show30warn = False
                                    ' With enough cores but StoryProg at 999 or more, the
                                    ' mothership cannot be selected and no warning is shown.
                                    If PlayerSettings.StoryProg < 999 Then selected = -69
                                Else
                                    Show30warn = True

                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' Stations
            For i As Integer = 0 To Stations.Length - 1
                ' Same centre-point test as for galaxies, but using each station's own Size.
                ' Station i is stored as -100 - i, so Stations(0) gives -100 and Stations(4) gives
                ' -104.
                If Stations(i).Pos.X - camera.X < 640 And Stations(i).Pos.X - camera.X > 640 - Stations(i).Size.X Then
                    If Stations(i).Pos.Y - camera.Y < 360 And Stations(i).Pos.Y - camera.Y > 360 - Stations(i).Size.Y Then selected = -100 - i
                End If
            Next
        End If
    End Sub

    Public Overrides Sub Draw()
        ' PointClamp keeps scaled sprite-sheet pixels sharp, and Immediate mode draws each sprite
        ' in the order it is called, so highlights appear on top of their objects.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For i As Integer = 0 To (Galaxies.GA.Length - 1)
            '1290 730
            If Galaxies.GA(i).Pos.X - camera.X < 1290 And Galaxies.GA(i).Pos.X - camera.X > -100 Then
                If Galaxies.GA(i).Pos.Y - camera.Y < 730 And Galaxies.GA(i).Pos.Y - camera.Y > -100 Then
                    ' All galaxy sprites are 31x31 cells on Textures.SS. Types ending in 0 to 3
                    ' step 32 pixels across, and each extra tinted layer is 128 pixels further
                    ' right. Types 10–13 and 30–33 stack four layers tinted by colours(0..3),
                    ' types 20–23 stack two layers, and other types use one layer. A type not
                    ' listed here draws nothing but can still be selected.
                    Select Case Galaxies.GA(i).Type
                        Case 10 ' Helix Nebula
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 519, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 519, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 519, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 519, 31, 31), Galaxies.GA(i).colours(3))
                        Case 11
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 519, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 519, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 519, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 519, 31, 31), Galaxies.GA(i).colours(3))
                        Case 12
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 519, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 519, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 519, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 519, 31, 31), Galaxies.GA(i).colours(3))
                        Case 13
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 519, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 519, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 519, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 519, 31, 31), Galaxies.GA(i).colours(3))

                        ' Two-layer types read only colours(0) and colours(1), so their colours
                        ' array needs only those two entries.
                        Case 20
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 551, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 551, 31, 31), Galaxies.GA(i).colours(1))
                        Case 21
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 551, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 551, 31, 31), Galaxies.GA(i).colours(1))
                        Case 22
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 551, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 551, 31, 31), Galaxies.GA(i).colours(1))
                        Case 23
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 551, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 551, 31, 31), Galaxies.GA(i).colours(1))


                        Case 30 ' Ghost Head Nebula
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 583, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 583, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 583, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 583, 31, 31), Galaxies.GA(i).colours(3))
                        Case 31
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 583, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 583, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 583, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 583, 31, 31), Galaxies.GA(i).colours(3))
                        Case 32
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 583, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 583, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 583, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 583, 31, 31), Galaxies.GA(i).colours(3))
                        Case 33
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 583, 31, 31), Galaxies.GA(i).colours(0))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 583, 31, 31), Galaxies.GA(i).colours(1))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 583, 31, 31), Galaxies.GA(i).colours(2))
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 583, 31, 31), Galaxies.GA(i).colours(3))

                        ' Single-layer types 40 to 43 come from the row at y 677, 32 pixels apart,
                        ' tinted only by colours(0).
                        Case 40 ' Star Clusters
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(247, 677, 31, 31), Galaxies.GA(i).colours(0))
                        Case 41 ' Metal Clusters
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(279, 677, 31, 31), Galaxies.GA(i).colours(0))
                        Case 42 ' Stick Clusters
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(311, 677, 31, 31), Galaxies.GA(i).colours(0))
                        Case 43 ' Mite Clusters
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 677, 31, 31), Galaxies.GA(i).colours(0))

                        Case 50 ' earlier these were seprated. no need. merged. they rotate so working with the 0,0 is much easier
                            ' The origin (15.5,15.5) is the centre of the 31-pixel cell, and with
                            ' an origin the destination X/Y marks where that centre lands. The +15
                            ' therefore keeps rotated sprites covering about the same area as
                            ' unrotated ones.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X + 15, Galaxies.GA(i).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(247, 709, 31, 31), Galaxies.GA(i).colours(0), Galaxies.GA(i).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 60
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X + 15, Galaxies.GA(i).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(279, 709, 31, 31), Galaxies.GA(i).colours(0), Galaxies.GA(i).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 70
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X + 15, Galaxies.GA(i).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(311, 709, 31, 31), Galaxies.GA(i).colours(0), Galaxies.GA(i).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 80
                            ' Type 80 uses the same row as 50, 60 and 70 but is drawn without
                            ' rotation, so it needs no +15 offset.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 709, 31, 31), Galaxies.GA(i).colours(0))

                    End Select
                    ' The highlight is always 31x31 and does not use drawsize, so it would no
                    ' longer match the sprite if drawsize changed.
                    If selected = i Then SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(i).Pos.X - camera.X, Galaxies.GA(i).Pos.Y - camera.Y, 31, 31), New Rectangle(57, 1, 14, 14), Color.Red)
                End If
            End If
        Next
        ' Stations are drawn after the galaxies, so they appear on top wherever the two overlap.
        For i As Integer = 0 To Stations.Length - 1
            Select Case Stations(i).Species
                Case 0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 11 * drawsize, 30 * drawsize), New Rectangle(208, 96, 11, 30), Color.White)
                Case 1
                    ' Species 1 stretches a 55x26 source to 110x52, twice the size, matching the
                    ' Size the constructor would give species 1.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 110 * drawsize, 52 * drawsize), New Rectangle(532, 1, 55, 26), Color.White)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 38 * drawsize, 38 * drawsize), New Rectangle(154, 904, 38, 38), Color.White)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 43 * drawsize, 40 * drawsize), New Rectangle(19, 903, 43, 40), Color.White)
                Case 4
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 43 * drawsize, 37 * drawsize), New Rectangle(62, 903, 43, 37), Color.White)
                Case 5
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 47 * drawsize, 47 * drawsize), New Rectangle(106, 903, 47, 47), Color.White)
                Case 7
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 37 * drawsize, 27 * drawsize), New Rectangle(193, 903, 37, 27), Color.White)
                ' Any species without its own case, including the -1 default, falls back to a
                ' small 22x7 sprite.
                Case Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 22 * drawsize, 7 * drawsize), New Rectangle(5, 566, 22, 7), Color.White)
            End Select
            ' Decodes the station code: selected = -103 gives (-3)*-1 = 3. For -1 the result is
            ' -99, and for galaxy indices it is -100 or less, so neither matches a station index.
            If (selected + 100) * -1 = i Then
                Select Case Stations(i).Species
                    ' Species 1 uses the same red outline sprite and 110x52 size as the mothership
                    ' highlight; other species scale a 14x14 marker to fit the station's Size.
                    Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, 110, 52), New Rectangle(298, 518, 76, 30), Color.Red)
                    Case Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Stations(i).Pos.X - camera.X, Stations(i).Pos.Y - camera.Y, Stations(i).Size.X, Stations(i).Size.Y), New Rectangle(57, 1, 14, 14), Color.Red)
                End Select

            End If

        Next


        ' Core of the Modded Mothership at 1xxE,-xxN
        ' Real Coords: -500,-20
        If showBoss = True Then
            ' The mothership is drawn only while StoryProg is below 200, while Update can select
            ' it up to 999. Above 200 it can still be selected but is not drawn.
            If PlayerSettings.StoryProg < 200 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(-500 - camera.X, -20 - camera.Y, 110, 52), New Rectangle(532, 1, 55, 26), Color.White)
                If selected = -69 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(-500 - camera.X, -20 - camera.Y, 110, 52), New Rectangle(298, 518, 76, 30), Color.Red)
                End If
            End If
            ' The hint is drawn at a world position near the mothership (-530,20), so it scrolls
            ' with the camera.
            If Show30warn Then SpriteBatch.DrawString(Fonts.OCRAEXT8, "You need 30 cores to continue.", New Vector2(-530 - camera.X, 20 - camera.Y), Color.White)
        End If

        ' The red crosshair and the direction arrow appear only when nothing is selected; both are
        ' centred on the middle of the game area.
        If selected = -1 Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 7, GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
            ' The angle is measured clockwise from straight up, from the screen centre (camera +
            ' (640,360)) toward world point (0,0). With camera (-640,-360) the centre is at the
            ' origin and the angle is 0; with camera (-640,-1360) it is Atan2(0,-1000) = π, half a
            ' turn.
            SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2, GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(-camera.X - 640, camera.Y + 360), New Vector2(3.5, 15), SpriteEffects.None, 0)
        End If

        ' A white bar behind the coordinate text so the black text can be read over the
        ' background.
        SpriteBatch.Draw(Textures.Null, New Rectangle(1140, 0, 140, 16), Color.White)
        ' Multiplying by -1 turns 640 - camera.X * -1 into 640 + camera.X, the world coordinate
        ' under the screen centre. Camera (-640,-360) shows "0, 0", matching the origin the arrow
        ' points to.
        SpriteBatch.DrawString(Fonts.OCRAEXT8, "coords: " & 640 - camera.X * -1 & ", " & 360 - camera.Y * -1, New Vector2(1142, 0), Color.Black)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

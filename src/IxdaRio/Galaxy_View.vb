' Shows a scrollable map of galaxies and lets the player pick one to travel to. HandleInput moves
' the camera and, on Enter, acts on whatever Update last stored in the shared selected field.
' Update re-tests every galaxy, and the boss marker, against the screen centre about every 30 ms.
' Draw renders the visible galaxies, the selection highlight, the boss marker and a coordinate
' readout, all from the same camera. A world position becomes a screen position as Pos minus
' camera, so camera is the world point shown at the screen's top-left.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Galaxy_View
    Inherits BaseScreen

    ''' <summary>
    ''' Shared by every instance and visible to other code. Holds -1 when nothing is under the
    ''' centre, -69 for the boss marker, and otherwise an index into Galaxies.GA. It is written only
    ''' by Update and read by HandleInput and Draw.
    ''' </summary>
    Public Shared selected As Integer = -1
    ''' <summary>
    ''' AniTime gathers elapsed milliseconds so that Update re-checks selection only after more than
    ''' 30 ms. showBoss gates both selecting and drawing the boss marker, and is fixed at
    ''' construction.
    ''' </summary>
    Dim AniTime As Double = 0, showBoss As Boolean = True

    ''' <summary>
    ''' camera is the world coordinate drawn at the screen's top-left. The default of (-640,-360)
    ''' puts world (0,0) at the screen centre, but the constructor replaces it. drawsize scales the
    ''' galaxy sprites only and stays 1 here.
    ''' </summary>
    Dim camera As Vector2 = New Vector2(-640, -360), drawsize As Single = 1
    Public Sub New()
        ' HandleInput unloads this screen by the string "Galaxy View", so that string must match
        ' this Name.
        Name = "Galaxy View"
        State = ScreenState.Active
        ' Restores the camera saved when the player last left this screen, so returning shows the
        ' same spot.
        camera = New Vector2(PCInfo.POS_GX.X, PCInfo.POS_GX.Y)
        ' Once story progress reaches 1000, the boss marker can be neither selected nor drawn for
        ' the life of this screen.
        If PlayerSettings.StoryProg >= 1000 Then showBoss = False
    End Sub

    Public Overrides Sub HandleInput()
        ' Each direction moves 1 unit per call, or 10 with LeftShift (1 plus 9). Opposite keys
        ' held together cancel out, and holding two adjacent keys moves along both axes at once.
        If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
            camera.Y -= 1
            If Input.KeyDown(Keys.LeftShift) Then
                camera.Y -= 9
            End If
        End If
        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
            camera.X -= 1
            If Input.KeyDown(Keys.LeftShift) Then
                camera.X -= 9
            End If
        End If
        If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then
            camera.Y += 1
            If Input.KeyDown(Keys.LeftShift) Then
                camera.Y += 9
            End If
        End If
        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
            camera.X += 1
            If Input.KeyDown(Keys.LeftShift) Then
                camera.X += 9
            End If
        End If
        ' Galaxy travel. The sound volume is the setting divided by 100, giving the 0–1 range the
        ' play call takes. The camera is saved as a Point so the next visit resumes here, and
        ' POS_GM resets the start position on the galaxy map. The map screen is added before this
        ' one is unloaded by name.
        If Input.KeyPressed(Keys.Enter) And selected > -1 Then
            Sounds.FTL.Play(PlayerSettings.Sounds / 100, 0, 0)
            PCInfo.POS_GX = New Point(camera.X, camera.Y)
            PCInfo.Galaxy = selected
            PCInfo.POS_GM = New Point(635, 355)
            MusicKeeper.SS.Pitch = 0.2
            ScreenManager.AddScreen(New Galaxy_Map())
            ScreenManager.UnloadScreen("Galaxy View")

            ' GUI.Format is toggled here: 8 becomes 0, and any other value becomes 4.
            If GUI.Format = 8 Then
                GUI.Format = 0
            Else
                GUI.Format = 4
            End If
        ElseIf Input.KeyPressed(Keys.Enter) And selected = -69 Then
            PCInfo.POS_GX = New Point(camera.X, camera.Y)
            PCInfo.Galaxy = selected
            MusicKeeper.SS.Stop()
            MusicKeeper.Boss1.Play()
            ScreenManager.AddScreen(New Intro())
            ScreenManager.UnloadScreen("Galaxy View")
            ScreenManager.ShowGUI = False
        End If
    End Sub

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Selection is recomputed only once more than 30 ms have built up, so selected can trail
        ' camera movement by that much. The timer resets to 0 instead of subtracting 30, which
        ' drops any surplus time.
        If AniTime > 30 Then
            AniTime = 0
            ' Cleared first, so a frame with no galaxy or boss under the centre leaves -1.
            selected = -1
            For i = 0 To Galaxies.GA.Length - 1
                ' A galaxy is selected when the screen centre (640,360) falls inside its 31x31
                ' sprite, which happens when the sprite's top-left sits less than 30 px left of
                ' and above the centre. For example, Pos=(1000,700) with camera=(370,345) gives
                ' (630,355), which is in range on both axes. The loop doesn't stop at a match, so
                ' the highest matching index wins.
                If Galaxies.GA(i).Pos.X - camera.X < 640 And Galaxies.GA(i).Pos.X - camera.X > 610 Then
                    If Galaxies.GA(i).Pos.Y - camera.Y < 360 And Galaxies.GA(i).Pos.Y - camera.Y > 330 Then
                        selected = i
                    End If
                End If
            Next
            If showBoss Then
                ' The boss marker sits at world (-500,-20) and is 110x52 on screen, so these
                ' ranges test whether the centre lies in that box. For example, camera
                ' (-1100,-370) gives 600 and 350, both in range. A boss hit overrides any galaxy
                ' selected above.
                If -500 - camera.X < 640 And -500 - camera.X > 530 Then
                    If -20 - camera.Y < 360 And -20 - camera.Y > 308 Then
                        ' Each inventory slot is checked, and any item named Mothership Core with
                        ' a value of 30 or more is enough. With no such item, the galaxy result
                        ' stays.
                        For i = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(i).Name = "Mothership Core" Then
                                If PlayerSettings.Inventory(i).value >= 30 Then selected = -69
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        ' PointClamp keeps the pixel-art sheet sharp when sprites are scaled. Draws land in call
        ' order, so each galaxy's later layers cover its earlier ones.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For I = 0 To Galaxies.GA.Length - 1
            ' Culls galaxies whose top-left lies outside a margin around the screen area (-100 to
            ' 1290 across, -100 to 730 down), so only nearby ones are drawn.
            If Galaxies.GA(I).Pos.X - camera.X < 1290 And Galaxies.GA(I).Pos.X - camera.X > -100 Then
                If Galaxies.GA(I).Pos.Y - camera.Y < 730 And Galaxies.GA(I).Pos.Y - camera.Y > -100 Then
                    ' Type picks tiles on the sheet. In the 10s, 20s and 30s, the last digit
                    ' shifts 32 px right and the tens digit picks the row (519, 551, 583); for
                    ' example, 12 starts at x 439 = 375 + 2×32. Each further layer is 128 px to
                    ' the right and takes the next colours entry, so four-layer types need four
                    ' colours. Unlisted types draw nothing.
                    Select Case Galaxies.GA(I).Type
                        Case 10
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 519, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 519, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 519, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 519, 31, 31), Galaxies.GA(I).colours(3))
                        Case 11
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 519, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 519, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 519, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 519, 31, 31), Galaxies.GA(I).colours(3))
                        Case 12
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 519, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 519, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 519, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 519, 31, 31), Galaxies.GA(I).colours(3))
                        Case 13
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 519, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 519, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 519, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 519, 31, 31), Galaxies.GA(I).colours(3))
                        Case 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 551, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 551, 31, 31), Galaxies.GA(I).colours(1))
                        Case 21
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 551, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 551, 31, 31), Galaxies.GA(I).colours(1))
                        Case 22
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 551, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 551, 31, 31), Galaxies.GA(I).colours(1))
                        Case 23
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 551, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 551, 31, 31), Galaxies.GA(I).colours(1))
                        Case 30
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 583, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 583, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 583, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 583, 31, 31), Galaxies.GA(I).colours(3))
                        Case 31
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 583, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 583, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 583, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 583, 31, 31), Galaxies.GA(I).colours(3))
                        Case 32
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 583, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 583, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 583, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 583, 31, 31), Galaxies.GA(I).colours(3))
                        Case 33
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 583, 31, 31), Galaxies.GA(I).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 583, 31, 31), Galaxies.GA(I).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 583, 31, 31), Galaxies.GA(I).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 583, 31, 31), Galaxies.GA(I).colours(3))
                        ' Types 40–43 are single-layer tiles on row 677, spaced 32 px apart.
                        Case 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(247, 677, 31, 31), Galaxies.GA(I).colours(0))
                        Case 41
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(279, 677, 31, 31), Galaxies.GA(I).colours(0))
                        Case 42
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(311, 677, 31, 31), Galaxies.GA(I).colours(0))
                        Case 43
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 677, 31, 31), Galaxies.GA(I).colours(0))
                        Case 50
                            ' Types 50, 60 and 70 turn by rotate. The origin (15.5,15.5) is the
                            ' centre of the source tile. Adding 15 to the destination puts that
                            ' centre where an unrotated tile's centre would be, so the sprite
                            ' spins in place.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X + 15, Galaxies.GA(I).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(247, 709, 31, 31), Galaxies.GA(I).colours(0), Galaxies.GA(I).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X + 15, Galaxies.GA(I).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(279, 709, 31, 31), Galaxies.GA(I).colours(0), Galaxies.GA(I).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 70
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X + 15, Galaxies.GA(I).Pos.Y - camera.Y + 15, 31 * drawsize, 31 * drawsize), New Rectangle(311, 709, 31, 31), Galaxies.GA(I).colours(0), Galaxies.GA(I).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
                        Case 80
                            ' Type 80 is a single tile with no rotation.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 709, 31, 31), Galaxies.GA(I).colours(0))
                    End Select
                    ' The highlight stretches a 14x14 tile to a fixed 31x31 in red and ignores
                    ' drawsize.
                    If selected = I Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Galaxies.GA(I).Pos.X - camera.X, Galaxies.GA(I).Pos.Y - camera.Y, 31, 31), New Rectangle(57, 1, 14, 14), Color.Red)
                End If
            End If
        Next
        If showBoss Then
            ' The boss marker is drawn only while story progress is below 200. It is drawn at
            ' twice its source size (55x26 to 110x52), which matches the box Update tests, and the
            ' red highlight covers the same box.
            If PlayerSettings.StoryProg < 200 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-500 - camera.X, -20 - camera.Y, 110, 52), New Rectangle(532, 1, 55, 26), Color.White)
                If selected = -69 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-500 - camera.X, -20 - camera.Y, 110, 52), New Rectangle(298, 518, 76, 30), Color.Red)
            End If
        End If
        ' With nothing selected, a red crosshair marks the centre of the game area, the point
        ' Update tests against.
        If selected = -1 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        ' White backing strip behind the coordinate text in the top-right corner.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1140, 0, 140, 16), Color.White)
        ' 640 - (camera.X * -1) equals camera.X + 640, the world point under the screen centre.
        ' With the default camera (-640,-360), the readout shows 0, 0.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "coords: " & CStr(640 - (camera.X * -1)) & ", " & CStr(360 - (camera.Y * -1)), New Vector2(1142, 0), Color.Black)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Generates and draws a side-scrolling strip of terrain made of three adjacent height chunks.
' Execute fills world(0) to world(2) with seeded random-walk heights and sets offsets that join
' the outer chunks to the middle one. Draw places each height as a 2-pixel column relative to
' camera. HandleInput scrolls and snaps camera.Y to the height under the screen centre, and Update
' regenerates with a shifted SeedOffset after a full chunk of scrolling.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class NewGenerateTerrain
    Inherits BaseScreen
    Dim AniTime As Double = 0
    Dim world(3) As Chunk
    Dim biome As Integer = 0
    Dim seed As Integer = 5000 + PCInfo.Seed
    Dim camera As Point = New Point(0, 0)
    ''' <summary>
    ''' Each chunk's Random seed is seed + index + SeedOffset. With seed 100 and SeedOffset -1 the
    ''' chunks use 99, 100 and 101; after ShiftRight they use 100, 101 and 102, so the old right
    ''' chunk becomes the middle one.
    ''' </summary>
    Dim SeedOffset As Integer = -1
    ''' <summary>
    ''' Holds the old offset of the edge chunk that becomes the middle one. Execute adds it to
    ''' camera.Y so that chunk stays near the screen height it was drawn at.
    ''' </summary>
    Dim dortero As Integer
    ''' <summary>
    ''' Creates a New Gen Terrain Object to be used in the screen manager
    ''' </summary>

    Public Sub New()
        Me.Name = "NewGenTerr"
        Me.State = ScreenState.Active
        seed = PCInfo.Seed + PCInfo.StarNo + PCInfo.Body
        ' useDortero must be False on this first call, because world(0) and world(2) are still
        ' Nothing and reading their offset would throw.
        Execute(0, 2, False, False)

    End Sub
    ''' <summary>
    ''' move the camera and change chunks!
    ''' </summary>

    Public Overrides Sub HandleInput()

        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
            camera.X += 2
            'move left
            If camera.X > 0 Then


                ' camera.X moves in steps of 2 and resets to 0, so camera.X / 2 is always a whole
                ' column. While camera.X is 640 or less, screen x 640 sits over world(1) column
                ' 320 - camera.X / 2; for example, camera.X 40 reads column 300. Subtracting the
                ' height from 300 places that point at screen y 300.
                If (320 - (camera.X / 2)) >= 0 Then

                    camera.Y = (0 + 300) - world(1).Values(320 - (camera.X / 2)) + world(1).offset
                ElseIf ((640 - Math.Abs(camera.X / 2)) + 320) > 320 Then
                    ' Beyond that, the centre is over world(0) at column 960 - camera.X / 2; for
                    ' example, camera.X 700 reads column 610.
                    camera.Y = (0 + 300) - world(0).Values(640 - Math.Abs(camera.X / 2) + 320) - world(0).offset
                End If
            Else


                If (320 + Math.Abs(camera.X / 2)) <= 640 Then
                    camera.Y = (0 + 300) - world(1).Values(320 + Math.Abs(camera.X / 2)) + world(1).offset

                End If
            End If
        End If

        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
            camera.X -= 2
            'move right
            If 320 + Math.Abs(camera.X / 2) <= 640 Then
                camera.Y = (0 + 300) - world(1).Values(320 - (camera.X / 2)) + world(1).offset
            Else
                If ((640 - Math.Abs(camera.X / 2)) + 320) < 320 = True Then
                    camera.Y = (0 + 400) - world(1).Values((640 - Math.Abs(camera.X / 2)) + 320) + world(1).offset
                End If
            End If
        End If

        If Input.KeyDown(Keys.W) Then
            camera.Y += 10
        End If

        If Input.KeyDown(Keys.S) Then
            camera.Y -= 10

        End If

        If Input.KeyPressed(Keys.E) Then
            seed += 1
            ' Changing seed by one shifts the chunk seeds the same way ShiftRight or ShiftLeft
            ' does, so each key passes the matching LR flag; camera.X is left unchanged.
            Execute(0, 2, True, True)
        End If
        If Input.KeyPressed(Keys.Q) Then
            seed -= 1
            Execute(0, 2, True, False)

        End If
    End Sub
    ''' <summary>
    ''' generate the terrain
    ''' </summary>
    Public Sub Execute(ByVal gen0 As Integer, ByVal gen1 As Integer, ByVal useDortero As Boolean, ByVal LR As Boolean)
        If useDortero = True Then
            If LR = False Then
                dortero = world(0).offset
            Else
                dortero = world(2).offset
            End If
        End If
        For i = gen0 To gen1
            world(i) = New Chunk

            Dim rand As New Random(seed + i + SeedOffset)
            ' Because biomeWalk starts at 2, steps 1 and 2 use the biome left in the field by the
            ' previous chunk. On the very first chunk that biome is 0, which leaves the height
            ' flat.
            Dim biomeWalk As Integer = 2
            '//a new chunck every 2 pixels! this gives a good foundation to the surface.
            For m = 0 To world(i).Values.Length - 1

                If m = 0 Then

                    world(i).Values(m) = 400
                Else
                    world(i).Values(m) = world(i).Values(m - 1)
                    If biomeWalk = 0 Then
                        ' Each run lasts 2 to 29 steps. biome falls between 60 and 219, and values
                        ' 200 to 219 reach the last branch, which keeps the height flat.
                        biomeWalk = rand.Next(2, 30)
                        biome = rand.Next(60, 220)
                    End If



                    If biome < 10 Then
                        'don't change
                    ElseIf biome < 60 Then
                        world(i).Values(m) += Math.Log(m + 1)
                    ElseIf biome < 70 Then
                        world(i).Values(m) -= Math.Log(m + 1)
                    ElseIf biome < 80 Then
                        ' Mod binds tighter than +, so this is Sin(m + (1 Mod biomeWalk)): Sin(m +
                        ' 1) while biomeWalk is above 1, and Sin(m) when it is 1.
                        world(i).Values(m) += Math.Sin(m + 1 Mod biomeWalk)
                    ElseIf biome < 90 Then
                        world(i).Values(m) -= Math.Sin(m + 1 Mod biomeWalk)
                    ElseIf biome < 100 Then
                        world(i).Values(m) += Math.Cos(m + 1 Mod biomeWalk)
                    ElseIf biome < 110 Then
                        world(i).Values(m) -= Math.Cos(m + 1 Mod biomeWalk)
                        'beggining of hard
                    ElseIf biome < 120 Then
                        world(i).Values(m) += Math.Sin(m + 1)
                    ElseIf biome < 130 Then
                        world(i).Values(m) -= Math.Sin(m + 1)
                    ElseIf biome < 140 Then
                        world(i).Values(m) += Math.Cos(m + 1)
                    ElseIf biome < 150 Then
                        world(i).Values(m) -= Math.Cos(m + 1)
                        'log
                    ElseIf biome < 190 Then
                        world(i).Values(m) += Math.Log10(m + 1)
                    ElseIf biome < 200 Then
                        world(i).Values(m) -= Math.Log10(m + 1)

                    ElseIf biome < 300 Then


                    End If
                    biomeWalk -= 1
                End If
            Next
        Next
        ' Every chunk starts at 400. world(0).offset is 400 minus its last height; for example,
        ' ending at 430 gives -30. world(2).offset is the middle chunk's last height minus 400.
        world(0).offset = world(1).Values(0) - world(0).Values(world(0).Values.Length - 1)
        world(2).offset = world(1).Values(world(1).Values.Length - 1) - world(2).Values(0)
        camera.Y += dortero
    End Sub
    Public Sub ShiftLeft()
        SeedOffset -= 1
        Execute(0, 2, True, False)
        camera.X = 0
    End Sub
    Public Sub ShiftRight()
        SeedOffset += 1
        Execute(0, 2, True, True)
        camera.X = 0
    End Sub
    ''' <summary>
    ''' used to change chunks
    ''' </summary>
    ''' 
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then
            AniTime = 0

            ' 1280 is 640 columns of 2 pixels, which is one chunk's width on screen.
            If camera.X <= -1280 Then
                'change to right
                ShiftRight()
            ElseIf camera.X >= 1280 Then
                'change to left
                ShiftLeft()
            End If
        End If


    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.BackToFront, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.CornflowerBlue)
        Dim rand As New Random(seed)
        For d = 0 To 2 'eventualy 3, atm 2
            ' Column m of chunk d is drawn at x = ((d - 1) * 640 + m) * 2 + camera.X, which puts
            ' world(0) 1280 pixels left of world(1) and world(2) 1280 pixels to its right.
            For m = 0 To world(d).Values.Length - 1
                'note, if i notice a pattern in terrain I may not load the chunk and instead load the pattern.

                SpriteBatch.Draw(Textures.Null, New Rectangle((((d - 1) * 640) + m) * 2 + camera.X, world(d).Values(m) + world(d).offset + camera.Y, 2, 20), Color.LawnGreen)
                'really dumb looking code useded to line up chunks
                If (320 - (camera.X / 2)) = m Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle((((d - 1) * 640) + m) * 2 + camera.X, world(d).Values(m) + world(d).offset + camera.Y, 2, 20), Color.Red)
                ElseIf ((640 - Math.Abs(camera.X / 2)) + 320) = m Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle((((d - 1) * 640) + m) * 2 + camera.X, world(d).Values(m) + world(d).offset + camera.Y, 2, 20), Color.Red)
                End If
            Next
        Next

        SpriteBatch.DrawString(Fonts.Arial_8, camera.X, New Vector2(0, 0), Color.Black)

        SpriteBatch.End()
    End Sub
End Class
End Namespace

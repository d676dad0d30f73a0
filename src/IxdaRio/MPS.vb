' Generates a seeded side-view landscape as a long height map and draws it as a pannable, zoomable
' strip with an animated water band. Genall fills TerrGen with a control point every div samples
' and fills the samples between them. It then paints each sample as a vertical column into
' 1280x2048 Chunks textures, using DrawLive's Send, Modify and Retrieve sequence, while layer
' picks the colours and places trees. Draw reads only Chunks, camera, zoom and flow, so terrain
' changes show only after a regeneration repaints the chunks. GenTerr and moveit run the same
' height scheme on the smaller terrain array and the Terr textures.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics
Imports Stellaxy2.RNG

Namespace Stellaxy2
''' <summary>
''' Every generator method reads and overwrites the shared div, Wild, Fine, tempseed, odds, fineness
''' and Diff fields, so their values are not meaningful between calls.
''' </summary>
Public Class MPS : Inherits BaseScreen

    Dim AniTime As Double = 0
    ''' <summary>
    ''' Base seed. Genall reseeds per chunk, so chunk k draws from Seed + k.
    ''' </summary>
    Dim Seed As Integer = 0
    Dim PlanetSeed As Integer = 5324

    ''' <summary>
    ''' World offset added to every coordinate before it is multiplied by zoom in Draw.
    ''' </summary>
    Dim camera As New Vector2(11220, -1370)
    Dim zoom As Single = 1.0F
    Dim speed As Integer = 1

    ''' <summary>
    ''' Holds 3841 entries, because the bound is the upper index. Each entry is the screen y of the
    ''' ground surface for one column of the three 1280-wide strips painted into Terr.
    ''' </summary>
    Dim terrain(3840) As Integer
    Dim Terr(3) As Texture2D
    Dim tempseed As Integer = 0
    Dim odds As Integer = 0
    Dim fineness As Single = 0
    Dim Diff As Single = 0
    ''' <summary>
    ''' Samples between control points. The fill loops expect every multiple of div to be a control
    ''' point.
    ''' </summary>
    Dim div As Single = 20
    Dim Wild As Single = 55
    Dim Fine As Single = 150

    ''' <summary>
    ''' numb is declared above TerrGen and Chunks because instance initializers run in declaration
    ''' order. TerrGen gets 1280*50+1 = 64001 entries and Chunks gets 51.
    ''' </summary>
    Dim numb As Integer = 50
    Dim TerrGen(1280 * numb) As Integer
    Dim Chunks(numb) As Texture2D

    Dim tree As Texture2D
    ''' <summary>
    ''' layer treats TerrGen greater than offset + sl = 1720 as underwater, and Draw puts the water
    ''' surface at that same world y.
    ''' </summary>
    Dim sl As Integer = 600

    Dim offset As Integer = 1120

    ''' <summary>
    ''' Wave phase, advanced in Draw.
    ''' </summary>
    Dim flow As Single = 0

    ''' <summary>
    ''' Genall reaches DataBase.CB_SunSS(PCInfo.Body).Colous through layer, so LOAD_SunSS and
    ''' PCInfo.Body = 3 must run before it.
    ''' </summary>
    Public Sub New()
        Name = "MPS"
        State = ScreenState.Active

        DataBase.LOAD_SunSS()

        PCInfo.Body = 3
        Stars.LoadDefaults()

        ScreenManager.AddScreen(New Weather)
        ScreenManager.AddScreen(New Landing)

        tree = New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim q As Integer
        q = 0
        ' Gives each of the 51 slots a blank 1280x2048 texture, so every slot that Draw reads
        ' holds a texture before Genall runs.
        Do Until q = Chunks.Length
            Chunks(q) = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 2048)
            q = q + 1
        Loop

        ' layer stamps this texture during Genall, so it must be assigned before Genall.
        tree = PlantGen.Tree(0)

        Genall()

    End Sub
    ''' <summary>
    ''' KeyPressed fires once per press and KeyDown every frame. Panning is therefore continuous,
    ''' while zoom, speed and seed change in steps.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) Then
            tree = PlantGen.Tree(0)

            Genall()
        End If
        ' Only swaps the tree texture. Chunks already painted keep the old tree until Enter or T
        ' runs Genall.
        If Input.KeyPressed(Keys.G) Then
            tree = PlantGen.Tree(0)
        End If

        ' The step is divided by zoom so the on-screen pan rate stays at speed pixels. For
        ' example, at zoom 0.5 and speed 1 the camera moves 2 world units, which Draw scales back
        ' to 1 pixel.
        If Input.KeyDown(Keys.W) Then
            camera.Y += speed / zoom
        End If
        If Input.KeyDown(Keys.A) Then
            camera.X += speed / zoom
        End If

        If Input.KeyDown(Keys.S) Then
            camera.Y -= speed / zoom
        End If
        If Input.KeyDown(Keys.D) Then
            camera.X -= speed / zoom
        End If

        ' Steps of 0.1 per press. Draw multiplies chunk and water positions by zoom.
        If Input.KeyPressed(Keys.O) Then
            zoom -= 0.1F
        End If

        If Input.KeyPressed(Keys.P) Then
            zoom += 0.1F
        End If

        If Input.KeyPressed(Keys.K) Then
            speed -= 1
        End If

        If Input.KeyPressed(Keys.L) Then
            speed += 1
        End If

        ' Advances the base seed and repaints every chunk, keeping the current tree texture.
        If Input.KeyPressed(Keys.T) Then
            Seed += 1
            Genall()
        End If
    End Sub

    ''' <summary>
    ''' Builds terrain from a start height of 1000, then paints it into Terr(0), Terr(1) and
    ''' Terr(2), one 1280-column strip each. The middle strip's surface is Lime and the outer
    ''' strips' surfaces are DarkGreen.
    ''' </summary>
    Sub GenTerr()
        div = 20
        Wild = 55
        Fine = 150

        ' The loop reassigns Wild and Fine for every sample before they are used, so the values
        ' drawn here do not reach the heights.
        Fixed(0, 1, Seed, True)
        Wild = Free(0, 55)
        Fine = Free(1, 10)
        Fixed(0, 0, Seed, True)

        tempseed = Seed
        Dim i As Integer
        For i = 0 To terrain.Length - 1
            ' tempseed steps up at these two indices, so the three strips draw from Seed, Seed + 1
            ' and Seed + 2.
            If i = 1280 Or i = 2559 Then
                tempseed += 1
                Fixed(0, 0, tempseed, True)
            End If

            ' Redrawn for every sample, but only the values at multiples of div are read.
            Wild = Fixed(0, 55, tempseed)
            Fine = Fixed(1, 10, tempseed)

            ' With div = 20, indices 0, 20, 40 and so on are control points, and the samples
            ' between them are interpolated back from each new point.
            If i Mod div = 0 Then 'every div steps do a control point
                If i = 0 Then
                    terrain(i) = 1000
                End If

                If i > 0 Then 'except the first
                    ' odds picks the next segment's shape. For example, with Wild = 49 the shallow
                    ' case moves by at most 7 and the steep case by at most 98.
                    odds = Fixed(0, 100, tempseed)
                    Select Case odds
                        Case 0 To 50 'continue, same direction
                            terrain(i) = Fixed(terrain(i - div) - Wild, terrain(i - div) + Wild, tempseed)
                        Case 51 To 70 'flatten
                            If i > 0 Then
                                terrain(i) = terrain(i - div)
                            End If

                        Case 71 To 90 'change direction, shallow
                            If i > 0 Then
                                terrain(i) = terrain(i - div) + Fixed(Math.Sqrt(Wild) * -1, Math.Sqrt(Wild), tempseed) 'adjust result within area
                            End If

                        Case Else 'change direction, steep
                            If i > 0 Then
                                terrain(i) = terrain(i - div) + Fixed(Wild * 2 * -1, Wild * 2, tempseed) 'adjust result within area
                            End If

                    End Select

                    ' Walks back from the new control point with terrain(i - w) = terrain(i) -
                    ' w*Diff + sin(w/Fine). Example: previous 1000, new 1040, so Diff is 2; with
                    ' Fine 5 and w 5 this gives 1040 - 10 + sin(1) ≈ 1030.84, stored as 1031. At w
                    ' = 0 the value is unchanged because sin(0) = 0. At w = div the previous
                    ' control point itself is rewritten, adding sin(div/Fine), which can shift it
                    ' by one after rounding.
                    For w As Integer = 0 To div 'fill the gaps between points

                        fineness = Math.Sin(w / Fine) 'make it chunky

                        Diff = (terrain(i) - terrain(i - div)) / div 'find the gap
                        terrain(i - w) = terrain(i) - (w * Diff) + fineness

                    Next
                End If
            End If
        Next

        ' Paints one 1-pixel column per sample: the surface colour runs from terrain(i) down to y
        ' 2048, then SaddleBrown starts 10 pixels lower, leaving a 10-pixel top band. Smaller
        ' terrain values sit higher on screen.
        For i = 0 To terrain.Length - 1

            ' Cases 1280 and 2560 close the previous strip with Retrieve and open the next with
            ' Send. x is reduced by 1280 or 2560 so it stays within 0..1279.
            Select Case i
                Case 0
                    DrawLive.Send(Terr(0))
                    DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)
                    DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.DarkGreen)
                    DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                Case 1 To 1279
                    DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.DarkGreen)
                    DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                Case 1280
                    Terr(0) = DrawLive.Retrieve
                    Terr(0) = DrawLive.Transparancy(Terr(0), Color.SkyBlue)


                    DrawLive.Send(Terr(1))
                    DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)

                    DrawLive.Modify(Textures.Null, New Rectangle(i - 1280, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.Lime)
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 1280, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                Case 1281 To 2559
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 1280, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.Lime)
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 1280, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                Case 2560

                    Terr(1) = DrawLive.Retrieve
                    Terr(1) = DrawLive.Transparancy(Terr(1), Color.SkyBlue)

                    DrawLive.Send(Terr(2))
                    DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)

                    DrawLive.Modify(Textures.Null, New Rectangle(i - 2560, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.DarkGreen)
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 2560, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                Case Else
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 2560, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.DarkGreen)
                    DrawLive.Modify(Textures.Null, New Rectangle(i - 2560, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
            End Select

        Next

        ' The last strip has no later boundary case, so it is retrieved after the loop.
        Terr(2) = DrawLive.Retrieve
        Terr(2) = DrawLive.Transparancy(Terr(2), Color.SkyBlue)

    End Sub

    ''' <summary>
    ''' With left True, lowers Seed and moves the Terr references one slot up. It then regenerates
    ''' only samples 0 to 1280 from a start height of 1300 and repaints Terr(0) with a Lime surface.
    ''' </summary>
    Sub moveit(ByVal left As Boolean)
        If left Then
            Seed -= 1
            Dim i As Integer

            For i = 1280 To terrain.Length - 1
                terrain(i) = terrain(i - 1280)
            Next

            div = 20
            Wild = 55
            Fine = 150

            Fixed(0, 1, Seed, True)
            Wild = Free(0, 55)
            Fine = Free(1, 10)
            Fixed(0, 0, Seed, True)

            tempseed = Seed
            Terr(2) = Terr(1)

            Terr(1) = Terr(0)
            ' Same control-point and fill scheme as GenTerr, limited to samples 0 to 1280.
            For i = 0 To 1280

                If i = 1280 Or i = 2559 Then
                    tempseed += 1
                    Fixed(0, 0, tempseed, True)
                End If

                Wild = Fixed(0, 55, tempseed)
                Fine = Fixed(1, 10, tempseed)

                If i Mod div = 0 Then 'every div steps do a control point
                    If i = 0 Then
                        terrain(i) = 1300
                    End If

                    If i > 0 Then 'except the first
                        odds = Fixed(0, 100, tempseed)
                        Select Case odds
                            Case 0 To 50 'continue, same direction
                                terrain(i) = Fixed(terrain(i - div) - Wild, terrain(i - div) + Wild, tempseed)
                            Case 51 To 70 'flatten
                                If i > 0 Then
                                    terrain(i) = terrain(i - div)
                                End If

                            Case 71 To 90 'change direction, shallow
                                If i > 0 Then
                                    terrain(i) = terrain(i - div) + Fixed(Math.Sqrt(Wild) * -1, Math.Sqrt(Wild), tempseed) 'adjust result within area
                                End If

                            Case Else 'change direction, steep
                                If i > 0 Then
                                    terrain(i) = terrain(i - div) + Fixed(Wild * 2 * -1, Wild * 2, tempseed) 'adjust result within area
                                End If

                        End Select

                        For w As Integer = 0 To div 'fill the gaps between points

                            fineness = Math.Sin(w / Fine) 'make it chunky

                            Diff = (terrain(i) - terrain(i - div)) / div 'find the gap
                            terrain(i - w) = terrain(i) - (w * Diff) + fineness

                        Next

                    End If
                End If
            Next


            ' Same column layout as GenTerr, all written through the single Send to Terr(0).
            For i = 0 To 1280

                Select Case i
                    Case 0
                        DrawLive.Send(Terr(0))
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.Lime)
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                    Case 1 To 1279
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.Lime)
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)
                    Case 1280
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i), 1, 2048 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.Lime)
                        DrawLive.Modify(Textures.Null, New Rectangle(i, terrain(i) + 10, 1, 2038 - terrain(i)), New Rectangle(0, 0, 1, 1), Color.SaddleBrown)

                End Select
            Next

            Terr(0) = DrawLive.Retrieve
            Terr(0) = DrawLive.Transparancy(Terr(0), Color.SkyBlue)
        Else

        End If

    End Sub

    ''' <summary>
    ''' Fills all of TerrGen from a start height of 1900 and paints it into Chunks through layer.
    ''' Runs in the constructor and on Enter and T, and is the method here that writes Chunks, which
    ''' Draw displays.
    ''' </summary>
    Sub Genall()
        div = 20
        Wild = 55
        Fine = 150

        Fixed(0, 1, Seed, True)

        Wild = Free(0, 55)
        Fine = Free(1, 10)

        Fixed(0, 0, Seed, True)

        tempseed = Seed
        Dim i As Integer
        For i = 0 To TerrGen.Length - 1
            ' tempseed advances at every multiple of 1280, so chunk k, starting at sample k*1280,
            ' draws from Seed + k. For example, sample 3000 uses Seed + 2.
            If i Mod 1280 = 0 And i <> 0 Then
                tempseed += 1
                Fixed(0, 0, tempseed, True)
            End If

            Wild = Fixed(0, 55, tempseed)
            Fine = Fixed(1, 10, tempseed)

            If i Mod div = 0 Then 'every div steps do a control point
                If i = 0 Then
                    TerrGen(i) = 1900
                End If

                If i > 0 Then 'except the first
                    odds = Fixed(0, 100, tempseed)


                    Select Case odds
                        Case 0 To 50 'continue, same direction
                            TerrGen(i) = Fixed(TerrGen(i - div) - Wild, TerrGen(i - div) + Wild, tempseed)

                        Case 51 To 70 'flatten
                            If i > 0 Then
                                TerrGen(i) = TerrGen(i - div)
                            End If

                        Case 71 To 90 'change direction, shallow
                            If i > 0 Then
                                TerrGen(i) = TerrGen(i - div) + Fixed(Math.Sqrt(Wild) * -1, Math.Sqrt(Wild), tempseed) 'adjust result within area
                            End If

                        Case Else 'change direction, steep
                            If i > 0 Then
                                TerrGen(i) = TerrGen(i - div) + Fixed(Wild * 2 * -1, Wild * 2, tempseed) 'adjust result within area
                            End If

                    End Select

                    ' Clamps each control point: values above 2000 become 2000, and values below
                    ' 100 are replaced with Fixed(100, 150). The samples between are interpolated
                    ' from clamped points, and the sine term adds at most 1 in size, so they stay
                    ' near this band.
                    If TerrGen(i) > 2000 Then
                        TerrGen(i) = 2000
                    End If
                    If TerrGen(i) < 100 Then
                        TerrGen(i) = Fixed(100, 150, tempseed)
                    End If

                    For w As Integer = 0 To div 'fill the gaps between points

                        fineness = Math.Sin(w / Fine) 'make it chunky

                        Diff = (TerrGen(i) - TerrGen(i - div)) / div 'find the gap
                        TerrGen(i - w) = TerrGen(i) - (w * Diff) + fineness


                    Next
                End If
            End If
        Next

        ' Sample i is painted at column i Mod 1280. At each multiple of 1280 the texture in
        ' progress is retrieved into Chunks(i/1280 - 1); for example, i = 2560 stores Chunks(1).
        ' The floating division is exact at these indices.
        For i = 0 To TerrGen.Length - 1
            If i = 0 Then
                DrawLive.Send(Chunks(0))
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)
                layer(i, 0)
            Else
                ' The last index, 64000, is also a multiple of 1280, so it stores Chunks(49) and
                ' the inner test skips a new Send.
                If i Mod 1280 = 0 Or i = TerrGen.Length - 1 Then
                    Chunks(i / 1280 - 1) = DrawLive.Retrieve
                    Chunks(i / 1280 - 1) = DrawLive.Transparancy(Chunks(i / 1280 - 1), Color.SkyBlue)
                    If i < TerrGen.Length - 1 Then
                        DrawLive.Send(Chunks(i / 1280 - 1))
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 2048), New Rectangle(0, 0, 1, 1), Color.SkyBlue)
                        ' The boundary sample is painted after the Send, so it lands at column 0
                        ' of the new texture.
                        layer(i, 1)
                    End If
                Else
                    layer(i, 1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Paints sample q as one vertical column, possibly stamping a tree first. Type 0 uses x = q
    ''' and type 1 uses x = q Mod 1280; Genall passes type 0 only for q = 0, where the two agree.
    ''' </summary>
    Sub layer(ByVal q As Integer, ByVal type As Integer)
        ' The bounds keep q - 10 and q + 10 inside TerrGen. A tree is considered only where q Mod
        ' 64 = 32, one candidate per 64 columns, and where the height change over 10 samples on
        ' each side sums to under 5. For example, heights 1400, 1402, 1401 give 2 + 1 = 3.
        If q > 10 And q < TerrGen.Length - 11 Then
            If Math.Abs(TerrGen(q - 10) - TerrGen(q)) + Math.Abs(TerrGen(q) - TerrGen(q + 10)) < 5 And q Mod 64 = 32 Then
                ' Only above the water line, meaning TerrGen below offset + sl = 1720. The tree is
                ' centred on the column with its base 5 pixels below the surface, and columns
                ' painted afterwards cover any part of it below their own surface.
                If TerrGen(q) < 1120 + sl Then
                    DrawLive.Modify(tree, New Rectangle((q Mod 1280) - tree.Width / 2 + 1, TerrGen(q) - tree.Height + 5, 50, tree.Height), New Rectangle(0, 0, tree.Width, tree.Height), Color.White)
                End If
            End If
        End If
        Select Case type
            Case 0
                ' Colour by height band, where the first matching case wins, so a boundary value
                ' such as 800 takes Colous(8). Higher ground (lower y) gets higher indices: 1150
                ' gives Colous(4), and anything past 1200 gives Colous(3).
                Select Case TerrGen(q)
                    Case -1000 To 800
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(8))
                    Case 800 To 900
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
                    Case 900 To 1000
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
                    Case 1000 To 1100
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
                    Case 1100 To 1200
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(4))

                    Case Else
                        DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
                End Select
                ' Underwater columns have their surface colour overpainted. For example, 1800
                ' first gets Colous(3), then Colous(2).
                If TerrGen(q) > sl + 1120 Then
                    DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
                End If
                ' Two lower layers start 10 and 50 pixels under the surface, leaving bands of
                ' surface colour and Colous(9) above Colous(10).
                DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q) + 10, 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
                DrawLive.Modify(Textures.Null, New Rectangle(q, TerrGen(q) + 50, 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(10))

            Case 1
                ' Same bands as type 0, but with x wrapped into the current 1280-wide texture.
                Select Case TerrGen(q)
                    Case -1000 To 800
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(8))
                    Case 800 To 900
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
                    Case 900 To 1000
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
                    Case 1000 To 1100
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
                    Case 1100 To 1200
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(4))

                    Case Else
                        DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
                End Select
                If TerrGen(q) > sl + 1120 Then
                    DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q), 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
                End If
                DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q) + 10, 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
                DrawLive.Modify(Textures.Null, New Rectangle(q Mod 1280, TerrGen(q) + 50, 1, 2048 - TerrGen(q)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(10))

        End Select
    End Sub

    ''' <summary>
    ''' Empty; the wave phase advances in Draw instead.
    ''' </summary>
    Public Overrides Sub Update()

    End Sub

    Public Overrides Sub Draw()
        ' Immediate sort mode draws in call order, so water goes first, then the chunks over it,
        ' then the floor and the camera text.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Fixed(0, 0, Seed, True)

        ' Advances once per Draw call, so wave speed follows the frame rate.
        flow += 0.05
        Dim Q As Integer
        Q = 0
        ' 257 strips of width 5 cover x 0 to 1284. Each strip's top is world y 1720 after camera
        ' and zoom, minus sin(Q + flow), so the surface moves by at most a pixel, with
        ' neighbouring strips out of phase. Strip height stays 720 at any zoom.
        Do Until Q > 256
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Q * 5, (offset + sl + camera.Y) * zoom - Math.Sin(Q + flow), 5, 720), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
            Q += 1
        Loop


        ' q is the same variable as Q, since Visual Basic names ignore case. Each chunk is drawn
        ' twice, at world x q*1280 and mirrored at -q*1280 with a negative width, and each copy is
        ' skipped when its screen x is outside the test range.
        For q = 0 To Chunks.Length - 1
            If (q * 1280 + camera.X) * zoom > -1280 * zoom And (q * 1280 + camera.X) * zoom < 2460 Then
                Globals.SpriteBatch.Draw(Chunks(q), New Rectangle((q * 1280 + camera.X) * zoom, (0 + camera.Y) * zoom, 1280 * zoom, 2048 * zoom), Color.White)
            End If
            ' Example at zoom 1 with the default camera.X of 11220: forward chunk 0 sits at x
            ' 11220 and is skipped, while mirrored chunks 8 and 9 land at 980 and -300 and are
            ' drawn.
            If (q * -1280 + camera.X) * zoom > -1280 And (q * -1280 + camera.X) * zoom < 2660 Then
                Globals.SpriteBatch.Draw(Chunks(q), New Rectangle((q * -1280 + camera.X) * zoom, (0 + camera.Y) * zoom, -1280 * zoom, 2048 * zoom), Color.White)
            End If
        Next
        ' Fills below world y 2048, under the chunks, with the deepest layer colour; width and
        ' height are fixed in screen pixels.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (2048 + camera.Y) * zoom, 1280, 1000), DataBase.CB_SunSS(PCInfo.Body).Colous(10))
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Camera: " + camera.ToString, New Vector2(0, 0), Color.Black)


        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

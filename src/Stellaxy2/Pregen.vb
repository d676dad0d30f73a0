' Generates a random side-view strip of planet terrain and shows it as a screen. Gen fills the
' shared Terrain array with a random walk of surface heights that starts at the sea level.
' terrainlayeredfix calls Gen, then paints a band at sea level, coloured surface strips, deeper
' fill layers and trees into the Chunk render target, using colours of the current body from
' DataBase. Draw blits Chunk, offset by the WASD camera, and lays a full-screen Landing.colous
' tint over it. Loadin and LoadinNew separately bake per-pixel textures into DRAW_Chunks(0) from a
' TEST_Chunk's column heights.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Pregen : Inherits BaseScreen
    Public Shared Seed As Integer = 69
    Private AniTime As Double = 0
    ''' <summary>
    ''' Pixel offset added to where Chunk is drawn; WASD change it by one pixel per frame while
    ''' held.
    ''' </summary>
    Private camera As Point = New Point(0, 0)
    Private zoom As Integer = 1

    ''' <summary>
    ''' Surface height for each of 2001 one-pixel columns (the VB bound is the upper index); Gen
    ''' rebuilds it and terrainlayeredfix flattens parts of it where it places trees.
    ''' </summary>
    Public Shared Terrain(2000) As Biome


    Public Chunks(50) As TEST_Chunk
    Public DRAW_Chunks(50) As Texture2D

    Public Layers(100) As TEST_Layer

    Public Chunk As RenderTarget2D
    Public freedraw As GraphicsDeviceManager
    Public livedraw As SpriteBatch
    Dim treewidth As Integer = 12

    ''' <summary>
    ''' Sea level in screen pixels, stored by Gen and read by terrainlayeredfix; a larger value is
    ''' lower on screen.
    ''' </summary>
    Public Shared sl As Integer

    Public width As Integer = 1
    Public Sub New()
        Me.Name = "Pregen"
        State = ScreenState.Active

        ' The loads come before terrainlayeredfix because painting reads body colours and ocean
        ' height from DataBase.CB_SunSS.
        DataBase.LOAD_SunSS()
        Stars.LoadDefaults()
        DataBase.ORESLOAD()
        DataBase.UPGRADELOAD()
        Loadin()
        ScreenManager.AddScreen(New Landing)
        ScreenManager.AddScreen(New Weather)

        terrainlayeredfix()

        ' Set only after the first terrainlayeredfix, so the first render's fill heights use
        ' whatever Landing.Height held before this line.
        Landing.Height = 1500
    End Sub
    'Generate continent app keychange
    Public Overrides Sub HandleInput()
        ' Picks a new Seed and rebuilds Terrain and Chunk; terrainlayeredfix disposes the old
        ' render target first.
        If Input.KeyPressed(Keys.Enter) Then
            Seed = Randomz.GetRandom(0, 100000)
            terrainlayeredfix()
        End If


        If Input.KeyDown(Keys.W) Then
            camera.Y += 1
        End If
        If Input.KeyDown(Keys.A) Then
            camera.X += 1
        End If
        If Input.KeyDown(Keys.S) Then
            camera.Y -= 1
        End If
        If Input.KeyDown(Keys.D) Then
            camera.X -= 1
        End If
        If Input.KeyPressed(Keys.O) Then
            zoom -= 1
        End If
        If Input.KeyPressed(Keys.P) Then
            zoom += 1
        End If


    End Sub

    Public Shared c As Integer = 1
    Public Shared piece As Integer = 20

    Public Overrides Sub Update()

        ' Accumulates elapsed milliseconds and wraps to 0 once past 255.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 255 Then
            AniTime = 0
        End If




    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' The vertical position is tied to column 50 of the test chunk's heights, minus 30, plus
        ' the camera offset.
        Globals.SpriteBatch.Draw(Chunk, New Rectangle(50 + camera.X, Chunks(0).Assets(50) - 30 + camera.Y, Chunk.Width, Chunk.Height), Color.White)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Landing.colous)
        Globals.SpriteBatch.End()

    End Sub
    Public Sub Loadin()

        Chunks(0) = New TEST_Chunk
        Chunks(0).SetUp()


        DRAW_Chunks(0) = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' VB allocates 1280*720+1 entries; SetData copies only the first 1280*720. Pixel (x, y)
        ' sits at y*1280+x, so (3, 2) is index 2563.
        Dim colors(1280 * 720) As Color
        For x As Integer = 0 To 1280 - 1
            For y As Integer = 0 To 720 - 1
                colors(y * 1280 + x) = Color.SkyBlue
                ' Only the single pixel at each column's surface height turns green, giving a
                ' one-pixel outline over the sky-blue fill.
                If Chunks(0).Assets(x) = y Then
                    colors(y * 1280 + x) = Color.Green
                End If
            Next
        Next
        DRAW_Chunks(0).SetData(colors, 0, 1280 * 720)

    End Sub
    Public Sub LoadinNew()
        Chunks(0) = New TEST_Chunk
        Chunks(0).SetUp()

        For x As Integer = 0 To Layers.Length - 1
            Layers(x) = New TEST_Layer
            Layers(x).Height = Randomz.GetRandom(1, 10)
            If x > 0 Then
                ' Each layer starts where the previous one ends, so X is the running sum of
                ' earlier heights.
                Layers(x).X = Layers(x - 1).X + Layers(x - 1).Height
            End If
            If x = 0 Then
                Layers(x).X = 0
            End If
            Layers(x).colo = New Color(Randomz.GetRandom(0, 255), Randomz.GetRandom(0, 255), Randomz.GetRandom(0, 255))
        Next

        DRAW_Chunks(0) = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        Dim colors(1280 * 720) As Color
        For x As Integer = 0 To 1280 - 1
            For y As Integer = 0 To 720 - 1
                Dim Total As Integer = 0
                For i As Integer = 0 To Layers.Length - 1
                    ' The pixel takes the colour of the last layer whose running offset still fits
                    ' under y. Example: surface 100, y 105, heights 3 and 4: layer 0 (100<=105),
                    ' then layer 1 (100<=102), then layer 2 fails at 100<=98. Pixels above the
                    ' surface exit at once and keep the default Color.
                    If Chunks(0).Assets(x) <= (y - Total) Then

                        colors(y * 1280 + x) = Layers(i).colo
                    ElseIf (Chunks(0).Assets(x) > y) Then
                        Exit For
                    End If
                    Total += Layers(i).Height
                Next

            Next
        Next
        DRAW_Chunks(0).SetData(colors, 0, 1280 * 720)
    End Sub

    Public Sub drawlive()
        freedraw = Globals.Graphics

        ' Draws one 26x30 sprite-sheet cell into a fresh 50x50 target; this leaves that target
        ' bound on the device.
        Chunk = New RenderTarget2D(freedraw.GraphicsDevice, 50, 50)
        freedraw.GraphicsDevice.SetRenderTarget(Chunk)
        livedraw = New SpriteBatch(freedraw.GraphicsDevice)
        livedraw.Begin(SpriteSortMode.Deferred)
        livedraw.Draw(Textures.SS, New Rectangle(0, 0, 26, 30), New Rectangle(127, 205, 26, 30), Color.White)
        livedraw.End()
    End Sub

    Public Sub terrainlayeredfix()
        freedraw = Globals.Graphics

        ' Disposes the previous target and batch so each Enter press does not keep the old GPU
        ' objects alive.
        If Chunk IsNot Nothing Then Chunk.Dispose()
        If livedraw IsNot Nothing Then livedraw.Dispose()
        Chunk = New RenderTarget2D(freedraw.GraphicsDevice, 1280, 720)
        ' Gen must run before drawing because it sets sl and refills Terrain; c is the value the
        ' previous Gen left behind.
        Gen(0, c, 0.4, 1, DataBase.CB_SunSS(3).oceanH)
        freedraw.GraphicsDevice.SetRenderTarget(Chunk)
        livedraw = New SpriteBatch(freedraw.GraphicsDevice)
        freedraw.GraphicsDevice.Clear(Color.Transparent)
        livedraw.Begin(SpriteSortMode.Deferred)
        Dim test As Boolean = True
            ' 257 five-pixel columns cover 0 to 1285; each top sits at sl shifted by under one
            ' pixel through Sin, and the height adds Landing.Height so the band reaches past the
            ' screen bottom.
            For i As Integer = 0 To 256
            livedraw.Draw(Textures.Null, New Rectangle(i * 5, sl - Math.Sin(i + DataBase.CB_SunSS(PCInfo.Body).Sattelites(0).orbit), 5, 720 - sl + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
            Next
        For i As Integer = 0 To Terrain.Length - 1
            Dim he As Integer = i

            ' A 20-pixel surface strip is coloured by height band; smaller Y is higher on screen,
            ' so Y 275 takes Colous(6).
            If Terrain(i).Y < 200 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(8))
            ElseIf Terrain(i).Y < 250 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
            ElseIf Terrain(i).Y < 300 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
            ElseIf Terrain(i).Y < 350 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
            ElseIf Terrain(i).Y < 400 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(4))
            Else
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
            End If

            ' Columns at or below sea level get an extra strip of height Y - sl.
            If Terrain(i).Y >= sl And 1 = 1 Then
                livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y, 1 * width, (Terrain(i).Y) - sl), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
            End If
            livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y + 13, 1 * width, 720 - Terrain(i).Y + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
            ' Deferred batches draw in call order, so this deeper fill covers the lower part of
            ' the Colous(9) fill. Y 320 starts it at 320+Sqrt(4000), about 383.
            livedraw.Draw(Textures.Null, New Rectangle(he, Terrain(i).Y + Math.Sqrt(4320 - Terrain(i).Y), 1 * width, 720 - Terrain(i).Y + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(10))
            ' Every twelfth column above sea level may get a tree; the bound keeps i + treewidth
            ' inside Terrain.
            If i Mod treewidth = 0 And i < Terrain.Length - treewidth - 1 And Terrain(i).Y < sl Then
                Dim subof As Integer = Math.Abs(Terrain(i).Y - Terrain(i + treewidth).Y)
                ' If the column 12 ahead is within 2 pixels, the tree is drawn 30 pixels above the
                ' surface. The next 12 columns are then set to this height, so they are drawn flat
                ' later in this loop and stay flat in Terrain. Example: Y 300 at i 24 and 302 at i
                ' 36 gives columns 25 to 36 the value 300.
                If subof < 3 Then
                    livedraw.Draw(Textures.SS, New Rectangle(i - (5), Terrain(i).Y - 30, 26, 30), New Rectangle(127, 205, 26, 30), Color.White)
                    For p As Integer = 1 To treewidth
                        Terrain(i + p).Y = Terrain(i).Y
                    Next
                End If
            End If
        Next
        livedraw.End()
        ' Restores the back buffer so Draw can use Chunk as a texture.
        freedraw.GraphicsDevice.SetRenderTarget(Nothing)

    End Sub

    Public Shared Sub Gen(ByVal Biome As Integer, ByVal Flatness As Single, ByVal Landvalue As Single, ByVal craters As Integer, ByVal sealevel As Integer)
        sl = sealevel
        For i As Integer = 0 To Terrain.Length - 1
            Terrain(i) = New Biome
            If i = 0 Then
                Terrain(i).Y = sealevel
            Else
                Terrain(i).Y = Terrain(i - 1).Y
            End If

            If i Mod piece = 0 Then
                ' At i = 0 the remainder is 0 for any nonzero piece, so the passed Biome is
                ' replaced before it is first read.
                Biome = Randomz.GetRandom(60, 220)
            End If
            If i <> 0 Then
                '0-10 cave
                If Biome < 10 Then

                ElseIf Biome < 60 Then
                    Terrain(i).Y += (Math.Log(i))
                ElseIf Biome < 70 Then
                    Terrain(i).Y -= (Math.Log(i))
                ElseIf Biome < 80 Then
                    Terrain(i).Y += (Math.Sin(i Mod piece))
                ElseIf Biome < 90 Then
                    Terrain(i).Y -= (Math.Sin(i Mod piece))
                ElseIf Biome < 100 Then
                    Terrain(i).Y += (Math.Cos(i Mod piece))
                ElseIf Biome < 110 Then
                    Terrain(i).Y -= (Math.Cos(i Mod piece))
                ElseIf Biome < 120 Then
                    Terrain(i).Y += Math.Sin(i)
                ElseIf Biome < 130 Then
                    Terrain(i).Y -= Math.Sin(i)
                ElseIf Biome < 140 Then
                    Terrain(i).Y += Math.Cos(i)
                ElseIf Biome < 150 Then
                    Terrain(i).Y -= Math.Cos(i)
                ElseIf Biome < 190 Then
                    ' Example: Biome 185 at i 100 moves the surface down by Log10(100) = 2 pixels.
                    Terrain(i).Y += (Math.Log10(i))
                ElseIf Biome < 200 Then
                    Terrain(i).Y -= (Math.Log10(i))
                ElseIf Biome < 300 Then

                End If
                If Terrain(i).Y < 720 Then

                Else
                    ' Keeps the surface inside the 720-pixel-tall target.
                    Terrain(i).Y = 719
                End If
                ' piece is redrawn every column, so the biome changes when i happens to divide the
                ' new value. c is stored for the next generation call.
                piece = Randomz.GetRandom(1, 30)
                c = Randomz.GetRandom(1, 50)
            End If
        Next

    End Sub

End Class
End Namespace

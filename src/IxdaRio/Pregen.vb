' Generates a side-on terrain profile and paints it once into an off-screen 1280x720 render
' target, which the screen then draws every frame. The constructor loads shared data and builds a
' one-line test texture. It then adds the Landing and Weather screens and calls terrainlayeredfix.
' terrainlayeredfix first runs Gen to fill the shared Terrain heights and sea level, then paints
' water, banded ground, deep layers and trees into Chunk. Enter rebuilds the whole picture, WASD
' shifts where it is drawn, and Draw tints the screen with the Landing colour over it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Pregen
    Inherits BaseScreen
    ''' <summary>
    ''' Bounds 0 to 2000 give 2001 columns, one per pixel of x, so columns past 1279 fall outside
    ''' the 1280-wide target.
    ''' </summary>
    Public Shared Terrain(2000) As Biome
    Public Shared Seed As Integer = 69
    '################################################################################
    Private AniTime As Double = 0
    ''' <summary>
    ''' Added to Chunk's draw position in Draw, so it shifts the picture rather than moving a view.
    ''' </summary>
    Private camera As Point = New Point(0, 0)
    Dim zoom As Integer = 1
    Public Chunks(50) As TEST_Chunk
    Public DRAW_Chunks(50) As Texture2D
    Public Layers(100) As TEST_Layer
    '--------------------------------------------------------------------------------
    Sub New()
        Me.Name = "Pregen"
        Me.State = ScreenState.Active
        DataBase.LOAD_SunSS()
        Stars.LoadDefaults()
        DataBase.ORESLOAD()
        DataBase.UPGRADELOAD()
        Loadin()
        ScreenManager.AddScreen(New Landing)
        ScreenManager.AddScreen(New Weather)
        ' Runs before Landing.Height is set on the next line, so this first picture uses whatever
        ' value it held at this point.
        terrainlayeredfix()
        Landing.Height = 1500
    End Sub
    '################################################################################
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) Then
            Seed = GetRandom(0, 100000)
            ' Repaints Chunk from scratch; Gen rerolls every column, so the whole terrain changes.
            terrainlayeredfix()
        End If
        ' W adds to Y, which pushes the picture down the screen; the other keys work the same way
        ' on their axes.
        If Input.KeyDown(Keys.W) Then camera.Y += 1
        If Input.KeyDown(Keys.A) Then camera.X += 1
        If Input.KeyDown(Keys.S) Then camera.Y -= 1
        If Input.KeyDown(Keys.D) Then camera.X -= 1
        If Input.KeyPressed(Keys.O) Then zoom -= 1
        If Input.KeyPressed(Keys.P) Then zoom += 1
    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Wraps the timer to 0 once it passes 255 ms.
        If AniTime > 255 Then AniTime = 0
    End Sub
    '--------------------------------------------------------------------------------
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so the full-screen tint below lands on top of the
        ' terrain; PointClamp keeps pixels unsmoothed.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        'Texture/Where/Rotation/Origin/Size/Colour/Scale/Effects/Depth
        SpriteBatch.Draw(Chunk, New Rectangle(50 + camera.X, Chunks(0).Assets(50) - 30 + camera.Y, Chunk.Width, Chunk.Height), Color.White)
        SpriteBatch.Draw(Null, New Rectangle(0, 0, 1280, 720), Landing.colous)
        SpriteBatch.End()
    End Sub
    '################################################################################
    Sub Loadin()
        Chunks(0) = New TEST_Chunk
        Chunks(0).SetUp()
        DRAW_Chunks(0) = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        ' Bounds 0 to 921600 give one spare element; SetData takes the first 1280*720 = 921600,
        ' row-major, e.g. column 3, row 2 is index 2*1280+3 = 2563.
        Dim Data(921600) As Color
        For a As Integer = 0 To 1279 Step 1
            For b As Integer = 0 To 719 Step 1
                Data(b * 1280 + a) = Color.SkyBlue
                ' Marks exactly one pixel per column, the row equal to the chunk's surface height
                ' there.
                If Chunks(0).Assets(a) = b Then
                    Data(b * 1280 + a) = Color.Green
                End If
            Next
        Next
        DRAW_Chunks(0).SetData(Of Color)(Data, 0, 921600)
    End Sub
    '--------------------------------------------------------------------------------
    Sub LoadinNew()

        Chunks(0) = New TEST_Chunk
        Chunks(0).SetUp()
        For b As Integer = 0 To Layers.Length - 1 Step 1
            Layers(b) = New TEST_Layer
            Layers(b).Height = GetRandom(1, 10)
            ' Each layer starts where the previous one ends, so X is the running sum of earlier
            ' heights.
            If b > 0 Then Layers(b).X = Layers(b - 1).X + Layers(b - 1).Height
            If b = 0 Then Layers(b).X = 0
            Layers(b).colo = New Color(GetRandom(0, 255), GetRandom(0, 255), GetRandom(0, 255))
        Next
        DRAW_Chunks(0) = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        Dim Data(921600) As Color
        For a As Integer = 0 To 1280 - 1 Step 1
            For b As Integer = 0 To 720 - 1 Step 1
                Dim height As Integer = 0
                For c As Integer = 0 To Layers.Length - 1 Step 1
                    ' Traced: surface 100, layer heights 3 and 5, pixel row 104 matches layer 0,
                    ' then 100 <= 101 matches layer 1, then 100 <= 96 fails, so layer 1 wins;
                    ' later layers overwrite while the test holds.
                    If Chunks(0).Assets(a) <= b - height Then
                        Data(b * 1280 + a) = Layers(c).colo
                    ElseIf Chunks(0).Assets(a) > b Then
                        Exit For
                    End If
                    height += Layers(c).Height
                Next
            Next
        Next
        DRAW_Chunks(0).SetData(Of Color)(Data, 0, 921600)
    End Sub
    '--------------------------------------------------------------------------------
    Sub drawlive()
        freedraw = Graphics
        Chunk = New RenderTarget2D(freedraw.GraphicsDevice, 50, 50)
        ' Leaves the 50x50 target bound after drawing; terrainlayeredfix binds and unbinds its own
        ' target.
        freedraw.GraphicsDevice.SetRenderTarget(Chunk)
        livedraw = New SpriteBatch(freedraw.GraphicsDevice)
        livedraw.Begin()
        livedraw.Draw(SS, New Rectangle(0, 0, 26, 30), New Rectangle(127, 205, 26, 30), Color.White)
        livedraw.End()
    End Sub
    '################################################################################
    Public freedraw As GraphicsDeviceManager
    Public Chunk As RenderTarget2D
    Public livedraw As SpriteBatch
    ''' <summary>
    ''' Rerolled by Gen on every column and passed back into Gen as Flatness on the next rebuild.
    ''' </summary>
    Public Shared c As Integer = 1
    ''' <summary>
    ''' Divisor that decides when Gen picks a new biome; Gen rerolls it after every column.
    ''' </summary>
    Public Shared piece As Integer = 20
    '################################################################################
    Sub terrainlayeredfix()
        freedraw = Graphics
        ' Both are recreated on each rebuild, so the previous GPU objects are released first.
        If Chunk IsNot Nothing Then Chunk.Dispose()
        If livedraw IsNot Nothing Then livedraw.Dispose()
        Chunk = New RenderTarget2D(freedraw.GraphicsDevice, 1280, 720)
        ' Must run before drawing, since the loops below read Terrain and sl.
        Gen(0, c, 0.4F, 1, DataBase.CB_SunSS(3).oceanH)
        freedraw.GraphicsDevice.SetRenderTarget(Chunk)
        livedraw = New SpriteBatch(freedraw.GraphicsDevice)
        ' Anything not painted stays transparent in Chunk.
        freedraw.GraphicsDevice.Clear(Color.Transparent)
        livedraw.Begin()
        Dim DepthGun As Boolean = True
        For a As Integer = 0 To 256
            ' 257 water columns, each 5 wide, covering x 0 to 1284; the sine moves each top by at
            ' most one pixel around sea level.
            livedraw.Draw(Null, New Rectangle(a * 5, CInt(sl - Math.Sin(a + DataBase.CB_SunSS(PCInfo.Body).Sattelites(0).orbit)), 5, 720 - sl + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
        Next
        For a As Integer = 0 To Terrain.Length - 1 Step 1
            Dim CAL As Integer = a
            ' Surface colour by height band, e.g. Y = 260 falls under 300 and uses Colous(6); 400
            ' or more uses Colous(3).
            If Terrain(a).Y < 200 Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(8))
            ElseIf Terrain(a).Y < 250 Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
            ElseIf Terrain(a).Y < 300 Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
            ElseIf Terrain(a).Y < 350 Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
            ElseIf Terrain(a).Y < 400 Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(4))
            Else
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, 20), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
            End If
            ' Columns at or below sea level get an extra strip Y - sl tall.
            If Terrain(a).Y >= sl Then
                livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y, 1 * width, Terrain(a).Y - sl), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
            End If
            livedraw.Draw(Null, New Rectangle(CAL, Terrain(a).Y + 13, 1 * width, 720 - Terrain(a).Y + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
            ' The second deep layer starts lower for higher ground, e.g. Y = 300 gives
            ' CInt(Sqrt(4020)) = 63, starting at 363; Gen caps Y at 719, so the root stays
            ' positive.
            livedraw.Draw(Null, New Rectangle(CAL, CInt(Terrain(a).Y + Math.Sqrt(4320 - Terrain(a).Y)), 1 * width, 720 - Terrain(a).Y + Math.Abs(Landing.Height)), DataBase.CB_SunSS(PCInfo.Body).Colous(10))
            ' Tries a tree every 12th column above sea level; the index bound keeps a + treewidth
            ' inside Terrain.
            If a Mod treewidth = 0 And a < (Terrain.Length - treewidth - 1) And Terrain(a).Y < sl Then
                Dim treeEndDif As Integer = Math.Abs(Terrain(a).Y - Terrain(a + treewidth).Y)
                If treeEndDif < 3 Then
                    livedraw.Draw(SS, New Rectangle(a - 5, Terrain(a).Y - 30, 26, 30), New Rectangle(127, 205, 26, 30), Color.White)
                    For b As Integer = 1 To treewidth Step 1
                        ' Flattens the next 12 columns to the tree's height, so later iterations
                        ' draw them flat, and the shared Terrain keeps the change.
                        Terrain(a + b).Y = Terrain(a).Y
                    Next
                End If
            End If
        Next
        livedraw.End()
        ' Unbinds Chunk so later drawing goes back to the screen.
        freedraw.GraphicsDevice.SetRenderTarget(Nothing)
    End Sub
    '--------------------------------------------------------------------------------
    Public Shared sl As Integer
    Dim treewidth As Integer = 12
    Public width As Integer = 1
    '################################################################################
    Public Shared Sub Gen(ByVal Biome As Integer, ByVal Flatness As Single, ByVal Landvalue As Single, ByVal craters As Integer, ByVal sealevel As Integer)
        sl = sealevel
        For a As Integer = 0 To Terrain.Length - 1 Step 1
            Terrain(a) = New Biome
            ' Each column starts from the previous one's height, so the offsets below build a
            ' continuous profile.
            If a = 0 Then Terrain(a).Y = sealevel Else Terrain(a).Y = Terrain(a - 1).Y
            ' a = 0 always passes, so the incoming Biome argument is replaced before it is used.
            If a Mod piece = 0 Then Biome = GetRandom(60, 220)
            ' Skips column 0, where Math.Log would get 0.
            If Not a = 0 Then
                If Biome < 10 Then
                ElseIf Biome < 60 Then
                    Terrain(a).Y += Math.Log(a)
                ElseIf Biome < 70 Then
                    Terrain(a).Y -= Math.Log(a)
                ElseIf Biome < 80 Then
                    Terrain(a).Y += Math.Sin(a Mod piece)
                ElseIf Biome < 90 Then
                    Terrain(a).Y -= Math.Sin(a Mod piece)
                ElseIf Biome < 100 Then
                    Terrain(a).Y += Math.Cos(a Mod piece)
                ElseIf Biome < 110 Then
                    Terrain(a).Y -= Math.Cos(a Mod piece)
                ElseIf Biome < 120 Then
                    Terrain(a).Y += Math.Sin(a)
                ElseIf Biome < 130 Then
                    Terrain(a).Y -= Math.Sin(a)
                ElseIf Biome < 140 Then
                    Terrain(a).Y += Math.Cos(a)
                ElseIf Biome < 150 Then
                    Terrain(a).Y -= Math.Cos(a)
                ElseIf Biome < 190 Then
                    ' E.g. at a = 100 the surface moves down by Log10(100) = 2 per column.
                    Terrain(a).Y += Math.Log10(a)
                ElseIf Biome < 200 Then
                    Terrain(a).Y -= Math.Log10(a)
                ElseIf Biome < 300 Then
                End If
                ' Keeps the surface inside the 720-pixel-tall target.
                If Terrain(a).Y >= 720 Then Terrain(a).Y = 719
                piece = GetRandom(1, 30)
                c = GetRandom(1, 50)
            End If
        Next
    End Sub

    '################################################################################
End Class
End Namespace

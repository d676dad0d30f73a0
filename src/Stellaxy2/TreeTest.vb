' Test screen that loads game data, resets player settings, hides the GUI, generates a solar
' system from 420 and keeps one moon texture from PlanetMaker.createmoon. Pressing P replaces that
' texture using a random argument, and Draw paints a black backdrop with the moon on top.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class sploson
    Public Location As Vector2
    Public speed As Vector2
    Public dist As Single
    Public rot As Single
End Class
Public Class TreeTest
    Inherits BaseScreen
    Private AniTime As Double = 0
    Dim mun As Texture2D
    Dim drawit As Boolean = False

    Public Sub New()
        Name = "TreeTest"
        State = ScreenState.Active

        DataBase.LOAD_SunSS()

        Stars.LoadDefaults()
        DataBase.ORESLOAD()
        DataBase.UPGRADELOAD()
        DataBase.ALIENSLOAD()

        Galaxies.Init()

        PlayerSettings.Reset(True)

        ScreenManager.ShowGUI = False

        GEN_SolarSystem.ProceduralGen2(420)
        mun = PlanetMaker.createmoon(1, 34, 3)
    End Sub

    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.P) Then

            mun = PlanetMaker.createmoon(1, RNG.Free(0, 1000000), 3)

        End If

    End Sub

    Public Overrides Sub Update()
        ' Adds elapsed milliseconds and wraps once past 255: 250 plus a 16.7 ms frame gives 266.7,
        ' which resets to 0.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 255 Then
            AniTime = 0
        End If

    End Sub

    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black)

        ' Only the top-left 31x31 texels are shown, scaled tenfold to 310x310, and PointClamp
        ' keeps them blocky rather than blurred.
        Globals.SpriteBatch.Draw(mun, New Rectangle(300, 100, 310, 310), New Rectangle(0, 0, 31, 31), Color.White)

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

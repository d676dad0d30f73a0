' A test screen: the constructor runs a series of load and initialisation calls, hides the GUI and
' builds the texture held in mun. Pressing P rebuilds that texture with a random second argument
' to createmoon, and each draw shows it enlarged over a black fill.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class sploson
Public Location, speed As Vector2
    Public dist, rot As Single
End Class
Public Class TreeTest
    Inherits BaseScreen

    Public Sub New()
        MyBase.New()
        Name = "TreeTest"
        State = ScreenState.Active
        LOAD_SunSS()
        LoadDefaults()
        ORESLOAD()
        UPGRADELOAD()
        ALIENSLOAD()
        Galaxies.Init()
        PlayerSettings.Reset()
        ScreenManager.ShowGUI = False
        ProceduralGen2(420)
        mun = createmoon(1, 34, 3)
    End Sub

    Dim AniTime As Double = 0
    Dim mun As Texture2D
    Dim drawit As Boolean = False
#Region "Controls"
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.P) Then
            mun = createmoon(1, RNG.Free(0, 1000000), 3)
        End If
    End Sub
#End Region

#Region "Update"
    Public Overrides Sub Update()
        ' Milliseconds accumulate and wrap to zero once past 255; at about 16.7 ms per frame that
        ' happens after 16 frames.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 255 Then
            AniTime = 0
        End If

    End Sub
#End Region

#Region "Draw"
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Null, New Rectangle(0, 0, 1280, 720), Color.Black)
        ' The point sampling set in Begin keeps the 31x31 source region blocky when it is
        ' stretched tenfold to 310x310.
        SpriteBatch.Draw(mun, New Rectangle(300, 100, 310, 310), New Rectangle(0, 0, 31, 31), Color.White)
        SpriteBatch.End()
    End Sub
#End Region

End Class
End Namespace

' Shows the title backdrop behind the main menu: a starfield baked once into a texture, a ship
' sprite that fades in, and a title logo. The constructor also loads shared game data and makes
' sure the content Universe folder exists. Update raises the shared fade value over time. Draw
' positions the ship and logo using MainMenu.slide, and pressing Enter while slide is negative
' jumps slide to -10 and fade to full.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class TitleScreen
    Inherits BaseScreen
    Dim AniTime As Double = 0
    Public Shared starfield As Texture2D
    Sub New()
        Name = "TitleScreen"
        State = ScreenState.Active
        ' The texture is handed to DrawLive, painted black, dotted with 501 white pixels (0 To 500
        ' is inclusive), and read back with Retrieve. The steps run in that order.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, GameSize.X, GameSize.Y), New Rectangle(0, 0, 1, 1), Color.Black)
        DataBase.LOAD_SunSS()
        Galaxies.Init()
        Stars.LoadDefaults()
        For i2 As Integer = 0 To 500
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, GameSize.X), RNG.Free(0, GameSize.Y), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve
        If IO.Directory.Exists(My.Application.Info.DirectoryPath & "\content\Universe\") = False Then
            IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\content\Universe\")
        End If
    End Sub
    Public Overrides Sub HandleInput()
        MyBase.HandleInput()
        ' Enter only counts while MainMenu.slide is negative; it then sets full brightness at
        ' once.
        If Input.KeyPressed(Keys.Enter) And MainMenu.slide < 0 Then
            MainMenu.slide = -10
            fade = 255
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' The first step waits 100 ms; after that max is 1, so fade rises by 4 on nearly every
        ' frame. At about 16.7 ms per frame it passes 255 after 64 steps. Fade is not capped, but
        ' XNA's Color(int, int, int) clamps each channel to 255.
        If AniTime > max Then
            AniTime = 0
            max = 1
            fade += 4
        End If
    End Sub
    ''' <summary>
    ''' Because fade is shared, a new TitleScreen does not reset it; it keeps whatever value the
    ''' last instance left.
    ''' </summary>
    Public Shared fade As Integer = 0
    Dim max As Integer = 100
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)

        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, GameSize.X, GameSize.Y), Color.White)

        ' Both sizes are derived from the screen width in the source's 45:29 ratio; for a width of
        ' 1280 this gives 576 by 371.2.
        Dim SSPos As Vector2 = New Vector2(GameSize.X * 0.45, GameSize.X * 0.29)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((GameSize.X / 2) - (SSPos.X / 2.2), GameSize.Y / 1.8 + MainMenu.slide - SSPos.Y / 4, SSPos.X, SSPos.Y), New Rectangle(466, 1075, 45, 29), New Color(fade, fade, fade))
        ' The logo is hidden once MainMenu.slide reaches -50 or lower.
        If MainMenu.slide > -50 Then
            ' Logo size scales by GameSize.X / 1000. At a width of 1280 it is 757.76 wide, and
            ' subtracting 296 × 1.28 centers it.
            Globals.SpriteBatch.Draw(Textures.TS, New Rectangle((GameSize.X / 2) - ((296) * (GameSize.X / 1000)), 41, (592) * (GameSize.X / 1000), (106) * (GameSize.X / 1000)), New Rectangle(1, 1, 592, 106), Color.White)
        End If


        Globals.SpriteBatch.End()

    End Sub
    Public Overrides Sub Unload()
        MyBase.Unload()

    End Sub

End Class
End Namespace

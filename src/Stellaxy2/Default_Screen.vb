' Main-menu screen that starts active, ignores input and counts elapsed milliseconds in AniTime.
' The count resets to zero once it passes 255. Each draw opens and closes an immediate-mode,
' alpha-blended, point-sampled sprite batch with nothing drawn in between.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Default_Screen : Inherits BaseScreen
    Dim AniTime As Double = 0
    Public Sub New()
        Name = "MainMenu"
        State = ScreenState.Active
    End Sub


    Public Overrides Sub HandleInput()

    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Resets to zero instead of keeping the remainder, so 250 plus a 16.7 ms frame gives
        ' 266.7, which becomes 0 rather than 11.7.
        If AniTime > 255 Then AniTime = 0
    End Sub

    Public Overrides Sub Draw()
        ' Begin spritebatch
        Globals.SpriteBatch.Begin(sortMode:=SpriteSortMode.Immediate,
                                  blendState:=BlendState.AlphaBlend,
                                  samplerState:=SamplerState.PointClamp,
                                  depthStencilState:=DepthStencilState.Default,
                                  rasterizerState:=RasterizerState.CullNone,
                                  effect:=Nothing,
                                  transformMatrix:=Nothing)

        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

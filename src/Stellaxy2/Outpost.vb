' Sets up an Outpost screen whose input handler is empty and whose Draw opens and closes a sprite
' batch without drawing anything.
Option Explicit On
Imports Microsoft.Xna.Framework.Graphics
Namespace Stellaxy2
Public Class Outpost
    Inherits BaseScreen
    Public Sub New()
        Name = "Outpost"
        State = ScreenState.Active
    End Sub
    Dim AniTime As Double = 0
    Public Overrides Sub HandleInput()
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' The timer wraps once more than 2 ms have built up; nothing else in this class reads it.
        If AniTime > 2 Then AniTime = 0

    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)


        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

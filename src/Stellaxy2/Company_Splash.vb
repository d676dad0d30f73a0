' Shows the logo centred on screen, holds it, fades it out, and then replaces itself with the
' Notice screen. Enter or Space skips straight to Notice. Update lowers the shared fade value in
' fixed steps. Draw reads the same value as an alpha multiplier once it falls below 1.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Company_Splash
    Inherits BaseScreen
    Public Sub New()
        Me.Name = ("CompanyLogo")
        Me.State = ScreenState.Active
    End Sub

    Dim AniTime As Double = 0
    Dim fade As Single = 10
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Enter) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Space) Then
            ScreenManager.UnloadScreen("CompanyLogo")
            ScreenManager.AddScreen(New Notice)
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime resets to 0 on each step, so at most one 0.08 step happens per Update. Going
        ' from 10 to below -5 takes 188 steps.
        If AniTime > 2 Then
            AniTime = 0
            fade -= 0.08
            If fade < -5 Then
                ScreenManager.UnloadScreen("CompanyLogo")
                ScreenManager.AddScreen(New Notice)
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Height keeps the logo's aspect ratio at 80% of screen width. For example, a 400x100 logo
        ' on a 1000-wide screen gives TX 800 and TY 200.
        Dim TY As Integer = Globals.GameSize.X * 0.8 / (Textures.LOGO.Width / Textures.LOGO.Height)
        Dim TX As Integer = Globals.GameSize.X * 0.8
        ' Fade starts at 10, so the logo stays at full colour until fade drops to 1. Only then
        ' does the multiplier start dimming it.
        If fade > 1 Then
            Globals.SpriteBatch.Draw(Textures.LOGO, New Rectangle(Globals.GameSize.X / 2 - TX / 2, Globals.GameSize.Y / 2 - TY / 2, TX, TY), New Color(&H71, &H0, &HCE))
        Else
            Globals.SpriteBatch.Draw(Textures.LOGO, New Rectangle(Globals.GameSize.X / 2 - TX / 2, Globals.GameSize.Y / 2 - TY / 2, TX, TY), New Color(&H71, &H0, &HCE) * fade)
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

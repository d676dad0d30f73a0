' Drives a two-window in-game overlay. Key presses toggle each window's Active flag. Update turns
' those flags into targets for the windows' Lerp calls. Draw renders each window from the shared
' sprite sheet at the rectangle it currently holds. Input and animation never call each other; the
' Active flag on each SpriteGUI is the only state they share.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class GUI2
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last animation step. Update only steps the windows once more
    ''' than 2 ms have built up, then resets this to zero.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim PlanetWindow As New SpriteGUI(15, 375, 142, 206)
    Dim QuestWindow As New SpriteGUI(244, 465, 320, 240)

    Sub New()
        Name = "GUI2"
        State = ScreenState.Active
    End Sub
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.W) Then
            PlanetWindow.SwitchActive()
        End If
        If Input.KeyPressed(Keys.Q) Then
            QuestWindow.SwitchActive()
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        Dim LERPSPEED As Single = 0.5F
        If AniTime > 2 Then 'primary tcks
            AniTime = 0
            If PlanetWindow.Active Then
                ' An active planet window is sent to X equal to minus its own width, while its
                ' width and height are passed their current values; inactive, all three head back
                ' to the defaults.
                PlanetWindow.LerpX(0 - PlanetWindow.Width, 0.2)
                PlanetWindow.LerpW(PlanetWindow.Width, 0.2)
                PlanetWindow.LerpH(PlanetWindow.Height, 0.2)
            Else
                PlanetWindow.LerpX(PlanetWindow.DefaultX, 0.2)
                PlanetWindow.LerpW(PlanetWindow.DefaultW, 0.2)
                PlanetWindow.LerpH(PlanetWindow.DefaultH, 0.2)
            End If
            If QuestWindow.Active Then
                ' An active quest window is sent below DefaultY by DefaultW pixels while its width
                ' and height head to zero; inactive, it returns to DefaultY and grows to 1.2 times
                ' its defaults, e.g. 320 by 240 becomes 384 by 288.
                QuestWindow.LerpY(QuestWindow.DefaultY + QuestWindow.DefaultW, 0.2)
                QuestWindow.LerpW(0, 0.2)
                QuestWindow.LerpH(0, 0.2)
            Else
                QuestWindow.LerpY(QuestWindow.DefaultY, 0.3)
                QuestWindow.LerpW(QuestWindow.DefaultW * 1.2, 0.2)
                QuestWindow.LerpH(QuestWindow.DefaultH * 1.2, 0.2)
            End If
        End If
    End Sub
    Public Overrides Sub Draw()

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend,
                          SamplerState.PointClamp, DepthStencilState.Default,
                          RasterizerState.CullNone)
        'icon
        SpriteBatch.Draw(Textures.SS, New Rectangle(PlanetWindow.X, PlanetWindow.Y, PlanetWindow.Width, PlanetWindow.Height), New Rectangle(0, 951, 112, 163), Color.White)
        'bar
        SpriteBatch.Draw(Textures.SS, New Rectangle(15, 594, 206, 111), New Rectangle(113, 951, 66, 36), Color.White)

        SpriteBatch.Draw(Textures.SS, New Rectangle(QuestWindow.X, QuestWindow.Y, QuestWindow.Width, QuestWindow.Height), New Rectangle(114, 988, 320, 240), Color.White)

        SpriteBatch.End()
    End Sub
End Class
End Namespace

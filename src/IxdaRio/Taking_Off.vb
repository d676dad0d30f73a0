' Plays a launch scene: the constructor randomises ground bumps and stars, Enter starts the
' launch, and Update then raises a shared height counter that Draw uses to slide the ground and
' pad down, drift the stars and fade the sky. Once height passes 1000, the screen unloads itself
' and adds SunSS.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Shop

End Class
Public Class Taking_Off
    Inherits BaseScreen
    Dim Music As Audio.SoundEffect

    Dim AniTime As Double = 0
    ''' <summary>
    ''' One bump offset per 4-pixel ground column; 321 columns span 1284 pixels, covering the
    ''' 1280-wide screen.
    ''' </summary>
    Dim ground(320) As Integer
    Dim stars(500) As Vector4
    Dim takenoff As Boolean = False
    Dim height As Integer = 0
    Dim aminate As Integer = 0

#Region " Initialize "
    Sub New()
        Name = "TakingOff"
        State = ScreenState.Active
        For i = 0 To ground.Length - 1
            ground(i) = GetRandom(0, 6)
        Next
        For i = 0 To stars.Length - 1
            stars(i) = New Vector4(GetRandom(0, 1280), GetRandom(0, 720), GetRandom(1, 4), GetRandom(1, 5))
        Next
    End Sub
#End Region

#Region " Input "
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) Then takenoff = True
    End Sub
#End Region

#Region " Update "
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' AniTime keeps accumulating before launch, so the first step fires on the update right
        ' after Enter; at most one step happens per update, however much time passed.
        If AniTime > 5 And takenoff = True Then
            AniTime = 0
            height += 1
            aminate += 1
            If aminate > 7 Then aminate = 0
            If height > 1000 Then
                ScreenManager.UnloadScreen("TakingOff")
                ScreenManager.AddScreen(New SunSS)
            End If
        End If
    End Sub
#End Region

#Region " Draw "
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.BackToFront, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For i = 0 To stars.Length - 1
            ' Z is both the square's size and its drift rate: at height 1000 a star with Z 3 has
            ' moved 300 pixels down, less the fixed 100 offset.
            SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(stars(i).X), CInt(stars(i).Y + height * stars(i).Z / 10 - 100), CInt(stars(i).Z), CInt(stars(i).Z)), Color.White)
        Next

        ' Color clamps each channel to 0-255, so the sky stays unchanged until height 146; at
        ' height 500 it is green 0, blue 200, alpha 150.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 400 - height, 700 - height, 650 - height))
        If takenoff = True Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(627, 620, 26, 78), New Rectangle(207, 96, 13, 39), Color.White)
            ' The second flame frame shows on 3 of the 8 aminate steps (5, 6 and 7).
            If aminate > 4 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(627, 620, 26, 78), New Rectangle(207, 135, 13, 39), Color.White)
            End If
        Else
            SpriteBatch.Draw(Textures.SS, New Rectangle(629, 620, 22, 60), New Rectangle(208, 96, 11, 30), Color.White)
        End If
        For i = 0 To ground.Length - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(i * 4, 680 + height + ground(i), 4, 200), Color.Lime)
        Next
        SpriteBatch.Draw(Textures.Null, New Rectangle(620, 680 + height, 66, 10), Color.Gray)
        SpriteBatch.Draw(Textures.SS, New Rectangle(651, 620 + height, 26, 60), New Rectangle(189, 96, 13, 29), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(100, CInt(20 + height / 100), 60, 60), New Rectangle(32, 30, 31, 31), Color.Yellow)
        SpriteBatch.End()

    End Sub
#End Region


End Class
End Namespace

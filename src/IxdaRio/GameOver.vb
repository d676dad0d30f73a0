' Shows a game-over fade, then applies a penalty chosen by Difficulty. The constructor plays the
' sound and stops the music tracks, Update raises fade on a timer, and Draw uses fade as the alpha
' of a black overlay and red text. After 301 steps, Update removes the other screens, applies the
' penalty and unloads itself.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class GameOver : Inherits BaseScreen

    Dim AniTime As Double = 0
    Dim fade As Integer = 0
    Public Sub New()
        Name = "Game Over"
        State = ScreenState.Active
        ' Every music track listed is stopped so only the game-over sound plays.
        Sounds.GameOver.Play(PlayerSettings.Sounds / 100, 0, 0)
        MusicKeeper.Abandoned.Stop()
        MusicKeeper.Boss1.Stop()
        MusicKeeper.Credits.Stop()
        MusicKeeper.Exploring.Stop()
        MusicKeeper.Fight.Stop()
        MusicKeeper.Mainmenu.Stop()
        MusicKeeper.SkiaKing.Stop()
        MusicKeeper.SS.Stop()
        MusicKeeper.Trade.Stop()
    End Sub

    Public Overrides Sub HandleInput()

    End Sub

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' fade rises by one per tick over 20 ms and passes 300 after 301 ticks.
        If AniTime > 20 Then
            AniTime = 0
            fade += 1
            If fade > 300 Then
                ' Passing its own Name keeps this screen alive until the UnloadScreen below.
                ScreenManager.KillAll("Game Over")
                ' Difficulty 0 returns to TC_Main, 1 clears money, 2 clears money and resets the
                ' inventory to 301 empty slots, and 3 calls Reset and Nuke and opens the title and
                ' main menu; other values only unload.
                Select Case Difficulty
                    Case 0
                        ScreenManager.AddScreen(New TC_Main)
                    Case 1
                        Moneys = 0
                    Case 2
                        Moneys = 0
                        ReDim Inventory(300)
                    Case 3
                        Reset()
                        Nuke()
                        ScreenManager.AddScreen(New TitleScreen)
                        ScreenManager.AddScreen(New MainMenu)
                End Select
                ScreenManager.UnloadScreen("Game Over")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The black overlay's alpha grows over the white fill, so the screen darkens while the
        ' text appears.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, fade))
        SpriteBatch.DrawString(Arial_16, "Game Over!", New Vector2(430, 300), New Color(255, 0, 0, fade), 0, New Vector2(0, 0), 5, SpriteEffects.None, 0)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

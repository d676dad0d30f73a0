' Shows the game-over fade, then applies the difficulty penalty before sending the player back to
' play or to the title. The constructor plays the game-over sound, stops every listed music track,
' clears the tutorial fighting flag and refills HP. Update raises fade once per step of over 20
' ms, and Draw uses fade as the alpha of a black overlay and red text. After 301 steps the screen
' calls KillAll, adds screens chosen by PlayerSettings.Difficulty and unloads itself.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class GameOver
    Inherits BaseScreen
    Private AniTime As Double = 0
    Private fade As Integer = 0
    Public Sub New()
        Me.Name = "Game Over"
        Me.State = ScreenState.Active
        ' Volume is the setting divided by 100, so a setting of 100 plays at full volume.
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
        Tutorial.fighting = False
        ' HP is restored here, so every difficulty branch below starts from full health.
        Stellaxy2.PlayerSettings.HP = Stellaxy2.PlayerSettings.HPmax

    End Sub
    Public Overrides Sub HandleInput()

    End Sub
    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 20 Then
            AniTime = 0

            fade += 1
            ' fade first exceeds 300 at 301, so the switch comes after at least 301 steps of over
            ' 20 ms each, just over six seconds.
            If fade > 300 Then
                ScreenManager.KillAll("Game Over")
                Tutorial.fighting = False
                ' 0 only reopens trade. 1 clears money. 2 also empties the inventory to 301 blank
                ' slots; both then reopen trade too. 3 resets the player, deletes the save and
                ' returns to the title. Other values add no screen here.
                Select Case PlayerSettings.Difficulty
                    Case 0

                        ScreenManager.AddScreen(New TC_Main)

                    Case 1
                        PlayerSettings.Moneys = 0
                        ScreenManager.AddScreen(New TC_Main)
                    Case 2
                        PlayerSettings.Moneys = 0
                        For Each it In PlayerSettings.Inventory : it.Name = "" : it.value = 0 : Next
                        ScreenManager.AddScreen(New TC_Main)
                    Case 3


                        PlayerSettings.Reset(True)
                        Save.Nuke()

                        ScreenManager.AddScreen(New TitleScreen)
                        ScreenManager.AddScreen(New MainMenu)

                End Select
                ' Unloads by "Game Over", matching Me.Name, after the follow-up screens have been
                ' added.
                ScreenManager.UnloadScreen("Game Over")

            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                 SamplerState.PointClamp, DepthStencilState.Default, _
                                 RasterizerState.CullNone, Nothing, Nothing)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.White)
        ' XNA's integer Color constructor clamps to 255, so the overlay is opaque once fade passes
        ' 255 and stays so for the last 45 steps.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, fade))
        ' A scale of 5 enlarges the Arial_16 text, whose alpha follows the same fade as the
        ' overlay.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Game Over!", New Vector2(430, 300), New Color(255, 0, 0, fade), 0, New Vector2(0, 0), 5, SpriteEffects.None, 0)


        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

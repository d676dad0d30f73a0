' Plays a short cutscene screen. Explosion sprites flicker over a scaled-up sprite at the top
' while the ship slides down from the top of the screen. Update advances the scene in fixed steps,
' re-rolling each explosion's frame and sometimes its position. When the ship passes Y 1050, it
' sets story progress to 999, plays MusicKeeper.SS at a lowered pitch, adds Galaxy_View and
' unloads itself by name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class FSboom
    Inherits BaseScreen
    Private AniTime As Double = 0
    Private pos As Vector2 = New Vector2(640, 0)
    Private Explode As Integer = 200
    ''' <summary>
    ''' VB arrays take an upper bound, so this holds 51 entries, indices 0 to 50.
    ''' </summary>
    Private Explosions(50) As Explodies
    Public Sub New()
        Name = "FSboom"
        State = ScreenState.Active
        For i = 0 To Explosions.Length - 1
            Explosions(i) = New Explodies
            ' Positions are local to the 440x208 area drawn at the top; Draw adds that area's
            ' screen offset.
            Explosions(i).Pos = New Vector2(RNG.Free(0, 440), RNG.Free(0, 208))
            Explosions(i).State = RNG.Free(0, 2)
        Next
    End Sub
    Public Overrides Sub HandleInput()

    End Sub

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' A step runs only after more than 2 ms have built up, and AniTime resets to 0. So at most
        ' one step runs per Update and leftover time is dropped.
        If AniTime > 2 Then
            AniTime = 0
            ' Starting at Y 0 and moving 2 per step, the ship first passes 1050 on step 526, at Y
            ' 1052.
            pos.Y += 2
            For i = 0 To Explosions.Length - 1
                Explosions(i).State = RNG.Free(0, 2)
                ' An explosion whose new state is 2 also jumps to a fresh random spot inside the
                ' 440x208 area.
                If Explosions(i).State = 2 Then Explosions(i).Pos = New Vector2(RNG.Free(0, 440), RNG.Free(0, 208))
            Next
            If pos.Y > 1050 Then
                PlayerSettings.StoryProg = 999
                MusicKeeper.SS.Pitch = -0.4F
                MusicKeeper.SS.Play()
                ScreenManager.AddScreen(New Galaxy_View())
                ' The name must match the Name set in the constructor for this screen to be
                ' removed.
                ScreenManager.UnloadScreen("FSboom")

            End If


        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Constants.Starfield, New Rectangle(0, 0, 1280, 720), Color.White)


        '----------- Start of the FS -------------
        If pos.Y > 200 Then SpriteBatch.Draw(PCInfo.Ship, New Rectangle(pos.X, pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, 0, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.FlipVertically, 0)
        ' The 55x26 source is scaled 8 times to 440x208 and centred horizontally 10 pixels from
        ' the top; explosion offsets use the same base.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220, 10, 440, 208), New Rectangle(670, 108, 55, 26), Color.White)
        For i = 0 To Explosions.Length - 1
            Select Case Explosions(i).State
                Case 0
                    ' Each frame size uses an origin of half its size, so every explosion is
                    ' centred on its position whatever its frame.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0)
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0)
            End Select

        Next

        '----------- End of the FS -------------

        SpriteBatch.End()
    End Sub

End Class
End Namespace

' Shows a loading screen over the title starfield: a yellow bar and a row of up to ten icons cut
' from the shared sprite sheet. The icons are revealed two at a time as Update advances a counter
' that Draw reads.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Loading
    Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Index of the last icon Draw shows. It starts at 1 and Update raises it by 2 while it is
    ''' below 9, so it runs 1, 3, 5, 7, 9 and all ten icons (0 to 9) are visible after four updates.
    ''' </summary>
    Dim pts As Integer = 1

    Sub New()
        Name = "Loading"
        State = ScreenState.Active
    End Sub

    Public Overrides Sub HandleInput()
    End Sub

    Public Overrides Sub Update()


        If pts < 9 Then pts += 2


    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default,
                     RasterizerState.CullNone)

        SpriteBatch.Draw(TitleScreen.starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        ' Stretches a 32 by 5 source strip to 320 by 50, centred by starting 160 pixels left of
        ' the middle of the screen.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 160, 290, 320, 50),
                         New Rectangle(272, 903, 32, 5), Color.Yellow)

        ' Icons sit 90 pixels apart, starting 420 left of centre. The wider or taller icons at 6,
        ' 7 and 8 shift by half their extra size so every icon shares the same centre; e.g. the
        ' 81-wide icon starts at -447, which is (81 - 27) / 2 = 27 left of -420.
        For j = 0 To pts Step 1


            If j = 0 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
                         New Rectangle(886, 733, 27, 27), Color.White)

            If j = 1 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
                   New Rectangle(914, 733, 27, 27), Color.White)

            If j = 2 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
               New Rectangle(942, 733, 27, 27), Color.White)

            If j = 3 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
               New Rectangle(970, 733, 27, 27), Color.White)

            If j = 4 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
               New Rectangle(998, 733, 27, 27), Color.White)

            If j = 5 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
               New Rectangle(1026, 733, 27, 27), Color.White)

            If j = 6 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 447 + 90 * j, 350, 81, 27),
               New Rectangle(1054, 733, 81, 27), Color.White)

            If j = 7 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 344, 27, 39),
               New Rectangle(1136, 728, 27, 39), Color.White)

            If j = 8 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 426 + 90 * j, 350, 39, 27),
               New Rectangle(1164, 733, 39, 27), Color.White)

            If j = 9 Then SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 420 + 90 * j, 350, 27, 27),
               New Rectangle(1204, 733, 27, 27), Color.White)
        Next

        SpriteBatch.End()

    End Sub
End Class
End Namespace

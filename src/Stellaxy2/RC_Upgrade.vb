' Runs an upgrade screen with a list in the left panel that scrolls under up and down, a sprite
' turning on the right, and Escape back to TC_Main with TC_Main.entering set to -1. Here push
' offsets every row's Y, so the list itself moves rather than the highlight.
Imports System.Math
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class RC_Upgrade : Inherits BaseScreen
    Dim rotation As Single = 0
    Dim AniTime As Double = 0
    Private Entries As New List(Of MenuEntry)()
    Dim entering As Integer = 0
    Dim push As Integer = 0
    Public Sub New()
        With Me
            .Name = "RC_Upgrade"
            .State = ScreenState.Active
        End With
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim e As New MenuEntry()

        With e
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(e)
    End Sub
    Public Overrides Sub HandleInput()
        If (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) Then

        End If
        If (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) Then

        End If
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then : push += 31 : End If
        ' The bound is 31 times one less than the entry count; with no entries it is 31, so push
        ' never leaves 0.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > 31 * -(Entries.Count - 1) Then : push -= 31 : End If


        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.AddScreen(New TC_Main)
            TC_Main.entering = -1
            ScreenManager.UnloadScreen("RC_Upgrade")
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.01
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 640, 720), New Color(150, 150, 150))
        SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 640, 720), New Color(57, 70, 191))
        For i = 0 To Entries.Count - 1
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, (i * 31) + push, 640, 30), Color.White)
            ' Only the row whose top sits at Y 0 is highlighted; at push -62 that is row 2, and
            ' rows above it are drawn at negative Y, off-screen.
            If (i * 31) + push = 0 Then SpriteBatch.Draw(Textures.Null, New Rectangle(0, (i * 31) + push, 640, 30), New Color(0, 0, 255, 50))
            SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(0, (i * 31) + push), Color.Black)
        Next

        ' These panels are drawn after the list, so rows lower than Y 520 are covered.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 640, 300), New Color(221, 221, 221))
        SpriteBatch.Draw(Textures.Null, New Rectangle(640, 520, 640, 300), New Color(221, 221, 221))

        ' The origin at the centre of the 21 by 18 source makes the sprite spin about its middle
        ' at 960, 260; rotation grows 0.01 per tick.
        SpriteBatch.Draw(Textures.SS, New Rectangle(960, 260, 210, 180), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(21 / 2, 18 / 2), SpriteEffects.None, 0)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 1), Color.Black)
        SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 1, 720), Color.Black)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

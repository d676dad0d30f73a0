' Runs an upgrade screen with a scrolling list on the left and a slowly rotating sprite on the
' right. Up and Down move push in steps of 31, and Draw offsets every row by push so the selected
' row sits highlighted at the top. The constructor adds no rows, so the list stays empty unless
' AddEntry is called. Escape returns to TC_Main with its entering set to -1.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class RC_Upgrade
    Inherits BaseScreen

    Dim AniTime As Double = 0

    Dim rotation As Single = 0

    Private Entries As New List(Of MenuEntry)
    Sub New()
        Name = "RC_Upgrade"
        State = ScreenState.Active
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim Entry As New MenuEntry
        With Entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(Entry)
    End Sub

    Dim entering As Integer = 0

    Dim push As Integer = 0

    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
        End If
        If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
        End If


        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then
            push += 31
        End If
        ' With Count rows the lowest push is -31 * (Count - 1). With no rows the bound works out
        ' to 31, so push stays 0.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > 31 * ((Entries.Count - 1) * -1) Then
            push -= 31
        End If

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
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 640, 720), New Color(150, 150, 150))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 640, 720), New Color(57, 70, 191))

        For i = 0 To Entries.Count - 1
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (i * 31) + push, 640, 30), Color.White)
            ' Rows are drawn at 31i + push, so only the selected row lands at Y 0: push -62 puts
            ' row 2 there.
            If (i * 31) + push = 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (i * 31) + push, 640, 30), New Color(0, 0, 255, 50))
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(0, (i * 31) + push), Color.Black)
        Next

        ' The lower panels are drawn after the list and cover any rows below Y 520.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 640, 300), New Color(221, 221, 221))

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 520, 640, 300), New Color(221, 221, 221))

        ' A 21 x 18 cell scaled tenfold and turned about its centre (10.5, 9) by rotation, which
        ' Update raises by 0.01 per tick.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(960, 260, 210, 180), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 1), Color.Black)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 1, 720), Color.Black)

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

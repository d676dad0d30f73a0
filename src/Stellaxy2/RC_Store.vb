' Runs an ore trading screen: the left half lists each ore with buy price, sell price and amount
' held, and the right half draws a still starfield behind slowly spinning rings. The selected row
' is kept in push as zero or a negative multiple of 31, and Abs(push / 31) gives the one index
' used for Entries, DataBase.OresINDEX and PlayerSettings.Ores alike. Right buys one unit of the
' selected ore, left sells one, up and down move the selection, and Escape hands control back to
' TC_Main.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class RC_Store : Inherits BaseScreen
    Dim rotation As Single = 0
    Dim AniTime As Double = 0
    Private Entries As New List(Of MenuEntry)()
    Dim entering As Integer = 0
    Dim can As Boolean = True
    Dim push As Integer = 0
    Public Sub New()
        With Me
            .Name = "RC_Store"
            .State = ScreenState.Active
            ' Stops one short of the last index, so the final OresINDEX element never gets a row;
            ' Draw uses the same bound, keeping Entries(I) aligned with OresINDEX(I). An empty
            ' array adds nothing.
            For i = 0 To DataBase.OresINDEX.Length - 2 Step 1
                AddEntry(DataBase.OresINDEX(i).Name, True)
            Next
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
            ' Buying needs funds of at least Value; push -62 selects index 2, and push / 31 is
            ' exact because push only moves in steps of 31.
            If DataBase.OresINDEX(Math.Abs(push / 31)).Value <= PlayerSettings.Moneys Then
                PlayerSettings.Moneys -= DataBase.OresINDEX(Math.Abs(push / 31)).Value
                PlayerSettings.Ores(Math.Abs(push / 31)) += 1
            End If
        End If
        If (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) Then
            If PlayerSettings.Ores(Math.Abs(push / 31)) > 0 Then
                ' A sale credits SValue, the sell price shown in the list.
                PlayerSettings.Moneys += DataBase.OresINDEX(Math.Abs(push / 31)).SValue
                PlayerSettings.Ores(Math.Abs(push / 31)) -= 1
            End If
        End If
        ' push 0 is the top row, and each step up adds 31 without passing 0.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then : push += 31 : End If
        ' The lowest reachable row is Entries.Count - 1. With 10 entries, selection stops at row
        ' 9.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > 31 * -(Entries.Count - 1) Then : push -= 31 : End If


        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.AddScreen(New TC_Main)
            ' TC_Main.entering is set after the new screen is added, then this screen unloads
            ' itself by its constructor name.
            TC_Main.entering = -2
            ScreenManager.UnloadScreen("RC_Store")
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' At most one step per call, turning the rings 0.025 radians.
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.025
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)

        ' The fixed seed regenerates the same 101 star positions every frame, so the starfield
        ' stays still; Next excludes its upper bound, keeping stars within X 540 to 1279 and Y 0
        ' to 719.
        Dim rand As New Random(700)

        SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 740, 720), Color.Black)
        For i = 0 To 100
            SpriteBatch.Draw(Textures.Null, New Rectangle(rand.Next(540, 1280), rand.Next(0, 720), 1, 1), Color.White)
        Next

        For i = 1 To 7 Step 1
            ' Seven rings share the centre 800, 360 with the origin at the middle of the 57-pixel
            ' source; each ring is 10 pixels larger and 40 grey levels lighter than the last and
            ' turns at rotation / i, so ring 7 is 460 wide, grey 240, and spins at a seventh of
            ' ring 1's speed.
            SpriteBatch.Draw(Textures.SS, New Rectangle(800, 360, 400 + ((i - 1) * 10), 400 + ((i - 1) * 10)), New Rectangle(129, 428, 57, 57), New Color(0 + ((i - 1) * 40), 0 + ((i - 1) * 40), 0 + ((i - 1) * 40)), rotation / i, New Vector2(28.5, 28.5), SpriteEffects.None, 0)
        Next
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 720), New Color(150, 150, 150))
        For I = 0 To DataBase.OresINDEX.Length - 2
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, (I * 31) + 30, 540, 30), Color.White)
            SpriteBatch.DrawString(Fonts.Arial_16, Entries(I).Text, New Vector2(2, (I * 31) + 5 + 30), Color.Black)
            Dim strbuy As String = Math.Round(DataBase.OresINDEX(I).Value, 2).ToString("0.00")
            Dim strsell As String = Math.Round(DataBase.OresINDEX(I).SValue, 2).ToString("0.00")
            Dim sizeorres As Integer = 0
            ' -push + 30 equals I * 31 + 30 for the selected row, so the translucent blue bar
            ' lands exactly on it.
            If I = Math.Abs(push / 31) Then SpriteBatch.Draw(Textures.Null, New Rectangle(0, -push + 30, 540, 30), New Color(0, 0, 255, 50))
            If sizeorres = 0 Then
                ' Prices are right-aligned by the width of the number alone, so the numbers' right
                ' edges line up and "$" adds the same offset on every row. Green means affordable
                ' for buy and in stock for sell, red otherwise.
                If DataBase.OresINDEX(I).Value <= PlayerSettings.Moneys Then SpriteBatch.DrawString(Fonts.Arial_14, "$" & strbuy, New Vector2(200 - Fonts.Arial_14.MeasureString(strbuy).X, (I * 31) + 5 + 30), Color.Green)
                If Not DataBase.OresINDEX(I).Value <= PlayerSettings.Moneys Then SpriteBatch.DrawString(Fonts.Arial_14, "$" & strbuy, New Vector2(200 - Fonts.Arial_14.MeasureString(strbuy).X, (I * 31) + 5 + 30), Color.Red)
                If PlayerSettings.Ores(I) > 0 Then SpriteBatch.DrawString(Fonts.Arial_14, "$" & strsell, New Vector2(490 - Fonts.Arial_14.MeasureString(strsell).X, (I * 31) + 5 + 30), Color.Green)
                If PlayerSettings.Ores(I) <= 0 Then SpriteBatch.DrawString(Fonts.Arial_14, "$" & strsell, New Vector2(490 - Fonts.Arial_14.MeasureString(strsell).X, (I * 31) + 5 + 30), Color.Red)
                SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.Ores(I), New Vector2(320, (I * 31) + 5 + 30), Color.Black)
            Else
                If DataBase.OresINDEX(I).Value <= PlayerSettings.Moneys Then SpriteBatch.DrawString(Fonts.Arial_16, "$" & strbuy, New Vector2(200 - Fonts.Arial_16.MeasureString(strbuy).X, (I * 31) + 5 + 30), Color.Green)
                If Not DataBase.OresINDEX(I).Value <= PlayerSettings.Moneys Then SpriteBatch.DrawString(Fonts.Arial_16, "$" & strbuy, New Vector2(200 - Fonts.Arial_16.MeasureString(strbuy).X, (I * 31) + 5 + 30), Color.Red)
                If PlayerSettings.Ores(I) > 0 Then SpriteBatch.DrawString(Fonts.Arial_16, "$" & strsell, New Vector2(490 - Fonts.Arial_16.MeasureString(strsell).X, (I * 31) + 5 + 30), Color.Green)
                If PlayerSettings.Ores(I) <= 0 Then SpriteBatch.DrawString(Fonts.Arial_16, "$" & strsell, New Vector2(490 - Fonts.Arial_16.MeasureString(strsell).X, (I * 31) + 5 + 30), Color.Red)
                SpriteBatch.DrawString(Fonts.Arial_16, PlayerSettings.Ores(I), New Vector2(320, (I * 31) + 5 + 30), Color.Black)
            End If



        Next

        ' Drawn after the rows, this header bar covers the top 29 pixels under the funds and
        ' column titles.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 29), Color.White)
        SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & PlayerSettings.Moneys.ToString("0.00"), New Vector2(1, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "Buy", New Vector2(200 - Fonts.Arial_14.MeasureString("Buy").X, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "Sell", New Vector2(490 - Fonts.Arial_14.MeasureString("Sell").X, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "On Ship", New Vector2(300, 5), Color.Black)

        SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 1, 720), Color.Black)

        SpriteBatch.End()
    End Sub
End Class
End Namespace

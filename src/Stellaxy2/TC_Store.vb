' Runs a trading screen where the player buys ores at each ore's Value and sells them at its
' SValue, changing PlayerSettings.Moneys and the per-ore counts in PlayerSettings.Ores. The
' constructor makes one entry per DataBase.OresINDEX element except the last. Draw and HandleInput
' use one index for the entry, the ore record and the player's count. The selection is kept as a
' pixel offset, push, which HandleInput moves in 31-pixel steps. Draw uses push to find and
' highlight the selected row, and Escape returns to TC_Main.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class TC_Store : Inherits BaseScreen

    Dim AniTime As Double = 0
    Dim Entries As New List(Of MenuEntry)
    Dim entering As Integer = 0
    Dim can As Boolean = True
    ''' <summary>
    ''' Zero or a negative multiple of 31; the selected index is its absolute value over 31, e.g.
    ''' -62 selects row 2.
    ''' </summary>
    Dim push As Integer = 0

#Region "Setup"
    Sub New()
        Name = "TC_Store"
        State = ScreenState.Active
        ' Stops at Length - 2, so the final OresINDEX element never gets an entry.
        For i = 0 To DataBase.OresINDEX.Length - 2
            AddEntry(DataBase.OresINDEX(i).Name, True)
        Next
    End Sub
    Dim rotation As Single = 0
    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)

        Dim Me1 As New MenuEntry
        With Me1
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(Me1)

    End Sub
#End Region


    Public Overrides Sub HandleInput()

        ' Enter buys one unit, ten with RightShift held, or with RightControl as many as funds
        ' allow; each cost is rounded to cents before it is taken from Moneys.
        If Input.KeyPressed(Keys.Enter) Then
            If Input.KeyDown(Keys.RightShift) Then
                If DataBase.OresINDEX(Math.Abs(push / 31)).Value * 10 <= PlayerSettings.Moneys Then
                    PlayerSettings.Moneys -= Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).Value * 10, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) += 10
                End If
            ElseIf Input.KeyDown(Keys.RightControl) Then
                ' Int truncates to the most whole units affordable, e.g. $25 at $4 each gives 6
                ' units costing $24; with too little money it is 0 and nothing changes.
                Dim num As Integer = Int(PlayerSettings.Moneys / DataBase.OresINDEX(Math.Abs(push / 31)).Value)
                PlayerSettings.Ores(Math.Abs(push / 31)) += num
                PlayerSettings.Moneys -= Math.Round((DataBase.OresINDEX(Math.Abs(push / 31)).Value * num), 2)
            Else
                If DataBase.OresINDEX(Math.Abs(push / 31)).Value <= PlayerSettings.Moneys Then
                    PlayerSettings.Moneys -= Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).Value, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) += 1
                End If
            End If
        End If
        ' Backspace sells at SValue: one unit if any are held, ten if at least ten are held, or
        ' with RightControl the whole stock.
        If Input.KeyPressed(Keys.Back) Then
            If Input.KeyDown(Keys.RightShift) Then
                If PlayerSettings.Ores(Math.Abs(push / 31)) > 9 Then
                    PlayerSettings.Moneys += Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).SValue * 10, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) -= 10
                End If
            ElseIf Input.KeyDown(Keys.RightControl) Then
                PlayerSettings.Moneys += Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).SValue * PlayerSettings.Ores(Math.Abs(push / 31)), 2)
                PlayerSettings.Ores(Math.Abs(push / 31)) = 0
            Else
                If PlayerSettings.Ores(Math.Abs(push / 31)) > 0 Then
                    PlayerSettings.Moneys += Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).SValue, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) -= 1
                End If
            End If
        End If

        ' Up stops at the first row and Down at the last; there is no wrap-around.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then push += 31
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > 31 * -(Entries.Count - 1) Then push -= 31

        If Input.KeyPressed(Keys.Escape) Then
            ' Unloading is by the same Name the constructor assigned.
            ScreenManager.AddScreen(New TC_Main)
            TC_Main.entering = -2
            ScreenManager.UnloadScreen("TC_Store")
        End If
    End Sub

    Public Overrides Sub Update()

        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Every update whose accumulated time passes 2 ms adds exactly 0.025, so the spin rate
        ' follows the update rate.
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.025
        End If

    End Sub

    Public Overrides Sub Draw()

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' A fixed seed gives the same 101 star positions every frame, so the starfield stays still
        ' though it is regenerated on each draw.
        Dim Rand As New Random(700)
        SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 740, 720), Color.Black)
        For i = 0 To 100
            SpriteBatch.Draw(Textures.Null, New Rectangle(Rand.Next(540, 1280), Rand.Next(0, 720), 1, 1), Color.White)
        Next
        ' Seven copies of one 57x57 region of Textures.SS, centred on (800, 360), each 10 pixels
        ' larger and lighter than the last. Dividing rotation by i makes the first turn fastest
        ' and the seventh at a seventh of that.
        For i = 1 To 7
            SpriteBatch.Draw(Textures.SS, New Rectangle(800, 360, 400 + (i - 1) * 10, 400 + (i - 1) * 10), New Rectangle(129, 428, 57, 57), New Color((i - 1) * 40, (i - 1) * 40, (i - 1) * 40), rotation / i, New Vector2(28.5, 28.5), SpriteEffects.None, 0)
        Next

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 720), New Color(150, 150, 150))

        ' Rows start at y 30 below the header and repeat every 31 pixels, the same step as push,
        ' so -push + 30 is the selected row's top.
        For i = 0 To DataBase.OresINDEX.Length - 2
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + 30, 540, 30), Color.White)
            SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(2, i * 31 + 5 + 30), Color.Black)

            ' Prices are rounded to two decimals, matching what HandleInput charges and credits.
            Dim Buy As String = (Math.Round(DataBase.OresINDEX(i).Value, 2)).ToString("0.00")
            Dim Sell As String = (Math.Round(DataBase.OresINDEX(i).SValue, 2)).ToString("0.00")

            Dim small As Integer = 0
            If (i = Math.Abs(push / 31)) Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, -push + 30, 540, 30), New Color(0, 0, 255, 50))
            End If

            If small = 0 Then
                ' Buy turns green when one unit is affordable; Sell turns green when at least one
                ' unit is held.
                If DataBase.OresINDEX(i).Value <= PlayerSettings.Moneys Then
                    ' The x subtracts only the number's width, so the prices' right edges line up
                    ' across rows whatever their length.
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & Buy, New Vector2(200 - (Fonts.Arial_14.MeasureString(Buy)).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & Buy, New Vector2(200 - (Fonts.Arial_14.MeasureString(Buy)).X, i * 31 + 5 + 30), Color.Red)
                End If
                If PlayerSettings.Ores(i) > 0 Then
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & Sell, New Vector2(490 - (Fonts.Arial_14.MeasureString(Sell)).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & Sell, New Vector2(490 - (Fonts.Arial_14.MeasureString(Sell)).X, i * 31 + 5 + 30), Color.Red)
                End If
                SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.Ores(i), New Vector2(320, i * 31 + 5 + 30), Color.Black)
            Else
                If DataBase.OresINDEX(i).Value <= PlayerSettings.Moneys Then
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & Buy, New Vector2(200 - (Fonts.Arial_16.MeasureString(Buy)).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & Buy, New Vector2(200 - (Fonts.Arial_16.MeasureString(Buy)).X, i * 31 + 5 + 30), Color.Red)
                End If
                If PlayerSettings.Ores(i) > 0 Then
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & Sell, New Vector2(490 - (Fonts.Arial_16.MeasureString(Sell)).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & Sell, New Vector2(490 - (Fonts.Arial_16.MeasureString(Sell)).X, i * 31 + 5 + 30), Color.Red)
                End If
                SpriteBatch.DrawString(Fonts.Arial_16, PlayerSettings.Ores(i), New Vector2(320, i * 31 + 5 + 30), Color.Black)
            End If
        Next

        ' The header is drawn after the rows and covers y 0 to 28 with the funds and column
        ' labels.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 29), Color.White)
        SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & PlayerSettings.Moneys.ToString("0.00"), New Vector2(1, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "Buy", New Vector2(200 - (Fonts.Arial_14.MeasureString("Buy")).X, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "Sell", New Vector2(490 - (Fonts.Arial_14.MeasureString("Sell")).X, 5), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_16, "On Ship", New Vector2(300, 5), Color.Black)

        ' One-pixel black line between the list and the starfield panel.
        SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 1, 720), Color.Black)

        SpriteBatch.End()

    End Sub

End Class
End Namespace

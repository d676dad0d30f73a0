' Runs the ore trading screen: one row per ore from DataBase.OresINDEX, showing the buy price, the
' quantity held from PlayerSettings.Ores and the sell price. The selected row is kept in push, a
' pixel offset that is zero or a negative multiple of 31, and every handler turns it back into an
' ore index with Math.Abs(push / 31). HandleInput buys with Enter at Value and sells with
' Backspace at SValue, with Right Shift and Right Control changing the quantity, and Escape
' returns to TC_Main. Draw renders the table on the left and a rotating layered sprite over a star
' field on the right.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class TC_Store
    Inherits BaseScreen

    Dim AniTime As Double = 0

    Dim Entries As New List(Of MenuEntry)
    Dim entering As Integer = 0
    Dim can As Boolean = True
    ''' <summary>
    ''' Selected row as a negative pixel offset: 0 is the first row, -31 the second, and so on.
    ''' </summary>
    Dim push As Integer = 0

    Public Overrides Sub HandleInput()

        ' Enter buys: Right Shift buys 10 if the whole batch is affordable, Right Control buys as
        ' many as funds allow, otherwise it buys one.
        If Input.KeyPressed(Keys.Enter) Then
            If Input.KeyDown(Keys.RightShift) Then
                ' The ore index comes from the offset; for example push -62 gives index 2.
                If DataBase.OresINDEX(Math.Abs(push / 31)).Value * 10 <= PlayerSettings.Moneys Then
                    PlayerSettings.Moneys -= Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).Value * 10, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) += 10
                End If
            ElseIf Input.KeyDown(Keys.RightControl) Then
                ' Int floors funds divided by price; for example funds 100 at price 30 gives 3
                ' units, costing 90 and leaving 10.
                Dim e As Integer = Int(PlayerSettings.Moneys / (DataBase.OresINDEX(Math.Abs(push / 31)).Value))
                PlayerSettings.Ores(Math.Abs(push / 31)) += e
                PlayerSettings.Moneys -= Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).Value * e, 2)
            Else
                If DataBase.OresINDEX(Math.Abs(push / 31)).Value <= PlayerSettings.Moneys Then
                    PlayerSettings.Moneys -= Math.Round(DataBase.OresINDEX(Math.Abs(push / 31)).Value, 2)
                    PlayerSettings.Ores(Math.Abs(push / 31)) += 1
                End If
            End If
        End If
        ' Backspace sells at SValue: Right Shift sells 10 when at least 10 are held, Right Control
        ' sells the whole stock (adding nothing when none are held), otherwise it sells one if any
        ' are held.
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

        ' Up moves the offset toward 0 and stops at the first row without wrapping.
        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then
            push += 31
        End If

        ' Down stops at the last row, offset -31 * (Count - 1); with 5 entries that is -124.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > (31 * -(Entries.Count - 1)) Then
            push -= 31
        End If

        ' Returns to TC_Main, setting its shared entering value, then unloads this screen by the
        ' name set in the constructor.
        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.AddScreen(New TC_Main)
            TC_Main.entering = -2
            ScreenManager.UnloadScreen("TC_Store")
        End If

    End Sub

    Sub New()
        MyBase.New()

        Name = "TC_Store"
        State = ScreenState.Active

        ' The loop stops at Length - 2, so the last element of OresINDEX gets no row; Draw uses
        ' the same bound, which keeps Entries(i) in range.
        For i = 0 To DataBase.OresINDEX.Length - 2
            AddEntry(DataBase.OresINDEX(i).Name, True)
        Next
    End Sub

    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()

        With entry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(entry)
    End Sub

    Dim rotation As Single = 0

    Overrides Sub Update()

        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        ' Same timing as the repair screen, but turning 0.025 radians per step.
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.025
        End If

    End Sub

    Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' The fixed seed gives the same 101 star positions on every frame, so the stars stay
        ' still.
        Dim rng As New System.Random(700)

        SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 740, 720), Color.Black)
        For i = 0 To 100
            SpriteBatch.Draw(Textures.Null, New Rectangle(rng.Next(540, 1280), rng.Next(0, 720), 1, 1), Color.White)
        Next
        ' Seven copies of a 57 by 57 sprite centred at (800, 360), each 10 px larger and lighter
        ' grey (0 up to 240), turning at rotation / i2 so the larger layers turn more slowly.
        For i2 = 1 To 7
            SpriteBatch.Draw(Textures.SS, New Rectangle(800, 360, 400 + (i2 - 1) * 10, 400 + (i2 - 1) * 10), New Rectangle(129, 428, 57, 57), New Color((i2 - 1) * 40, (i2 - 1) * 40, (i2 - 1) * 40), rotation / i2, New Vector2(57 / 2, 57 / 2), SpriteEffects.None, 0)
        Next

        ' The grey left panel covers x 0 to 539, up to the black right panel.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 720), New Color(150, 150, 150))

        For i = 0 To DataBase.OresINDEX.Length - 2
            ' Row i starts at y = i * 31 + 30, leaving y 0 to 29 for the header strip.
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + 30, 540, 30), Color.White)
            SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(2, i * 31 + 5 + 30), Color.Black)

            Dim stext As String = Math.Round(DataBase.OresINDEX(i).Value, 2).ToString("0.00")
            Dim ssetext As String = Math.Round(DataBase.OresINDEX(i).SValue, 2).ToString("0.00")

            Dim uhm As Integer = 0
            ' The highlight's y, -push + 30, equals i * 31 + 30 for the selected row.
            If i = Math.Abs(push / 31) Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0 - push + 30, 540, 30), New Color(0, 0, 255, 50))
            End If

            If uhm = 0 Then
                ' The buy price shows green when one unit is affordable; the sell price shows
                ' green when at least one unit is held.
                If DataBase.OresINDEX(i).Value <= PlayerSettings.Moneys Then
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & stext, New Vector2(200 - Fonts.Arial_14.MeasureString(stext).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & stext, New Vector2(200 - Fonts.Arial_14.MeasureString(stext).X, i * 31 + 5 + 30), Color.Red)
                End If
                If PlayerSettings.Ores(i) > 0 Then
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & ssetext, New Vector2(490 - Fonts.Arial_14.MeasureString(ssetext).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_14, "$" & ssetext, New Vector2(490 - Fonts.Arial_14.MeasureString(ssetext).X, i * 31 + 5 + 30), Color.Red)
                End If
                ' The quantity held is drawn at x 320, under the On Ship heading.
                SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.Ores(i), New Vector2(320, i * 31 + 5 + 30), Color.Black)
            Else
                If DataBase.OresINDEX(i).Value <= PlayerSettings.Moneys Then
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & stext, New Vector2(200 - Fonts.Arial_16.MeasureString(stext).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & stext, New Vector2(200 - Fonts.Arial_16.MeasureString(stext).X, i * 31 + 5 + 30), Color.Red)
                End If
                If PlayerSettings.Ores(i) > 0 Then
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & ssetext, New Vector2(490 - Fonts.Arial_16.MeasureString(ssetext).X, i * 31 + 5 + 30), Color.Green)
                Else
                    SpriteBatch.DrawString(Fonts.Arial_16, "$" & ssetext, New Vector2(490 - Fonts.Arial_16.MeasureString(ssetext).X, i * 31 + 5 + 30), Color.Red)
                End If

                SpriteBatch.DrawString(Fonts.Arial_16, PlayerSettings.Ores(i), New Vector2(320, i * 31 + 5 + 30), Color.Black)

            End If

        Next

        ' The header strip with funds and column titles is drawn last, above the first row at y
        ' 30.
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

' Runs a trading screen listing ore types: Up and Down move a selection, Right buys one unit of
' the selected ore and Left sells one. The selection is kept in push as a negative multiple of the
' 31-pixel row pitch, and HandleInput and Draw both turn it back into a row index with
' Math.Abs(push / 31). Buying and selling change the shared Moneys and Ores, with prices taken
' from OresINDEX. Draw colours each price by whether that trade is possible and shows a rotating
' layered sprite over a starfield. Escape returns to TC_Main.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class RC_Store
    Inherits BaseScreen

    Dim AniTime As Double = 0

    Dim rotation As Single = 0

    Private Entries As New List(Of MenuEntry)
    Sub New()
        Name = "RC_Store"
        State = ScreenState.Active

        ' Rows are made for every OresINDEX item except the last, so Entries.Count is
        ' OresINDEX.Length - 1, and row i maps to OresINDEX(i) and Ores(i).
        For I = 0 To OresINDEX.Length - 2
            AddEntry(OresINDEX(I).Name, True)
        Next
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

    Dim can As Boolean = True
    ''' <summary>
    ''' Selection offset: 0 for row 0 and -31 for each row below it. It stays a multiple of 31, so
    ''' push / 31 is a whole number when it is used as an index.
    ''' </summary>
    Dim push As Integer = 0

    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
            ' Buys at Value only if it is affordable. With push -62 this buys OresINDEX(2) and
            ' adds one to Ores(2).
            If OresINDEX(Math.Abs(push / 31)).Value <= Moneys Then
                Moneys -= OresINDEX(Math.Abs(push / 31)).Value
                Ores(Math.Abs(push / 31)) += 1
            End If
        End If
        If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
            ' Sells at SValue only while at least one unit is held, so Ores does not drop below 0
            ' here.
            If Ores(Math.Abs(push / 31)) > 0 Then
                Moneys += OresINDEX(Math.Abs(push / 31)).SValue
                Ores(Math.Abs(push / 31)) -= 1
            End If
        End If


        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And push < 0 Then
            push += 31
        End If

        ' The lowest stop is push = -31 * (Count - 1). With 10 entries that is -279, which is row
        ' 9.
        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And push > 31 * ((Entries.Count - 1) * -1) Then
            push -= 31
        End If

        ' Hands over to a new TC_Main with its shared entering set to -2, then unloads this screen
        ' by its Name.
        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.AddScreen(New TC_Main)
            TC_Main.entering = -2
            ScreenManager.UnloadScreen("RC_Store")
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.025
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Seeded with a fixed value and recreated on each Draw, so the 101 star points fall in the
        ' same places every frame.
        Dim seed As New Random(700)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 740, 720), Color.Black)
        For i = 0 To 100
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(seed.Next(540, 1280), seed.Next(0, 720), 1, 1), Color.White)
        Next


        For i = 1 To 7
            ' Seven copies of one 57 x 57 cell, centred on (800, 360) by the 28.5 origin. Each
            ' copy is 10 pixels larger and 40 levels brighter than the one before, and copy i
            ' turns at rotation / i, so later copies spin slower.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(800, 360, 400 + ((i - 1) * 10), 400 + ((i - 1) * 10)), New Rectangle(129, 428, 57, 57), New Color((i - 1) * 40, (i - 1) * 40, (i - 1) * 40), rotation / i, New Vector2(28.5, 28.5), SpriteEffects.None, 0)
        Next

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 720), New Color(150, 150, 150))

        For i = 0 To OresINDEX.Length - 2
            ' Row i sits at Y = 31i + 30, which leaves 1 pixel between the 30-high rows and keeps
            ' the top 30 pixels for the header.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (i * 31) + 30, 540, 30), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(2, (i * 31) + 5 + 30), Color.Black)
            'Numbs
            Dim A As String
            Dim B As String
            ' Rounded to two decimals and formatted: a Value of 3.456 shows as 3.46.
            A = Math.Round(OresINDEX(i).Value, 2).ToString("0.00")
            B = Math.Round(OresINDEX(i).SValue, 2).ToString("0.00")
            Dim sel As Integer = 0

            ' The highlight's Y, 30 - push, equals the selected row's Y: push -62 gives 92, which
            ' is 2 * 31 + 30.
            If i = Math.Abs(push / 31) Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, (push * -1) + 30, 540, 30), New Color(0, 0, 255, 50))
            End If


            Select Case sel
                Case 0
                    ' The buy price is green when affordable and the sell price is green when any
                    ' units are held; otherwise red. X is 200 or 490 minus the number's measured
                    ' width, so numbers of different lengths end near the same column.
                    If OresINDEX(i).Value <= Moneys Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & A, New Vector2(200 - Fonts.Arial_14.MeasureString(A).X, (i * 31) + 5 + 30), Color.Green)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & A, New Vector2(200 - Fonts.Arial_14.MeasureString(A).X, (i * 31) + 5 + 30), Color.Red)
                    End If

                    If Ores(i) > 0 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & B, New Vector2(490 - Fonts.Arial_14.MeasureString(B).X, (i * 31) + 5 + 30), Color.Green)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & B, New Vector2(490 - Fonts.Arial_14.MeasureString(B).X, (i * 31) + 5 + 30), Color.Red)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_14, CStr(Ores(i)), New Vector2(320, (i * 31) + 5 + 30), Color.Black)
                Case Else
                    If OresINDEX(i).Value <= Moneys Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "$" & A, New Vector2(200 - Fonts.Arial_16.MeasureString(A).X, (i * 31) + 5 + 30), Color.Green)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "$" & A, New Vector2(200 - Fonts.Arial_16.MeasureString(A).X, (i * 31) + 5 + 30), Color.Red)
                    End If


                    If Ores(i) > 0 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "$" & B, New Vector2(490 - Fonts.Arial_16.MeasureString(B).X, (i * 31) + 5 + 30), Color.Green)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "$" & B, New Vector2(490 - Fonts.Arial_16.MeasureString(B).X, (i * 31) + 5 + 30), Color.Red)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, CStr(Ores(i)), New Vector2(320, (i * 31) + 5 + 30), Color.Black)
            End Select

        Next
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 540, 29), Color.White)

        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Moneys.ToString("0.00"), New Vector2(1, 5), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Buy", New Vector2(200 - Fonts.Arial_14.MeasureString("Buy").X, 5), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Sell", New Vector2(490 - Fonts.Arial_14.MeasureString("Sell").X, 5), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "On Ship", New Vector2(300, 5), Color.Black)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(540, 0, 1, 720), Color.Black)

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

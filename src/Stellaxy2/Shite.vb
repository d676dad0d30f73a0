' Shows a three-entry menu that picks the simulation mode and opens the Atoms screen. Up/W and
' Down/S move a selection index that wraps at both ends and skips disabled entries. Enter writes
' that index into Info.Mode before building Atoms. Draw centres each entry and colours it by
' selection and enabled state.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Shite
    Inherits BaseScreen
    Public Sub New()
        Me.Name = "GameSelector"
        Me.State = ScreenState.Active

        ' The order of entries is the index Enter maps to a mode: 0 Constant, 1 Death Enabled, 2
        ' Computation.
        AddEntry("Constant", True)
        AddEntry("Death Enabled", True)
        AddEntry("Computation", True)
    End Sub


    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim Entry = New MenuEntry()

        With Entry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(Entry)
    End Sub

    Dim Entries As New List(Of MenuEntry)
    Dim MenuSelect As Integer = 0
    Dim MenuSize As New Vector2(250, 160)
    Dim MenuPos As New Vector2(120, 80)
    Public Overrides Sub HandleInput()

        ' Moving past the first entry wraps to the last, and the While keeps stepping the same way
        ' until it lands on an enabled entry.
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            While Not Entries(MenuSelect).Enabled
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            End While
        End If

        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            While Not Entries(MenuSelect).Enabled
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            End While
        End If
        ' Info.Mode is set before New Atoms runs, because the constructor starts threads only if
        ' the mode is already 2. The new screen is added before the menu unloads itself.
        If Input.KeyPressed(Keys.Enter) Then
            Select Case MenuSelect
                Case 0
                    Info.Mode = 0
                    ScreenManager.AddScreen(New Atoms)
                    ScreenManager.UnloadScreen("GameSelector")
                Case 1
                    Info.Mode = 1
                    ScreenManager.AddScreen(New Atoms)
                    ScreenManager.UnloadScreen("GameSelector")
                Case 2
                    Info.Mode = 2
                    ScreenManager.AddScreen(New Atoms)
                    ScreenManager.UnloadScreen("GameSelector")
            End Select
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Drawpos starts 20 below MenuPos.Y, and each row is placed a quarter of the screen height
        ' plus Drawpos down, 30 below the last. On a 600-high screen the first row is at 150 + 100
        ' = 250 and the second at 280.
        Dim Drawpos As Integer = MenuPos.Y + 20
        For I As Integer = 0 To Entries.Count - 1
            If I = MenuSelect Then
                ' Centres the text by subtracting half its measured width from the screen's
                ' midpoint. The selected entry is gold, other enabled entries white and disabled
                ' ones gray.
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(I).Text)).X / 2), GameSize.Y / 4 + Drawpos), Color.Gold)
            Else
                If Entries(I).Enabled Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(I).Text)).X / 2), GameSize.Y / 4 + Drawpos), Color.White)
                Else
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(I).Text)).X / 2), GameSize.Y / 4 + Drawpos), Color.Gray)
                End If
            End If
            Drawpos += 30
        Next
        SpriteBatch.End()
    End Sub
End Class
End Namespace

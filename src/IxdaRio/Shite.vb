' Shows a three-item mode menu and starts the simulation from it. HandleInput moves a wrapping
' selection that skips disabled entries. Enter sets Info.Mode to the selected index, adds a new
' Atoms screen and unloads this one by its Name. Draw centres each entry and colours it gold,
' white or gray.
Imports IxdaRio
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input


Namespace IxdaRio
Public Class Shite
    Inherits BaseScreen
    Dim Entries As New List(Of MenuEntry)
    Dim MenuSelect As Integer = 0
    Private MenuSize As Vector2 = New Vector2(250, 160)
    Private MenuPos As Vector2 = New Vector2(120, 80)
    Public Sub New()
        Me.Name = "GameSelector"
        Me.State = ScreenState.Active
        AddEntry("Constant", True)
        AddEntry("Death Enabled", True)
        AddEntry("Computation", True)
    End Sub
    ''' <summary>
    ''' The order in which entries are added fixes both their place on screen and the mode they
    ''' start.
    ''' </summary>
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim tempEntry As New MenuEntry
        With tempEntry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(tempEntry)
    End Sub
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then
                MenuSelect = Entries.Count - 1
            End If
            ' The skip loop needs at least one enabled entry to end, and all three are enabled
            ' here.
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then
                    MenuSelect = Entries.Count - 1
                End If
            Loop
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then
                MenuSelect = 0
            End If
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then
                    MenuSelect = 0
                End If
            Loop
        End If
        If Input.KeyPressed(Keys.Enter) Then
            ' Entry order must match the mode numbers, since index 1, Death Enabled, sets
            ' Info.Mode 1.
            Select Case MenuSelect
                Case 0
                    Info.Mode = 0
                    ScreenManager.AddScreen(New IxdaRio.Atoms)
                    ' Unloading by Me.Name relies on the name GameSelector set in New.
                    ScreenManager.UnloadScreen(Me.Name)
                Case 1
                    Info.Mode = 1
                    ScreenManager.AddScreen(New IxdaRio.Atoms)
                    ScreenManager.UnloadScreen(Me.Name)
                Case 2
                    Info.Mode = 2
                    ScreenManager.AddScreen(New IxdaRio.Atoms)
                    ScreenManager.UnloadScreen(Me.Name)
            End Select
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Rows start at GameSize.Y/4 plus MenuPos.Y+20 and step down 30 pixels each. With
        ' MenuPos.Y at 80, the rows sit 100, 130 and 160 below a quarter of the height.
        Dim offset As Integer = MenuPos.Y + 20
        For I As Integer = 0 To Entries.Count - 1
            If I = MenuSelect Then
                ' Half the measured text width is taken off the midpoint, so each entry is centred
                ' across the screen.
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(I).Text).X / 2, GameSize.Y / 4 + offset), Color.Gold)
            Else
                If Entries(I).Enabled Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(I).Text).X / 2, GameSize.Y / 4 + offset), Color.White)
                Else
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(I).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(I).Text).X / 2, GameSize.Y / 4 + offset), Color.Gray)
                End If
            End If
            offset += 30
        Next
        SpriteBatch.End()
    End Sub
End Class
End Namespace

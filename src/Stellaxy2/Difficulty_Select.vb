' Shows the difficulty menu over a generated starfield and stores the player's choice in the
' shared DiffSel. The constructor draws the starfield once into a texture and builds the entry
' list. HandleInput moves MenuSelect only between enabled entries, wrapping at both ends, and
' Enter maps the selected index to a difficulty, opens the Naming screen and unloads this one.
' Draw centres each entry horizontally, 30 pixels apart, drawing the selection in gold, other
' enabled entries in white and the rest in grey.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics
Namespace Stellaxy2
Public Class Difficulty_Select : Inherits BaseScreen
#Region "Variables"
    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index into Entries, starting at 3, the "Easy" line; it must always point at an enabled
    ''' entry.
    ''' </summary>
    Dim MenuSelect As Integer = 3
    Dim MenuSize As Vector2 = New Vector2(250, 160)
    Dim MenuPos As Vector2 = New Vector2(120, 80)
    Dim starfield As Texture2D
    ''' <summary>
    ''' Set from the menu by entry index: 3, 6, 9 and 12 give 0 to 3.
    ''' </summary>
    Public Shared DiffSel As Integer = 0 '0 = Easy, 1 = Normal, 2 = Hard, 3 = Nightmare
#End Region
    Public Sub New()
        Name = "DifficultySel"
        State = ScreenState.Active

        ' The starfield is composed once through DrawLive: a black 1280x720 fill, then 201 single
        ' white pixels at random spots, because the loop runs from 0 to 200 inclusive.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For a = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()

        AddEntry("Choose your Difficulty", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("Easy", True)
        AddEntry("Recommended for first time players.", False)
        AddEntry("", False)
        AddEntry("Normal", True)
        AddEntry("Recommended for more experienced players.", False)
        AddEntry("", False)
        AddEntry("Hard", True)
        AddEntry("Recommended for a real challenge.", False)
        AddEntry("", False)
        AddEntry("Nightmare", True)
        AddEntry("Not recommended, this is just unfair.", False)
        AddEntry("", False)
        AddEntry("You can change this at any time.", False)

    End Sub
    ''' <summary>
    ''' Entries are indexed in the order they are added, and HandleInput relies on the four
    ''' difficulty lines landing at 3, 6, 9 and 12, so inserting a line shifts them.
    ''' </summary>
    Public Sub AddEntry(text As String, enabled As Boolean)
        Dim entry As New MenuEntry
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(entry)
    End Sub
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            ' Up steps back, wrapping from 0 to the last entry, and keeps stepping over disabled
            ' entries, which needs at least one enabled entry to end; e.g. from 3 it passes 2, 1
            ' and 0, wraps to 15 and stops at 12, "Nightmare".
            MenuSelect -= 1
            If MenuSelect < 0 Then
                MenuSelect = Entries.Count - 1
            End If
            Do Until Entries(MenuSelect).Enabled
                MenuSelect -= 1
                If MenuSelect < 0 Then
                    MenuSelect = Entries.Count - 1
                End If
            Loop
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            ' Down mirrors Up, wrapping past the last entry to 0.
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then
                MenuSelect = 0
            End If
            Do Until Entries(MenuSelect).Enabled
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then
                    MenuSelect = 0
                End If
            Loop
        End If
        If Input.KeyPressed(Keys.Enter) Then
            ' Any other index would leave DiffSel unchanged, but the selection only rests on
            ' enabled entries, and the four listed here are the only ones.
            Select Case MenuSelect
                Case 3
                    DiffSel = 0
                Case 6
                    DiffSel = 1
                Case 9
                    DiffSel = 2
                Case 12
                    DiffSel = 3
            End Select
            ' The Naming screen is added before this one is unloaded by its Name, which must match
            ' the "DifficultySel" set in the constructor.
            ScreenManager.AddScreen(New Naming)
            ScreenManager.UnloadScreen("DifficultySel")
        End If
    End Sub
    Public Overrides Sub Update()
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The offset starts at MenuPos.Y + 20 - 120, which is -20 with MenuPos.Y at 80, so the
        ' first line sits 20 pixels above one fifth of the game height.
        Dim offset As Integer = CInt(MenuPos.Y + 20 - 120)
        For a As Integer = 0 To Entries.Count - 1
            If a = MenuSelect Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(a).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(a).Text).X / 2, Globals.GameSize.Y / 5 + offset), Color.Gold)
            ElseIf Entries(a).Enabled Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(a).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(a).Text).X / 2, Globals.GameSize.Y / 5 + offset), Color.White)
            Else
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(a).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(a).Text).X / 2, Globals.GameSize.Y / 5 + offset), Color.Gray)
            End If
            offset += 30
        Next
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Pops up the galaxy-map menu, which lets the player move the map cursor to fixed points, switch
' to the galaxy view by going FTL, or close the menu. The constructor enables entries according to
' the current galaxy and PlayerSettings.EngineType, then moves the selection to the first enabled
' entry. HandleInput navigates and acts on Enter, and Draw renders the panel. Every way out of the
' menu unloads the GMmenu screen and clears Galaxy_Map.open.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class GM_Menu
    Inherits BaseScreen

    ''' <summary>
    ''' The fixed order is Goto Sun, Goto Trade Centre, Go FTL, Exit, and the case numbers in
    ''' HandleInput depend on it.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)  'For Popup Screens
    Private MenuPos As New Vector2(120, 80)  'Change this for the position of the text in the Menu
    'End of Config

    Public Sub New()
        Name = "GMmenu"
        State = ScreenState.Active

        'add entries to the Menu
        If PCInfo.Galaxy = 0 Then
            ' Fixed destinations exist only in galaxy 0. Elsewhere both are disabled and the
            ' selection starts at the first enabled entry from index 2.
            AddEntry("Goto Sun", True)
            AddEntry("Goto Trade Centre", True)
        Else
            AddEntry("Goto Sun", False)
            AddEntry("Goto Trade Centre", False)
            MenuSelect = 2
        End If
        ' FTL needs an engine type of 4 or higher.
        If PlayerSettings.EngineType < 4 Then AddEntry("Go FTL", False) Else AddEntry("Go FTL", True)
        AddEntry("Exit", True)
        ' For example, outside galaxy 0 with an engine type below 4, index 2 is disabled and the
        ' loop advances to Exit at 3. Exit is always enabled, so the loop stops within the list.
        Do While Entries(MenuSelect).Enabled = False
            MenuSelect += 1
        Loop
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry
        With entry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(entry)
    End Sub

    Public Overrides Sub HandleInput()
        'process keyboard presses
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            ' Same wrap-around stepping as the body menu: it keeps going past disabled entries,
            ' and the always-enabled Exit guarantees it ends.
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)
        End If

        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)
        End If
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)
            ScreenManager.UnloadScreen("GMmenu")
            Galaxy_Map.open = False
        End If
        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)

            ' Cases 0 and 1 only move Galaxy_Map.loc. Like Exit (index 3, which has no case), they
            ' then fall through to the close below.
            Select Case MenuSelect
                Case 0
                    Galaxy_Map.loc = New Point(635, 355)
                Case 1
                    Galaxy_Map.loc = New Point(688, 288)
                Case 2
                    ' FTL switches to the galaxy view. The music pitch drops, GUI.Format becomes 8
                    ' if it was below 4 and 9 otherwise, the cursor resets to the Goto Sun point,
                    ' and the galaxy map screen is unloaded.
                    MusicKeeper.SS.Pitch = -0.4
                    ScreenManager.AddScreen(New Galaxy_View)
                    If GUI.Format < 4 Then GUI.Format = 8 Else GUI.Format = 9
                    Galaxy_Map.loc = New Point(635, 355)
                    ScreenManager.UnloadScreen("Galaxy Map")
                    ScreenManager.UnloadScreen("GMmenu")
                    Galaxy_Map.open = False
            End Select
            ' This runs for every Enter, so every entry closes the menu.
            ScreenManager.UnloadScreen("GMmenu")
            Galaxy_Map.open = False
        End If
    End Sub

    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)
        ' Same three-slice title bar as the body menu, with the middle stretched to 215 pixels for
        ' a wider panel spanning x 528 to 752.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(528, 296, 2, 10), New Rectangle(414, 476, 2, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(530, 296, 215, 10), New Rectangle(486, 476, 3, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(743, 296, 9, 10), New Rectangle(493, 476, 9, 10), Color.White)

        ' Translucent black panel with one-pixel gold lines on its left, bottom and right.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(529, 306, 222, 120), Color.Black * 0.6)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(528, 306, 1, 120), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(528, 426, 224, 1), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(751, 306, 1, 120), New Color(139, 118, 10))

        ' Entries use the same layout as the body menu: centred, 30 pixels apart, gold when
        ' highlighted, white when enabled and gray when disabled.
        Dim sp As Integer = MenuPos.Y + 50
        For i = 0 To Entries.Count - 1
            If i = MenuSelect Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + sp), Color.Gold)
            ElseIf Entries(i).Enabled Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + sp), Color.White)
            Else
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + sp), Color.Gray)
            End If
            sp += 30
        Next
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

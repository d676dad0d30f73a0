' Shows a small menu over the galaxy map for moving the map location to fixed spots, going faster
' than light, or leaving. The constructor builds the entry list once, disabling entries by galaxy
' and engine type, and picks the first selection. HandleInput moves the selection with wrap-around
' past disabled entries and acts on Enter or Escape. Draw lists the entries centred, coloured by
' state. Every way out unloads "GMmenu" and clears Galaxy_Map.open.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input


Namespace IxdaRio
Public Class GM_Menu
    Inherits BaseScreen

    ''' <summary>
    ''' Order matters: HandleInput's Enter branch maps indexes 0, 1 and 2 to actions, so entries
    ''' must stay in the order the constructor adds them.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index into Entries of the highlighted entry; the constructor and HandleInput's skip loops
    ''' keep it on an enabled entry.
    ''' </summary>
    Private MenuSelect As Int32 = 0
    Private MenuSize As New Vector2(250, 160)
    Private MenuPos As New Vector2(120, 80)


    Public Sub New()
        Name = "GMmenu"
        State = ScreenState.Active
        ' Sun and Trade Centre can be chosen only in galaxy 0. Elsewhere the selection starts on
        ' Go FTL, or on Exit when Go FTL is disabled.
        If PCInfo.Galaxy = 0 Then
            AddEntry("Goto Sun", True)
            AddEntry("Goto Trade Centre", True)
        Else
            AddEntry("Goto Sun", False)
            AddEntry("Goto Trade Centre", False)
            MenuSelect = 2
        End If
        If PlayerSettings.EngineType < 4 Then
            AddEntry("Go FTL", False)
            If MenuSelect = 2 Then MenuSelect = 3
        Else
            AddEntry("Go FTL", True)
        End If

        ' Exit is always enabled, so the skip loops in HandleInput always find an enabled entry
        ' and end.
        AddEntry("Exit", True)

    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim UME As New MenuEntry
        With UME
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(UME)

    End Sub

    Public Overrides Sub HandleInput()
        ' Up or W steps back, wrapping from 0 to the last index, then keeps stepping past disabled
        ' entries. Example outside galaxy 0 with EngineType below 4: from Exit (3), Up tries 2, 1
        ' and 0, then wraps back to 3.
        If Input.KeyPressed(Keys.Up) = True Or Input.KeyPressed(Keys.W) = True Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
            ' The Sounds setting is divided by 100 for the first argument, so a setting of 80
            ' gives 0.8.
            IxdaRio.Sounds.MenuBeep.Play(CType(PlayerSettings.Sounds, Single) / 100, 0, 0)
        End If

        If Input.KeyPressed(Keys.Down) = True Or Input.KeyPressed(Keys.S) = True Then
            MenuSelect += 1

            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect += 1

                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
            IxdaRio.Sounds.MenuBeep.Play(CType(PlayerSettings.Sounds, Single) / 100, 0, 0)

        End If

        If Input.KeyPressed(Keys.Escape) = True Then
            IxdaRio.Sounds.MenuBeep.Play(CType(PlayerSettings.Sounds, Single) / 100, 0, 0)
            ScreenManager.UnloadScreen("GMmenu")
            Galaxy_Map.open = False
        End If

        If Input.KeyPressed(Keys.Enter) = True Then
            IxdaRio.Sounds.MenuBeep.Play(CType(PlayerSettings.Sounds, Single) / 100, 0, 0)
            ' Exit (index 3) has no case and only reaches the unload below. Cases 0 and 1 just
            ' move the map location to fixed points.
            Select Case MenuSelect
                Case 0
                    Galaxy_Map.loc = New Point(635, 355)
                Case 1
                    Galaxy_Map.loc = New Point(688, 288)
                Case 2
                    ' Go FTL opens Galaxy_View, sets GUI.Format to 8 if it was below 4 and to 9
                    ' otherwise, resets the map location, and unloads both the map and this menu.
                    MusicKeeper.SS.Pitch = -0.4
                    ScreenManager.AddScreen(New Galaxy_View)
                    If GUI.Format < 4 Then
                        GUI.Format = 8
                    Else
                        GUI.Format = 9
                    End If
                    Galaxy_Map.loc = New Point(635, 355)

                    ScreenManager.UnloadScreen("Galaxy Map")
                    ScreenManager.UnloadScreen("GMmenu")
                    Galaxy_Map.open = False
            End Select

            ScreenManager.UnloadScreen("GMmenu")
            Galaxy_Map.open = False
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(Graphics.SpriteSortMode.Immediate, Graphics.BlendState.AlphaBlend, Graphics.SamplerState.PointClamp, Graphics.DepthStencilState.Default, Graphics.RasterizerState.CullNone)
        SpriteBatch.Draw(Textures.Null, New Rectangle(590, 300, 102, 101), Color.Black * 0.6)

        ' Each entry's y is GameSize.Y / 4 plus this offset, which starts at MenuPos.Y + 50 = 130
        ' and grows by 30 per entry. Exit (index 3) therefore sits at GameSize.Y / 4 + 220.
        Dim TextPos As Int32 = CType((MenuPos.Y + 50), Int32)
        For i As Int32 = 0 To Entries.Count - 1
            ' The selection test comes first, so the highlighted entry is gold even if disabled.
            ' Other entries are white when enabled and gray when not. Each x centres the text by
            ' subtracting half its measured width from the screen midline.
            If i = MenuSelect Then

                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), (GameSize.Y / 4) + TextPos), Color.Gold)
            Else
                If Entries(i).Enabled = True Then

                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), (GameSize.Y / 4) + TextPos), Color.White)
                Else

                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), (GameSize.Y / 4) + TextPos), Color.Gray)
                End If
            End If
            TextPos += 30
        Next

        SpriteBatch.End()
    End Sub

End Class
End Namespace

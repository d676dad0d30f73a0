' Pops up an action menu for the celestial body the player has selected in a star system, offering
' to warp, land or use a gate, show info, or exit. The constructor builds the entry list from
' PCInfo and DataBase. HandleInput moves the highlight and carries out the chosen action by adding
' and unloading screens through ScreenManager, and Draw renders the panel. Shared fields carry
' state between screens: type and Cont steer what Enter does, and leaving carries the
' unfinished-quest result into Draw. The freeze flags of the system screens are cleared whenever
' the menu closes.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class CelestialBodyMenu
    Inherits BaseScreen

    ''' <summary>
    ''' Index 0 holds the body action, 1 holds Info and 2 holds Exit, and the Select Case in
    ''' HandleInput relies on this fixed order.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index of the highlighted entry, which must point at an enabled entry. The constructor
    ''' ensures this by starting at Info when Land is disabled.
    ''' </summary>
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)  'For Popup Screens
    Private MenuPos As New Vector2(120, 80)  'Change this for the position of the text in the Menu
    'End of Config

    Public Shared type As Integer = 0
    ''' <summary>
    ''' When True, HandleInput runs the Enter action on every call as if Enter were pressed. Update
    ''' forces it back to False while the current body is too large to land on.
    ''' </summary>
    Public Shared Cont As Boolean = False
    ''' <summary>
    ''' Starts True and is recomputed only when leaving the system is attempted. As a Shared field
    ''' it survives into later menus, so the unfinished-quest warning in Draw keeps showing until
    ''' the next attempt succeeds.
    ''' </summary>
    Public Shared leaving As Boolean = True
    ''' <summary>
    ''' Toggled by the Info entry. While it is True, Draw shows the instrument readout strip at the
    ''' top of the screen.
    ''' </summary>
    Dim infoshow As Boolean = False

    Public Sub New()
        Name = "CBMenu"
        State = ScreenState.Active

        'add entries to the Menu
        If PCInfo.Body = 0 Or ScreenManager.Find("Supernova") = True Then
            ' Body 0, or any system shown on the Supernova screen, gets a warp action instead of a
            ' landing.
            AddEntry("Warp To", True)
        Else
            ' The Sun's system keeps its bodies in CB_SunSS, and every other star uses
            ' CB_StarModule, both indexed by PCInfo.Body.
            If PCInfo.StarName = "Sun" Then
                ' Bodies with a Size.X of 12 or more cannot be landed on. For example, a width of
                ' 12 disables Land and moves the selection to Info (index 1), so it never rests on
                ' a disabled entry.
                If DataBase.CB_SunSS(PCInfo.Body).Size.X < 12 Then
                    AddEntry("Land", True)
                Else
                    AddEntry("Land", False)
                    MenuSelect = 1
                End If
            ElseIf PCInfo.StarName <> "Sun" Then
                ' Gates are used rather than landed on, whatever their size.
                If DataBase.CB_StarModule(PCInfo.Body).Name = "Warp Gate" Or DataBase.CB_StarModule(PCInfo.Body).Name = "Qwarp Gate" Then
                    AddEntry("Use", True)
                Else
                    If DataBase.CB_StarModule(PCInfo.Body).Size.X < 12 Then
                        AddEntry("Land", True)
                    Else
                        AddEntry("Land", False)
                        MenuSelect = 1
                    End If
                End If

            End If
        End If


        ' Info and Exit are always enabled, so the skip loops in HandleInput always find an entry
        ' and stop.
        AddEntry("Info", True)
        AddEntry("Exit", True)
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry
        With entry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(entry)
    End Sub

    ''' <summary>
    ''' Up and Down step the selection with wrap-around and keep stepping past disabled entries. For
    ''' example, from Info (1) with Land disabled, Up goes to 0, skips it and wraps to Exit (2).
    ''' </summary>
    Public Overrides Sub HandleInput()
        'process keyboard presses
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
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
        ' Closing clears the freeze flags of all four system screen classes, whichever one is
        ' showing.
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)
            SunSS.freeze = False
            StarModule.freeze = False
            DarkStarModule.freeze = False
            Supernova.freeze = False
            ScreenManager.UnloadScreen("CBMenu")
        End If
        ' Cont lets other code trigger the selected action without a key press.
        If Input.KeyPressed(Keys.Enter) Or Cont = True Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)

            Select Case MenuSelect
                Case 0
                    ' Gate entries are recognised by their text. Both gate names lead to a new
                    ' DarkStarModule screen, added after the current system screens and this menu
                    ' are unloaded and after DarkStarModule's shared scene and scale are set.
                    If Entries(MenuSelect).Text = "Use" Then
                        StarModule.freeze = False
                        StarModule.scale = 1
                        GUI.Format = 4
                        StarModule.Thrust.Stop()
                        ScreenManager.UnloadScreen("StarModule")
                        ScreenManager.UnloadScreen("DarkStarModule")
                        ScreenManager.UnloadScreen("CBMenu")
                        DarkStarModule.scene = True
                        DarkStarModule.scale = 1
                        If DataBase.CB_StarModule(PCInfo.Body).Name = "Warp Gate" Then
                            ScreenManager.AddScreen(New DarkStarModule)
                        ElseIf DataBase.CB_StarModule(PCInfo.Body).Name = "Qwarp Gate" Then
                            ScreenManager.AddScreen(New DarkStarModule)
                        End If

                    ElseIf type = 0 Then
                        ' With type 0 the entry leaves for the galaxy map, but only if no quest
                        ' item carries the reward name DQ. Otherwise leaving stays False, nothing
                        ' is unloaded, and Draw shows the unfinished-quest warning.
                        leaving = True
                        For i = 0 To Quest_Menu.Items.Count - 1
                            If Quest_Menu.Items(i).RewardNam = "DQ" Then leaving = False
                        Next
                        If leaving Then
                            MusicKeeper.SS.Pitch = 0.2
                            ScreenManager.AddScreen(New Galaxy_Map)
                            ' The screen to unload depends on the star name. The Sun has its own
                            ' screen, names containing Supernova, Quasar or Gas Cloud use the
                            ' Supernova screen, and the rest use StarModule and DarkStarModule.
                            Select Case PCInfo.StarName
                                Case "Sun"
                                    SunSS.freeze = False
                                    SunSS.scale = 1
                                    SunSS.Thrust.Stop()
                                    ScreenManager.UnloadScreen("SunSS")
                                Case Else
                                    If PCInfo.StarName.Contains("Supernova") Or PCInfo.StarName.Contains("Quasar") Or PCInfo.StarName.Contains("Gas Cloud") Then
                                        GUI.Format = 4
                                        Supernova.freeze = False
                                        ScreenManager.UnloadScreen("Supernova")
                                    Else
                                        StarModule.freeze = False
                                        StarModule.scale = 1
                                        GUI.Format = 4
                                        StarModule.Thrust.Stop()
                                        ScreenManager.UnloadScreen("StarModule")
                                        ScreenManager.UnloadScreen("DarkStarModule")
                                    End If
                            End Select
                            ScreenManager.UnloadScreen("CBMenu")
                        End If
                    Else
                        ' Any nonzero type descends to the body. The body's Type, the system
                        ' screen's offset and the body index are copied into shared fields for the
                        ' next screens before the system screen is unloaded.
                        ScreenManager.AddScreen(New Descend)
                        Select Case PCInfo.StarName
                            Case "Sun"
                                Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type
                                PCInfo.POS_CB = SunSS.offset
                                SunSS.freeze = False
                                SunSS.scale = 1
                                SunSS.Thrust.Stop()
                                ScreenManager.UnloadScreen("SunSS")
                            Case Else
                                Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type
                                PCInfo.POS_CB = StarModule.offset
                                StarModule.freeze = False
                                StarModule.scale = 1
                                ScreenManager.UnloadScreen("StarModule")
                                ScreenManager.UnloadScreen("DarkStarModule")
                        End Select
                        Orbit.Body = PCInfo.Body
                        ScreenManager.UnloadScreen("CBMenu")
                    End If
                Case 1
                    ' Info only toggles the overlay and leaves the menu open.
                    If infoshow = False Then
                        infoshow = True
                    Else
                        infoshow = False
                    End If
                Case 2
                    ' Exit repeats the Escape path; the beep was already played above.
                    SunSS.freeze = False
                    StarModule.freeze = False
                    DarkStarModule.freeze = False
                    Supernova.freeze = False
                    ScreenManager.UnloadScreen("CBMenu")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs while the menu is open and keeps Thrust stopped on whichever system screen is loaded.
    ''' It also cancels Cont when the current body is 12 or wider, the same limit that disables
    ''' Land.
    ''' </summary>
    Public Overrides Sub Update()
        If ScreenManager.Find("SunSS") Then SunSS.Thrust.Stop()
        If ScreenManager.Find("StarModule") Then StarModule.Thrust.Stop()
        If PCInfo.StarName = "Sun" Then
            If DataBase.CB_SunSS(PCInfo.Body).Size.X >= 12 Then
                If Cont Then Cont = False
            End If
        Else
            ' For stars other than the Sun, Cont is checked only while the StarModule screen is
            ' loaded; on other screens it is left as it is.
            If ScreenManager.Find("StarModule") Then
                If DataBase.CB_StarModule(PCInfo.Body).Size.X >= 12 Then
                    If Cont Then Cont = False
                End If
            End If
        End If
    End Sub

    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)
        ' The title bar is built from three sprite-sheet slices: a 2-pixel left cap, a 3-pixel
        ' middle slice stretched to 93 pixels, and a 9-pixel right cap. Together they cover x 590
        ' to 693.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(590, 290, 2, 10), New Rectangle(414, 476, 2, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(591, 290, 93, 10), New Rectangle(486, 476, 3, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(684, 290, 9, 10), New Rectangle(493, 476, 9, 10), Color.White)

        ' A translucent black panel sits below the bar, with one-pixel gold lines on its left,
        ' bottom and right.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(590, 300, 102, 101), Color.Black * 0.6)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(590, 300, 1, 101), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(590, 400, 102, 1), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(692, 300, 1, 101), New Color(139, 118, 10))

        ' Entries are centred horizontally and stacked 30 pixels apart, starting MenuPos.Y + 50 =
        ' 130 below a quarter of the game height. The highlight is gold, enabled entries are white
        ' and disabled ones gray.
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
        If infoshow Then
            ' A dark full-width strip across the top is the background for the readout text.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 20), Color.Black * 0.87)
            ' Without the first OurtiItems flag only an error is shown. With it, a hit needs the
            ' star name to be in the first list and the body name in the second, checked
            ' independently of each other.
            If PlayerSettings.OurtiItems(0) = True Then
                If PCInfo.StarName = "Autnagrag" Or PCInfo.StarName = "Alpha Centauri A" Or PCInfo.StarName = "Kerbol" Or PCInfo.StarName = "Eimaj" Or PCInfo.StarName = "Blob" Or PCInfo.StarName = "Proletaria" Or PCInfo.StarName = "Kalamari" Or PCInfo.StarName = "Thanatos" Then
                    If PCInfo.BodyName = "Hel" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Octopopoulos" Or PCInfo.BodyName = "Sovyett" Or PCInfo.BodyName = "Blob" Or PCInfo.BodyName = "Home" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "Pandora" Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "The Easter Egg Detector found something!", New Vector2(1, 1), Color.White)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", New Vector2(1, 1), Color.White)
                    End If
                Else
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", New Vector2(1, 1), Color.White)
                End If
            Else
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "ERROR: NO INSTRUMENTS INSTALLED", New Vector2(1, 1), Color.White)
            End If
        End If
        ' This is drawn outside the infoshow block, so the warning appears whenever leaving is
        ' False, centred on the point 640,500.
        If leaving = False Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "You have unfinished Quests!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You have unfinished Quests!").X / 2, 500 - Fonts.OCRAEXT.MeasureString("You have unfinished Quests!").Y / 2), Color.Gray)
        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

' Shows a small pop-up over the current star-system screen for the selected body. From it the
' player can warp away or enter orbit, toggle an info line, or close it. The constructor builds
' the entry list. HandleInput moves the selection and acts on Enter or Escape. Draw renders the
' entries, the optional info strip and the quest warning. Every closing path unloads this screen
' by the name "CBMenu", so Name must match those UnloadScreen calls. The Shared fields type and
' leaving outlive any single instance.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class CelestialBodyMenu
    Inherits BaseScreen

    ''' <summary>
    ''' Decides what Enter on entry 0 does: 0 warps to the galaxy map, and any other value opens
    ''' Orbit_Menu, whatever the entry's text says.
    ''' </summary>
    Public Shared type As Integer = 0
    Dim Entries As New List(Of MenuEntry)
    Dim MenuSelect As Integer = 0
    Dim MenuSize As New Vector2(250, 160)
    Dim MenuPos As New Vector2(120, 80)
    Dim infoshow As Boolean = False
    ''' <summary>
    ''' Shared and reset to True on each warp attempt. It becomes False only when a quest blocks the
    ''' warp, and while False, Draw shows the unfinished-quests warning.
    ''' </summary>
    Public Shared leaving As Boolean = True
    Sub New()
        Me.Name = "CBMenu"
        Me.State = ScreenState.Active
        ' Entry 0 reads "Warp To" when Body is 0 or a Supernova screen is loaded, and "Orbit"
        ' otherwise. Either way it stays at index 0, which HandleInput's Case 0 handles.
        If PCInfo.Body = 0 Or ScreenManager.Find("Supernova") = True Then
            AddEntry("Warp To", True)
        Else
            AddEntry("Orbit", True)
        End If

        AddEntry("Info", True)
        AddEntry("Exit", True)
    End Sub

    ''' <summary>
    ''' Every entry here is added enabled, but navigation and Draw still honour Enabled for each
    ''' entry.
    ''' </summary>
    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim Menuentry As New MenuEntry
        With Menuentry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(Menuentry)
    End Sub


    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.Up) = True Or Input.KeyPressed(Keys.W) = True Then
            MenuSelect -= 1
            ' Wrap from the first entry to the last, then skip disabled entries. The loop needs at
            ' least one enabled entry to finish.
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
        End If

        If Input.KeyPressed(Keys.Down) = True Or Input.KeyPressed(Keys.S) = True Then
            MenuSelect += 1
            ' Mirror of the upward case: past the last entry the selection wraps to index 0.
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
        End If

        ' Escape unfreezes all three system screens before unloading itself, the same as the Exit
        ' entry.
        If Input.KeyPressed(Keys.Escape) = True Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
            SunSS.freeze = False
            StarModule.freeze = False
            Supernova.freeze = False
            ScreenManager.UnloadScreen("CBMenu")
        End If


        If Input.KeyPressed(Keys.Enter) = True Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)

            Select Case MenuSelect
                Case 0
                    If type = 0 Then
                        leaving = True
                        ' Any quest item whose RewardNam is "DQ" blocks the warp. The menu then
                        ' stays open and leaving stays False.
                        For q As Integer = 0 To Quest_Menu.Items.Count - 1
                            If Quest_Menu.Items(q).RewardNam = "DQ" Then leaving = False
                        Next
                        If leaving = True Then

                            MusicKeeper.SS.Pitch = 0.2
                            ScreenManager.AddScreen(New Galaxy_Map)
                            ' Format is decremented here, but the supernova branch below
                            ' overwrites it with 4.
                            GUI.Format -= 1
                            ' Picks the system screen to unload from StarName. "Sun" unloads
                            ' SunSS, names containing "Supernova" unload Supernova, and all others
                            ' unload StarModule. Scale is reset to 1 for SunSS and StarModule.
                            Select Case PCInfo.StarName
                                Case "Sun"

                                    SunSS.freeze = False
                                    SunSS.scale = 1
                                    ScreenManager.UnloadScreen("SunSS")
                                Case Else
                                    If PCInfo.StarName.Contains("Supernova") Then
                                        GUI.Format = 4
                                        Supernova.freeze = False
                                        ScreenManager.UnloadScreen("Supernova")
                                    Else
                                        StarModule.freeze = False
                                        StarModule.scale = 1
                                        ScreenManager.UnloadScreen("StarModule")
                                    End If
                            End Select
                            ScreenManager.UnloadScreen("CBMenu")
                        End If

                    Else
                        ' Orbit path: the body's Type comes from the Sun table or the StarModule
                        ' table, indexed by PCInfo.Body. There is no supernova branch, so every
                        ' name but "Sun" uses StarModule. The screen's offset is stored in
                        ' PCInfo.POS_CB.
                        ScreenManager.AddScreen(New Orbit_Menu)


                        Select Case PCInfo.StarName
                            Case "Sun"
                                Orbit_Menu.type = DataBase.CB_SunSS(PCInfo.Body).Type ' Launch Menu
                                PCInfo.POS_CB = SunSS.offset ' Get Universal Position of CB
                                SunSS.freeze = False
                                SunSS.scale = 1
                                ScreenManager.UnloadScreen("SunSS")
                            Case Else
                                Orbit_Menu.type = DataBase.CB_StarModule(PCInfo.Body).Type ' Launch Menu
                                PCInfo.POS_CB = StarModule.offset 'Get Universal Position of Star
                                StarModule.freeze = False
                                StarModule.scale = 1
                                ScreenManager.UnloadScreen("StarModule")

                        End Select
                        ' Orbit.Body gets the same index used for the table lookup above.
                        Orbit.Body = PCInfo.Body
                        ScreenManager.UnloadScreen("CBMenu")

                    End If
                Case 1

                    ' Info only toggles the strip; the menu stays open.
                    If infoshow = False Then
                        infoshow = True
                    Else
                        infoshow = False
                    End If
                Case 2
                    SunSS.freeze = False
                    StarModule.freeze = False
                    Supernova.freeze = False
                    ScreenManager.UnloadScreen("CBMenu")
            End Select


        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Fixed translucent black box, 102 by 101 pixels at (590, 300), drawn before the entries.
        SpriteBatch.Draw(Textures.Null, New Rectangle(590, 300, 102, 101), Color.Black * 0.6F)
        ' Entries start at GameSize.Y/4 + MenuPos.Y + 50 and step down 30 pixels each. With
        ' MenuPos.Y at 80, the first sits at GameSize.Y/4 + 130, then +160 and +190. Each is
        ' centred horizontally by half its measured width.
        Dim spacing As Integer = CInt(MenuPos.Y + 50)
        For i As Integer = 0 To Entries.Count - 1
            ' Gold marks the selection; otherwise white means enabled and gray means disabled.
            If i = MenuSelect Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 4 + spacing), Color.Gold)
            Else
                If Entries(i).Enabled = True Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 4 + spacing), Color.White)
                Else
                    SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 4 + spacing), Color.Gray)
                End If
            End If

            spacing += 30
        Next
        If infoshow = True Then
            ' Dark strip 20 pixels tall across a 1280-pixel width, holding the one-line message.
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 20), Color.Black * 0.87F)
            ' Without OurtiItems(0), an error line is shown. With it, the found message needs
            ' StarName and BodyName to each match their own list; the two checks are independent,
            ' so any listed star paired with any listed body counts.
            If PlayerSettings.OurtiItems(0) = True Then
                If PCInfo.StarName = "Autnagrag" Or PCInfo.StarName = "Alpha Centauri A" Or PCInfo.StarName = "Kerbol" Or PCInfo.StarName = "Eimaj" Or PCInfo.StarName = "Blob" Or PCInfo.StarName = "Proletaria" Or PCInfo.StarName = "Kalamari" Or PCInfo.StarName = "Thanatos" Then
                    If PCInfo.BodyName = "Hel" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Octopopoulos" Or PCInfo.BodyName = "Sovyett" Or PCInfo.BodyName = "Blob" Or PCInfo.BodyName = "Home" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "Pandora" Then
                        SpriteBatch.DrawString(Fonts.Arial_16, "The Easter Egg Detector found something!", New Vector2(1, 1), Color.White)
                    Else
                        SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", New Vector2(1, 1), Color.White)
                    End If
                Else
                    SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", New Vector2(1, 1), Color.White)
                End If
            Else
                SpriteBatch.DrawString(Fonts.Arial_16, "ERROR: NO INSTRUMENTS INSTALLED", New Vector2(1, 1), Color.White)
            End If

        End If

        If leaving = False Then

            ' Warning centred on the fixed point (640, 500) using both measured width and height.
            SpriteBatch.DrawString(Fonts.OCRAEXT, "You have unfinished Quests!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You have unfinished Quests!").X / 2, 500 - Fonts.OCRAEXT.MeasureString("You have unfinished Quests!").Y / 2), Color.Gray)

        End If

        SpriteBatch.End()

    End Sub


End Class
End Namespace

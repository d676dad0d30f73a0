' An orbit menu screen that, on construction, adds an Orbit screen beneath itself and builds three
' lists of rows: the main body menu, a picker of the body's satellites, and an action menu for a
' chosen satellite. The field which picks the list that HandleInput navigates and Draw renders: 0
' for the main menu, 1 for the satellite picker, 2 for the satellite menu, with MenuSelect as the
' one cursor shared by all three. Choosing a satellite rewrites PCInfo.Body and Orbit.Body and
' switches to mode 2; Back To Parent moves them to the body's parint and rebuilds the picker
' through loadsatts. Land Probe and Exit add a Descend or star-system screen and then unload both
' "Omenu" and "Orbit" by name. Body records come from DataBase.CB_SunSS when PCInfo.StarName is
' "Sun" and from DataBase.CB_StarModule otherwise.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class Orbit_Menu
    Inherits BaseScreen
    ''' <summary>
    ''' Rows are added in a fixed order: Go to Satellite, Info, Land Probe, Exit. HandleInput's Case
    ''' 0 to 3 and the direct uses of Entries(0) and Entries(2) depend on those indices. Info and
    ''' Exit are always added enabled and are never disabled, so the skip-disabled loops in mode 0
    ''' always find a row to stop on.
    ''' </summary>
    Dim Entries As New List(Of MenuEntry) 'For options
    ''' <summary>
    ''' Emptied and refilled by loadsatts; every row is added enabled. On Enter the row text is
    ''' matched against body names to find the body's index.
    ''' </summary>
    Dim Sattelites As New List(Of MenuEntry) 'For sattelites, contextual
    ''' <summary>
    ''' Four fixed rows (Back To Parent, Send Probe, Info, Continue) matching Case 0 to 3 of mode 2.
    ''' Only row 1 is ever disabled.
    ''' </summary>
    Dim SattMenu As New List(Of MenuEntry) 'For options for sattelites, contextual
    ''' <summary>
    ''' One cursor used by all three lists. Each mode switch resets it, so it always indexes the
    ''' list that is currently active.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    Dim MenuSize As Vector2 = New Vector2(250, 160)
    Dim MenuPos As Vector2 = New Vector2(120, 80)

    ''' <summary>
    ''' Read only in the constructor, where the starting mode is computed as type - 1. Because the
    ''' field is Shared, it has to hold the wanted value before New is called. For example, type = 1
    ''' opens the main menu.
    ''' </summary>
    Public Shared type As Integer = 0

    Private tempval As Integer = 0

    ''' <summary>
    ''' Current mode: 0 main menu, 1 satellite picker, 2 satellite menu. Both HandleInput and Draw
    ''' branch on it.
    ''' </summary>
    Dim which As Integer = 0

    Dim naame As String = ""

    ''' <summary>
    ''' Toggles the info strip drawn at the top of the screen. Every Enter press in any mode clears
    ''' it first.
    ''' </summary>
    Dim infoshow As Boolean = False

    ''' <summary>
    ''' The constructor sets the name that the exit paths later unload by, builds the rows, and
    ''' chooses the starting mode. AddEntry calls must come before loadsatts and before Sattmy,
    ''' because both of those read Entries by index.
    ''' </summary>
    Public Sub New()
        Name = "Omenu"
        State = ScreenState.Active
        ' Every exit path later removes this Orbit screen by name together with the menu.
        ScreenManager.AddScreen(New Stellaxy2.Orbit())

        ' When the body has no satellites, the first row is added disabled and the cursor starts
        ' on row 1 (Info), so the cursor never rests on a disabled row.
        Select Case PCInfo.StarName
            Case "Sun"

                If DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then

                    AddEntry("Go to Satellite", True)
                    MenuSelect = 0
                Else
                    AddEntry("Go to Satellite", False)
                    MenuSelect = 1
                End If
            Case Else
                'Check for sattelites
                If DataBase.CB_StarModule(PCInfo.Body).satts > 0 Then
                    AddEntry("Go to Satellite", True)
                    MenuSelect = 0
                Else
                    AddEntry("Go to Satellite", False)
                    MenuSelect = 1
                End If
        End Select

        AddEntry("Info", True)

        ' Land Probe is enabled only when the body is landable and PlayerSettings.probes is above
        ' zero.
        Select Case PCInfo.StarName
            Case "Sun"
                'If terrain, can descend
                If DataBase.CB_SunSS(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                    AddEntry("Land Probe", True)
                Else
                    AddEntry("Land Probe", False)
                End If
            Case Else
                'If terrain, can descend
                If DataBase.CB_StarModule(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                    AddEntry("Land Probe", True)
                Else
                    AddEntry("Land Probe", False)
                End If
        End Select


        AddEntry("Exit", True)

        ' Clears the picker and refills it. It also sets Entries(0).Enabled again, this time from
        ' hassatt as well as the count, so this result replaces the one chosen above.
        loadsatts()

        'Sattelite menu
        Sattmy("Back To Parent", True)
        ' Row 1 copies the enabled state of the main menu's Land Probe for the body that is
        ' current at construction.
        Sattmy("Send Probe", Entries(2).Enabled)
        Sattmy("Info", True)
        Sattmy("Continue", True)

        naame = PCInfo.BodyName


        tempval = -1
        ' This assignment overwrites any which = 0 set inside loadsatts. A body whose parint is
        ' above zero is treated as a satellite and opens directly in the satellite menu (mode 2).
        which = Orbit_Menu.type - 1

        Select Case PCInfo.StarName
            Case "Sun"


                If DataBase.CB_SunSS(PCInfo.Body).parint > 0 Then
                    which = 2
                End If
            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).parint > 0 Then
                    which = 2
                End If
        End Select
    End Sub

    Public Sub AddEntry(text As String, enabled As Boolean)
        Dim menuEntry As New MenuEntry
        With menuEntry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(menuEntry)
    End Sub

    Public Sub AddSatt(text As String, enabled As Boolean)
        Dim menuEntry As New MenuEntry
        With menuEntry
            .Text = text
            .Enabled = enabled
        End With
        Sattelites.Add(menuEntry)
    End Sub

    Public Sub Sattmy(text As String, enabled As Boolean)
        Dim menuEntry As New MenuEntry
        With menuEntry
            .Text = text
            .Enabled = enabled
        End With
        SattMenu.Add(menuEntry)
    End Sub

    ''' <summary>
    ''' Rebuilds the picker for PCInfo.Body, skipping entries named "NAN". When satellites are found
    ''' it sets which to 0 and enables Entries(0); otherwise it only disables Entries(0). For Sun
    ''' bodies the count must be above zero, while for other systems satts &gt;= 0 is enough.
    ''' </summary>
    Public Sub loadsatts()
        Sattelites.Clear()
        Select Case PCInfo.StarName
            Case "Sun"
                If DataBase.CB_SunSS(PCInfo.Body).hassatt And DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then
                    which = 0

                    ' Indices run from 0 to Length - 2, so the array's final slot is never listed.
                    ' For example, a five-slot array lists indices 0 to 3.
                    For i = 0 To DataBase.CB_SunSS(PCInfo.Body).Sattelites.Length - 2
                        If DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Name = "NAN" Then Continue For
                        AddSatt(DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Name, True)
                    Next
                    Entries(0).Enabled = True
                Else
                    Entries(0).Enabled = False
                End If

            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).hassatt And DataBase.CB_StarModule(PCInfo.Body).satts >= 0 Then
                    ' Here the loop bound comes from satts rather than the array length and is
                    ' inclusive. For example, satts = 2 visits slots 0, 1 and 2.
                    which = 0
                    'Now to check each one and see if they're the correct bodies

                    For i = 0 To DataBase.CB_StarModule(PCInfo.Body).satts
                        If DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Name = "NAN" Then Continue For
                        AddSatt(DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Name, True)
                    Next
                    Entries(0).Enabled = True
                Else
                    Entries(0).Enabled = False
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Reads one frame of key presses for the active mode. Up/W and Down/S move the cursor with
    ''' wraparound and skip disabled rows, and Enter acts on the row under the cursor. Escape is
    ''' handled only in the satellite picker.
    ''' </summary>
    Public Overrides Sub HandleInput()

        Select Case which
            Case 0 'Menu

                    ' Wrap example: with the cursor at 0, Up gives -1, which wraps to Count - 1 =
                    ' 3 (Exit). If that row is disabled, the loop keeps stepping upward.
                    If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) Then
                        MenuSelect -= 1
                        If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
                        While Entries(MenuSelect).Enabled = False
                            MenuSelect -= 1
                            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
                        End While
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                    End If
                    ' Down from Info (1) with Land Probe disabled: 2 is skipped and the cursor
                    ' lands on 3. From 3, it wraps to 0.
                    If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) Then
                        MenuSelect += 1
                    If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
                    While Entries(MenuSelect).Enabled = False
                            MenuSelect += 1
                    If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
                    End While
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                    End If

                    If Input.KeyPressed(Keys.Enter) Then
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                    infoshow = False
                        Select Case MenuSelect
                            ' Switches to the picker and re-evaluates rows 0 and 2 for the current
                            ' body. The land check runs last and sets MenuSelect to 0 in both of
                            ' its branches, so the picker always opens on its first row.
                            Case 0 'Go to Sattelites
                                which = 1
                                tempval = PCInfo.Body
                                Select Case PCInfo.StarName
                                    Case "Sun"
                                        '1 = check for sattelites
                                        If DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then
                                            Entries(0).Enabled = True
                                            MenuSelect = 0
                                        Else
                                            Entries(0).Enabled = False
                                            MenuSelect = 1
                                        End If
                                        'and 2 = check for land
                                        If DataBase.CB_SunSS(PCInfo.Body).landable = True And PlayerSettings.probes > 0 Then
                                            Entries(2).Enabled = True
                                            MenuSelect = 0
                                        Else
                                            Entries(2).Enabled = False
                                            MenuSelect = 0
                                        End If

                                    Case Else

                                        '1 = check for sattelites
                                        If DataBase.CB_StarModule(PCInfo.Body).satts > 0 Then
                                            Entries(0).Enabled = True
                                            MenuSelect = 0
                                        Else
                                            Entries(0).Enabled = False
                                            MenuSelect = 1
                                        End If
                                        'and 2 = check for land
                                        If DataBase.CB_StarModule(PCInfo.Body).landable = True And PlayerSettings.probes > 0 Then
                                            Entries(2).Enabled = True
                                            MenuSelect = 0
                                        Else
                                            Entries(2).Enabled = False
                                            MenuSelect = 0
                                        End If


                                End Select

                            ' infoshow was cleared just before this Select, so choosing Info
                            ' always turns the strip on.
                            Case 1 'Info
                            If infoshow = False Then
                                infoshow = True
                            Else
                                infoshow = False
                            End If

                        ' Leaves for the descent screen. GUI.Format and ShowGUI are set before
                        ' both this menu and the Orbit screen are unloaded by name.
                        Case 2 'landing craft
                            MPS2.deathtype = 0
                            ScreenManager.AddScreen(New Descend())
                            GUI.Format = 6
                            ScreenManager.ShowGUI = False
                            ScreenManager.UnloadScreen("Omenu")
                            ScreenManager.UnloadScreen("Orbit")

                        ' Returns to the system view centred on PCInfo.POS_CB, at scale 30 and
                        ' unpaused, then unloads both orbit screens.
                        Case 3 'Exit
                            Select Case PCInfo.StarName
                                Case "Sun"
                                    ScreenManager.AddScreen(New SunSS())
                                    Stellaxy2.SunSS.offset = Stellaxy2.PCInfo.POS_CB
                                    Stellaxy2.SunSS.scale = 30
                                    Stellaxy2.SunSS.paused = False
                                Case Else
                                    ScreenManager.AddScreen(New StarModule())
                                    StarModule.offset = Stellaxy2.PCInfo.POS_CB
                                    StarModule.scale = 30
                                    StarModule.paused = False
                            End Select
                            GUI.Format = 5
                            ScreenManager.UnloadScreen("Orbit")
                            ScreenManager.UnloadScreen("Omenu")

                    End Select

                    End If


            Case 1 'Sattelite selector, thus open new screen
                If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) Then
                    MenuSelect -= 1
                    If MenuSelect < 0 Then MenuSelect = Sattelites.Count - 1
                    While Sattelites(MenuSelect).Enabled = False
                        MenuSelect -= 1
                    If MenuSelect < 0 Then MenuSelect = Sattelites.Count - 1
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                End If
                If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) Then
                    MenuSelect += 1
                    If MenuSelect > Sattelites.Count - 1 Then MenuSelect = 0
                    While Sattelites(MenuSelect).Enabled = False
                        MenuSelect += 1
                    If MenuSelect > Sattelites.Count - 1 Then MenuSelect = 0
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                End If

                ' Escape returns to the main menu with the cursor on row 0. That row is enabled
                ' here, because the picker can only be reached through it.
                If Input.KeyPressed(Keys.Escape) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                    which = 0
                    MenuSelect = 0
            End If

            If Input.KeyPressed(Keys.Enter) Then
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                infoshow = False
                ' The picker stores only names, so the chosen body is recovered by its displayed
                ' text.
                Dim tmp As String = Sattelites(MenuSelect).Text

                'Need to find the new selected item
                Select Case PCInfo.StarName
                    Case "Sun"
                        ' Linear search over the whole system's body array. The first body whose
                        ' name matches wins. If no name matches, nothing changes and the mode
                        ' stays 1.
                        For i = 0 To DataBase.CB_SunSS.Length - 1
                            If tmp = DataBase.CB_SunSS(i).Name Then
                                Orbit.Body = i
                                PCInfo.Body = i
                                PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                                naame = tmp
                                ' Send Probe is enabled only when the chosen satellite is landable
                                ' and probes remain. Because the cursor is reset to 0 on entry,
                                ' row 1 can still be reached while disabled, which Case 1 below
                                ' guards against.
                                SattMenu(1).Enabled = DataBase.CB_SunSS(i).landable And PlayerSettings.probes > 0
                                which = 2
                                MenuSelect = 0
                                Exit For
                            End If
                        Next
                    Case Else
                        For i = 0 To DataBase.CB_StarModule.Length - 1
                            If tmp = DataBase.CB_StarModule(i).Name Then
                                Orbit.Body = i
                                PCInfo.Body = i
                                PCInfo.BodyName = DataBase.CB_StarModule(i).Name
                                naame = tmp
                                SattMenu(1).Enabled = DataBase.CB_StarModule(i).landable And PlayerSettings.probes > 0
                                which = 2
                                MenuSelect = 0
                                Exit For
                            End If
                        Next
                End Select
            End If


            Case 2 'Sattelite menu
            If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) Then
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = SattMenu.Count - 1
                While SattMenu(MenuSelect).Enabled = False
                    MenuSelect -= 1
                    If MenuSelect < 0 Then MenuSelect = SattMenu.Count - 1
                End While
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
            End If
            If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) Then
                MenuSelect += 1
                If MenuSelect > SattMenu.Count - 1 Then MenuSelect = 0
                While SattMenu(MenuSelect).Enabled = False
                    MenuSelect += 1
                    If MenuSelect > SattMenu.Count - 1 Then MenuSelect = 0
                End While
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
            End If

            If Input.KeyPressed(Keys.Enter) Then
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
                infoshow = False
                Select Case MenuSelect
                    ' Moves to the parent recorded in parint and then returns to the main menu for
                    ' that parent.
                    Case 0 'So this is where we have our new parent

                        Dim tmp = naame
                        Dim type As Integer = 0
                        Select Case PCInfo.StarName
                            Case "Sun"
                                ' parint is read from the current body before Body is overwritten.
                                ' The parent's own record then supplies its name and landability.
                                Dim newpar = DataBase.CB_SunSS(PCInfo.Body).parint

                                Orbit.Body = newpar
                                PCInfo.Body = newpar
                                PCInfo.BodyName = DataBase.CB_SunSS(newpar).Name
                                which = 0

                                MenuSelect = 0

                                'Update Sattelites
                                loadsatts()
                                ' loadsatts has already reset which and Entries(0). This refreshes
                                ' Land Probe for the parent; MenuSelect ends at 0 either way.
                                If DataBase.CB_SunSS(newpar).landable = True And PlayerSettings.probes > 0 Then
                                    Entries(2).Enabled = True
                                    MenuSelect = 0
                                Else
                                    Entries(2).Enabled = False
                                    MenuSelect = 0
                                End If

                            Case Else
                                Dim newpar = DataBase.CB_StarModule(PCInfo.Body).parint

                                Orbit.Body = newpar
                                PCInfo.Body = newpar
                                PCInfo.BodyName = DataBase.CB_StarModule(newpar).Name
                                which = 0

                                MenuSelect = 0

                                'Update Sattelites
                                loadsatts()
                                If DataBase.CB_StarModule(newpar).landable = True And PlayerSettings.probes > 0 Then
                                    Entries(2).Enabled = True
                                    MenuSelect = 0
                                Else
                                    Entries(2).Enabled = False
                                    MenuSelect = 0
                                End If
                        End Select


                    Case 1 'Probe sendy
                        ' A satellite's menu can open on this entry while it is disabled.
                        If Not SattMenu(1).Enabled Then Exit Select
                        ' Same departure sequence as the main menu's Land Probe, applied to the
                        ' satellite now stored in PCInfo.Body.
                        MPS2.deathtype = 0
                        ScreenManager.AddScreen(New Descend())
                        GUI.Format = 6
                        ScreenManager.ShowGUI = False
                        ScreenManager.UnloadScreen("Omenu")
                        ScreenManager.UnloadScreen("Orbit")

                    ' As in the main menu, infoshow was cleared at the top of this Enter block, so
                    ' this always shows the strip.
                    Case 2 'info
                        If infoshow = False Then
                            infoshow = True
                        Else
                            infoshow = False
                        End If
                    ' Continue leaves exactly as the main menu's Exit does, returning to the
                    ' system view of the current star.
                    Case 3 'Exit
                        Select Case PCInfo.StarName
                            Case "Sun"
                                ScreenManager.AddScreen(New SunSS())
                                Stellaxy2.SunSS.offset = Stellaxy2.PCInfo.POS_CB
                                Stellaxy2.SunSS.scale = 30
                                Stellaxy2.SunSS.paused = False
                            Case Else
                                ScreenManager.AddScreen(New StarModule())
                                StarModule.offset = Stellaxy2.PCInfo.POS_CB
                                StarModule.scale = 30
                                StarModule.paused = False
                        End Select
                        GUI.Format = 5
                        ScreenManager.UnloadScreen("Orbit")
                        ScreenManager.UnloadScreen("Omenu")
                End Select

            End If

        End Select

    End Sub

    ''' <summary>
    ''' Draws the active list and, when infoshow is set, the info strip. Rows have x = 0. The
    ''' selected row is gold; other rows are white when enabled and gray when disabled.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        ' Starts at MenuPos.Y + 20 = 100. Main menu rows sit 30 apart (100, 130, 160, 190), and
        ' satellite-menu rows sit 20 apart (100, 120, 140, 160).
        Dim ypos As Integer = MenuPos.Y + 20

        Select Case which
            Case 0
                For i = 0 To Entries.Count - 1
                    If i = MenuSelect Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.Gold)
                    Else
                        If Entries(i).Enabled Then
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.White)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.Gray)
                        End If
                    End If
                    ypos += 30
                Next
            Case 1
                For i = 0 To Sattelites.Count - 1

                    If i = MenuSelect Then
                        ' Picker rows ignore ypos and are placed at i * 19 from the top edge, so
                        ' the third satellite is drawn at y = 38.
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(i).Text, New Vector2(0, i * 19), Microsoft.Xna.Framework.Color.Gold)
                    Else
                        If Sattelites(i).Enabled Then
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(i).Text, New Vector2(0, i * 19), Microsoft.Xna.Framework.Color.White)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(i).Text, New Vector2(0, i * 19), Microsoft.Xna.Framework.Color.Gray)
                        End If
                    End If
                    ypos += 18
                Next
            Case 2
                For i = 0 To SattMenu.Count - 1
                    If i = MenuSelect Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.Gold)
                    Else
                        If SattMenu(i).Enabled Then
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.White)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(i).Text, New Vector2(0, ypos), Microsoft.Xna.Framework.Color.Gray)
                        End If
                    End If
                    ypos += 20
                Next
        End Select

        If infoshow = True Then
            ' A 1280 by 30 black strip at 87% opacity across the top, under the message text.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 30), Color.Black * 0.87F)
            'Select poi
            Select Case PCInfo.StarName
                Case "Sun"
                    ' For the Sun system, this message is shown regardless of any items the player
                    ' holds.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "ERROR: NO INSTRUMENTS AVAILABLE", New Vector2(1.0F, 1.0F), Color.White)
                Case Else
                    If PlayerSettings.OurtiItems(0) = True Then 'We have an easter egg detector
                        ' The star list and the body list are checked independently, so any listed
                        ' star combined with any listed body name counts as a find. The pairs do
                        ' not have to match.
                        If PCInfo.StarName = "Autnagrag" Or PCInfo.StarName = "Alpha Centauri A" Or PCInfo.StarName = "Kerbol" Or PCInfo.StarName = "Eimaj" Or PCInfo.StarName = "Blob" Or PCInfo.StarName = "Proletaria" Or PCInfo.StarName = "Kalamari" Or PCInfo.StarName = "Thanatos" Then
                            If PCInfo.BodyName = "Hel" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Octopopoulos" Or PCInfo.BodyName = "Sovyett" Or PCInfo.BodyName = "Blob" Or PCInfo.BodyName = "Home" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "Pandora" Then 'And wtf are these
                                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "The Easter Egg Detector found something!", CType(New Vector2(CType(1.0F, Single), CType(1.0F, Single)), Vector2), Color.White)
                            Else
                                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", CType(New Vector2(CType(1.0F, Single), CType(1.0F, Single)), Vector2), Color.White)
                            End If
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "NO EASTER EGGS FOUND!", CType(New Vector2(CType(1.0F, Single), CType(1.0F, Single)), Vector2), Color.White)
                        End If
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "ERROR: NO INSTRUMENTS AVAILABLE", CType(New Vector2(CType(1.0F, Single), CType(1.0F, Single)), Vector2), Color.White)
                    End If
            End Select

        End If

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

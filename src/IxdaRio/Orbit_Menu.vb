' Drives the orbit screen's text menu as a three-mode state machine: the current body's own
' actions, a list of its satellites, and a menu for a satellite the player has moved to. The
' constructor builds all three lists from the DataBase record picked by PCInfo.StarName and
' PCInfo.Body. It uses CB_SunSS for the "Sun" system and CB_StarModule for every other star, and
' it adds the Orbit screen this menu sits over. HandleInput moves the cursor within the active
' list and switches modes. As the player moves between bodies, it rewrites PCInfo.Body, Orbit.Body
' and the enabled flags. Draw renders whichever list is active plus an optional info strip.
' Leaving by probe or exit adds another screen and unloads both "Omenu" and "Orbit".
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Orbit_Menu
	Inherits BaseScreen

    ''' <summary>
    ''' Read only by the constructor, which starts in mode type - 1: type 1 opens the main menu,
    ''' type 2 the satellite list and type 3 the satellite menu. A body with a parent overrides this
    ''' and opens mode 2.
    ''' </summary>
    Public Shared type As Integer = 0
    ''' <summary>
    ''' Main menu rows, fixed by the constructor in this order: 0 Go to Satellite, 1 Info, 2 Send
    ''' Probe, 3 Exit. The Enter cases and the code that toggles Entries(0) and Entries(2) depend on
    ''' these positions. Rows 1 and 3 are never disabled, which is what lets the skip-disabled loops
    ''' end.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Satellite names of the current body, rebuilt by loadsatts; every row is added enabled.
    ''' </summary>
    Private Sattelites As New List(Of MenuEntry)
    ''' <summary>
    ''' Menu for a body reached as a satellite: 0 Back To Parent, 1 Send Probe, 2 Info, 3 Exit. Only
    ''' row 1 is ever disabled.
    ''' </summary>
    Private SattMenu As New List(Of MenuEntry)

    ''' <summary>
    ''' Index into whichever list the current mode shows; HandleInput sets it to 0 on each mode
    ''' change it makes.
    ''' </summary>
    Private MenuSelect As Integer = 0
    Private MenuSize As Vector2 = New Vector2(250, 160)
    Private MenuPos As Vector2 = New Vector2(120, 80)
    Private tempval As Integer = 0
    ''' <summary>
    ''' Current mode: 0 shows Entries, 1 Sattelites, 2 SattMenu. HandleInput and Draw both switch on
    ''' it, and any other value matches no case, so the menu neither reacts nor draws.
    ''' </summary>
    Private which As Integer = 0
    ''' <summary>
    ''' Name of the satellite last chosen from the satellite list.
    ''' </summary>
    Private naame As String = ""

    ''' <summary>
    ''' Whether Draw adds the info strip; every Enter clears it before its action runs.
    ''' </summary>
    Private infoshow As Boolean = False

    Public Sub New()
        Name = "Omenu"
        State = ScreenState.Active
        ' The Orbit screen is added before this menu finishes building, and the exit paths unload
        ' both by name.
        ScreenManager.AddScreen(New Orbit())

        ' Each lookup below indexes CB_SunSS when the star is "Sun" and CB_StarModule otherwise,
        ' always with PCInfo.Body; both branches do the same work.
        Select Case PCInfo.StarName
            Case "Sun"
                If DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then
                    Me.AddEntry("Go to Satellite", True)
                    MenuSelect = 0
                Else
                    Me.AddEntry("Go to Satellite", False)
                    MenuSelect = 1
                End If
            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).satts > 0 Then
                    Me.AddEntry("Go to Satellite", True)
                    MenuSelect = 0
                Else
                    Me.AddEntry("Go to Satellite", False)
                    MenuSelect = 1
                End If
        End Select

        Me.AddEntry("Info", True)
        Select Case PCInfo.StarName
            Case "Sun"
                ' Probing needs a landable body and at least one probe; VB's And evaluates both
                ' sides.
                If DataBase.CB_SunSS(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                    Me.AddEntry("Send Probe", True)
                Else
                    Me.AddEntry("Send Probe", False)
                End If
            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                    Me.AddEntry("Send Probe", True)
                Else
                    Me.AddEntry("Send Probe", False)
                End If
        End Select

        Me.AddEntry("Exit", True)

        ' loadsatts must run after Entries exists because it sets Entries(0).Enabled again, this
        ' time also requiring hassatt. It may also set which to 0, and the lines below overwrite
        ' that.
        loadsatts()
        Sattmy("Back To Parent", True)
        ' Copies the main menu's probe state, so Entries must be complete before this row is
        ' built.
        Sattmy("Send Probe", Entries(2).Enabled)
        Sattmy("Info", True)
        Sattmy("Exit", True)

        naame = PCInfo.BodyName
        tempval = -1

        ' For example, type 1 gives 0 and type 3 gives 2.
        which = type - 1

        ' A parint above 0 marks the current body as a satellite, so its own menu opens whatever
        ' type asked for.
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
    ''' <summary>
    ''' Appends to Entries; the order of calls sets each row's index.
    ''' </summary>
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(entry)
    End Sub
    ''' <summary>
    ''' Same as AddEntry but appends to the satellite list.
    ''' </summary>
    Public Sub AddSatt(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Sattelites.Add(entry)
    End Sub
    ''' <summary>
    ''' Same as AddEntry but appends to SattMenu.
    ''' </summary>
    Public Sub Sattmy(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()
        With entry
            .Text = text
            .Enabled = enabled
        End With
        SattMenu.Add(entry)
    End Sub


    ''' <summary>
    ''' Rebuilds the satellite list of PCInfo.Body and keeps main menu row 0 in step with it. Both
    ''' hassatt and satts above 0 are needed; otherwise the list stays empty and Go to Satellite is
    ''' disabled. Slots named "NAN" are skipped, so the list can hold fewer names than satts. When
    ''' satellites exist it also sets which to 0, so callers needing another mode must set which
    ''' afterwards.
    ''' </summary>
    Public Sub loadsatts()
        Sattelites.Clear()

        Select Case PCInfo.StarName
            Case "Sun"
                If DataBase.CB_SunSS(PCInfo.Body).hassatt And DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then
                    which = 0
                    ' For the Sun system every slot except the last is scanned, regardless of
                    ' satts; for example, a 5-slot array checks indices 0 to 3.
                    For i = 0 To DataBase.CB_SunSS(PCInfo.Body).Sattelites.Length - 2
                        If DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Name <> "NAN" Then
                            AddSatt(DataBase.CB_SunSS(PCInfo.Body).Sattelites(i).Name, True)
                        End If
                    Next
                    Entries(0).Enabled = True
                Else
                    Entries(0).Enabled = False
                End If
            Case Else
                If DataBase.CB_StarModule(PCInfo.Body).hassatt And DataBase.CB_StarModule(PCInfo.Body).satts > 0 Then
                    which = 0
                    ' Here only the first satts slots are scanned; for example, satts 2 checks
                    ' indices 0 and 1.
                    For i = 0 To DataBase.CB_StarModule(PCInfo.Body).satts - 1
                        If DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Name <> "NAN" Then
                            AddSatt(DataBase.CB_StarModule(PCInfo.Body).Sattelites(i).Name, True)
                        End If
                    Next
                    Entries(0).Enabled = True
                Else
                    Entries(0).Enabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handles one frame of keys for the active mode only. Select Case reads which once, so a mode
    ''' switch made here takes effect on the next call.
    ''' </summary>
    Public Overrides Sub HandleInput()
        Select Case which
            Case 0

                ' Up and W step back with wraparound, then keep stepping past disabled rows. For
                ' example, from row 1 with row 0 disabled, 1 goes to 0 (disabled), then wraps to 3
                ' and lands on Exit.
                If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
                    MenuSelect -= 1
                    If MenuSelect < 0 Then
                        MenuSelect = Entries.Count - 1
                    End If

                    While Not Entries(MenuSelect).Enabled
                        MenuSelect -= 1
                        If MenuSelect < 0 Then
                            MenuSelect = Entries.Count - 1
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                ' Down mirrors Up: from Exit (row 3) with row 0 disabled, it wraps to 0, skips it
                ' and lands on Info.
                If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
                    MenuSelect += 1
                    If MenuSelect > Entries.Count - 1 Then
                        MenuSelect = 0
                    End If

                    While Not Entries(MenuSelect).Enabled
                        MenuSelect += 1
                        If MenuSelect > Entries.Count - 1 Then
                            MenuSelect = 0
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                If Input.KeyPressed(Keys.Enter) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    infoshow = False

                    Select Case MenuSelect

                        ' Go to Satellite switches to the satellite list and refreshes rows 0 and
                        ' 2 for the current body. The probe check sets MenuSelect to 0 in both
                        ' branches, so the first block's cursor choice is always overwritten and
                        ' the list opens on its first name.
                        Case 0
                            which = 1

                            tempval = PCInfo.Body
                            Select Case PCInfo.StarName

                                Case "Sun"
                                    'sun pos system
                                    If DataBase.CB_SunSS(PCInfo.Body).satts > 0 Then
                                        Entries(0).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(0).Enabled = False
                                        MenuSelect = 1
                                    End If

                                    If DataBase.CB_SunSS(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                                        Entries(2).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(2).Enabled = False
                                        MenuSelect = 0
                                    End If

                                Case Else
                                    'starmodule pos system
                                    If DataBase.CB_StarModule(PCInfo.Body).satts > 0 Then
                                        Entries(0).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(0).Enabled = False
                                        MenuSelect = 1
                                    End If

                                    If DataBase.CB_StarModule(PCInfo.Body).landable And PlayerSettings.probes > 0 Then
                                        Entries(2).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(2).Enabled = False
                                        MenuSelect = 0
                                    End If
                            End Select
                        Case 1
                            ' Because the Enter handler has just cleared infoshow, this branch
                            ' always ends with it True; the strip disappears only on a later Enter
                            ' that chooses something else.
                            If Not infoshow Then
                                infoshow = True
                            Else
                                infoshow = False
                            End If


                        Case 2
                            ' Send Probe starts the descent, hides the GUI and unloads this menu
                            ' and Orbit. Send Probe raises GUI.Format by one and Exit lowers it by
                            ' one.
                            GenerateTerrain.deathtype = 0
                            ScreenManager.AddScreen(New Descend())

                            GUI.Format += 1
                            ScreenManager.ShowGUI = False
                            ScreenManager.UnloadScreen("Omenu")
                            ScreenManager.UnloadScreen("Orbit")

                        Case 3
                            ' Exit returns to the system view of the current star, centred on
                            ' PCInfo.POS_CB at scale 30 and unpaused. Its shared fields are set
                            ' after the new screen is added.
                            Select Case PCInfo.StarName
                                Case "Sun"
                                    ScreenManager.AddScreen(New SunSS())
                                    SunSS.offset = PCInfo.POS_CB
                                    SunSS.scale = 30
                                    SunSS.paused = False
                                Case Else
                                    ScreenManager.AddScreen(New StarModule())
                                    StarModule.offset = PCInfo.POS_CB
                                    StarModule.scale = 30
                                    StarModule.paused = False
                            End Select

                            GUI.Format -= 1

                            ScreenManager.UnloadScreen("Orbit")
                            ScreenManager.UnloadScreen("Omenu")


                    End Select
                End If

            Case 1
                'Orbit body
                If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
                    MenuSelect -= 1
                    If MenuSelect < 0 Then
                        MenuSelect = Sattelites.Count - 1
                    End If

                    While Not Sattelites(MenuSelect).Enabled
                        MenuSelect -= 1
                        If MenuSelect < 0 Then
                            MenuSelect = Sattelites.Count - 1
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
                    MenuSelect += 1
                    If MenuSelect > Sattelites.Count - 1 Then
                        MenuSelect = 0
                    End If

                    While Not Sattelites(MenuSelect).Enabled
                        MenuSelect += 1
                        If MenuSelect > Sattelites.Count - 1 Then
                            MenuSelect = 0
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                ' Escape returns to the main menu with the cursor on row 0 and leaves infoshow as
                ' it is.
                If Input.KeyPressed(Keys.Escape) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    which = 0
                    MenuSelect = 0
                End If

                If Input.KeyPressed(Keys.Enter) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    infoshow = False
                    ' The selected name is looked up across the whole body table, not just this
                    ' body's satellites, and the first body with that name wins. If none matches,
                    ' nothing changes and the list stays open.
                    Dim id As String = Sattelites(MenuSelect).Text
                    Select Case PCInfo.StarName
                        Case "Sun"
                            'orbit body from sunss
                            For i = 0 To DataBase.CB_SunSS.Length - 1
                                If id = DataBase.CB_SunSS(i).Name Then
                                    Orbit.Body = i
                                    PCInfo.Body = i
                                    PCInfo.BodyName = DataBase.CB_SunSS(i).Name
                                    naame = id
                                    ' The satellite menu's probe row follows the new body; the
                                    ' main menu's rows are left for Back To Parent to refresh.
                                    SattMenu(1).Enabled = DataBase.CB_SunSS(i).landable And PlayerSettings.probes > 0
                                    which = 2
                                    MenuSelect = 0
                                    Exit For
                                End If
                            Next
                        Case Else
                            'orbit body from starmodule
                            For i = 0 To DataBase.CB_StarModule.Length - 1
                                If id = DataBase.CB_StarModule(i).Name Then
                                    Orbit.Body = i
                                    PCInfo.Body = i
                                    PCInfo.BodyName = DataBase.CB_StarModule(i).Name
                                    naame = id
                                    SattMenu(1).Enabled = DataBase.CB_StarModule(i).landable And PlayerSettings.probes > 0
                                    which = 2
                                    MenuSelect = 0
                                    Exit For
                                End If
                            Next
                    End Select
                End If

            Case 2
                'satt menu

                If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
                    MenuSelect -= 1
                    If MenuSelect < 0 Then
                        MenuSelect = SattMenu.Count - 1
                    End If

                    While Not SattMenu(MenuSelect).Enabled
                        MenuSelect -= 1
                        If MenuSelect < 0 Then
                            MenuSelect = SattMenu.Count - 1
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
                    MenuSelect += 1
                    If MenuSelect > SattMenu.Count - 1 Then
                        MenuSelect = 0
                    End If

                    While Not SattMenu(MenuSelect).Enabled
                        MenuSelect += 1
                        If MenuSelect > SattMenu.Count - 1 Then
                            MenuSelect = 0
                        End If
                    End While
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If

                If Input.KeyPressed(Keys.Enter) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    infoshow = False

                    Select Case MenuSelect

                        ' Back To Parent moves PCInfo.Body and Orbit.Body to the current body's
                        ' parint. It rebuilds the parent's satellite list and probe row, then
                        ' returns to mode 0 on row 0. For example, a moon with parint 3 makes body
                        ' 3 current and lists body 3's satellites.
                        Case 0
                            Dim id As String = naame
                            Dim ikey As Integer = 0
                            Select Case PCInfo.StarName
                                Case "Sun"
                                    Dim i = DataBase.CB_SunSS(PCInfo.Body).parint
                                    Orbit.Body = i
                                    PCInfo.Body = i
                                    PCInfo.BodyName = DataBase.CB_SunSS(i).Name

                                    which = 0
                                    MenuSelect = 0
                                    loadsatts()
                                    If DataBase.CB_SunSS(i).landable And PlayerSettings.probes > 0 Then
                                        Entries(2).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(2).Enabled = False
                                        MenuSelect = 0
                                    End If
                                Case Else
                                    Dim i = DataBase.CB_StarModule(PCInfo.Body).parint
                                    Orbit.Body = i
                                    PCInfo.Body = i
                                    PCInfo.BodyName = DataBase.CB_StarModule(i).Name

                                    which = 0
                                    MenuSelect = 0
                                    loadsatts()
                                    If DataBase.CB_StarModule(i).landable And PlayerSettings.probes > 0 Then
                                        Entries(2).Enabled = True
                                        MenuSelect = 0
                                    Else
                                        Entries(2).Enabled = False
                                        MenuSelect = 0
                                    End If
                            End Select
                        Case 1
                            ' A satellite's menu can open on this entry while it is disabled.
                            If Not SattMenu(1).Enabled Then Exit Select
                            GenerateTerrain.deathtype = 0
                            ScreenManager.AddScreen(New Descend())

                            GUI.Format += 1
                            ScreenManager.ShowGUI = False
                            ScreenManager.UnloadScreen("Omenu")
                            ScreenManager.UnloadScreen("Orbit")

                        ' Same forced-True toggle as the main menu's Info, since infoshow was just
                        ' cleared.
                        Case 2
                            If Not infoshow Then
                                infoshow = True
                            Else
                                infoshow = False
                            End If

                        Case 3
                            ' Same exit path as the main menu's Exit.
                            Select Case PCInfo.StarName
                                Case "Sun"
                                    ScreenManager.AddScreen(New SunSS())
                                    SunSS.offset = PCInfo.POS_CB
                                    SunSS.scale = 30
                                    SunSS.paused = False
                                Case Else
                                    ScreenManager.AddScreen(New StarModule())
                                    StarModule.offset = PCInfo.POS_CB
                                    StarModule.scale = 30
                                    StarModule.paused = False
                            End Select
                            GUI.Format -= 1

                            ScreenManager.UnloadScreen("Orbit")
                            ScreenManager.UnloadScreen("Omenu")

                    End Select
                End If

        End Select
    End Sub


    ''' <summary>
    ''' Draws only the active list, all rows at x 0: the selected row in gold even if disabled,
    ''' other enabled rows in white and disabled ones in gray.
    ''' </summary>
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Main menu and satellite menu rows start at y 100 (MenuPos.Y + 20) and step by 30 and 20.
        ' For example, main rows sit at 100, 130, 160 and 190.
        Dim i As Integer = MenuPos.Y + 20

        Select Case which

            Case 0
                For f = 0 To Entries.Count - 1
                    If f = MenuSelect Then
                        SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(f).Text, New Vector2(0, i), Color.Gold)
                    Else
                        If Entries(f).Enabled Then
                            SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(f).Text, New Vector2(0, i), Color.White)
                        Else
                            SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(f).Text, New Vector2(0, i), Color.Gray)
                        End If
                    End If
                    i += 30
                Next
            Case 1
                For f = 0 To Sattelites.Count - 1
                    If f = MenuSelect Then
                        ' Satellite rows are placed by index at f * 19 from the top, such as 0, 19
                        ' and 38; i still grows but does not position them.
                        SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(f).Text, New Vector2(0, f * 19), Color.Gold)
                    Else
                        If Sattelites(f).Enabled Then
                            SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(f).Text, New Vector2(0, f * 19), Color.White)
                        Else
                            SpriteBatch.DrawString(Fonts.OCRAEXT, Sattelites(f).Text, New Vector2(0, f * 19), Color.Gray)
                        End If
                    End If
                    i += 18
                Next
            Case 2
                For f = 0 To SattMenu.Count - 1
                    If f = MenuSelect Then
                        SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(f).Text, New Vector2(0, i), Color.Gold)
                    Else
                        If SattMenu(f).Enabled Then
                            SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(f).Text, New Vector2(0, i), Color.White)
                        Else
                            SpriteBatch.DrawString(Fonts.OCRAEXT, SattMenu(f).Text, New Vector2(0, i), Color.Gray)
                        End If
                    End If
                    i += 20
                Next
        End Select

        If infoshow Then
            ' The info strip is a 1280 by 30 black band at 87% opacity across the top, with one
            ' line of text over it.
            SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 30), Color.Black * 0.87F)
            Select Case PCInfo.StarName
                Case "Sun"
                    ' The Sun system always reports no instruments, whatever items are held.
                    SpriteBatch.DrawString(Fonts.Arial_8, "ERROR: NO INSTRUMENTS AVAILABLE", New Vector2(1, 1), Color.White)
                Case Else
                    ' Outside it, any report needs the first OurtiItems flag to be set.
                    If PlayerSettings.OurtiItems(0) Then
                        ' Star and body names are tested separately, so any listed body under any
                        ' listed star counts as a find, for example body "Hel" in system "Blob".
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
                        SpriteBatch.DrawString(Fonts.Arial_16, "ERROR: NO INSTRUMENTS AVAILABLE", New Vector2(1, 1), Color.White)
                    End If
            End Select
        End If

        SpriteBatch.End()
    End Sub
End Class
End Namespace

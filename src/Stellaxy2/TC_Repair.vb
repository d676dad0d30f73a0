' Runs a repair-shop menu where the player spends PlayerSettings.Moneys to restore hit points,
' refill fuel or top probes back up to six, then returns to TC_Main. The constructor builds four
' entries in a fixed order: repair, refuel, probes, Exit. HandleInput, DisableUnaffordable and
' Draw all address them by the indices 0 to 3. HandleInput skips the selection past disabled
' entries and writes purchases straight into PlayerSettings. Update advances a spin angle, and
' Draw renders the menu, prices, and hull and fuel bars from the same PlayerSettings values.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class TC_Repair : Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds accumulated since the spin angle last advanced; Update resets it once it passes
    ''' 2.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index into Entries of the highlighted row; Enter acts on it without checking Enabled, so it
    ''' is kept on an enabled entry.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    Dim MenuSize As New Vector2(250, 160)
    Dim MenuPos As New Vector2(120, 80)

#Region "Setup"
    Sub New()
        Name = "TC_Repair"
        State = ScreenState.Active
        ' Repair costs $10 per missing hit point, e.g. HPmax 100 and HP 70 gives 10 * 30 = $300;
        ' enabled only when damaged and funds cover the whole repair.
        If PlayerSettings.HP < PlayerSettings.HPmax And PlayerSettings.Moneys >= 10 * (PlayerSettings.HPmax - PlayerSettings.HP) Then
            AddEntry("Repair Ship Damage", True)
        Else
            AddEntry("Repair Ship Damage", False)
            ' The start selection walks forward: each disabled entry advances MenuSelect only if
            ' the previous step landed on it, ending on Exit (3) when nothing is for sale.
            MenuSelect = 1
        End If
        ' Refuelling is a flat $100 however much fuel is missing.
        If PlayerSettings.ShipFuel < PlayerSettings.ShipFuelmax And PlayerSettings.Moneys >= 100 Then
            AddEntry("Refuel Ship", True)
        Else
            AddEntry("Refuel Ship", False)
            If MenuSelect = 1 Then
                MenuSelect = 2
            End If
        End If
        ' Probes cost $100 per probe missing below six, e.g. 2 probes gives 600 - 200 = $400, and
        ' buying always fills up to six.
        If PlayerSettings.probes < 6 And PlayerSettings.Moneys >= (600 - (PlayerSettings.probes * 100)) Then
            AddEntry("Buy Probes", True)
        Else
            AddEntry("Buy Probes", False)
            If MenuSelect = 2 Then
                MenuSelect = 3
            End If
        End If

        ' Exit is always enabled, so the skip loops in HandleInput always find an enabled entry
        ' and end.
        AddEntry("Exit", True)
    End Sub

    Dim rotation As Single = 0
    ''' <summary>
    ''' Starting as Pressed means a Start still held from the previous screen only counts after it
    ''' is released once.
    ''' </summary>
    Dim PrevStart As ButtonState = ButtonState.Pressed

    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)

        Dim Me1 As New MenuEntry
        With Me1
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(Me1)

    End Sub

    ''' <summary>
    ''' Rechecks prices against reduced funds after a purchase; it only ever disables, so entries
    ''' already off stay off.
    ''' </summary>
    Private Sub DisableUnaffordable()
        If PlayerSettings.Moneys < 10 * (PlayerSettings.HPmax - PlayerSettings.HP) Then Entries(0).Enabled = False
        If PlayerSettings.Moneys < 100 Then Entries(1).Enabled = False
        If PlayerSettings.Moneys < (600 - (PlayerSettings.probes * 100)) Then Entries(2).Enabled = False
    End Sub

#End Region


    Public Overrides Sub HandleInput()

        ' Steps back one row, wrapping from 0 to the last entry, and keeps stepping until it
        ' reaches an enabled entry.
        If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Do Until Entries(MenuSelect).Enabled = True
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
        End If
        If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do Until Entries(MenuSelect).Enabled = True
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
        End If

        Dim gamePadState As GamePadState = GamePad.GetState(PlayerIndex.One)
        Dim gamePadButtons As GamePadButtons = gamePadState.Buttons
        ' Start counts only on the frame it goes from released to pressed, so holding it cannot
        ' repeat a purchase.
        Dim startPressed As Boolean = gamePadButtons.Start = ButtonState.Pressed And PrevStart = ButtonState.Released
        PrevStart = gamePadButtons.Start
        If Input.KeyPressed(Keys.Enter) Or startPressed Then
            ' Each purchase disables its own entry, rechecks the others against the lower funds,
            ' then parks the selection on Exit, the one entry still certain to be enabled.
            Select Case MenuSelect
                Case 0
                    PlayerSettings.Moneys -= 10 * (PlayerSettings.HPmax - PlayerSettings.HP)
                    PlayerSettings.HP = PlayerSettings.HPmax
                    Entries(0).Enabled = False
                    DisableUnaffordable()
                    MenuSelect = 3
                Case 1
                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                    PlayerSettings.Moneys -= 100
                    Entries(1).Enabled = False
                    DisableUnaffordable()
                    MenuSelect = 3
                Case 2
                    PlayerSettings.Moneys -= (600 - (PlayerSettings.probes * 100))
                    PlayerSettings.probes = 6
                    Entries(2).Enabled = False
                    DisableUnaffordable()
                    MenuSelect = 3
                Case 3
                    ' Unloading is by the Name set in the constructor, so that string must match.
                    ScreenManager.AddScreen(New TC_Main())
                    TC_Main.entering = -4
                    ScreenManager.UnloadScreen("TC_Repair")
            End Select
        End If
    End Sub

    Public Overrides Sub Update()

        ' Every update whose accumulated time exceeds 2 ms adds exactly 0.01; at about 16.7 ms per
        ' frame that is every frame, so spin speed follows the update rate.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.01
        End If

    End Sub

    Public Overrides Sub Draw()

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 700, 720), New Color(150, 150, 150))
        SpriteBatch.Draw(Textures.Null, New Rectangle(700, 0, 580, 720), New Color(57, 70, 191))
        ' The 21x18 source region is drawn ten times larger and rotated about its own centre
        ' (10.5, 9), so it spins in place.
        SpriteBatch.Draw(Textures.SS, New Rectangle(960, Globals.GameSize.Y / 2, 210, 180), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)

        ' Rows start at y 300, 31 pixels apart (30-pixel bar plus 1-pixel gap); the funds bar sits
        ' in the slot above row 0.
        Dim y As Integer = 300

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, y - 31, 700, 30), New Color(230, 230, 230))
        SpriteBatch.DrawString(Fonts.Arial_16, "Funds: $" & PlayerSettings.Moneys, New Vector2(1, y - 26), Color.Green)
        For i = 0 To Entries.Count - 1
            ' Selected rows get white plus a translucent blue overlay, enabled rows plain white,
            ' disabled rows light grey with maroon text.
            If i = MenuSelect Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + y, 700, 30), Color.White)
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, MenuSelect * 31 + y, 700, 30), New Color(0, 0, 255, 50))
                SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + y), Color.Black)
            ElseIf Entries(i).Enabled Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + y, 700, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + y), Color.Black)
            Else
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + y, 700, 30), New Color(230, 230, 230))
                SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + y), Color.Maroon)
                SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + y), Color.Maroon)
            End If
        Next


        ' Prices are right-aligned just short of x 700 by subtracting the measured text width;
        ' green follows Enabled, so red means unneeded or unaffordable.
        If Entries(0).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP), New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP))).X - 1, 5 + y), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP), New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP))).X - 1, 5 + y), Color.Red)
        End If
        If Entries(1).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 100, New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & 100)).X - 1, 36 + y), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 100, New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & 100)).X - 1, 36 + y), Color.Red)
        End If
        If Entries(2).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & (600 - (PlayerSettings.probes * 100)), New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & (600 - (PlayerSettings.probes * 100)))).X - 1, 66 + y), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & (600 - (PlayerSettings.probes * 100)), New Vector2(700 - (Fonts.Arial_16.MeasureString("$" & (600 - (PlayerSettings.probes * 100)))).X - 1, 66 + y), Color.Red)
        End If

        'Player health bar
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 5, 350, 20), New Rectangle(183, 1, 1, 5), Color.Black)                                   'Fill
        ' Width scales with HP, e.g. 70 of 100 gives 245 of 350 pixels; red and green channels are
        ' twice the missing and remaining hit points.
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 5, (PlayerSettings.HP / PlayerSettings.HPmax * 350), 20), New Rectangle(183, 1, 1, 5), New Color(CInt((PlayerSettings.HPmax - PlayerSettings.HP) * 2), CInt(PlayerSettings.HP * 2), 0))
        SpriteBatch.Draw(Textures.SS, New Rectangle(800, 1, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)                                   'overlay
        'Fuel Bar
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 30, 350, 28), New Rectangle(183, 1, 1, 5), Color.Black)                                   'Fill
        ' Same proportion as the hull bar, over a black 350-pixel background.
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 30, (PlayerSettings.ShipFuel / PlayerSettings.ShipFuelmax * 350), 28), New Rectangle(183, 1, 1, 5), Color.Brown)
        SpriteBatch.Draw(Textures.SS, New Rectangle(800, 30, 96, 28), New Rectangle(167, 16, 23, 7), Color.White)                                   'overlay

        SpriteBatch.End()

    End Sub

End Class
End Namespace

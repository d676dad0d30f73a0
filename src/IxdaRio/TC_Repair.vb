' Shows the station repair menu: three paid services (hull repair at 10 per missing HP, a flat 100
' refuel, and probes at 100 each up to six) plus Exit, beside health and fuel bars. The
' constructor enables each entry from the player's needs and funds and moves the starting cursor
' past disabled ones. HandleInput moves the cursor over enabled entries only, charges
' PlayerSettings on confirm, and disables the bought entry before RecheckEntries re-tests what is
' still affordable. Entry indices 0 to 3 are hard-wired in HandleInput, RecheckEntries and Draw,
' so the AddEntry order in the constructor must stay as it is.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class TC_Repair
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the rotation last stepped; reset in Update.
    ''' </summary>
    Dim AniTime As Double = 0

    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index into Entries of the highlighted row; Enter acts on whatever index this holds.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    ''' <summary>
    ''' Start button state from the previous frame, so holding Start confirms only once.
    ''' </summary>
    Dim StartHeld As Boolean = False

    Dim MenuSize As New Vector2(250, 160)
    Dim MenuPos As New Vector2(120, 80)


    Dim rotation As Single = 0

    Sub New()
        MyBase.New()
        Name = "TC_Repair"
        State = ScreenState.Active

        ' Repair needs both damage and enough funds; for example HP 70 of 100 costs 10 * 30 = 300.
        If PlayerSettings.HP < PlayerSettings.HPmax And PlayerSettings.Moneys >= (10 * (PlayerSettings.HPmax - PlayerSettings.HP)) Then
            AddEntry("Repair Ship Damage", True)
        Else
            AddEntry("Repair Ship Damage", False)
            ' The starting cursor falls through disabled entries in order: each later check
            ' advances it only if it already sits on the previous disabled index. With all three
            ' disabled it lands on Exit (3), but if repair is enabled it stays on 0.
            MenuSelect = 1
        End If


        If PlayerSettings.ShipFuel < PlayerSettings.ShipFuelmax And PlayerSettings.Moneys >= 100 Then
            AddEntry("Refuel Ship", True)
        Else
            AddEntry("Refuel Ship", False)
            If MenuSelect = 1 Then MenuSelect = 2
        End If

        ' Probes cost 100 per missing probe up to six; for example 4 probes costs 600 - 400 = 200.
        If PlayerSettings.probes < 6 And PlayerSettings.Moneys >= (600 - PlayerSettings.probes * 100) Then
            AddEntry("Buy Probes", True)
        Else
            AddEntry("Buy Probes", False)
            If MenuSelect = 2 Then MenuSelect = 3
        End If

        ' Exit is always enabled and nothing here disables index 3, which is what lets the
        ' navigation loops in HandleInput end.
        AddEntry("Exit", True)
    End Sub

    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()

        With entry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(entry)
    End Sub

    ''' <summary>
    ''' Called after a purchase lowers funds; it only disables entries the new balance no longer
    ''' covers and never re-enables any.
    ''' </summary>
    Private Sub RecheckEntries()
        If PlayerSettings.Moneys < (10 * (PlayerSettings.HPmax - PlayerSettings.HP)) Then Entries.Item(0).Enabled = False
        If PlayerSettings.Moneys < 100 Then Entries.Item(1).Enabled = False
        If PlayerSettings.Moneys < (600 - PlayerSettings.probes * 100) Then Entries.Item(2).Enabled = False
    End Sub

    Overrides Sub HandleInput()

        ' Up wraps from the first row to the last, then keeps stepping until it reaches an enabled
        ' row; for example from 3 with 2 disabled and 1 enabled it lands on 1.
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Do Until Entries.Item(MenuSelect).Enabled = True
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
        End If

        ' Down mirrors Up, wrapping from the last row to 0 and skipping disabled rows.
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do Until Entries.Item(MenuSelect).Enabled = True
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
        End If

        Dim startDown As Boolean = GamePad.GetState(PlayerIndex.One).Buttons.Start = ButtonState.Pressed
        Dim startPressed As Boolean = startDown And Not StartHeld
        StartHeld = startDown
        If Input.KeyPressed(Keys.Enter) Or startPressed Then
            Select Case MenuSelect
                Case 0
                    ' The cost is charged before HP is set, because it is computed from the
                    ' current gap to HPmax.
                    PlayerSettings.Moneys -= (10 * (PlayerSettings.HPmax - PlayerSettings.HP))
                    PlayerSettings.HP = PlayerSettings.HPmax
                    Entries.Item(0).Enabled = False
                    RecheckEntries()
                    ' The bought entry is now disabled, so the cursor moves to Exit, which is
                    ' always enabled.
                    MenuSelect = 3
                Case 1
                    ' Refuel fills the tank for a flat 100 however much fuel was missing.
                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                    PlayerSettings.Moneys -= 100
                    Entries.Item(1).Enabled = False
                    RecheckEntries()
                    MenuSelect = 3
                Case 2
                    ' The charge is computed from the current probe count before it is set to 6.
                    PlayerSettings.Moneys -= (600 - PlayerSettings.probes * 100)
                    PlayerSettings.probes = 6
                    Entries.Item(2).Enabled = False
                    RecheckEntries()
                    MenuSelect = 3
                Case 3
                    ' TC_Main.entering is set on the class after the new screen is created, and
                    ' this screen is unloaded by the same name given in the constructor.
                    ScreenManager.AddScreen(New TC_Main)
                    TC_Main.entering = -4
                    ScreenManager.UnloadScreen("TC_Repair")
            End Select
        End If

    End Sub


    Overrides Sub Update()

        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        ' With frames longer than 2 ms this adds 0.01 radians on each Update call; the reset drops
        ' any leftover time instead of carrying it over.
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.01
        End If

    End Sub

    Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Grey left panel for the menu and blue right panel for the ship display.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 700, 720), New Color(150, 150, 150))
        SpriteBatch.Draw(Textures.Null, New Rectangle(700, 0, 580, 720), New Color(57, 70, 191))

        ' The origin (10.5, 9) is the centre of the 21 by 18 source region, so the sprite spins
        ' about its centre at x 960, half the screen height.
        SpriteBatch.Draw(Textures.SS, New Rectangle(960, GameSize.Y / 2, 10.5 * 20, 90 * 2), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)

        ' Top y of the menu rows; each row is 30 px high with a 1 px gap, and the funds strip sits
        ' just above at y 269.
        Dim StoresTile As Integer = 300

        SpriteBatch.Draw(Textures.Null, New Rectangle(0, StoresTile - 31, 700, 30), New Color(230, 230, 230))

        SpriteBatch.DrawString(Fonts.Arial_16, "Funds: $" & PlayerSettings.Moneys, New Vector2(1, StoresTile - 26), Color.Green)

        For i = 0 To Entries.Count - 1

            ' The selected row gets a white base, then a translucent blue overlay on top.
            If i = MenuSelect Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + StoresTile, 700, 30), Color.White)
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, MenuSelect * 31 + StoresTile, 700, 30), New Color(0, 0, 255, 50))

                SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + StoresTile), Color.Black)

            Else

                ' Unselected rows are white with black text when enabled, grey with maroon text
                ' when disabled.
                If Entries(i).Enabled = True Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + StoresTile, 700, 30), Color.White)
                    SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + StoresTile), Color.Black)
                Else
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 31 + StoresTile, 700, 30), New Color(230, 230, 230))
                    SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + StoresTile), Color.Maroon)
                    SpriteBatch.DrawString(Fonts.Arial_16, Entries(i).Text, New Vector2(1, i * 31 + 5 + StoresTile), Color.Maroon)
                End If

            End If

        Next

        ' Prices are right-aligned to x 699 by subtracting their measured width; green marks an
        ' enabled entry, red a disabled one. At full health the repair price reads $0.
        If Entries.Item(0).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP), New Vector2(700 - Fonts.Arial_16.MeasureString("$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP)).X - 1, 5 + StoresTile), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP), New Vector2(700 - Fonts.Arial_16.MeasureString("$" & 10 * (PlayerSettings.HPmax - PlayerSettings.HP)).X - 1, 5 + StoresTile), Color.Red)
        End If

        If Entries.Item(1).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & "100", New Vector2(700 - Fonts.Arial_16.MeasureString("$100").X - 1, 36 + StoresTile), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & "100", New Vector2(700 - Fonts.Arial_16.MeasureString("$100").X - 1, 36 + StoresTile), Color.Red)
        End If

        If Entries.Item(2).Enabled = True Then
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & (600 - PlayerSettings.probes * 100), New Vector2(700 - Fonts.Arial_16.MeasureString("$" & (600 - PlayerSettings.probes * 100)).X - 1, 66 + StoresTile), Color.Green)
        Else
            SpriteBatch.DrawString(Fonts.Arial_16, "$" & (600 - PlayerSettings.probes * 100), New Vector2(700 - Fonts.Arial_16.MeasureString("$" & (600 - PlayerSettings.probes * 100)).X - 1, 66 + StoresTile), Color.Red)
        End If


        ' A black 350 px track is drawn first, then a fill scaled by HP/HPmax whose red part rises
        ' and green part falls as HP drops; for example HP 50 of 100 gives width 175 and colour
        ' (100, 100, 0).
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 5, 350, 20), New Rectangle(183, 1, 1, 5), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 5, PlayerSettings.HP / PlayerSettings.HPmax * 350, 20), New Rectangle(183, 1, 1, 5), New Color(CInt((PlayerSettings.HPmax - PlayerSettings.HP) * 2), CInt(PlayerSettings.HP * 2), 0))

        ' Label icon at the left end of the health bar.
        SpriteBatch.Draw(Textures.SS, New Rectangle(800, 1, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)

        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 30, 350, 28), New Rectangle(183, 1, 1, 5), Color.Black)
        ' The fuel fill uses the same scaling over the same 350 px track, in brown.
        SpriteBatch.Draw(Textures.SS, New Rectangle(828, 30, PlayerSettings.ShipFuel / PlayerSettings.ShipFuelmax * 350, 28), New Rectangle(183, 1, 1, 5), Color.Brown)

        SpriteBatch.Draw(Textures.SS, New Rectangle(800, 30, 96, 28), New Rectangle(167, 16, 23, 7), Color.White)


        SpriteBatch.End()
    End Sub

End Class
End Namespace

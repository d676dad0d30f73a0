' Runs a shop screen where the player spends PlayerSettings.Moneys and ores on upgrades listed in
' DataBase.Upgrades. A top-level list opens one of five categories, and reloadMenu rebuilds the
' shared Entries list for the current menu value. It enables a row only when the upgrade is
' affordable and allowed, and it fills costs with each row's price. HandleInput moves MenuSelect
' and, on Enter, applies the chosen upgrade by multiplying or replacing PlayerSettings stats, then
' rebuilds the list so enabled states follow the new funds. Draw shows the list, a preview of the
' selected upgrade's effect and the current stats, while Update only spins a sprite.
Imports System.Collections.Generic
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
''' <summary>
''' Each category maps its rows to a fixed slice of DataBase.Upgrades: menu 1 uses indices 0–3, menu
''' 2 uses 4–7, menu 3 uses 8–12, menu 4 uses 13–18 and menu 5 uses 19–23. These offsets are
''' repeated in reloadMenu, HandleInput and Draw, so changing a slice means changing all three
''' places together. The last row of every list is "Go Back", whose index equals the number of
''' upgrade rows.
''' </summary>
Public Class TC_Upgrade
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the sprite's rotation last advanced; Update resets it to zero on
    ''' each step.
    ''' </summary>
    Dim AniTime As Double = 0

    ''' <summary>
    ''' Which list is showing: 0 is the category list and 1–5 are the upgrade categories, in the
    ''' same order as the category entries. Both HandleInput and Draw branch on it, and reloadMenu
    ''' rebuilds Entries from it.
    ''' </summary>
    Dim menu As Integer = 0

    ''' <summary>
    ''' Price shown for each row, indexed by row position rather than by upgrade index; reloadMenu
    ''' fills it by subtracting the category's offset, for example costs(c - 13) for drill upgrades.
    ''' Draw reads only the rows before "Go Back", and only when menu is above 0.
    ''' </summary>
    Dim costs(20) As Single

    ''' <summary>
    ''' Rows of the current list, in display order; a row's index is the MenuSelect value that picks
    ''' it and, after adding the category offset, the DataBase.Upgrades index it stands for.
    ''' </summary>
    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index of the highlighted row in Entries. It wraps at both ends and is reset to 0 only when
    ''' reloadMenu is called with True.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    Public Sub New()
        ' UnloadScreen is later called with this same string to remove the screen, so the two must
        ' match.
        Name = "TC_Upgrade"
        State = ScreenState.Active

        ' The starting list must match reloadMenu's menu 0 case plus "Go Back", because
        ' HandleInput treats index 7 as "Go Back" while menu is 0.
        AddEntry("Ship & Probe Engines", True)
        AddEntry("Ship & Probe Upgrades", True)
        AddEntry("Probe Parachute Upgrades", True)
        AddEntry("Rover Drill Upgrades", True)
        AddEntry("Ship Weapons", True)
        ' Indices 5 and 6 are added disabled, so Enter ignores them; neither reloadMenu nor
        ' HandleInput has a case for menu 6 or 7.
        AddEntry("Ship Types", False)
        AddEntry("Map Additions", False)
        AddEntry("Go Back", True)
    End Sub
    ''' <summary>
    ''' Appends one row; the append order fixes the row's index, which HandleInput and Draw turn
    ''' into an upgrade index by adding the category offset.
    ''' </summary>
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim newEntry As New MenuEntry

        With newEntry
            .Text = text
            .Enabled = enabled
        End With

        Entries.Add(newEntry)
    End Sub
    ''' <summary>
    ''' Runs the key handling for this screen: W/Up and S/Down move the highlight with wraparound,
    ''' and Enter acts only on an enabled row. Because reloadMenu disables rows that are owned, too
    ''' costly or short of ore, the Enabled flag is the only purchase check here; the purchase code
    ''' itself does not test funds again.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
            MenuSelect -= 1
            ' Wraps from the top to the last row; for example, with 8 rows, pressing Up at 0 gives
            ' -1, which becomes 7.
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
        End If
        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
            MenuSelect += 1
            ' Wraps from the last row back to the first.
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
        End If
        If Input.KeyPressed(Keys.Enter) Then
            If Entries(MenuSelect).Enabled = True Then
                ' The menu value picks how the selected row is read: as a category to open, as an
                ' upgrade to buy, or as "Go Back".
                Select Case menu
                    Case Is = 0
                        ' Rows 0–6 open categories 1–7 by adding 1; index 7 is "Go Back".
                        If MenuSelect < 7 Then
                            menu = MenuSelect + 1
                            ' True resets the highlight to the first row of the new list.
                            reloadMenu(True)
                        Else
                            ' The new main screen is added before this one is unloaded, and
                            ' TC_Main.entering is set on the new screen's class after it is
                            ' created.
                            ScreenManager.AddScreen(New TC_Main)
                            TC_Main.entering = -1
                            ScreenManager.UnloadScreen("TC_Upgrade")
                        End If
                    Case Is = 1
                        ' Rows 0–3 are engines (upgrade indices 0–3); row 4 is "Go Back".
                        If MenuSelect < 4 Then
                            PlayerSettings.Upgrades(MenuSelect) = True

                            ' Stat changes multiply, so they build on each other: consumption 1.0
                            ' with a factor of 0.8 becomes 0.8, and a second 0.8 factor would give
                            ' 0.64. Fuel type, by contrast, is replaced outright.
                            PlayerSettings.consumption = PlayerSettings.consumption * DataBase.Upgrades(MenuSelect).Consumption
                            ' The same FuelMax factor scales both the probe and the ship fuel
                            ' capacity.
                            PlayerSettings.fuelmax = PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect).FuelMax
                            PlayerSettings.ShipFuelmax = PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect).FuelMax
                            PlayerSettings.fueltype = DataBase.Upgrades(MenuSelect).FuelType

                            PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect).Cost
                            DataBase.Upgrades(MenuSelect).Uses -= 1
                            PlayerSettings.Ores(DataBase.Upgrades(MenuSelect).Material) -= DataBase.Upgrades(MenuSelect).Material_

                            ' Engine type is the row plus 1, so engine row 0 gives type 1. The
                            ' engine-required check in menu 2 compares against this value.
                            PlayerSettings.EngineType = MenuSelect + 1

                            ' Both tanks are refilled to the new maximum once the capacities have
                            ' changed.
                            PlayerSettings.fuel = PlayerSettings.fuelmax
                            PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                        Else
                            menu = 0
                            reloadMenu(True)
                        End If
                    Case Is = 2
                        ' Rows 0–3 map to upgrade indices 4–7; row 4 is "Go Back".
                        If MenuSelect < 4 Then
                            PlayerSettings.Upgrades(MenuSelect + 4) = True
                            PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect + 4).Cost
                            PlayerSettings.consumption = PlayerSettings.consumption * DataBase.Upgrades(MenuSelect + 4).Consumption
                            PlayerSettings.fuelmax = PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax
                            PlayerSettings.ShipFuelmax = PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax

                            PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 4).Material) -= DataBase.Upgrades(MenuSelect + 4).Material_

                            PlayerSettings.fuel = PlayerSettings.fuelmax
                            PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                        Else
                            menu = 0
                            reloadMenu(True)
                        End If
                    Case Is = 3
                        ' Rows 0–4 map to upgrade indices 8–12; row 5 is "Go Back".
                        If MenuSelect < 5 Then
                            PlayerSettings.Upgrades(MenuSelect + 8) = True
                            PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect + 8).Cost
                            ' Drag is multiplied by the upgrade's Speed factor; for example, 1.0 ×
                            ' 1.5 gives 1.5.
                            PlayerSettings.Parachutu = PlayerSettings.Parachutu * DataBase.Upgrades(MenuSelect + 8).Speed
                            PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 8).Material) -= DataBase.Upgrades(MenuSelect + 8).Material_
                            ' Lowering Uses matters for row 0 (index 8): reloadMenu enables that
                            ' row only while Uses is above 0, so it can be bought again until
                            ' stock runs out.
                            DataBase.Upgrades(MenuSelect + 8).Uses -= 1
                        Else
                            menu = 0
                            reloadMenu(True)
                        End If
                    Case Is = 4
                        ' Rows 0–5 map to upgrade indices 13–18; row 6 is "Go Back".
                        If MenuSelect < 6 Then
                            PlayerSettings.Upgrades(MenuSelect + 13) = True
                            PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect + 13).Cost
                            PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 13).Material) -= DataBase.Upgrades(MenuSelect + 13).Material_
                            DataBase.Upgrades(MenuSelect + 13).Uses -= 1
                            ' Ore yield and drill power use are both multiplied, so each drill
                            ' bought builds on the earlier ones.
                            PlayerSettings.MiningMult = PlayerSettings.MiningMult * DataBase.Upgrades(MenuSelect + 13).Gainz
                            PlayerSettings.UsageRate = PlayerSettings.UsageRate * DataBase.Upgrades(MenuSelect + 13).Power
                        Else
                            menu = 0
                            reloadMenu(True)
                        End If
                    Case Is = 5
                        ' Rows 0–4 map to upgrade indices 19–23; row 5 is "Go Back".
                        If MenuSelect < 5 Then
                            ' The test is true for every row except 0. Row 0 (index 19) is a
                            ' repeatable purchase that adds 5 to Missile and sets no ownership
                            ' flag.
                            If MenuSelect + 19 <> 19 Then
                                PlayerSettings.Upgrades(MenuSelect + 19) = True
                                PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect + 19).Cost
                                ' Weapon is the row number itself (1–4), not the upgrade index.
                                PlayerSettings.Weapon = MenuSelect
                                ' Damage only ever goes up: buying a weaker weapon after a
                                ' stronger one changes Weapon but keeps the higher Damage.
                                If PlayerSettings.Damage < DataBase.Upgrades(MenuSelect + 19).Damage Then
                                    PlayerSettings.Damage = DataBase.Upgrades(MenuSelect + 19).Damage
                                End If
                            Else
                                PlayerSettings.Missile = PlayerSettings.Missile + 5
                                PlayerSettings.Moneys -= DataBase.Upgrades(MenuSelect + 19).Cost
                            End If
                        Else
                            menu = 0
                            reloadMenu(True)
                        End If
                End Select
                ' This always runs after Enter on an enabled row, even after a menu change, so
                ' enabled states and prices follow the new funds and ores. False keeps the
                ' highlight on the same row.
                reloadMenu(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears and refills Entries for the current menu, then appends "Go Back". For each upgrade it
    ''' fills costs at the row's position and enables the row only if every check passes. With set0
    ''' True the highlight returns to row 0, which is needed after a menu change, when the old index
    ''' may be past the new list's end.
    ''' </summary>
    Public Sub reloadMenu(ByVal set0 As Boolean)
        Entries.Clear()
        Select Case menu
            Case Is = 0
                AddEntry("Ship & Probe Engines", True)
                AddEntry("Ship & Probe Upgrades", True)
                AddEntry("Probe Parachute Upgrades", True)
                AddEntry("Rover Drill Upgrades", True)
                AddEntry("Ship Weapons", True)
                AddEntry("Ship Types", False)
                AddEntry("Map Additions", False)
            Case Is = 1
                For c = 0 To 3
                    ' A row is disabled if the upgrade is owned, costs more than the funds, or
                    ' needs more ore than is held; row 3 is always disabled. Equal funds or ore
                    ' still pass, because the checks use a strict greater-than.
                    If PlayerSettings.Upgrades(c) = True Or DataBase.Upgrades(c).Cost > PlayerSettings.Moneys Or DataBase.Upgrades(c).Material_ > PlayerSettings.Ores(DataBase.Upgrades(c).Material) Or c = 3 Then
                        AddEntry(DataBase.Upgrades(c).Name, False)
                    Else
                        AddEntry(DataBase.Upgrades(c).Name, True)
                    End If

                    costs(c) = DataBase.Upgrades(c).Cost
                Next

            Case Is = 2
                For c = 4 To 7
                    ' A row also stays disabled when its EngineReq is above the current
                    ' EngineType; for example, EngineReq 2 with EngineType 1 disables it.
                    If PlayerSettings.Upgrades(c) = True Or DataBase.Upgrades(c).Cost > PlayerSettings.Moneys Or DataBase.Upgrades(c).Material_ > PlayerSettings.Ores(DataBase.Upgrades(c).Material) Or DataBase.Upgrades(c).EngineReq > PlayerSettings.EngineType Then
                        AddEntry(DataBase.Upgrades(c).Name, False)
                    Else
                        AddEntry(DataBase.Upgrades(c).Name, True)
                    End If

                    costs(c - 4) = DataBase.Upgrades(c).Cost
                Next

            Case Is = 3
                ' Index 8 is gated by stock rather than ownership, and its checks are strict:
                ' funds must be above the cost and ore above the requirement, so exactly equal
                ' amounts leave it disabled.
                If DataBase.Upgrades(8).Uses > 0 And DataBase.Upgrades(8).Cost < PlayerSettings.Moneys And DataBase.Upgrades(8).Material_ < PlayerSettings.Ores(DataBase.Upgrades(8).Material) Then
                    AddEntry(DataBase.Upgrades(8).Name, True)
                Else
                    AddEntry(DataBase.Upgrades(8).Name, False)
                End If
                ' Index 8 sits at row 0, so the loop below stores indices 9–12 in rows 1–4 through
                ' c - 8.
                costs(0) = DataBase.Upgrades(8).Cost
                For c = 9 To 12
                    If PlayerSettings.Upgrades(c) = True Or DataBase.Upgrades(c).Cost > PlayerSettings.Moneys Or DataBase.Upgrades(c).Material_ > PlayerSettings.Ores(DataBase.Upgrades(c).Material) Then
                        AddEntry(DataBase.Upgrades(c).Name, False)
                    Else
                        AddEntry(DataBase.Upgrades(c).Name, True)
                    End If

                    costs(c - 8) = DataBase.Upgrades(c).Cost
                Next

            Case Is = 4
                For c = 13 To 18
                    If PlayerSettings.Upgrades(c) = True Or DataBase.Upgrades(c).Cost > PlayerSettings.Moneys Or DataBase.Upgrades(c).Material_ > PlayerSettings.Ores(DataBase.Upgrades(c).Material) Then
                        AddEntry(DataBase.Upgrades(c).Name, False)
                    Else
                        AddEntry(DataBase.Upgrades(c).Name, True)
                    End If

                    costs(c - 13) = DataBase.Upgrades(c).Cost
                Next

            Case Is = 5
                ' Index 19 is gated only by funds, which must be strictly above its cost; it can
                ' be bought repeatedly because no ownership flag is checked.
                If DataBase.Upgrades(19).Cost < PlayerSettings.Moneys Then
                    AddEntry(DataBase.Upgrades(19).Name, True)
                Else
                    AddEntry(DataBase.Upgrades(19).Name, False)
                End If
                costs(0) = DataBase.Upgrades(19).Cost
                For c = 20 To 23
                    ' Weapons at indices 20–23 need no ore; only ownership and funds are checked.
                    If PlayerSettings.Upgrades(c) = True Or DataBase.Upgrades(c).Cost > PlayerSettings.Moneys Then
                        AddEntry(DataBase.Upgrades(c).Name, False)
                    Else
                        AddEntry(DataBase.Upgrades(c).Name, True)
                    End If

                    costs(c - 19) = DataBase.Upgrades(c).Cost
                Next
        End Select
        ' "Go Back" is always the last row and always enabled, which HandleInput and Draw rely on
        ' to tell it apart from upgrade rows.
        AddEntry("Go Back", True)
        If set0 = True Then MenuSelect = 0
    End Sub
    ''' <summary>
    ''' Angle in radians for the spinning sprite in Draw; Update advances it.
    ''' </summary>
    Dim rotation As Single = 0


    ''' <summary>
    ''' Adds 0.01 rad only after more than 2 ms have passed, then discards the leftover time. At
    ''' about 16.7 ms per frame, that means one step per frame, about 0.6 rad per second, so the
    ''' spin speed follows the frame rate.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.01
        End If

    End Sub

    ''' <summary>
    ''' Vertical offset added to every list row's position in Draw; it starts at 0.
    ''' </summary>
    Dim push As Integer = 0
    ''' <summary>
    ''' Draws everything in one sprite batch. Layering follows call order: row backgrounds come
    ''' first, then text, then the selection tint, then the panels, and the divider lines last.
    ''' PointClamp keeps scaled sprite-sheet cells sharp.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' The left half (x 0–639) holds the list and upgrade preview, and the right half holds
        ' funds and current stats.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 640, 720), New Color(150, 150, 150))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 640, 720), New Color(57, 70, 191))

        ' Rows are 30 px tall and 31 px apart, so row 3 starts at y 93 plus push, with its text 5
        ' px lower.
        For c = 0 To Entries.Count - 1
            If Entries(c).Enabled = True Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push, 640, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, Entries(c).Text, New Vector2(0, c * 31 + push + 5), Color.Green)
                ' Price text is right-aligned to x 640 by subtracting its measured width. It is
                ' skipped on the category list and on "Go Back", which have no entries in costs.
                If menu > 0 And c < Entries.Count - 1 Then Globals.SpriteBatch.DrawString(Fonts.Arial_16, "  $" & costs(c) & ".00", New Vector2(640 - Fonts.Arial_16.MeasureString("  $" & costs(c) & ".00").X, c * 31 + push + 5), Color.Green)
            Else
                ' Disabled rows are drawn grey with red text.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push, 640, 30), New Color(200, 200, 200))
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, Entries(c).Text, New Vector2(0, c * 31 + push + 5), Color.Red)
                If menu > 0 And c < Entries.Count - 1 Then Globals.SpriteBatch.DrawString(Fonts.Arial_16, "  $" & costs(c) & ".00", New Vector2(640 - Fonts.Arial_16.MeasureString("  $" & costs(c) & ".00").X, c * 31 + push + 5), Color.Red)

                ' On a disabled row, an owned upgrade is struck through with a 2 px black line
                ' across the row's middle (y + 14). Each case adds that category's offset to find
                ' the ownership flag.
                Select Case menu
                    Case Is = 1
                        If PlayerSettings.Upgrades(c) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push + 14, 640, 2), Color.Black)
                        End If
                    Case Is = 2
                        If PlayerSettings.Upgrades(c + 4) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push + 14, 640, 2), Color.Black)
                        End If
                    Case Is = 3
                        If PlayerSettings.Upgrades(c + 8) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push + 14, 640, 2), Color.Black)
                        End If
                    Case Is = 4
                        If PlayerSettings.Upgrades(c + 13) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push + 14, 640, 2), Color.Black)
                        End If
                    Case Is = 5
                        If PlayerSettings.Upgrades(c + 19) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push + 14, 640, 2), Color.Black)
                        End If
                End Select
            End If

            If c = MenuSelect Then
                ' A blue overlay at alpha 50 tints the highlighted row, leaving its contents
                ' visible.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, c * 31 + push, 640, 30), New Color(0, 0, 255, 50))
            End If
        Next

        ' The preview panel starts at y 520 and covers anything below it on the left side.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 640, 300), New Color(221, 221, 221))
        ' No preview is shown for "Go Back". The category list (menu 0) has no case below, so it
        ' draws no preview either.
        If MenuSelect < Entries.Count - 1 Then
            Select Case menu
                Case Is = 1
                    ' Material cost turns red when the held ore of that type is below the
                    ' upgrade's requirement.
                    If DataBase.Upgrades(MenuSelect).Material_ > PlayerSettings.Ores(DataBase.Upgrades(MenuSelect).Material) Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect).Material).Name, New Vector2(0, 520), Color.Red)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect).Material).Name, New Vector2(0, 520), Color.Green)
                    End If
                    ' Previews show the stat after applying the selected upgrade, rounded to 2
                    ' places; for example, consumption 2.0 × 0.5 shows 1.0.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Consumption: " & Math.Round(PlayerSettings.consumption * DataBase.Upgrades(MenuSelect).Consumption, 2), New Vector2(0, 560), Color.Black)
                    ' Three sprite cells at x 169, 161 and 177 mark whether the previewed value is
                    ' higher than, lower than or equal to the current one. The same mapping is
                    ' used for every numeric stat.
                    If PlayerSettings.consumption < PlayerSettings.consumption * DataBase.Upgrades(MenuSelect).Consumption Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.consumption > PlayerSettings.consumption * DataBase.Upgrades(MenuSelect).Consumption Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Probe Fuel: " & Math.Round(PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect).FuelMax, 2), New Vector2(0, 580), Color.Black)
                    If PlayerSettings.fuelmax < PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.fuelmax > PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Ship Fuel: " & Math.Round(PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect).FuelMax, 2), New Vector2(0, 600), Color.Black)
                    If PlayerSettings.ShipFuelmax < PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.ShipFuelmax > PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If


                    ' Fuel type codes 0–4 each have a label; any other value draws nothing on this
                    ' line.
                    Select Case DataBase.Upgrades(MenuSelect).FuelType
                        Case Is = 0
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Liquid Fuel", New Vector2(0, 620), Color.Black)
                        Case Is = 1
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Sulpher Enriched", New Vector2(0, 620), Color.Black)
                        Case Is = 2
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Electricity (Solar)", New Vector2(0, 620), Color.Black)
                        Case Is = 3
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Uranium", New Vector2(0, 620), Color.Black)
                        Case Is = 4
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Ouranosium", New Vector2(0, 620), Color.Black)
                    End Select
                    ' In the fuel-type comparison, the higher and lower cells are swapped compared
                    ' with the numeric stats: a higher type here uses cell 161.
                    If PlayerSettings.fueltype < DataBase.Upgrades(MenuSelect).FuelType Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 622, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.fueltype > DataBase.Upgrades(MenuSelect).FuelType Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 622, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 622, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If
                Case Is = 2
                    If DataBase.Upgrades(MenuSelect + 4).Material_ > PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 4).Material) Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 4).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 4).Material).Name, New Vector2(0, 520), Color.Red)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 4).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 4).Material).Name, New Vector2(0, 520), Color.Green)
                    End If


                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Consumption: " & Math.Round(PlayerSettings.consumption * DataBase.Upgrades(MenuSelect + 4).Consumption, 2), New Vector2(0, 560), Color.Black)
                    If PlayerSettings.consumption < PlayerSettings.consumption * DataBase.Upgrades(MenuSelect + 4).Consumption Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.consumption > PlayerSettings.consumption * DataBase.Upgrades(MenuSelect + 4).Consumption Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 562, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Probe Fuel: " & Math.Round(PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax, 2), New Vector2(0, 580), Color.Black)
                    If PlayerSettings.fuelmax < PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.fuelmax > PlayerSettings.fuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 582, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Ship Fuel: " & Math.Round(PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax, 2), New Vector2(0, 600), Color.Black)
                    If PlayerSettings.ShipFuelmax < PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.ShipFuelmax > PlayerSettings.ShipFuelmax * DataBase.Upgrades(MenuSelect + 4).FuelMax Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 602, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    ' Colour for the engine-required line: green only when EngineType exactly
                    ' equals EngineReq, otherwise red.
                    Dim c As Color
                    If PlayerSettings.EngineType <> DataBase.Upgrades(MenuSelect + 4).EngineReq Then
                        c = Color.Red
                    Else
                        c = Color.Green
                    End If

                    ' EngineReq codes 0–4 each have a label, in the same order as the fuel types.
                    Select Case DataBase.Upgrades(MenuSelect + 4).EngineReq
                        Case Is = 0
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine Required: Liquid Fuel Engine (Default)", New Vector2(0, 540), c)
                        Case Is = 1
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine Required: Sulpher Enhanced Fuel Engine", New Vector2(0, 540), c)
                        Case Is = 2
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine Required: Solar Engine", New Vector2(0, 540), c)
                        Case Is = 3
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine Required: Nuclear Engine", New Vector2(0, 540), c)
                        Case Is = 4
                            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine Required: InterGalactic Engine", New Vector2(0, 540), c)
                    End Select
                Case Is = 3
                    If DataBase.Upgrades(MenuSelect + 8).Material_ > PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 8).Material) Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 8).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 8).Material).Name, New Vector2(0, 520), Color.Red)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 8).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 8).Material).Name, New Vector2(0, 520), Color.Green)
                    End If

                    ' Drag preview is the current drag times the selected upgrade's Speed factor.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Parachute Drag: " & Math.Round(PlayerSettings.Parachutu * DataBase.Upgrades(MenuSelect + 8).Speed, 2), New Vector2(0, 640), Color.Black)
                    If PlayerSettings.Parachutu < PlayerSettings.Parachutu * DataBase.Upgrades(MenuSelect + 8).Speed Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 642, 14, 14), New Rectangle(169, 97, 7, 7), Color.White)
                    ElseIf PlayerSettings.Parachutu > PlayerSettings.Parachutu * DataBase.Upgrades(MenuSelect + 8).Speed Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 642, 14, 14), New Rectangle(161, 97, 7, 7), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(625, 642, 14, 14), New Rectangle(177, 97, 7, 7), Color.White)
                    End If

                    ' Shows the upgrade's remaining Uses, which HandleInput lowers on each
                    ' purchase.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "In Stock: " & DataBase.Upgrades(MenuSelect + 8).Uses, New Vector2(0, 540), Color.Black)
                Case Is = 4
                    If DataBase.Upgrades(MenuSelect + 13).Material_ > PlayerSettings.Ores(DataBase.Upgrades(MenuSelect + 13).Material) Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 13).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 13).Material).Name, New Vector2(0, 520), Color.Red)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Material Cost: " & DataBase.Upgrades(MenuSelect + 13).Material_ & " " & DataBase.OresINDEX(DataBase.Upgrades(MenuSelect + 13).Material).Name, New Vector2(0, 520), Color.Green)
                    End If

                    ' Drill previews show the multiplied values with no comparison icon.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Mining Ore Rarity: " & Math.Round(PlayerSettings.MiningMult * DataBase.Upgrades(MenuSelect + 13).Gainz, 2), New Vector2(0, 540), Color.Black)
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Drill Power Usage: " & Math.Round(PlayerSettings.UsageRate * DataBase.Upgrades(MenuSelect + 13).Power, 2), New Vector2(0, 560), Color.Black)
                Case Is = 5
                    ' Weapon damage is shown as the upgrade's raw value, not combined with the
                    ' current Damage.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Weapon Damage: " & DataBase.Upgrades(MenuSelect + 19).Damage, New Vector2(0, 520), Color.Black)
            End Select
        End If

        ' The white box behind the funds label is the label's measured width plus 20 px, so it
        ' grows with the amount; funds are always formatted to 2 decimals.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, Fonts.Arial_16.MeasureString("Funds: $" & PlayerSettings.Moneys.ToString("0.00")).X + 20, 20), Color.White)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Funds: $" & PlayerSettings.Moneys.ToString("0.00"), New Vector2(650, 1), Color.Black)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 520, 640, 300), New Color(221, 221, 221))
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Current Ship Stats: ", New Vector2(650, 520), Color.Black)
        ' Engine types 0–3 have a label; any other value draws no engine line.
        Select Case PlayerSettings.EngineType
            Case Is = 0
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine: Liquid Fuel Engine (Default) ", New Vector2(650, 540), Color.Black)
            Case Is = 1
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine: Sulpher Enhanced Fuel Engine", New Vector2(650, 540), Color.Black)
            Case Is = 2
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine: Solar Engine", New Vector2(650, 540), Color.Black)
            Case Is = 3
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Engine: Nuclear Engine", New Vector2(650, 540), Color.Black)

        End Select
        ' The right-hand stats are current values at the same y positions as the left-hand
        ' previews, so each preview lines up with the value it would replace.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Consumption: " & Math.Round(PlayerSettings.consumption, 2), New Vector2(650, 560), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Probe Fuel: " & Math.Round(PlayerSettings.fuelmax, 2), New Vector2(650, 580), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Maximum Ship Fuel: " & Math.Round(PlayerSettings.ShipFuelmax, 2), New Vector2(650, 600), Color.Black)
        Select Case PlayerSettings.fueltype
            Case Is = 0
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Liquid Fuel", New Vector2(650, 620), Color.Black)
            Case Is = 1
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Sulpher Enriched", New Vector2(650, 620), Color.Black)
            Case Is = 2
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Electricity (Solar)", New Vector2(650, 620), Color.Black)
            Case Is = 3
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Uranium", New Vector2(650, 620), Color.Black)
            Case Is = 4
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Fuel Type: Ouranosium", New Vector2(650, 620), Color.Black)
        End Select

        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Parachute Drag: " & Math.Round(PlayerSettings.Parachutu, 2), New Vector2(650, 640), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Mining Ore Rarity: " & Math.Round(PlayerSettings.MiningMult, 2), New Vector2(650, 660), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Drill Power Usage: " & Math.Round(PlayerSettings.UsageRate, 2), New Vector2(650, 680), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Weapon Damage: " & PlayerSettings.Damage, New Vector2(650, 700), Color.Black)

        ' Eleven 1 px lines at y 540, 560 … 740 run across both halves, one above each 20 px text
        ' row after the first.
        For c = 0 To 10
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 540 + (c * 20), 1280, 1), Color.Black)
        Next

        ' Draws a 21×18 sprite-sheet cell scaled ten times to 210×180. Its origin (10.5, 9) is the
        ' middle of the source cell, so it turns about its centre at the current rotation.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(960, 260, 210, 180), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(10.5, 9), SpriteEffects.None, 0)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 1), Color.Black)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640, 0, 1, 720), Color.Black)
        Globals.SpriteBatch.End()
    End Sub

    ''' <summary>
    ''' This private field is separate from TC_Main.entering, which HandleInput sets on the other
    ''' class; nothing in this class reads or writes it.
    ''' </summary>
    Dim entering As Integer = 0

End Class
End Namespace

' Runs a modal, keyboard-driven shop screen whose catalogue is chosen by the shared menunum before
' the screen is built. The constructor fills Items with ShopListing rows, where Price.X is the buy
' price, Price.Y is the sell price, and -1 marks a side as unavailable. HandleInput steps through
' a per-menu dialog stage held in staite and trades ores, upgrades, services, skins and inventory
' items directly against PlayerSettings. Draw renders that same state. The list scrolls by keeping
' the highlighted row at a fixed height through offset. Every exit path resumes the frozen screens
' and then unloads this one by the name set in New.
Imports IxdaRio.Input
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Namespace IxdaRio
Public Class Shop_Menu
    Inherits BaseScreen
    Public Shared Inuse As Boolean = False
    ''' <summary>
    ''' Chooses which catalogue the constructor builds and which branch of HandleInput and Draw runs
    ''' afterwards. New reads it, so callers must set it before creating the screen. Because it is
    ''' shared, it keeps its value for the next shop opened. Values 0 to 12 have branches. Any other
    ''' value gives an empty list, only the dimmed background is drawn, and no key is handled.
    ''' </summary>
    Public Shared menunum As Integer = 0
    ''' <summary>
    ''' Milliseconds accumulated by Update; it wraps back to 0 once it passes 255.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Rows of the open catalogue. In several menus a row's index is also the index into a
    ''' PlayerSettings collection (Ores, Upgrades, OurtiItems or the skin string), so the order
    ''' built in New is load-bearing.
    ''' </summary>
    Dim Items As List(Of ShopListing)
    ''' <summary>
    ''' Vertical pixel shift applied to every row. Rows are 51 pixels apart, and navigation keeps
    ''' offset at -51 times selecteditem, so the selected row is always drawn at y 250. Example:
    ''' selecting row 4 gives offset -204, and row 4 lands at 250 + 204 - 204 = 250.
    ''' </summary>
    Dim offset As Integer = 0
    ''' <summary>
    ''' Buy/Sell toggle of the ore dialog: A sets True (Buy) and D sets False (Sell). Nothing resets
    ''' it after a trade, so the last choice is still selected the next time the box opens.
    ''' </summary>
    Dim yesno As Boolean = True
    ''' <summary>
    ''' A Point, so both parts are integers: X holds the unit price copied from a listing, and Y
    ''' holds the total, X times BSamt. Copying a floating price in uses Visual Basic's conversion
    ''' to the nearest integer with ties to even. A 2.5 price is therefore charged as 2, and a 3.5
    ''' price as 4.
    ''' </summary>
    Dim tempprice As Point
    ''' <summary>
    ''' Quantity chosen in the amount dialogs. Every confirm or cancel puts it back to 1, so each
    ''' dialog opens at one unit, and checks made in the list stage always see 1.
    ''' </summary>
    Dim BSamt As Integer = 1
    ''' <summary>
    ''' Dialog stage of the current menu; 0 is browsing the list. In menu 0, 1 is the buy/sell
    ''' choice, 2 the buy amount and 3 the sell amount. In menus 1, 2, 3, 5 and 7, 1 is the
    ''' confirmation or sell-amount box. Menus 4, 6 and 8 to 12 never leave stage 0.
    ''' </summary>
    Dim staite As Integer = 0
    ''' <summary>
    ''' Index of the highlighted row in Items; navigation wraps it within 0 to Items.Count - 1.
    ''' </summary>
    Dim selecteditem As Integer = 0
    ''' <summary>
    ''' Builds the listing for menunum once, at construction. Prices that depend on player state
    ''' (service costs, owned flags) stay fixed until HandleInput edits a row or rebuilds the list.
    ''' </summary>
    Public Sub New()
        Me.Name = "Shop Menu"
        Me.State = ScreenState.Active
        Items = New List(Of ShopListing)
        ' FreezeAll receives this screen's name, the same string every exit path passes to
        ' UnloadScreen right after ResumeAll, so opening and closing stay paired through that
        ' name.
        ScreenManager.FreezeAll("Shop Menu")
        Select Case menunum
            Case 0
                ' Ore catalogue of 24 rows. The order must match DataBase.OresINDEX and
                ' PlayerSettings.Ores, because the loop below and the buy/sell commits use the row
                ' index for both. The Vector2(1, 2) given to each row is overwritten by that loop.
                Items.Add(SLcreate("Rock", New Vector2(1, 2), New Rectangle(504, 281, 16, 16)))
                Items.Add(SLcreate("Iron", New Vector2(1, 2), New Rectangle(521, 281, 16, 16)))
                Items.Add(SLcreate("Aluminium", New Vector2(1, 2), New Rectangle(538, 281, 16, 16)))
                Items.Add(SLcreate("Tin", New Vector2(1, 2), New Rectangle(555, 281, 16, 16)))
                Items.Add(SLcreate("Sulfur", New Vector2(1, 2), New Rectangle(572, 281, 16, 16)))
                Items.Add(SLcreate("Potassium", New Vector2(1, 2), New Rectangle(589, 281, 16, 16)))
                Items.Add(SLcreate("Copper", New Vector2(1, 2), New Rectangle(606, 281, 16, 16)))
                Items.Add(SLcreate("Nickel", New Vector2(1, 2), New Rectangle(623, 281, 16, 16)))
                Items.Add(SLcreate("Silver", New Vector2(1, 2), New Rectangle(640, 281, 16, 16)))
                Items.Add(SLcreate("Phosphor", New Vector2(1, 2), New Rectangle(657, 281, 16, 16)))
                Items.Add(SLcreate("Lithium", New Vector2(1, 2), New Rectangle(674, 281, 16, 16)))
                Items.Add(SLcreate("Magnesium", New Vector2(1, 2), New Rectangle(691, 281, 16, 16)))
                Items.Add(SLcreate("Chromite", New Vector2(1, 2), New Rectangle(708, 281, 16, 16)))
                Items.Add(SLcreate("Lead", New Vector2(1, 2), New Rectangle(725, 281, 16, 16)))
                Items.Add(SLcreate("Platinum", New Vector2(1, 2), New Rectangle(504, 298, 16, 16)))
                Items.Add(SLcreate("Gold", New Vector2(1, 2), New Rectangle(521, 298, 16, 16)))
                Items.Add(SLcreate("Cobalt", New Vector2(1, 2), New Rectangle(538, 298, 16, 16)))
                Items.Add(SLcreate("Silicon", New Vector2(1, 2), New Rectangle(555, 298, 16, 16)))
                Items.Add(SLcreate("Uranium", New Vector2(1, 2), New Rectangle(572, 298, 16, 16)))
                Items.Add(SLcreate("Ouranosium", New Vector2(1, 2), New Rectangle(589, 298, 16, 16)))
                Items.Add(SLcreate("Zinc", New Vector2(1, 2), New Rectangle(606, 298, 16, 16)))
                Items.Add(SLcreate("Gallium", New Vector2(1, 2), New Rectangle(623, 298, 16, 16)))
                Items.Add(SLcreate("Caesium", New Vector2(1, 2), New Rectangle(640, 298, 16, 16)))
                Items.Add(SLcreate("Mercury", New Vector2(1, 2), New Rectangle(657, 298, 16, 16)))
                ' Copies each ore's Value into the buy side and its SValue into the sell side,
                ' matched by position. OresINDEX needs at least 24 entries for this loop to
                ' finish.
                For q = 0 To Items.Count - 1
                    Items(q).Price = New Vector2(DataBase.OresINDEX(q).Value, DataBase.OresINDEX(q).SValue)
                Next
            Case 1
                ' One row per DataBase.Upgrades entry 0 to 23, with Y = -1 so none can be sold.
                ' The row index is later used directly on PlayerSettings.Upgrades and
                ' DataBase.Upgrades. HandleInput's effect ranges (0-3, 4-7, 8-12, 13-18, 19-23)
                ' rely on this order.
                For q = 0 To 23
                    Items.Add(SLcreate(DataBase.Upgrades(q).Name, New Vector2(DataBase.Upgrades(q).Cost, -1), DataBase.Upgrades(q).Image, DataBase.Upgrades(q).Description))
                Next
            Case 2
                ' Service prices come from current player state: 10 per missing HP, 1 per missing
                ' ship fuel unit, and 600 minus 100 per probe held. Example: HPmax 100 and HP 73
                ' cost 270; 4 probes held cost 200, and 6 held cost 0. A zero price later blocks
                ' Enter and is drawn as "No Attention Needed.".
                Items.Add(SLcreate("Repair Ship Damage", New Vector2(10 * (PlayerSettings.HPmax - PlayerSettings.HP), -1), New Rectangle(0, 0, 0, 0)))
                Items.Add(SLcreate("Refuel Ship", New Vector2(PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel, -1), New Rectangle(0, 0, 0, 0)))
                Items.Add(SLcreate("Buy Probes", New Vector2(600 - PlayerSettings.probes * 100, -1), New Rectangle(0, 0, 0, 0)))
            Case 3
                ' Sell-only listing for stock slot 8, the ninth ore row of menu 0, using the same
                ' sprite cell. Both prices are that ore's Value, and HandleInput only offers
                ' selling here.
                Items.Add(SLcreate("Shiny Stone", New Vector2(DataBase.OresINDEX(8).Value, DataBase.OresINDEX(8).Value), New Rectangle(640, 281, 16, 16)))
            Case 4
                ' Two one-off items at fixed prices. The loop gives rows already owned (OurtiItems
                ' true at that index) a buy price of -1, which both the Enter check and Draw treat
                ' as unavailable.
                Items.Add(SLcreate("Ourti Easter Egg Detector", New Vector2(2500, -1), New Rectangle(534, 422, 29, 29)))
                Items.Add(SLcreate("Rover Flotation Device", New Vector2(7500, -1), New Rectangle(504, 452, 29, 29)))
                For q = 0 To Items.Count - 1
                    If PlayerSettings.OurtiItems(q) Then
                        Items(q).Price.X = -1
                    End If
                Next
            Case 5
                ' Lists Upgrades(3) alone. When story progress is past 10 and the engine type is
                ' below 3, Y becomes 0 instead of -1. Menu 5's input and drawing never read Y, and
                ' availability is decided there by Charisma and the owned flag.
                If PlayerSettings.StoryProg > 10 And PlayerSettings.EngineType < 3 Then
                    Items.Add(SLcreate(DataBase.Upgrades(3).Name, New Vector2(DataBase.Upgrades(3).Cost, 0), DataBase.Upgrades(3).Image))
                Else
                    Items.Add(SLcreate(DataBase.Upgrades(3).Name, New Vector2(DataBase.Upgrades(3).Cost, -1), DataBase.Upgrades(3).Image))
                End If
            Case 6
                ' Skin ownership is stored as "1" characters in PlayerSettings.Skins. The flag for
                ' skin row q of ship type t is character q + 2 + 16 * t; for example, ship type 1,
                ' row 0 reads character 18. Owned rows get a buy price of -1. The string must be
                ' long enough for every row of the current ship type, or the array access fails.
                Dim cha() = PlayerSettings.Skins.ToCharArray
                Items.Add(SLcreate("Racing Stripes", New Vector2(200, -1), New Rectangle(504, 315, 16, 16)))
                Items.Add(SLcreate("Gradient", New Vector2(250, -1), New Rectangle(521, 315, 16, 16)))
                Items.Add(SLcreate("Double Helix", New Vector2(300, -1), New Rectangle(538, 315, 16, 16)))
                Items.Add(SLcreate("Cracked/Lightning", New Vector2(600, -1), New Rectangle(555, 315, 16, 16)))
                Items.Add(SLcreate("Outer Stripes", New Vector2(200, -1), New Rectangle(572, 315, 16, 16)))
                Items.Add(SLcreate("Flames/Mud", New Vector2(400, -1), New Rectangle(589, 315, 16, 16)))
                Items.Add(SLcreate("Single Stripe", New Vector2(200, -1), New Rectangle(606, 315, 16, 16)))
                Items.Add(SLcreate("Triangle", New Vector2(200, -1), New Rectangle(623, 315, 16, 16)))
                Items.Add(SLcreate("Stars", New Vector2(1000, -1), New Rectangle(640, 315, 16, 16)))
                Items.Add(SLcreate("Stripes", New Vector2(400, -1), New Rectangle(657, 315, 16, 16)))
                Items.Add(SLcreate("Galaxy", New Vector2(800, -1), New Rectangle(674, 315, 16, 16)))
                Items.Add(SLcreate("Kaleidoscope", New Vector2(600, -1), New Rectangle(691, 315, 16, 16)))
                Items.Add(SLcreate("Plain", New Vector2(300, -1), New Rectangle(708, 315, 16, 16)))
                Items.Add(SLcreate("Special", New Vector2(2000, -1), New Rectangle(725, 315, 16, 16)))
                Items.Add(SLcreate("Camo", New Vector2(1600, -1), New Rectangle(725, 298, 16, 16)))
                For q = 0 To Items.Count - 1
                    If cha(q + 2 + (16 * PlayerSettings.ShipType)) = "1" Then Items(q).Price.X = -1
                Next
            Case 7
                ' Same sell-only stone as menu 3, but both prices are 1.1 times the ore's Value,
                ' so a Value of 50 sells for 55 per unit.
                Items.Add(SLcreate("Shiny Stone", New Vector2(DataBase.OresINDEX(8).Value * 1.1, DataBase.OresINDEX(8).Value * 1.1), New Rectangle(640, 281, 16, 16)))
            Case 8
                ' Menus 8 and 9 each offer a single fixed-price item that goes into the inventory
                ' by its listing name.
                Items.Add(SLcreate("Quest Finder", New Vector2(18250, -1), New Rectangle(684, 422, 29, 29)))

            Case 9
                Items.Add(SLcreate("New Blebvella", New Vector2(400, -1), New Rectangle(564, 452, 16, 16)))

            Case 10
                Items.Add(SLcreate("'Brruuh' Sticker", New Vector2(850, -1), New Rectangle(917, 578, 29, 29)))
                ' The first sticker is always listed. Each of the 15 others is added only when its
                ' own RNG.Free(0, 500) draw exceeds 480, so the rarer stickers change each time
                ' the screen is built. Pass q = 0 matches no Case and adds nothing. Rows are
                ' appended in q order, so a sticker's row index varies between openings.
                For q = 0 To 15
                    If RNG.Free(0, 500) > 480 Then
                        Select Case q
                            Case 1
                                Items.Add(SLcreate("'Eerrt' Sticker", New Vector2(850, -1), New Rectangle(947, 578, 29, 29)))
                            Case 2
                                Items.Add(SLcreate("'Kkrrgh' Sticker", New Vector2(850, -1), New Rectangle(977, 578, 29, 29)))
                            Case 3
                                Items.Add(SLcreate("'Kukuku' Sticker", New Vector2(850, -1), New Rectangle(1007, 578, 29, 29)))
                            Case 4
                                Items.Add(SLcreate("'Kisshh' Sticker", New Vector2(850, -1), New Rectangle(917, 608, 29, 29)))
                            Case 5
                                Items.Add(SLcreate("'Vvrrmm' Sticker", New Vector2(850, -1), New Rectangle(947, 608, 29, 29)))
                            Case 6
                                Items.Add(SLcreate("'Chhnnk' Sticker", New Vector2(850, -1), New Rectangle(977, 608, 29, 29)))
                            Case 7
                                Items.Add(SLcreate("'Bububm' Sticker", New Vector2(850, -1), New Rectangle(1007, 608, 29, 29)))
                            Case 8
                                Items.Add(SLcreate("'Knnuhh' Sticker", New Vector2(850, -1), New Rectangle(917, 638, 29, 29)))
                            Case 9
                                Items.Add(SLcreate("'Wooshh' Sticker", New Vector2(850, -1), New Rectangle(947, 638, 29, 29)))
                            Case 10
                                Items.Add(SLcreate("'Mmeeep' Sticker", New Vector2(850, -1), New Rectangle(977, 638, 29, 29)))
                            Case 11
                                Items.Add(SLcreate("'Boough' Sticker", New Vector2(850, -1), New Rectangle(1007, 638, 29, 29)))
                            Case 12
                                Items.Add(SLcreate("'Shhuhh' Sticker", New Vector2(850, -1), New Rectangle(917, 668, 29, 29)))
                            Case 13
                                Items.Add(SLcreate("'Eeerrr' Sticker", New Vector2(850, -1), New Rectangle(947, 668, 29, 29)))
                            Case 14
                                Items.Add(SLcreate("'Ckicck' Sticker", New Vector2(850, -1), New Rectangle(977, 668, 29, 29)))
                            Case 15
                                Items.Add(SLcreate("'Eeeeee' Sticker", New Vector2(850, -1), New Rectangle(1007, 668, 29, 29)))
                        End Select

                    End If
                Next
            Case 11
                ' Fixed-price items bought straight into the inventory under their listing names.
                Items.Add(SLcreate("Blence", New Vector2(100, -1), New Rectangle(947, 153, 29, 29)))
                Items.Add(SLcreate("Food Note", New Vector2(20, -1), New Rectangle(1067, 183, 29, 29)))
                Items.Add(SLcreate("Vladle", New Vector2(5, -1), New Rectangle(1067, 93, 29, 29)))
                Items.Add(SLcreate("Staluble", New Vector2(500, -1), New Rectangle(1067, 123, 29, 29)))
                Items.Add(SLcreate("Layir", New Vector2(1000, -1), New Rectangle(1127, 123, 29, 29)))
                Items.Add(SLcreate("Rabbli", New Vector2(10000, -1), New Rectangle(1217, 213, 29, 29)))
                Items.Add(SLcreate("Root of Purple", New Vector2(6800, -1), New Rectangle(1277, 93, 29, 29)))
            Case 12
                ' The single listing depends on the local day of the week from DateTime.Now.
                ' Monday and Thursday offer the same card, as do Tuesday and Wednesday, and
                ' Saturday offers a pencil at 5.
                Select Case DateTime.Now.DayOfWeek
                    Case DayOfWeek.Sunday
                        Items.Add(SLcreate("'Diamond' Playing Card", New Vector2(100, -1), New Rectangle(887, 608, 29, 29)))
                    Case DayOfWeek.Monday
                        Items.Add(SLcreate("'Spade' Playing Card", New Vector2(100, -1), New Rectangle(887, 638, 29, 29)))
                    Case DayOfWeek.Tuesday
                        Items.Add(SLcreate("'Clover' Playing Card", New Vector2(100, -1), New Rectangle(887, 668, 29, 29)))
                    Case DayOfWeek.Wednesday
                        Items.Add(SLcreate("'Clover' Playing Card", New Vector2(100, -1), New Rectangle(887, 668, 29, 29)))
                    Case DayOfWeek.Thursday
                        Items.Add(SLcreate("'Spade' Playing Card", New Vector2(100, -1), New Rectangle(887, 638, 29, 29)))
                    Case DayOfWeek.Friday
                        Items.Add(SLcreate("'Heart' Playing Card", New Vector2(100, -1), New Rectangle(887, 578, 29, 29)))
                    Case DayOfWeek.Saturday
                        Items.Add(SLcreate("A Pencil", New Vector2(5, -1), New Rectangle(1007, 123, 29, 29)))
                End Select

        End Select
    End Sub
    ''' <summary>
    ''' Reads the keyboard once per call and drives the dialog of the current menunum. Transactions
    ''' write straight into PlayerSettings with no undo. KeyPressed reacts once per press, while the
    ''' KeyDown checks in menu 0's amount boxes fire on every call the key stays held, so holding a
    ''' key keeps changing the amount.
    ''' </summary>
    Public Overrides Sub HandleInput()
        Select Case menunum
            Case 0
                Select Case staite
                    Case 0
                        ' Escape in the list stage leaves the shop: ResumeAll first, then
                        ' UnloadScreen with the name given to FreezeAll in New.
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        ' Moving up from row 0 wraps to the last row and sets offset to -51 *
                        ' (Count - 1), keeping the selection at y 250; otherwise each step up
                        ' shifts every row down by 51. With 24 ores, wrapping gives selecteditem
                        ' 23 and offset -1173.
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                        ' Moving down past the last row wraps to row 0 with offset 0. A one-row
                        ' list stays at row 0 whichever way it moves.
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If

                        ' Enter opens the buy/sell box for the highlighted ore without checking
                        ' funds or stock; those checks run when the box is confirmed.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 1
                        End If
                    Case 1
                        If Input.KeyPressed(Keys.A) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            yesno = True
                        End If
                        If Input.KeyPressed(Keys.D) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            yesno = False
                        End If
                        ' Buy needs BSamt (still 1) units to be affordable and then opens the
                        ' buy-amount box. Otherwise the ElseIf runs and opens the sell-amount box
                        ' if at least one unit is held, so choosing Buy without enough funds still
                        ' opens selling for a held ore. If neither holds, the box stays open. The
                        ' unit price goes into tempprice.X and the one-unit total into Y.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If yesno = True And BSamt * Items(selecteditem).Price.X <= PlayerSettings.Moneys Then
                                tempprice.X = Items(selecteditem).Price.X
                                staite = 2
                                tempprice.Y = tempprice.X * BSamt
                            ElseIf BSamt <= PlayerSettings.Ores(selecteditem) Then
                                tempprice.X = Items(selecteditem).Price.Y
                                staite = 3
                                tempprice.Y = tempprice.X * BSamt
                            End If
                        End If
                    Case 2
                        ' Escape returns to the list and resets the amount without touching money
                        ' or stock.
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' Up raises the amount while the next unit stays affordable at the rounded
                        ' unit price. With Left Shift the step is 10 if those ten more units are
                        ' affordable, otherwise 1. Example: unit 3, funds 40, amount 1: Shift
                        ' jumps to 11 (33). Shift again would need 21 * 3 = 63, so it adds 1,
                        ' reaching 12 (36).
                        If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then
                            If (BSamt + 1) * tempprice.X <= PlayerSettings.Moneys Then
                                If Input.KeyDown(Keys.LeftShift) And (BSamt + 10) * tempprice.X <= PlayerSettings.Moneys Then
                                    BSamt += 10
                                Else
                                    BSamt += 1
                                End If
                                tempprice.Y = tempprice.X * BSamt
                                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            End If
                        End If
                        ' Down lowers the amount but never below 1: it needs BSamt > 1, and a
                        ' Shift step of 10 only happens above 10. So 11 drops to 1, and 10 drops
                        ' to 9.
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                        ' Commits the purchase: money falls by the integer total, and the Ores
                        ' entry at the same row index rises by the amount. This is why the ore
                        ' rows must stay in Ores order.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys -= tempprice.Y
                            PlayerSettings.Ores(selecteditem) += BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                    Case 3
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' The sell amount can rise only while it stays within the held count. Up
                        ' needs BSamt <= held - 1, and a Shift step of 10 needs the result to stay
                        ' at most held - 1. Example with 15 held: 1 jumps to 11, the next Shift
                        ' adds only 1 because 21 > 14, and plain Up stops at 15.
                        If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And BSamt <= PlayerSettings.Ores(selecteditem) - 1 Then
                            If Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(selecteditem) - 1) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                        ' Commits the sale: money rises by the integer total and the held count
                        ' falls by the amount. The amount was capped by the held count while the
                        ' box was open.
                        If Input.KeyPressed(Keys.Enter) Then
                            PlayerSettings.Moneys += tempprice.Y
                            PlayerSettings.Ores(selecteditem) -= BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                End Select
            Case 1
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                        End If

                        ' Opens the confirmation only when the row is not 3 (drawn "Out of
                        ' Stock"), the price is affordable, and the owned flag for that index is
                        ' still False. Row 19 never gets its owned flag set below, so it can be
                        ' confirmed again and again.
                        If Input.KeyPressed(Keys.Enter) And selecteditem <> 3 And (Items(selecteditem).Price.X <= PlayerSettings.Moneys) And PlayerSettings.Upgrades(selecteditem) = False Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(selecteditem).Price.X
                            staite = 1
                            tempprice.Y = tempprice.X
                        End If
                    Case 1
                        ' Escape closes the confirmation with nothing charged.
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If

                        ' Charges tempprice.Y, then applies the upgrade by index range. Effects
                        ' multiply into the current values, so upgrades stack: a FuelMax factor of
                        ' 1.5 after one of 2 turns a fuel maximum of 100 into 300.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            Select Case selecteditem
                                ' Engine rows 0-3 also set the fuel type and use up one of the
                                ' upgrade's Uses. EngineType rises to index + 1 but is never
                                ' lowered, so buying row 1 after row 2 leaves it at 3. Both tanks
                                ' are then refilled to their new maximums.
                                Case 0 To 3
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.consumption *= DataBase.Upgrades(selecteditem).Consumption
                                    PlayerSettings.fuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.ShipFuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.fueltype = DataBase.Upgrades(selecteditem).FuelType
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                    If PlayerSettings.EngineType < selecteditem + 1 Then PlayerSettings.EngineType = selecteditem + 1
                                    PlayerSettings.fuel = PlayerSettings.fuelmax
                                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                                ' Rows 4-7 scale consumption and both fuel maximums and refill the
                                ' tanks, but leave fuel type, EngineType and Uses unchanged.
                                Case 4 To 7
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.consumption *= DataBase.Upgrades(selecteditem).Consumption
                                    PlayerSettings.fuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.ShipFuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.fuel = PlayerSettings.fuelmax
                                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                                ' Rows 8-12 multiply Parachutu by the upgrade's Speed, and rows
                                ' 13-18 multiply MiningMult by Gainz and UsageRate by Power; both
                                ' ranges use up one of the upgrade's Uses.
                                Case 8 To 12
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.Parachutu *= DataBase.Upgrades(selecteditem).Speed
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                Case 13 To 18
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                    PlayerSettings.MiningMult *= DataBase.Upgrades(selecteditem).Gainz
                                    PlayerSettings.UsageRate *= DataBase.Upgrades(selecteditem).Power
                                ' Row 19 adds 5 to Missile on each purchase and leaves its owned
                                ' flag unset. Rows 20-23 become the current Weapon, and Damage
                                ' only ever goes up, so buying a weaker weapon afterwards keeps
                                ' the higher Damage.
                                Case 19 To 23
                                    If selecteditem <> 19 Then
                                        PlayerSettings.Upgrades(selecteditem) = True
                                        PlayerSettings.Weapon = selecteditem
                                        If PlayerSettings.Damage < DataBase.Upgrades(selecteditem).Damage Then
                                            PlayerSettings.Damage = DataBase.Upgrades(selecteditem).Damage
                                        End If
                                    Else
                                        PlayerSettings.Missile += 5
                                    End If
                            End Select
                            staite = 0
                        End If
                End Select
            Case 2
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                        End If

                        ' A service can be confirmed only when its price is above zero and covered
                        ' by funds. BSamt is 1 here, so the total equals the unit price rounded to
                        ' an integer.
                        If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X > 0 And BSamt * Items(selecteditem).Price.X <= PlayerSettings.Moneys Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(selecteditem).Price.X
                            staite = 1
                            tempprice.Y = tempprice.X * BSamt
                        End If
                    Case 1
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If

                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' After paying, the chosen service takes effect: HP to full, ship fuel
                            ' to full, or probes set to 6.
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            Select Case selecteditem
                                Case 0
                                    PlayerSettings.HP = PlayerSettings.HPmax
                                    Sounds.Repair.Play(PlayerSettings.Sounds / 100, 0, 0)
                                Case 1
                                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                                Case 2
                                    PlayerSettings.probes = 6
                                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            End Select
                            ' Rebuilds the three rows from the updated player state, so the
                            ' service just bought now costs 0 and is refused until its value
                            ' changes again. The row count stays 3, so selecteditem and offset
                            ' remain valid.
                            Items.Clear()
                            Items.Add(SLcreate("Repair Ship Damage", New Vector2(10 * (PlayerSettings.HPmax - PlayerSettings.HP), -1), New Rectangle(0, 0, 0, 0)))
                            Items.Add(SLcreate("Refuel Ship", New Vector2(PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel, -1), New Rectangle(0, 0, 0, 0)))
                            Items.Add(SLcreate("Buy Probes", New Vector2(600 - PlayerSettings.probes * 100, -1), New Rectangle(0, 0, 0, 0)))
                        End If
                End Select
            Case 3
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                        End If

                        ' Enter opens the sell-amount box when at least one unit of slot 8 is
                        ' held. The unit price is row 0's sell price, rounded by tempprice.
                        If Input.KeyPressed(Keys.Enter) And BSamt <= PlayerSettings.Ores(8) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(0).Price.Y
                            staite = 1
                            tempprice.Y = tempprice.X * BSamt
                        End If
                    Case 1
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' Same limits as menu 0's sell box, but with KeyPressed, so each press
                        ' changes the amount once, by 10 while Left Shift is held and by 1
                        ' otherwise.
                        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And BSamt <= PlayerSettings.Ores(8) - 1 Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If (Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(8) - 1)) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If
                        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And BSamt > 1 Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If

                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' Pays the integer total and removes the amount from slot 8, the same
                            ' count menu 0 shows for its ninth row.
                            PlayerSettings.Moneys += tempprice.Y
                            PlayerSettings.Ores(8) -= BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                End Select
            Case 4
                ' Menu 4 has no dialog stage; Enter below buys immediately.
                If Input.KeyPressed(Keys.Escape) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ScreenManager.ResumeAll()
                    ScreenManager.UnloadScreen("Shop Menu")
                End If
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem > 0 Then
                        selecteditem -= 1
                        offset += 51
                    ElseIf selecteditem = 0 Then
                        selecteditem = Items.Count - 1
                        offset = -51 * (Items.Count - 1)
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem < Items.Count - 1 Then
                        selecteditem += 1
                        offset -= 51
                    ElseIf selecteditem = Items.Count - 1 Then
                        selecteditem = 0
                        offset = 0
                    End If
                End If

                ' A purchase needs a non-negative price (owned rows hold -1), enough funds, and
                ' the owned flag unset. The listing name selects the effect. The detector row adds
                ' an inventory entry under a different name, "Ourti Easter Egg Finder", and the
                ' flotation device also sets HasFloatie.
                If Input.KeyPressed(Keys.Enter) And (Items(selecteditem).Price.X >= 0) And (Items(selecteditem).Price.X <= PlayerSettings.Moneys) And PlayerSettings.OurtiItems(selecteditem) = False Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case (Items(selecteditem).Name)
                        Case "Rover Flotation Device"
                            PlayerSettings.AddToInv("Rover Flotation Device", 1)
                            PlayerSettings.HasFloatie = True
                        Case "Ourti Easter Egg Detector"
                            PlayerSettings.AddToInv("Ourti Easter Egg Finder", 1)
                    End Select
                    ' Money must be taken before the price is overwritten with -1; swapping these
                    ' lines would subtract -1 and add 1 instead. The row and OurtiItems are then
                    ' both marked, and the flag carries into later openings through the
                    ' constructor.
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Items(selecteditem).Price.X = -1
                    PlayerSettings.OurtiItems(selecteditem) = True
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            Case 5
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                        End If

                        ' Menu 5 lists one row, so selecteditem is 0 and the row-3 test always
                        ' passes; the deciding checks are funds, Upgrades(3) unset and Charisma of
                        ' at least 50. The owned flag is set as soon as the confirmation opens and
                        ' cleared on Escape, so Draw already shows "Out of Stock" while the box is
                        ' open.
                        If Input.KeyPressed(Keys.Enter) And selecteditem <> 3 And (Items(selecteditem).Price.X <= PlayerSettings.Moneys) And PlayerSettings.Upgrades(3) = False And PlayerSettings.Charisma >= 50 Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(selecteditem).Price.X
                            staite = 1
                            PlayerSettings.Upgrades(3) = True
                            tempprice.Y = tempprice.X
                        End If
                    Case 1
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                            PlayerSettings.Upgrades(3) = False
                        End If

                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' Repeats menu 1's engine effects for Upgrades(3), except that
                            ' EngineType is set to 4 outright instead of only being raised. Both
                            ' tanks are then refilled.
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            PlayerSettings.Upgrades(3) = True
                            PlayerSettings.consumption *= DataBase.Upgrades(3).Consumption
                            PlayerSettings.fuelmax *= DataBase.Upgrades(3).FuelMax
                            PlayerSettings.ShipFuelmax *= DataBase.Upgrades(3).FuelMax
                            PlayerSettings.fueltype = DataBase.Upgrades(3).FuelType
                            DataBase.Upgrades(3).Uses -= 1
                            PlayerSettings.EngineType = 4
                            PlayerSettings.fuel = PlayerSettings.fuelmax
                            PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                End Select
            Case 6
                If Input.KeyPressed(Keys.Escape) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ScreenManager.ResumeAll()
                    ScreenManager.UnloadScreen("Shop Menu")
                End If
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem > 0 Then
                        selecteditem -= 1
                        offset += 51
                    ElseIf selecteditem = 0 Then
                        selecteditem = Items.Count - 1
                        offset = -51 * (Items.Count - 1)
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem < Items.Count - 1 Then
                        selecteditem += 1
                        offset -= 51
                    ElseIf selecteditem = Items.Count - 1 Then
                        selecteditem = 0
                        offset = 0
                    End If
                End If

                ' A skin is bought immediately when its price is non-negative and affordable.
                ' Owned rows hold -1, set either by the constructor or by an earlier purchase on
                ' this screen.
                If Input.KeyPressed(Keys.Enter) And (Items(selecteditem).Price.X >= 0) And (Items(selecteditem).Price.X <= PlayerSettings.Moneys) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Items(selecteditem).Price.X = -1
                    ' Writes "1" into a character copy at the same q + 2 + 16 * ShipType position
                    ' the constructor reads, then rebuilds the string one character at a time, so
                    ' its length and every other flag stay as they were.
                    Dim carray() = PlayerSettings.Skins.ToCharArray
                    carray(selecteditem + 2 + (16 * PlayerSettings.ShipType)) = "1"
                    PlayerSettings.Skins = ""
                    For q = 0 To carray.Length - 1
                        PlayerSettings.Skins &= carray(q).ToString
                    Next
                End If
            Case 7
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = -51 * (Items.Count - 1)
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If selecteditem < Items.Count - 1 Then
                                selecteditem += 1
                                offset -= 51
                            ElseIf selecteditem = Items.Count - 1 Then
                                selecteditem = 0
                                offset = 0
                            End If
                        End If

                        ' Same flow as menu 3 for slot 8, using the 1.1 times Value price set in
                        ' the constructor as the unit price.
                        If Input.KeyPressed(Keys.Enter) And BSamt <= PlayerSettings.Ores(8) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(0).Price.Y
                            staite = 1
                            tempprice.Y = tempprice.X * BSamt
                        End If
                    Case 1
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And BSamt <= PlayerSettings.Ores(8) - 1 Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If (Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(8) - 1)) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If
                        If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And BSamt > 1 Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If

                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' Pays the integer total and removes the amount from slot 8, shared
                            ' with menus 0 and 3.
                            PlayerSettings.Moneys += tempprice.Y
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Ores(8) -= BSamt
                            staite = 0
                            BSamt = 1
                        End If
                End Select
            ' Menus 8-12 buy single items straight into the inventory with no dialog; they share
            ' navigation and a one-press purchase.
            Case 8, 9, 10, 11, 12
                If Input.KeyPressed(Keys.Escape) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ScreenManager.ResumeAll()
                    ScreenManager.UnloadScreen("Shop Menu")
                End If
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem > 0 Then
                        selecteditem -= 1
                        offset += 51
                    ElseIf selecteditem = 0 Then
                        selecteditem = Items.Count - 1
                        offset = -51 * (Items.Count - 1)
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If selecteditem < Items.Count - 1 Then
                        selecteditem += 1
                        offset -= 51
                    ElseIf selecteditem = Items.Count - 1 Then
                        selecteditem = 0
                        offset = 0
                    End If
                End If

                ' Requires a non-negative, affordable price. A bought row is set to -1 so it
                ' cannot be bought twice while this screen is open.
                If Input.KeyPressed(Keys.Enter) And (Items(selecteditem).Price.X >= 0) And (Items(selecteditem).Price.X <= PlayerSettings.Moneys) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' As in menu 4, the charge comes before the -1 mark. AddToInv then takes the
                    ' row's name, which the price change does not affect.
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Items(selecteditem).Price.X = -1
                    PlayerSettings.AddToInv(Items(selecteditem).Name, 1)
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Shared helper that packs the four listing fields into a new ShopListing. The description
    ''' defaults to "" and is only drawn by menu 1.
    ''' </summary>
    Public Shared Function SLcreate(name As String, price As Vector2, picture As Rectangle, Optional description As String = "") As ShopListing
        Dim temp As New ShopListing
        temp.Name = name
        temp.Description = description
        temp.Price = price
        temp.Picture = picture
        Return temp
    End Function
    ''' <summary>
    ''' Advances AniTime by the frame's elapsed milliseconds and resets it to 0 once it passes 255,
    ''' so the counter restarts roughly every 256 ms.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 255 Then
            AniTime = 0
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole shop in one immediate-mode batch with point sampling, starting with an 80%
    ''' black overlay over a 1280 by 720 area. Each menunum branch then draws its rows, the funds
    ''' bar, the scroll arrows and any open dialog in that order, so later draws cover earlier ones.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.8F)
        Select Case menunum
            Case 0
                For q = 0 To Items.Count - 1
                    ' A row is drawn only when its top is below y 100 on screen... more precisely,
                    ' when its top is greater than 100 and its bottom is less than 550. Row q sits
                    ' at 250 + 51 * (q - selecteditem), so rows selecteditem - 2 through
                    ' selecteditem + 4 appear. With selecteditem 5, row 3 starts at 148 and row 9
                    ' ends at 504, while row 2 (top 97) and row 10 (bottom 555) are skipped.
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        ' The selected row gets a red frame one pixel larger than its panel on
                        ' each side, plus the same sprite cell on both flanks with the left copy
                        ' mirrored.
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        ' This inner Select reads menunum again, so inside the menu-0 branch only
                        ' Case 0 runs and the ore icon fills the full 50 by 50 box.
                        Select Case menunum
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 44, 44), Items(q).Picture, Color.White)
                        End Select

                        ' Both sides are rounded to 2 decimals before comparing, so a price equal
                        ' to the funds to the cent shows green. Rows the player cannot afford get
                        ' a 30% black overlay and a dark red price.
                        If Math.Round(Items(q).Price.X, 2) > Math.Round(PlayerSettings.Moneys, 2) Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        ' The held count is right-aligned to x 760 by subtracting its measured
                        ' width, so it ends where the icon box begins.
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(q), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(q)).X, 280 + (q * 51) + offset), Color.Black)
                        ' The sell price is green only when the ore is sellable (Y not -1) and at
                        ' least one unit is held; otherwise it is dark red.
                        If Items(q).Price.Y <> -1 And PlayerSettings.Ores(q) > 0 Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + (q * 51) + offset), Color.Green)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                ' The scroll hints match the visible window. The up arrow appears when
                ' selecteditem is 3 or more, so rows above selecteditem - 2 exist; the down arrow
                ' appears when Count - selecteditem exceeds 5. With 24 ores and selecteditem 19,
                ' only 5 remain, and row 23 is the last one visible.
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                ' The dialog boxes are drawn after the list so they sit on top. In stage 1 the
                ' current choice is lime and the other is red.
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 180, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Do you want to buy or sell?", New Vector2(542, 285), Color.Black)
                        If yesno = True Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy", New Vector2(595, 345), Color.Lime)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell", New Vector2(635, 345), Color.Red)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy", New Vector2(595, 345), Color.Red)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell", New Vector2(635, 345), Color.Lime)
                        End If
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Buy?", New Vector2(538, 285), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        ' The amount and the total are centred on x 635 by subtracting half their
                        ' measured widths.
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - (Fonts.Arial_14.MeasureString(BSamt).X / 2), 325), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - (Fonts.Arial_14.MeasureString(BSamt).X / 2), 325), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
            Case 1
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        ' In the upgrade branch only the Case 1 draw runs, fitting the sprite into
                        ' 44 by 44 inside the 50 by 50 black box.
                        Select Case menunum
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 44, 44), Items(q).Picture, Color.White)
                        End Select

                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        ' The upgrade's description is drawn in the small font just below its
                        ' name.
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, Items(q).Description, New Vector2(460, 262 + (q * 51) + offset), Color.Blue)
                        ' Upgrade rows always have Y = -1, so the ElseIf decides: owned upgrades
                        ' are darkened and labelled. Rows 3 and 19 then get their own labels; row
                        ' 3 sits under a 60% overlay, matching the Enter check that refuses it.
                        If Items(q).Price.Y <> -1 Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + (q * 51) + offset), Color.Green)
                        ElseIf PlayerSettings.Upgrades(q) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You have this Upgrade", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                        If q = 3 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.6F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                        If q = 19 Then
                            ' Row 19's label shows the current missile count, since that row can
                            ' be bought repeatedly.
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You have " & PlayerSettings.Missile, New Vector2(590, 280 + (q * 51) + offset), Color.Black)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            Case 2
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        Select Case menunum
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 44, 44), Items(q).Picture, Color.White)
                        End Select

                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        If Items(q).Price.Y <> -1 Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + (q * 51) + offset), Color.Green)
                        ElseIf Items(q).Price.X = 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "No Attention Needed.", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If

                        If q = 3 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.6F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            Case 3
                For q = 0 To Items.Count - 1
                    ' Menu 3 positions its row with offset alone, without q * 51, because the list
                    ' has one row. The count and sell colour come from slot 8.
                    If (250 + offset) > 100 And 250 + offset + 50 < 550 Then
                        If selecteditem = 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + offset, 50, 50), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + offset, 50, 50), Items(q).Picture, Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + offset), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(8), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(8)).X, 280 + offset), Color.Black)
                        If Items(q).Price.Y <> -1 And PlayerSettings.Ores(8) > 0 Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + offset), Color.Green)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - (Fonts.Arial_14.MeasureString(BSamt).X / 2), 325), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
            Case 4
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        ' Owned rows (price -1) are darkened along with unaffordable ones, so an
                        ' owned item shows "Buy: $-1" in dark red.
                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(q).Price.X, 2) < 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        ' The owned label follows the highlighted row. It checks OurtiItems at
                        ' selecteditem and draws only when q is that row, darkening the side
                        ' arrows, so an owned row that is not highlighted shows only its darkened
                        ' price.
                        If PlayerSettings.OurtiItems(selecteditem) = True Then
                            If q = selecteditem Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.Black * 0.6F)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.Black * 0.6F, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                            End If
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)

                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
            Case 5
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        Select Case menunum
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 44, 44), Items(q).Picture, Color.White)
                        End Select

                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        ' The engine row is drawn "Out of Stock" whenever Charisma is below 50 or
                        ' Upgrades(3) is set, the same conditions the Enter check refuses.
                        If PlayerSettings.Charisma < 50 Or PlayerSettings.Upgrades(3) = True Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.6F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            Case 6
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(q).Price.X, 2) < 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        ' Ownership is read from the skin string at the same position the
                        ' constructor uses. The character is converted with CDbl, so it has to be
                        ' a digit, and only "1" counts as owned.
                        If CDbl(PlayerSettings.Skins.Substring(q + 2 + (16 * PlayerSettings.ShipType), 1)) = 1 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & PlayerSettings.Moneys, New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
            Case 7
                For q = 0 To Items.Count - 1
                    ' Single-row layout like menu 3, showing the slot-8 count and the raised sell
                    ' price.
                    If (250 + offset) > 100 And 250 + offset + 50 < 550 Then
                        If selecteditem = 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + offset, 50, 50), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + offset, 50, 50), Items(q).Picture, Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + offset), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(8), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(8)).X, 280 + offset), Color.Black)
                        If Items(q).Price.Y <> -1 And PlayerSettings.Ores(8) > 0 Then
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + offset), Color.Green)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(q).Price.Y, 2), New Vector2(590, 280 + offset), Color.DarkRed)
                        End If
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & PlayerSettings.Moneys, New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2F)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - (Fonts.Arial_14.MeasureString(BSamt).X / 2), 325), Color.Black)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
            Case 8 To 12
                For q = 0 To Items.Count - 1
                    If (250 + (q * 51) + offset) > 100 And 250 + (q * 51) + offset + 50 < 550 Then
                        If q = selecteditem Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (q * 51) + offset, 352, 52), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (q * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 300, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (q * 51) + offset, 50, 50), Items(q).Picture, Color.White)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(q).Name, New Vector2(460, 250 + (q * 51) + offset), Color.Black)
                        ' Rows already bought here hold -1 and are darkened together with
                        ' unaffordable rows.
                        If Math.Round(Items(q).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(q).Price.X, 2) < 0 Then
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.DarkRed)
                        Else
                            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(q).Price.X, 2), New Vector2(460, 280 + (q * 51) + offset), Color.Green)
                        End If
                        ' A row is marked as held when any inventory entry has the same name;
                        ' every visible row is checked against the whole inventory on each frame.
                        For c = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(c).Name = Items(q).Name Then
                                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (q * 51) + offset, 350, 50), Color.Black * 0.3F)
                                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (q * 51) + offset), Color.DarkRed)
                            End If
                        Next
                    End If
                Next
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & PlayerSettings.Moneys, New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
        End Select
        ' Closes the batch opened at the top; every branch draws between that single Begin and
        ' this End.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

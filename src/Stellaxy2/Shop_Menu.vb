' Runs an in-game shop screen whose stock, controls and layout all depend on the shared menunum
' value in place when the screen is constructed. The constructor freezes the other screens and
' fills Items with ShopListing rows. In each row's Price vector, X is the buy price and Y the sell
' price, and -1 marks a side that is not offered. HandleInput moves a selection through Items and
' steps through small per-menu states held in staite, such as browse, choose, pick a quantity and
' confirm, while it changes PlayerSettings money, ores, upgrades, skins and inventory. Draw reads
' the same fields, offset among them, to lay out a scrolling column of 51-pixel rows and any open
' dialog. Escape from the browse state resumes the frozen screens and unloads this one by its
' name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' Derives from BaseScreen and overrides HandleInput, Update and Draw. All per-visit state lives in
''' instance fields, so each new instance starts on the first row, scrolled to the top, with no
''' dialog open and a quantity of 1.
''' </summary>
Public Class Shop_Menu
    Inherits BaseScreen
    Public Shared Inuse As Boolean = False
    ''' <summary>
    ''' Shared selector that the constructor, HandleInput and Draw all branch on. Set it before New
    ''' runs, because the list is built only once, in the constructor. Values 0 to 14 build the
    ''' fixed listings below and 15 lists the output of the base at the player's location.
    ''' HandleInput and Draw treat every value from 13 to 1000 alike.
    ''' </summary>
    Public Shared menunum As Integer = 0 '0 Ore, 1 Up, 2 shiprepair, 3 special, 4 Ourti
    Public Shared ColonyNum As Integer = 0
    ''' <summary>
    ''' Millisecond counter that Update advances and wraps back to 0 once it passes 255.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Rows of the current menu in display order. A row's index also selects an entry in
    ''' PlayerSettings.Ores, PlayerSettings.Upgrades, PlayerSettings.OurtiItems or the skin string,
    ''' depending on menunum, so row order carries meaning in those menus.
    ''' </summary>
    Dim Items As List(Of ShopListing)
    ''' <summary>
    ''' Vertical scroll in pixels, added to every row's y position. After every move it equals -51
    ''' times selecteditem, so the selected row always sits at y = 250. For example, with row 4
    ''' selected, offset is -204 and row 4 draws at 250 - 204 + 204 = 250.
    ''' </summary>
    Dim offset As Integer = 0
    ''' <summary>
    ''' Choice in the ore menu's buy-or-sell dialog: True means buy and False means sell. It is
    ''' never reset when the dialog closes, so the last choice is preselected the next time the
    ''' dialog opens.
    ''' </summary>
    Dim yesno As Boolean = True
    ''' <summary>
    ''' A Point, so both parts are whole numbers. X holds the unit price copied from the listing and
    ''' Y the total for BSamt units. A fractional price is rounded when it is assigned, so a sell
    ''' price of 12.6 is stored as 13 and ten units total 130.
    ''' </summary>
    Dim tempprice As Point '(price, muliplier/res)
    ''' <summary>
    ''' Quantity chosen in the quantity dialogs. It starts at 1 and never drops below 1. Both Escape
    ''' and Enter in a quantity dialog reset it to 1, so the next dialog opens at one unit.
    ''' </summary>
    Dim BSamt As Integer = 1
    ''' <summary>
    ''' Step within the current menu, where 0 is browsing the list. In the ore menu, 1 is the
    ''' buy-or-sell choice, 2 the buy quantity and 3 the sell quantity. In the other menus that use
    ''' it, 1 is the confirm or quantity dialog. Draw overlays whichever dialog matches this value.
    ''' </summary>
    Dim staite As Integer = 0
    ''' <summary>
    ''' Index of the highlighted row in Items. Up and down wrap from the first row to the last and
    ''' back.
    ''' </summary>
    Dim selecteditem As Integer = 0
    ''' <summary>
    ''' Flipped at the end of HandleInput each time Enter is pressed on a row whose buy price is -1.
    ''' </summary>
    Dim youhavethis As Boolean = False
    ''' <summary>
    ''' Builds Items once from menunum and the player's current state. Later purchases only change
    ''' prices in place, except in the repair menu, which rebuilds its whole list after each
    ''' purchase.
    ''' </summary>
    Public Sub New()
        ' This literal, the FreezeAll argument below and every UnloadScreen call in HandleInput
        ' must be the same string for Escape to unload this screen.
        Name = "Shop Menu"
        State = ScreenState.Active
        Items = New List(Of ShopListing)
        ' Paired with the ScreenManager.ResumeAll call that each Escape from the browse state
        ' makes just before unloading this screen.
        ScreenManager.FreezeAll("Shop Menu")
        ' Each case fills Items for one menu. A menunum that has no case here, such as 16, leaves
        ' Items empty.
        Select Case menunum 'make list
            Case 0
                ' The 24 ore rows must keep this order, because HandleInput and Draw use the row
                ' index directly into PlayerSettings.Ores and the loop below uses it into
                ' DataBase.OresINDEX. The Vector2(1, 2) passed for each ore is overwritten by that
                ' loop.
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

                ' Ores 14 to 23 take their icons from the next row of Textures.SS, 17 pixels
                ' lower, with the same 17-pixel steps across.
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
                ' Copies each ore's buy price from Value and its sell price from SValue, matched
                ' by position, so DataBase.OresINDEX needs at least 24 entries. For example, if
                ' OresINDEX(1) had Value 30 and SValue 20, the Iron row would buy at 30 and sell
                ' at 20.
                For i = 0 To Items.Count - 1
                    Items(i).Price = New Vector2(DataBase.OresINDEX(i).Value, DataBase.OresINDEX(i).SValue)
                Next
            Case 1
                ' Lists upgrades 0 to 25, each with its cost as the buy price, -1 as the sell
                ' price, its image and its description. Row i stays upgrade i, which the purchase
                ' code relies on when it branches on selecteditem, so DataBase.Upgrades needs at
                ' least 26 entries.
                For i = 0 To 25
                    Items.Add(SLcreate(DataBase.Upgrades(i).Name, New Vector2(DataBase.Upgrades(i).Cost, -1), DataBase.Upgrades(i).Image, , DataBase.Upgrades(i).Description))
                Next
            Case 2
                ' Repair costs 10 per missing hit point: with HPmax 100 and HP 70 the price is 10
                ' * 30 = 300. An empty picture rectangle gives these rows no icon.
                Items.Add(SLcreate("Repair Ship Damage", New Vector2(10 * (PlayerSettings.HPmax - PlayerSettings.HP), -1), New Rectangle(0, 0, 0, 0)))
                ' Refuelling costs one per missing unit of ship fuel, so a full tank prices this
                ' row at 0.
                Items.Add(SLcreate("Refuel Ship", New Vector2(PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel, -1), New Rectangle(0, 0, 0, 0)))
                ' Probes cost 100 for each one short of 6. Holding 4 makes the price 200 and
                ' holding 6 makes it 0, which HandleInput refuses.
                Items.Add(SLcreate("Buy Probes", New Vector2(600 - (PlayerSettings.probes * 100), -1), New Rectangle(0, 0, 0, 0)))
            Case 3
                ' One row that sells the stone held as PlayerSettings.Ores(8). Both price parts
                ' take OresINDEX(8).Value, so the sale here pays that ore's buy value rather than
                ' its SValue.
                Items.Add(SLcreate("Shiny Stone", New Vector2(DataBase.OresINDEX(8).Value, DataBase.OresINDEX(8).Value), New Rectangle(640, 281, 16, 16)))
            Case 4
                ' Three single-stock items at fixed prices. Their row order must match
                ' PlayerSettings.OurtiItems, which the loop below and the purchase code both index
                ' by row.
                Items.Add(SLcreate("Ourti Easter Egg Detector", New Vector2(2500, -1), New Rectangle(534, 422, 29, 29)))
                Items.Add(SLcreate("Rover Flotation Device", New Vector2(7500, -1), New Rectangle(504, 452, 29, 29)))
                Items.Add(SLcreate("Value-o-metre", New Vector2(11200, -1), New Rectangle(624, 452, 29, 29)))
                ' An owned item gets buy price -1. That value fails the purchase test in
                ' HandleInput and greys the row in Draw.
                For i = 0 To Items.Count - 1
                    If PlayerSettings.OurtiItems(i) Then Items(i).Price.X = -1
                Next
            Case 5
                ' Only Upgrades(3) is listed. It is free when StoryProg is above 10 and EngineType
                ' is at least 3. Otherwise it carries its normal cost, and HandleInput still
                ' requires EngineType to be 3 outside Sandbox mode.
                If PlayerSettings.StoryProg > 10 And PlayerSettings.EngineType >= 3 Then
                    Items.Add(SLcreate(DataBase.Upgrades(3).Name, New Vector2(0, 0), DataBase.Upgrades(3).Image))
                Else
                    Items.Add(SLcreate(DataBase.Upgrades(3).Name, New Vector2(DataBase.Upgrades(3).Cost, -1), DataBase.Upgrades(3).Image))
                End If
            Case 6
                ' Characters of the skin string. Ownership of skin i for the current ship type is
                ' the character at i + 2 + ShipType * 16.
                Dim lia As Char() = PlayerSettings.Skins.ToCharArray
                ' Fifteen skins in fixed order. A row's index picks its character in the ship
                ' type's block of the skin string, so reordering or inserting rows changes which
                ' character a purchase sets and which one marks ownership.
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
                ' Marks owned skins with buy price -1. For example, with ShipType 1 the Racing
                ' Stripes row reads character 0 + 2 + 16 = 18, and a "1" there makes it unbuyable.
                For i = 0 To Items.Count - 1
                    If lia(i + 2 + (PlayerSettings.ShipType * 16)) = "1" Then Items(i).Price.X = -1 'I stopped commenting... for the most part...
                Next
            Case 7
                ' Same single Shiny Stone sale as menu 3, at 1.1 times OresINDEX(8).Value: a Value
                ' of 40 gives 44 per stone.
                Items.Add(SLcreate("Shiny Stone", New Vector2(DataBase.OresINDEX(8).Value * 1.1, DataBase.OresINDEX(8).Value * 1.1), New Rectangle(640, 281, 16, 16)))
            Case 8
                ' Single item, bought once into the inventory by the shared handler for menus 8 to
                ' 12.
                Items.Add(SLcreate("Quest Finder", New Vector2(18250, -1), New Rectangle(684, 422, 29, 29)))
            Case 9
                Items.Add(SLcreate("New Blebvella", New Vector2(400, -1), New Rectangle(564, 452, 29, 29)))
            Case 10
                ' The 'Brruuh' sticker is always the first row; the loop below may append more
                ' after it.
                Items.Add(SLcreate("'Brruuh' Sticker", New Vector2(850, -1), New Rectangle(917, 578, 29, 29)))
                ' For each i from 1 to 15, that sticker is added when RNG.Free(0, 500) returns
                ' more than 480. The list length therefore varies between visits, and only the
                ' stickers drawn this time can be bought. The draw for i = 0 has no matching case
                ' and adds nothing.
                For i = 0 To 15
                    If RNG.Free(0, 500) > 480 Then
                        Select Case i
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
                ' Fixed list of goods. The shared handler for menus 8 to 12 adds each to the
                ' inventory with amount 1 and then sets its buy price to -1, so each can be bought
                ' once per visit.
                Items.Add(SLcreate("Blence", New Vector2(100, -1), New Rectangle(947, 153, 29, 29)))
                Items.Add(SLcreate("Food Note", New Vector2(20, -1), New Rectangle(1067, 183, 29, 29)))
                Items.Add(SLcreate("Vladle", New Vector2(5, -1), New Rectangle(1067, 93, 29, 29)))
                Items.Add(SLcreate("Staluble", New Vector2(500, -1), New Rectangle(1067, 123, 29, 29)))
                Items.Add(SLcreate("Layir", New Vector2(1000, -1), New Rectangle(1127, 123, 29, 29)))
                Items.Add(SLcreate("Rabbli", New Vector2(10000, -1), New Rectangle(1217, 213, 29, 29)))
                Items.Add(SLcreate("Root of Purple", New Vector2(6800, -1), New Rectangle(1277, 93, 29, 29)))
            Case 12
                ' Exactly one item is listed, chosen from the local day of the week in
                ' DateTime.Now at the time the screen is built.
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
                ' Items.Count - 1 is the single row just added. If PlayerSettings.InInv reports
                ' that name as held, the buy price becomes -1 and the row cannot be bought.
                If PlayerSettings.InInv(Items(Items.Count - 1).Name) Then Items(Items.Count - 1).Price.X = -1
            Case 13
                ' Rows with a buy price and Y = -1 can be bought. The rows below, with X = -1 and
                ' a price in Y, can only be sold. The handler for menunum 13 and above, and Draw,
                ' tell the two kinds apart by these signs.
                Items.Add(SLcreate("Gravimeter", New Vector2(2500, -1), New Rectangle(1367, 93, 29, 29)))
                Items.Add(SLcreate("Science Sheets", New Vector2(4500, -1), New Rectangle(1367, 123, 29, 29)))
                Items.Add(SLcreate("Matter Jar", New Vector2(3500, -1), New Rectangle(1397, 153, 29, 29)))

                ' Sell-only row: X = -1 fails the purchase test, so Enter falls through to the
                ' sell branch, which pays Y for a matching inventory entry.
                Items.Add(SLcreate("Measured Gravimeter", New Vector2(-1, 5000), New Rectangle(1367, 153, 29, 29)))
                Items.Add(SLcreate("Heavily Measured Gravimeter", New Vector2(-1, 6000), New Rectangle(1367, 183, 29, 29)))
                Items.Add(SLcreate("Broken Gravimeter", New Vector2(-1, 7000), New Rectangle(1367, 213, 29, 29)))
                Items.Add(SLcreate("Radiated Science Sheets", New Vector2(-1, 5000), New Rectangle(1397, 93, 29, 29)))
                Items.Add(SLcreate("Dusty Radiated Science Sheets", New Vector2(-1, 6000), New Rectangle(1397, 123, 29, 29)))
                Items.Add(SLcreate("Matter Jar of Radiated Dust", New Vector2(-1, 6000), New Rectangle(1397, 183, 29, 29)))
                Items.Add(SLcreate("Matter Jar of Quark Matter", New Vector2(-1, 10000), New Rectangle(1397, 213, 29, 29)))

                ' Priced at 1 and, like the rows above it, bought once per visit, after which its
                ' buy price is -1.
                Items.Add(SLcreate("Universal mRNA Vaccine", New Vector2(1, -1), New Rectangle(1427, 153, 29, 29)))

            Case 14

                ' Weapon rows. Besides the inventory entry, buying one raises
                ' PlayerSettings.MechDamage by an amount fixed by name in HandleInput. Hefty Rover
                ' Motor adds only the inventory entry.
                Items.Add(SLcreate("Colt", New Vector2(5500, -1), New Rectangle(1148, 1065, 29, 29)))
                Items.Add(SLcreate("Railgun", New Vector2(26000, -1), New Rectangle(1178, 1065, 29, 29)))
                Items.Add(SLcreate("Dual Railguns", New Vector2(78000, -1), New Rectangle(1208, 1065, 29, 29)))
                Items.Add(SLcreate("Plasma Gun", New Vector2(160000, -1), New Rectangle(1238, 1065, 29, 29)))
                Items.Add(SLcreate("Hefty Rover Motor", New Vector2(30000, -1), New Rectangle(1268, 1065, 29, 29)))
            Case 15
                ' Stays 0 when no base matches the current location, so the first base's
                ' production is listed in that case.
                Dim index As Integer
                ' A base matches when its Location X, Y and Z equal PCInfo.Galaxy, StarNo and
                ' Body. Exit For keeps the first match.
                For i = 0 To PlayerSettings.Bases.Length - 1
                    If PlayerSettings.Bases(i).Location.X = PCInfo.Galaxy And PlayerSettings.Bases(i).Location.Y = PCInfo.StarNo And PlayerSettings.Bases(i).Location.Z = PCInfo.Body Then
                        index = i
                        Exit For
                    End If
                Next

                ' Lists the one ore the base produces, free (X = 0) with no sell price, and with
                ' the base's Storage.value as its Amount. The buy path for menunum 13 and above
                ' adds that Amount to the inventory under this name and sets the price to -1, so
                ' the output can be taken once per visit. A Production outside 0 to 23 adds no
                ' row.
                Select Case PlayerSettings.Bases(index).Production
                    Case 0
                        Items.Add(SLcreate("Rock", New Vector2(0, -1), New Rectangle(504, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 1
                        Items.Add(SLcreate("Iron", New Vector2(0, -1), New Rectangle(521, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 2
                        Items.Add(SLcreate("Aluminium", New Vector2(0, -1), New Rectangle(538, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 3
                        Items.Add(SLcreate("Tin", New Vector2(0, -1), New Rectangle(555, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 4
                        Items.Add(SLcreate("Sulpher", New Vector2(0, -1), New Rectangle(572, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 5
                        Items.Add(SLcreate("Potassium", New Vector2(0, -1), New Rectangle(589, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 6
                        Items.Add(SLcreate("Copper", New Vector2(0, -1), New Rectangle(606, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 7
                        Items.Add(SLcreate("Nickel", New Vector2(0, -1), New Rectangle(623, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 8
                        Items.Add(SLcreate("Silver", New Vector2(0, -1), New Rectangle(640, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 9
                        Items.Add(SLcreate("Phosphor", New Vector2(0, -1), New Rectangle(657, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 10
                        Items.Add(SLcreate("Lithium", New Vector2(0, -1), New Rectangle(674, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 11
                        Items.Add(SLcreate("Magnesium", New Vector2(0, -1), New Rectangle(691, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 12
                        Items.Add(SLcreate("Chromite", New Vector2(0, -1), New Rectangle(708, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 13
                        Items.Add(SLcreate("Lead", New Vector2(0, -1), New Rectangle(725, 281, 16, 16), PlayerSettings.Bases(index).Storage.value))

                    Case 14
                        Items.Add(SLcreate("Platinum", New Vector2(0, -1), New Rectangle(504, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 15
                        Items.Add(SLcreate("Gold", New Vector2(0, -1), New Rectangle(521, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 16
                        Items.Add(SLcreate("Cobalt", New Vector2(0, -1), New Rectangle(538, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 17
                        Items.Add(SLcreate("Silicon", New Vector2(0, -1), New Rectangle(555, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 18
                        Items.Add(SLcreate("Uranium", New Vector2(0, -1), New Rectangle(572, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 19
                        Items.Add(SLcreate("Ouranosium", New Vector2(0, -1), New Rectangle(589, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 20
                        Items.Add(SLcreate("Zinc", New Vector2(0, -1), New Rectangle(606, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 21
                        Items.Add(SLcreate("Gallium", New Vector2(0, -1), New Rectangle(623, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 22
                        Items.Add(SLcreate("Caesium", New Vector2(0, -1), New Rectangle(640, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                    Case 23
                        Items.Add(SLcreate("Mercury", New Vector2(0, -1), New Rectangle(657, 298, 16, 16), PlayerSettings.Bases(index).Storage.value))
                End Select

        End Select
    End Sub
    ''' <summary>
    ''' Reads the keyboard and acts for the current menunum and staite. Select Case evaluates staite
    ''' once per call, so the Enter that opens a dialog is not also read as confirming it. List
    ''' moves and confirmations use Input.KeyPressed. The quantity steps use Input.KeyDown, so they
    ''' repeat on every call for as long as that returns True. Each price check compares against
    ''' PlayerSettings.Moneys at the moment Enter is pressed.
    ''' </summary>
    Public Overrides Sub HandleInput()
        Select Case menunum
            ' Ore shop, with four steps held in staite: browse, buy-or-sell choice, buy quantity
            ' and sell quantity.
            Case 0 'Ore Shop
                Select Case staite
                    Case 0
                        ' Leaving from the browse state resumes the frozen screens before
                        ' unloading this one, matching the FreezeAll made in New.
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        ' Moving up adds 51 to offset to keep the selected row at y = 250. From
                        ' the first row the selection wraps to the last, and offset jumps to -51 *
                        ' (Count - 1), which is -1173 for the 24 ores.
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = 51 * (Items.Count - 1) * -1
                            End If
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                        ' Moving down mirrors the up case: offset drops by 51 per row and resets
                        ' to 0 when the selection wraps to the top.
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
                        ' Opens the buy-or-sell choice without checking funds or stock. Those
                        ' checks run only when the choice is confirmed.
                        If Input.KeyPressed(Keys.Enter) Then 'sell - if you inputed no
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 1
                        End If
                        ' Delete sells the whole stock of the selected ore at once, skipping the
                        ' dialogs. The unit price is rounded to a whole number when stored in
                        ' tempprice, so with a sell price of 2.4 and 50 units the player gets 2 *
                        ' 50 = 100. With no stock the total is 0 and only the sounds play.
                        If Input.KeyPressed(Keys.Delete) Then 'sell ALL
                            tempprice.X = Items(selecteditem).Price.Y
                            tempprice.Y = tempprice.X * PlayerSettings.Ores(selecteditem)
                            PlayerSettings.Moneys += tempprice.Y
                            PlayerSettings.Ores(selecteditem) = 0
                            staite = 0
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                    ' Buy-or-sell choice: left picks buy, right picks sell, and Escape returns to
                    ' the list without a purchase.
                    Case 1
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                        End If
                        If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            yesno = True
                        End If
                        If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            yesno = False
                        End If
                        ' Confirming copies the matching unit price into tempprice and opens the
                        ' quantity step for the side chosen. If the check for that side fails,
                        ' Enter only beeps and this dialog stays open.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' The BSamt units bought must be affordable before the buy step opens.
                            ' The quantity step then re-checks affordability before each increase.
                            If yesno And BSamt * Items(selecteditem).Price.X <= PlayerSettings.Moneys Then 'Buy
                                tempprice.X = Items(selecteditem).Price.X 'to buy 1
                                staite = 2
                                tempprice.Y = tempprice.X * BSamt
                            ElseIf Not yesno And BSamt <= PlayerSettings.Ores(selecteditem) Then 'sell
                                tempprice.X = Items(selecteditem).Price.Y 'to sell 1
                                staite = 3
                                tempprice.Y = tempprice.X * BSamt
                            End If
                        End If
                    ' Escape cancels without charging and resets BSamt. Enter charges tempprice.Y
                    ' and adds BSamt units of the selected ore.
                    Case 2 'BUY
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' While up is held, the amount rises on each call as long as one more unit
                        ' is still affordable. With a unit price of 7, funds of 100 and BSamt 13,
                        ' 14 * 7 = 98 fits, so BSamt becomes 14. With Left Shift, the jump of 10
                        ' needs 23 * 7 = 161, which does not fit, so the step falls back to 1.
                        If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And (BSamt + 1) * tempprice.X <= PlayerSettings.Moneys Then
                            If Input.KeyDown(Keys.LeftShift) And ((BSamt + 10) * tempprice.X) <= PlayerSettings.Moneys Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If
                        ' While down is held, the amount falls but never below 1: the 10-step
                        ' needs BSamt above 10, and the single step needs BSamt above 1.
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If
                            tempprice.Y = tempprice.X * BSamt
                        End If
                        ' Charges the whole-number total kept in tempprice.Y, adds BSamt units to
                        ' the selected ore, and returns to the list with BSamt back at 1.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys -= tempprice.Y
                            PlayerSettings.Ores(selecteditem) += BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                    ' Quantity for a sale, bounded by the stock of the selected ore.
                    Case 3
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' The increase is allowed only while BSamt is at most stock - 1, so BSamt
                        ' never exceeds the stock: with 5 ores, BSamt climbs to 5 and stops. The
                        ' 10-step likewise needs BSamt + 10 to stay at most stock - 1.
                        If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And BSamt <= PlayerSettings.Ores(selecteditem) - 1 Then
                            If Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(selecteditem) - 1) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If

                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        ' Pays the whole-number total and removes BSamt ores. The bound above
                        ' keeps the stock at 0 or more.
                        If Input.KeyPressed(Keys.Enter) Then
                            PlayerSettings.Moneys += tempprice.Y
                            PlayerSettings.Ores(selecteditem) -= BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                End Select
            ' Upgrades: staite 0 browses and staite 1 confirms a single purchase, with no quantity
            ' step.
            Case 1 'Upgrades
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
                                offset = 51 * (Items.Count - 1) * -1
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
                        ' A purchase needs a row other than 3, enough money for its cost, and no
                        ' ownership flag already set in PlayerSettings.Upgrades for that index.
                        If Input.KeyPressed(Keys.Enter) And selecteditem <> 3 And Items(selecteditem).Price.X <= PlayerSettings.Moneys And PlayerSettings.Upgrades(selecteditem) = False Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(selecteditem).Price.X 'to buy 1  'price is only 1 for upgrades.
                            staite = 1
                            tempprice.Y = tempprice.X 'purchase total
                        End If
                    Case 1 'BUY Upgrade
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' On confirm the cost is charged, then the row index decides which player
                        ' values change. The multipliers compound: if consumption were 1 and two
                        ' bought upgrades had Consumption 0.8 and 0.5, it would end at 0.4.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            Select Case selecteditem
                                ' Rows 0 to 3 set the ownership flag, scale consumption and both
                                ' fuel maxima, and set the fuel type. They count down the
                                ' upgrade's Uses and raise EngineType to index + 1 only when that
                                ' is higher. Both tanks are then refilled to the new maxima.
                                Case 0 To 3
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.consumption *= DataBase.Upgrades(selecteditem).Consumption
                                    PlayerSettings.fuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.ShipFuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.fueltype = DataBase.Upgrades(selecteditem).FuelType
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                    ' Buying row 1 after row 2 leaves EngineType at 3, because the
                                    ' new value 2 is not higher.
                                    If PlayerSettings.EngineType < selecteditem + 1 Then
                                        PlayerSettings.EngineType = selecteditem + 1 'Engine Types (0=Primitive Rocket, 1=fAIr, 2=Bolt, 3=Infiniti)
                                    End If
                                    PlayerSettings.fuel = PlayerSettings.fuelmax
                                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                                ' Rows 4 to 7 scale consumption and both fuel maxima, then refill
                                ' both tanks. They leave fueltype, Uses and EngineType unchanged.
                                Case 4 To 7
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.consumption *= DataBase.Upgrades(selecteditem).Consumption
                                    PlayerSettings.fuelmax *= DataBase.Upgrades(selecteditem).FuelMax
                                    PlayerSettings.ShipFuelmax *= DataBase.Upgrades(selecteditem).FuelMax

                                    PlayerSettings.fuel = PlayerSettings.fuelmax
                                    PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                                ' Rows 8 to 12 scale Parachutu by the upgrade's Speed and count
                                ' down its Uses.
                                Case 8 To 12
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    PlayerSettings.Parachutu *= DataBase.Upgrades(selecteditem).Speed
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                ' Rows 13 to 18 scale MiningMult by Gainz and UsageRate by Power.
                                Case 13 To 18
                                    PlayerSettings.Upgrades(selecteditem) = True
                                    DataBase.Upgrades(selecteditem).Uses -= 1
                                    PlayerSettings.MiningMult *= DataBase.Upgrades(selecteditem).Gainz
                                    PlayerSettings.UsageRate *= DataBase.Upgrades(selecteditem).Power
                                ' Rows 20 to 23 set the ownership flag, make the row the current
                                ' Weapon, and raise Damage only when this weapon's Damage is
                                ' higher. Row 19 instead adds 5 missiles without setting its flag,
                                ' so it stays buyable.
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
                                ' Rows 24 and 25 go into the inventory as one unit under the
                                ' upgrade's name.
                                Case Else
                                    PlayerSettings.AddToInv(DataBase.Upgrades(selecteditem).Name, 1)
                            End Select
                            staite = 0
                        End If
                End Select
            ' Repairs: each price is derived from the player's current shortfall, so it is exactly
            ' the cost of restoring that value to full.
            Case 2 'Repairs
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
                                offset = 51 * (Items.Count - 1) * -1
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
                        ' A zero price (full HP, full tank or 6 probes) cannot be chosen, and Draw
                        ' shows "No Attention Needed."
                        If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X > 0 And BSamt * Items(selecteditem).Price.X <= PlayerSettings.Moneys Then 'Buy
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            tempprice.X = Items(selecteditem).Price.X 'to buy 1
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
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            ' Each row restores its value to the maximum, whatever the shortfall:
                            ' full HP, full ship fuel, or 6 probes.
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
                            ' The list is rebuilt after every purchase so prices reflect the new
                            ' state. A row just bought now costs 0 and cannot be chosen again.
                            Items.Clear()
                            Items.Add(SLcreate("Repair Ship Damage", New Vector2(10 * (PlayerSettings.HPmax - PlayerSettings.HP), -1), New Rectangle(0, 0, 0, 0)))
                            Items.Add(SLcreate("Refuel Ship", New Vector2((PlayerSettings.ShipFuelmax - PlayerSettings.ShipFuel), -1), New Rectangle(0, 0, 0, 0)))
                            Items.Add(SLcreate("Buy Probes", New Vector2(600 - (PlayerSettings.probes * 100), -1), New Rectangle(0, 0, 0, 0)))
                        End If

                End Select
            Case 3 'Shiny Stone - 'Special' Shop Item
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' With only one row, both wrap branches leave selecteditem and offset
                            ' at 0.
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = 51 * (Items.Count - 1) * -1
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
                        ' Opens the sale quantity step when at least BSamt (1) stones are held in
                        ' PlayerSettings.Ores(8). The unit price comes from Items(0).Price.Y,
                        ' rounded to a whole number.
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
                        ' Same stock-bound stepping as the ore sale, checked against
                        ' PlayerSettings.Ores(8).
                        If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And BSamt <= PlayerSettings.Ores(8) - 1 Then
                            If Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(8) - 1) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If

                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        ' Pays the whole-number total and removes BSamt stones from
                        ' PlayerSettings.Ores(8).
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys += tempprice.Y
                            PlayerSettings.Ores(8) -= BSamt
                            staite = 0
                            BSamt = 1
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                End Select
            ' Ourti items use no staite steps; Enter buys the selected item outright.
            Case 4 'Ourti Items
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
                        offset = 51 * (Items.Count - 1) * -1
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
                ' Buying needs a non-negative price, enough money and the row's OurtiItems flag
                ' clear. An owned row already has price -1, so both tests refuse it.
                If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X >= 0 And Items(selecteditem).Price.X <= PlayerSettings.Moneys And PlayerSettings.OurtiItems(selecteditem) = False Then 'Buy
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' The inventory entry is chosen by listing name. The detector is stored as
                    ' 'Ourti Easter Egg Finder', a name that differs from its listing, and the
                    ' flotation device also sets HasFloatie.
                    Select Case Items(selecteditem).Name
                        Case "Rover Flotation Device"
                            PlayerSettings.AddToInv("Rover Flotation Device", 1)
                            PlayerSettings.HasFloatie = True
                        Case "Ourti Easter Egg Detector"
                            PlayerSettings.AddToInv("Ourti Easter Egg Finder", 1)
                        Case "Value-o-metre"
                            PlayerSettings.AddToInv("Value-o-metre", 1)
                    End Select
                    ' The price is read and charged here, before the next step overwrites it with
                    ' -1. Reversing the two would charge -1, adding one to Moneys.
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Items(selecteditem).Price.X = -1
                    PlayerSettings.OurtiItems(selecteditem) = True 'stock of 1.
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)

                End If
            ' Engine menu: a single Upgrades(3) row, bought through a confirm step.
            Case 5 'ENGINES!
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' With only one row, both wrap branches leave selecteditem and offset
                            ' at 0.
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = 51 * (Items.Count - 1) * -1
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
                        ' In Sandbox mode the confirm opens on funds alone. Otherwise EngineType
                        ' must be exactly 3, so a player below 3, or already at 4 after buying,
                        ' sees Enter do nothing.
                        If Input.KeyPressed(Keys.Enter) And selecteditem <> 3 And Items(selecteditem).Price.X <= PlayerSettings.Moneys Then
                            If Naming.Sandbox Then
                                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                                tempprice.X = Items(selecteditem).Price.X 'to buy 1  'price is only 1 for upgrades.
                                staite = 1
                                tempprice.Y = tempprice.X 'purchase total
                            Else
                                If PlayerSettings.EngineType = 3 Then
                                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                                    tempprice.X = Items(selecteditem).Price.X 'to buy 1  'price is only 1 for upgrades.
                                    staite = 1
                                    tempprice.Y = tempprice.X 'purchase total
                                End If
                            End If
                        End If
                    Case 1 'BUY Upgrade
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            staite = 0
                            BSamt = 1
                        End If
                        ' Applies Upgrades(3) the way the upgrade menu applies rows 0 to 3, but
                        ' sets EngineType to 4 outright. Draw then shows the row as out of stock.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys -= tempprice.Y
                            staite = 0
                            BSamt = 1
                            PlayerSettings.Upgrades(3) = True
                            PlayerSettings.consumption *= DataBase.Upgrades(3).Consumption
                            PlayerSettings.fuelmax *= DataBase.Upgrades(3).FuelMax
                            PlayerSettings.ShipFuelmax *= DataBase.Upgrades(3).FuelMax
                            PlayerSettings.fueltype = DataBase.Upgrades(3).FuelType
                            DataBase.Upgrades(3).Uses -= 1
                            PlayerSettings.EngineType = 4 'Engine Types (0=Primitive Rocket, 1=fAIr, 2=Bolt, 3=Infiniti)
                            PlayerSettings.fuel = PlayerSettings.fuelmax
                            PlayerSettings.ShipFuel = PlayerSettings.ShipFuelmax
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If

                End Select
            ' Skins: Enter buys the selected skin outright. Owned skins carry price -1 and fail
            ' the non-negative price test.
            Case 6 'Skins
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
                        offset = 51 * (Items.Count - 1) * -1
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
                If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X >= 0 And Items(selecteditem).Price.X <= PlayerSettings.Moneys Then 'Buy
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Items(selecteditem).Price.X = -1

                    ' Works on a character array because strings cannot be edited in place. The
                    ' loop after the assignment rebuilds Skins one character at a time.
                    Dim ski As Char() = PlayerSettings.Skins.ToCharArray()
                    ' This sets character selecteditem + 2 in the current ship type's block to "1",
                    ' the position New, Draw and the shipyard read.
                    ski(selecteditem + 2 + (PlayerSettings.ShipType * 16)) = "1"
                    PlayerSettings.Skins = ""
                    For a = 0 To ski.Length - 1
                        PlayerSettings.Skins = PlayerSettings.Skins & ski(a).ToString
                    Next
                End If
            Case 7 'Shiny Stone +10% - 'Special' Shop Item
                Select Case staite
                    Case 0
                        If Input.KeyPressed(Keys.Escape) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ScreenManager.ResumeAll()
                            ScreenManager.UnloadScreen("Shop Menu")
                        End If
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            ' The single-row list keeps selecteditem at 0 in both directions.
                            If selecteditem > 0 Then
                                selecteditem -= 1
                                offset += 51
                            ElseIf selecteditem = 0 Then
                                selecteditem = Items.Count - 1
                                offset = 51 * (Items.Count - 1) * -1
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
                        ' Same sale flow as menu 3, at this menu's higher listed price: with a
                        ' Value of 40, each stone pays 44.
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
                        If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And BSamt <= PlayerSettings.Ores(8) - 1 Then
                            If Input.KeyDown(Keys.LeftShift) And (BSamt + 10 <= PlayerSettings.Ores(8) - 1) Then
                                BSamt += 10
                            Else
                                BSamt += 1
                            End If
                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And BSamt > 1 Then
                            If Input.KeyDown(Keys.LeftShift) And BSamt > 10 Then
                                BSamt -= 10
                            Else
                                BSamt -= 1
                            End If

                            tempprice.Y = tempprice.X * BSamt 'total of Selling
                        End If
                        ' Pays tempprice.Y, the rounded unit price times BSamt, and removes BSamt
                        ' stones, then returns to the list.
                        If Input.KeyPressed(Keys.Enter) Then
                            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Moneys += tempprice.Y
                            Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                            PlayerSettings.Ores(8) -= BSamt
                            staite = 0
                            BSamt = 1
                        End If
                End Select
            ' Menus 8 to 12 share one buy-once handler: the listing's buy price must be
            ' non-negative and affordable, and the item goes into the inventory with amount 1.
            Case 8 To 12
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
                        offset = 51 * (Items.Count - 1) * -1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' In menu 10 the row count depends on how many stickers were drawn, so the
                    ' wrap target Count - 1 varies between visits.
                    If selecteditem < Items.Count - 1 Then
                        selecteditem += 1
                        offset -= 51
                    ElseIf selecteditem = Items.Count - 1 Then
                        selecteditem = 0
                        offset = 0
                    End If
                End If
                If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X >= 0 And Items(selecteditem).Price.X <= PlayerSettings.Moneys Then 'Buy
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' Charges the price before it is set to -1. The inventory entry uses the
                    ' listing name, so these names are what the inventory and Draw's ownership
                    ' scan see.
                    PlayerSettings.Moneys -= Items(selecteditem).Price.X
                    Items(selecteditem).Price.X = -1
                    PlayerSettings.AddToInv(Items(selecteditem).Name, 1)
                    Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            ' Menus 13 and up, the base output list among them, share this handler, which buys or
            ' sells depending on the signs in the row's price.
            Case 13 To 1000 'Miscellanous items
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
                        offset = 51 * (Items.Count - 1) * -1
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
                If Input.KeyPressed(Keys.Enter) Then
                    ' A row with a non-negative, affordable buy price is bought, and the listing's
                    ' Amount is added to the inventory. For the base output that Amount is the
                    ' base's Storage.value.
                    If Items(selecteditem).Price.X >= 0 And Items(selecteditem).Price.X <= PlayerSettings.Moneys Then 'Buy
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        PlayerSettings.Moneys -= Items(selecteditem).Price.X
                        Items(selecteditem).Price.X = -1
                        PlayerSettings.AddToInv(Items(selecteditem).Name, Items(selecteditem).Amount)
                        Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)

                        ' Weapon rows also raise MechDamage by 2, 4, 8 or 16 by name, so buying
                        ' Colt and then Railgun adds 6 in all.
                        Select Case Items(selecteditem).Name
                            Case "Colt"
                                PlayerSettings.MechDamage += 2
                            Case "Railgun"
                                PlayerSettings.MechDamage += 4
                            Case "Dual Railguns"
                                PlayerSettings.MechDamage += 8
                            Case "Plasma Gun"
                                PlayerSettings.MechDamage += 16
                        End Select

                    ElseIf Items(selecteditem).Price.Y >= 0 Then 'sell
                        ' Each inventory slot whose name equals the row's name pays Y once and
                        ' removes one unit, so a press sells one unit per matching slot. With no
                        ' match, no money changes.
                        For i = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(i).Name = Items(selecteditem).Name Then
                                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                                PlayerSettings.Moneys += Items(selecteditem).Price.Y
                                PlayerSettings.RemovInv(Items(selecteditem).Name, 1)
                                Sounds.SellBuy.Play(PlayerSettings.Sounds / 100, 0, 0)

                            End If
                        Next
                    End If
                End If
        End Select
        ' Runs after every menu's handler, so a row whose price was set to -1 earlier in this same
        ' call flips the flag at once. It reads Items(selecteditem) for every menu.
        If Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X = -1 And youhavethis = False Then
            youhavethis = True
        ElseIf Input.KeyPressed(Keys.Enter) And Items(selecteditem).Price.X = -1 And youhavethis Then
            youhavethis = False
        End If
    End Sub
    ''' <summary>
    ''' Shared factory for ShopListing rows. price holds the buy price in X and the sell price in Y,
    ''' with -1 meaning that side is not offered. Amt defaults to 1 and is the quantity added when a
    ''' row is bought in menus 13 and up. desc defaults to an empty string and is drawn only in the
    ''' upgrade menu.
    ''' </summary>
    Public Shared Function SLcreate(name As String, price As Vector2, picture As Rectangle, Optional Amt As Integer = 1, Optional desc As String = "") As ShopListing
        Dim temp As ShopListing = New ShopListing
        temp.Name = name
        temp.Description = desc
        temp.Amount = Amt
        temp.Price = price
        temp.Picture = picture
        Return temp
    End Function
    ''' <summary>
    ''' Advances AniTime by the frame's elapsed game time and wraps it to 0 once it passes 255
    ''' milliseconds.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 255 Then AniTime = 0
    End Sub
    ''' <summary>
    ''' Dims the screen, then draws the current menu's rows in a column at x = 460: each row is 50
    ''' pixels high on a 51-pixel pitch. The funds bar, the scroll arrows and any dialog for staite
    ''' follow. Immediate sort mode draws in call order, so later calls cover earlier ones. That
    ''' order puts outlines behind rows and grey overlays on top of them.
    ''' </summary>
    Public Overrides Sub Draw()
        ' PointClamp keeps the pixels of Textures.SS sharp when a small source, such as the 6 by 7
        ' marker, is drawn at 24 by 28.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' A 1280 by 720 rectangle of Textures.Null at 80% black darkens the frozen screens behind
        ' the shop.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.8)

        Select Case menunum
            Case 0
                For i = 0 To Items.Count - 1
                    ' Row i sits at y = 250 + 51 * i + offset and is drawn only when its top is
                    ' below y 100 and its bottom above y 550. With the selected row at 250, rows
                    ' selected - 2 to selected + 4 are drawn; row selected - 3 would start at 97
                    ' and is skipped.
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            ' The red rectangle is one pixel larger on each side than the row and
                            ' is drawn first, so it shows as a border. The two markers beside it,
                            ' one flipped horizontally, flank the selected row.
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        ' Inside this block menunum is 0, so only the first case runs and the icon
                        ' fills the 50 by 50 black box.
                        Select Case menunum
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 44, 44), Items(i).Picture, Color.White)
                        End Select
                        ' Both sides are rounded to two decimals before comparing, so a price
                        ' equal to the funds to the cent counts as affordable. Unaffordable rows
                        ' get a 30% black overlay and a dark red price.
                        If Math.Round(Items(i).Price.X, 2) > Math.Round(PlayerSettings.Moneys, 2) Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        ' The stock count is right-aligned against the icon box by subtracting its
                        ' measured width from 760.
                        SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(i), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(i)).X, 280 + (i * 51) + offset), Color.Black)
                        ' The sell price shows only when the row has one and the player holds at
                        ' least one unit; otherwise a red note takes its place.
                        If Not Items(i).Price.Y = -1 And PlayerSettings.Ores(i) > 0 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(590, 280 + (i * 51) + offset), Color.Green)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have none to sell.", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                ' Funds bar above the list, with money shown rounded to two decimals.
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                ' The up arrow shows when selecteditem is 3 or more, that is, when row selected -
                ' 3 has scrolled off. The down arrow shows when rows past selected + 4 exist. With
                ' 24 ores and row 19 selected, 24 - 19 = 5 is not above 5, so no down arrow is
                ' drawn.
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                ' Dialogs are drawn last so they cover the list.
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 180, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "Do you want to buy or sell?", New Vector2(542, 285), Color.Black)
                        ' The chosen word is lime and the other red, and the marker sprite sits
                        ' under the chosen word.
                        If yesno Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy", New Vector2(595, 345), Color.Lime)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell", New Vector2(635, 345), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(593, 346, 26, 16), New Rectangle(291, 964, 26, 16), Color.White)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy", New Vector2(595, 345), Color.Red)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell", New Vector2(635, 345), Color.Lime)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(631, 346, 26, 16), New Rectangle(291, 964, 26, 16), Color.White)
                        End If
                    Case 2
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Buy?", New Vector2(538, 285), Color.Black)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        ' The amount and the total are centered on x = 635 by subtracting half
                        ' their measured width. tempprice.Y is the whole-number total kept by
                        ' HandleInput.
                        SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - Fonts.Arial_14.MeasureString(BSamt).X / 2, 325), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                    Case 3
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - Fonts.Arial_14.MeasureString(BSamt).X / 2, 325), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
            ' Upgrade list: same row layout, plus a small blue description line under the name.
            Case 1
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        Select Case menunum
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                            Case 1
                                ' The 44 by 44 icon sits in the top-left of the 50 by 50 black
                                ' box, leaving a 6-pixel black edge on the right and bottom.
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 44, 44), Items(i).Picture, Color.White)
                        End Select
                        ' Unlike the ore menu, only the price is rounded here; the funds are
                        ' compared as they are.
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_8, Items(i).Description, New Vector2(460, 262 + (i * 51) + offset), Color.Blue)
                        ' Upgrade rows have Y = -1, so this block shows the ownership note for any
                        ' row whose flag is set, except row 3.
                        If Not Items(i).Price.Y = -1 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(590, 280 + (i * 51) + offset), Color.Green)
                        ElseIf PlayerSettings.Upgrades(i) And Not i = 3 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have this Upgrade", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                        ' Row 3 always gets the stronger 60% overlay and 'Out of Stock', matching
                        ' HandleInput's refusal to buy that row.
                        If i = 3 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.6)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                        ' Row 19 shows the missile count, since buying it never sets its ownership
                        ' flag.
                        If i = 19 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have " & PlayerSettings.Missile, New Vector2(590, 280 + (i * 51) + offset), Color.Black)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                ' Same arrow rule as the ore list: with 26 upgrades and row 21 selected, 26 - 21 =
                ' 5, so rows up to 25 are already visible and no down arrow is drawn.
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                ' The confirm dialog shows the single-unit total taken from tempprice.Y.
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            ' Repair list: no inner case matches menunum 2, so these rows draw no icon over the
            ' black box.
            Case 2
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        Select Case menunum
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 44, 44), Items(i).Picture, Color.White)
                        End Select
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        If Not Items(i).Price.Y = -1 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(590, 280 + (i * 51) + offset), Color.Green)
                        ElseIf Items(i).Price.X = 0 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "No Attention Needed.", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                        If i = 3 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.6)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            ' Single Shiny Stone row fixed at y = 250 + offset. The loop index is used only to
            ' read Items(i).
            Case 3
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + offset > 100 And 250 + offset + 50 < 550 Then
                        If selecteditem = 0 Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + offset, 50, 50), Items(i).Picture, Color.White)

                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + offset), Color.Black)
                        ' The count shown is the stone stock in PlayerSettings.Ores(8), not an
                        ' index taken from the row.
                        SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(8), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(8)).X, 280 + offset), Color.Black)
                        If Not Items(i).Price.Y = -1 And PlayerSettings.Ores(8) > 0 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(590, 280 + offset), Color.Green)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have none to sell.", New Vector2(590, 280 + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                ' Sale dialog for the quantity chosen in HandleInput's staite 1.
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - Fonts.Arial_14.MeasureString(BSamt).X / 2, 325), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
            ' Ourti items: same layout, where a negative price, meaning owned, is greyed just like
            ' an unaffordable one.
            Case 4
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(i).Price.X, 2) < 0 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        ' The owned check uses selecteditem, and together with i = selecteditem
                        ' the note and dimmed markers appear only on the selected row. Other owned
                        ' rows show only their grey overlay and a -1 price.
                        If PlayerSettings.OurtiItems(selecteditem) Then
                            If i = selecteditem Then 'outline
                                ' The markers are redrawn at 60% black over the white ones drawn
                                ' earlier, which dims them.
                                SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.Black * 0.6)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.Black * 0.6, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                                SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                            End If
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
            ' Engine row: no inner case matches menunum 5, so no icon is drawn.
            Case 5
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        Select Case menunum
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 44, 44), Items(i).Picture, Color.White)
                        End Select
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)


                        ' Shown as out of stock while EngineType is below 3 or already 4. Outside
                        ' Sandbox mode, those are exactly the states in which HandleInput refuses
                        ' the purchase.
                        If PlayerSettings.EngineType < 3 Or PlayerSettings.EngineType = 4 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.6)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Out of Stock", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "Are you sure you want to Buy?", New Vector2(542, 285), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 345), Color.Black)
                End Select
            ' Skin list: icon, name and price, greyed when unaffordable or owned (price -1).
            Case 6
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(i).Price.X, 2) < 0 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        ' CDbl parses the single character at i + 2 in the ship type's block. It must be a
                        ' digit, or the conversion throws during Draw.
                        If CDbl(PlayerSettings.Skins.Substring(i + 2 + (PlayerSettings.ShipType * 16), 1)) = 1 Then
                            ' An owned skin gets this overlay on top of the one its -1 price
                            ' already drew, so it appears darker than an unaffordable skin.
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
            ' Shiny Stone at the higher price: same single-row layout and sale dialog as menu 3.
            Case 7
                For i = 0 To Items.Count - 1
                    If 250 + offset > 100 And 250 + offset + 50 < 550 Then
                        If selecteditem = 0 Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + offset, 50, 50), Items(i).Picture, Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + offset), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "x" & PlayerSettings.Ores(8), New Vector2(760 - Fonts.Arial_14.MeasureString("x" & PlayerSettings.Ores(8)).X, 280 + offset), Color.Black)
                        If Not Items(i).Price.Y = -1 And PlayerSettings.Ores(8) > 0 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(590, 280 + offset), Color.Green)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have none to sell.", New Vector2(590, 280 + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
                Select Case staite
                    Case 1
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.2)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(530, 280, 210, 130), Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, "How many would you like to Sell?", New Vector2(538, 285), Color.Black)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(560, 320, 150, 30), Color.LightGray)
                        SpriteBatch.DrawString(Fonts.Arial_14, BSamt, New Vector2(635 - Fonts.Arial_14.MeasureString(BSamt).X / 2, 325), Color.Black)
                        SpriteBatch.DrawString(Fonts.Arial_14, "$" & tempprice.Y, New Vector2(635 - (Fonts.Arial_14.MeasureString("$" & tempprice.Y).X / 2), 355), Color.Black)
                End Select
                'Special Shop Items
            Case 8 To 12
                ' Buy-once items: a row is greyed and noted when any inventory slot has the same
                ' name.
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(i).Price.X, 2) < 0 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        Else
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        ' Scans every inventory slot. Each matching slot draws the overlay and
                        ' note again, so one match and several matches look alike except for
                        ' darkness.
                        For b = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(b).Name = Items(i).Name Then
                                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                                SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                            End If
                        Next
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
            ' Menus 13 and up mix buy rows (Y = -1) and sell rows (X = -1), and each part below
            ' checks those signs.
            Case 13 To 1000
                Dim i As Integer = 0
                For i = 0 To Items.Count - 1
                    If 250 + (i * 51) + offset > 100 And 250 + (i * 51) + offset + 50 < 550 Then
                        If i = selecteditem Then 'outline
                            SpriteBatch.Draw(Textures.Null, New Rectangle(459, 249 + (i * 51) + offset, 352, 52), Color.Red)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(812, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(434, 261 + (i * 51) + offset, 24, 28), New Rectangle(169, 74, 6, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 300, 50), Color.White)
                        SpriteBatch.Draw(Textures.Null, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Color.Black)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(760, 250 + (i * 51) + offset, 50, 50), Items(i).Picture, Color.White)
                        SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(460, 250 + (i * 51) + offset), Color.Black)
                        ' And binds tighter than Or, so this reads as "unaffordable, or a negative
                        ' price on a buy row". A sell row with X = -1 passes neither test nor the
                        ' ElseIf, so no buy price is drawn for it.
                        If Math.Round(Items(i).Price.X, 2) > PlayerSettings.Moneys Or Math.Round(Items(i).Price.X, 2) < 0 And Items(i).Price.Y = -1 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.DarkRed)
                        ElseIf Items(i).Price.Y = -1 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Buy: $" & Math.Round(Items(i).Price.X, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        ' Sell rows draw their sell price where a buy row's price would go, since
                        ' they leave that spot empty.
                        If Not Items(i).Price.Y = -1 Then
                            SpriteBatch.DrawString(Fonts.Arial_14, "Sell: $" & Math.Round(Items(i).Price.Y, 2), New Vector2(460, 280 + (i * 51) + offset), Color.Green)
                        End If
                        Dim havethis As Boolean
                        ' Owned buy rows are greyed and noted here.
                        For b = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(b).Name = Items(i).Name And Items(i).Price.Y = -1 Then
                                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                                SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                            End If
                        Next
                        havethis = False
                        ' havethis records whether any slot holds the row's item. Only sell rows
                        ' act on it below.
                        For b = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(b).Name = Items(i).Name Then
                                havethis = True
                                If Items(i).Price.Y = -1 Then
                                    SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                                    SpriteBatch.DrawString(Fonts.Arial_14, "You have this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                                End If
                            End If
                        Next
                        ' Sell rows with nothing to sell are greyed, matching the sell branch in
                        ' HandleInput, which pays nothing when no slot matches.
                        If havethis = False And Not Items(i).Price.Y = -1 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(460, 250 + (i * 51) + offset, 350, 50), Color.Black * 0.3)
                            SpriteBatch.DrawString(Fonts.Arial_14, "You have none of this Item", New Vector2(590, 280 + (i * 51) + offset), Color.DarkRed)
                        End If
                    End If
                Next
                SpriteBatch.Draw(Textures.Null, New Rectangle(460, 115, 350, 30), Color.White)
                SpriteBatch.DrawString(Fonts.Arial_14, "Funds: $" & Math.Round(PlayerSettings.Moneys, 2), New Vector2(460, 114), Color.Black)
                If selecteditem - 2 > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 135, 22, 14), New Rectangle(893, 260, 11, 7), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(624, 503, 22, 14), New Rectangle(893, 268, 11, 7), Color.White)
                End If
        End Select
        ' Ends the batch begun at the top of Draw. Every menu path falls through to it, so each
        ' Begin is paired with an End.
        SpriteBatch.End()

    End Sub
End Class
End Namespace

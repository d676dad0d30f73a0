Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' The galaxy jobs: map travel, docking, FTL and barter at a station. Each starts from a new game
''' made by Naming, then opens the screen the player would be on.
''' </summary>
Public Class GalaxyTests
    Implements IDisposable

    ''' <summary>The map turns the HUD on; hand the next test the game as the title menu leaves it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test's instance after the test, so every test leaves the HUD off;
        ' this runs on the game thread like any other state change.
        GameHost.Run(Sub() ScreenManager.ShowGUI = False)
    End Sub

    ''' <summary>Title menu → New Game → Character_Customization (Enter ×3) → Naming (Enter) → SunSS.</summary>
    Friend Shared Sub NewGame()
        ' Without a save file, New Game is the entry the main menu selects, so the Enters below
        ' start a new game instead of continuing.
        GameHost.Run(Sub() IO.File.Delete(Save.loc & "\Sav.evraro"))
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        ' Polls ten frames at a time until MainMenu.slide is no longer negative, so the first
        ' Enter lands after the menu's slide.
        Do While GameHost.Run(Function() MainMenu.slide) < 0
            GameHost.Frames(10)
        Loop
        ' Five presses: one for New Game, three through Character_Customization and one in Naming
        ' with no letters typed.
        For i = 1 To 5
            GameHost.Press(Keys.Enter)
        Next
        ' Gives the screen changes time to finish before the screen list is read.
        GameHost.Frames(15)
        Assert.Contains("SunSS", GameHost.Screens())
        ' A new game keeps the galaxy of the last one (PCInfo.Reset leaves it): start in the Milky Way.
        GameHost.Run(Sub() PCInfo.Galaxy = 0)
    End Sub

    ''' <summary>Opens the galaxy map with the pan position at loc and lets it pick its target.</summary>
    Private Shared Sub OpenMap(loc As Point)
        ' The pan position is set before the map is built, so the new map starts there.
        GameHost.Run(Sub() PCInfo.POS_GM = loc)
        GameHost.Start(Function() {New Galaxy_Map})
        ' Three frames let the map choose the target under the view's centre; callers then read it
        ' from PCInfo.StarName.
        GameHost.Frames(3)
    End Sub

    ''' <summary>
    ''' Adds the values of every slot with that name, so split stacks count together; an item not
    ''' held gives 0.
    ''' </summary>
    Private Shared Function Count(item As String) As Integer
        Return GameHost.Run(Function() PlayerSettings.Inventory.Where(Function(i) i.Name = item).Sum(Function(i) i.value))
    End Function

    <Fact>
    Public Sub JumpToAStarCostsFuelAndArrivesInItsSystem()
        NewGame()
        ' Built with "\" as the game builds its save paths; deleting it first means the Exists
        ' check below can only pass if the jump wrote it.
        Dim crash = AppContext.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & "\Save\PreCrash.txt"
        IO.File.Delete(crash)
        OpenMap(New Point(614, 368))
        Assert.Equal("Alpha Centauri A", GameHost.Run(Function() PCInfo.StarName))
        ' The ship starts at star 0, so the fuel cost is the distance from star 0 to star 1 times
        ' the engine's consumption.
        Dim cost = GameHost.Run(Function() Maths.Distance(Stars.Locations(0).loca, Stars.Locations(1).loca) * PlayerSettings.consumption)
        Dim fuel = GameHost.Run(Function() PlayerSettings.ShipFuel)
        GameHost.Press(Keys.Enter)
        ' Fuel is already taken when HyperDrive opens, before arrival.
        Assert.Equal({"HyperDrive"}, GameHost.Screens())
        Assert.Equal(fuel - cost, GameHost.Run(Function() PlayerSettings.ShipFuel), 0.01)
        Assert.True(IO.File.Exists(crash))
        ' The second Enter ends the hyperdrive and lands in star 1's system.
        GameHost.Press(Keys.Enter)
        Assert.Equal({"StarModule"}, GameHost.Screens())
        Assert.Equal(1, GameHost.Run(Function() PCInfo.StarNoNe))
    End Sub

    <Fact>
    Public Sub JumpWithTooLittleFuelStaysOnTheMap()
        NewGame()
        OpenMap(New Point(614, 368))
        Dim cost = GameHost.Run(Function() Maths.Distance(Stars.Locations(0).loca, Stars.Locations(1).loca) * PlayerSettings.consumption)
        ' Fuel 0.5 below the cost: Enter must leave the map open and take no fuel.
        GameHost.Run(Sub() PlayerSettings.ShipFuel = CSng(cost - 0.5))
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy Map"}, GameHost.Screens())
        Assert.Equal(cost - 0.5, GameHost.Run(Function() PlayerSettings.ShipFuel), 0.01)
        ' Fuel 0.5 above the cost: the jump is made and (cost + 0.5) − cost = 0.5 remains; the
        ' 0.01 tolerance absorbs the CSng rounding.
        GameHost.Run(Sub() PlayerSettings.ShipFuel = CSng(cost + 0.5))
        GameHost.Press(Keys.Enter)
        Assert.Equal({"HyperDrive"}, GameHost.Screens())
        Assert.Equal(0.5, GameHost.Run(Function() PlayerSettings.ShipFuel), 0.01)
    End Sub

    <Fact>
    Public Sub TripToAQuestWreckCostsFuelForItsDistance()
        NewGame()
        GameHost.Run(Sub()
                         ' The quest log holds only this SOS quest, so the map's only wreck is the
                         ' one at (100, 200) in galaxy 0.
                         Quest_Menu.Items.Clear()
                         Quest_Menu.Items.Add(New Quest With {.Name = "We require any assistance available to save us!", .Description = "An SOS recieved from (100,200)",
                                              .Objective = 0, .Goal = 24, .Destination = "A Ship", .Destination2 = "N/a", .RewardNam = "StQ", .galaxy = 0})
                     End Sub)
        OpenMap(New Point(535, 155))
        Assert.Equal("Wrecked Ship!", GameHost.Run(Function() PCInfo.StarName))
        ' The trip starts from the current star, not star 0, and ends at the wreck's coordinates.
        Dim cost = GameHost.Run(Function() Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, New Vector2(100, 200)) * PlayerSettings.consumption)
        ' A cost above 1 keeps the fuel comparison meaningful against the 0.01 tolerance.
        Assert.True(cost > 1)
        Dim fuel = GameHost.Run(Function() PlayerSettings.ShipFuel)
        GameHost.Press(Keys.Enter)
        ' WreckedShip is checked as the last screen, since other screens may stay under it.
        Assert.Equal("WreckedShip", GameHost.Screens().Last())
        Assert.Equal(fuel - cost, GameHost.Run(Function() PlayerSettings.ShipFuel), 0.01)
    End Sub

    <Fact>
    Public Sub WormholeMovesTheMapToItsExit()
        NewGame()
        OpenMap(New Point(635, 655))
        Dim map = GameHost.Run(Function() CType(ScreenManager.FindSc("Galaxy Map"), Galaxy_Map))
        GameHost.Run(Sub()
                         ' Wormhole 0 is moved under the view's centre and its exit far away, so
                         ' the jump's effect on the map position is large and known.
                         map.Wrmholes(0).Entry = New Vector2(0, -300)
                         map.Wrmholes(0).Exitpos = New Vector2(4000, 2500)
                     End Sub)
        ' The map re-picks its target after the move.
        GameHost.Frames(3)
        Assert.Equal("Wormhole*", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy Map"}, GameHost.Screens())
        ' The expected point is the opening pan plus Entry minus Exitpos: (635 + 0 − 4000, 655 −
        ' 300 − 2500).
        Assert.Equal(New Point(635 - 4000, 355 - 2500), GameHost.Run(Function() Galaxy_Map.loc))
    End Sub

    <Fact>
    Public Sub DockingShowsTheTradeCentreAndUndockingReturnsToTheSameMapSpot()
        NewGame()
        ' Puts the Trade Centre walker where every way out of it leaves him, as an earlier test
        ' may not have.
        GameHost.Run(Sub() TC_Main.player = New Rectangle(0, 440, 44, 116))
        OpenMap(New Point(688, 288))
        Assert.Equal("TradeCentre*", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        ' The first Enter shows the docking screen; the second enters TC_Main.
        Assert.Equal({"Enter"}, GameHost.Screens())
        GameHost.Press(Keys.Enter)
        Assert.Contains("TC_Main", GameHost.Screens())
        ' Walk right to door 6 (x 1061 to 1205 at 9 px a frame), go in, then skip the undocking.
        GameHost.Hold(Keys.D, 125)
        ' The D hold ends at x 1125 (125 × 9), inside door 6's span of 1061 to 1205, so W opens
        ' that door.
        GameHost.Press(Keys.W)
        ' A hundred frames for the door to lead to the Exitin screen.
        GameHost.Frames(100)
        Assert.Contains("Exitin", GameHost.Screens())
        GameHost.Press(Keys.Enter)
        Assert.Contains("Galaxy Map", GameHost.Screens())
        ' Undocking must restore the pan position the map had when docking.
        Assert.Equal(New Point(688, 288), GameHost.Run(Function() Galaxy_Map.loc))
    End Sub

    <Fact>
    Public Sub FtlFromTheMapMenuReachesAnotherGalaxysMap()
        NewGame()
        GameHost.Run(Sub()
                         ' Engine type 4 makes FTL available; the next test shows type 3 does not.
                         PlayerSettings.EngineType = 4
                         ' The galaxy view centres on POS_GX plus (625, 345), so this puts galaxy
                         ' 1 under the centre.
                         PCInfo.POS_GX = New Point(Galaxies.GA(1).Pos.X - 625, Galaxies.GA(1).Pos.Y - 345)
                     End Sub)
        ' Nothing sits under the centre here, so Enter opens the map menu instead of jumping.
        OpenMap(New Point(635, 655))
        Assert.Equal("None Selected", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        Assert.Contains("GMmenu", GameHost.Screens())
        ' Two S presses move the menu selection down to the FTL entry.
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy View"}, GameHost.Screens())
        ' Frames for the galaxy view to pick the galaxy under its centre before Enter travels
        ' there.
        GameHost.Frames(3)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy Map"}, GameHost.Screens())
        Assert.Equal(1, GameHost.Run(Function() PCInfo.Galaxy))
    End Sub

    <Fact>
    Public Sub MapMenuWithoutAnFtlEngineCannotGoFtl()
        NewGame()
        GameHost.Run(Sub()
                         PlayerSettings.EngineType = 3
                         ' Outside the Milky Way with a non-FTL engine, the map menu's FTL entry
                         ' stays disabled.
                         PCInfo.Galaxy = 1
                     End Sub)
        OpenMap(New Point(635, 655))
        Assert.Equal("None Selected", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        Assert.Contains("GMmenu", GameHost.Screens())
        ' Outside the Milky Way only Exit is enabled, so Enter closes the menu.
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy Map"}, GameHost.Screens())
        Assert.Equal(1, GameHost.Run(Function() PCInfo.Galaxy))
    End Sub

    <Fact>
    Public Sub StationBarterRefusesTooLittleAndSwapsForEnough()
        NewGame()
        GameHost.Run(Sub()
                         ' Every slot is emptied so the counts below see only the two items added
                         ' next.
                         For Each i In PlayerSettings.Inventory
                             i.Name = ""
                             i.value = 0
                         Next
                         PlayerSettings.AddToInv("Comet Ice", 1)
                         PlayerSettings.AddToInv("Value-o-metre", 1)
                         ' With POS_GX at the origin, a station at (625, 345) sits under the
                         ' view's centre.
                         PCInfo.POS_GX = New Point(0, 0)
                     End Sub)
        GameHost.Start(Function() {New Galaxy_View})
        ' The Djelv station (species 2) is moved under the centre of the view, the others away.
        GameHost.Run(Sub()
                         For i = 1 To Galaxy_View.Stations.Length - 1
                             Galaxy_View.Stations(i).Pos = New Vector2(-5000, -5000)
                         Next
                         ' Station 0 is the one the test expects to be species 2.
                         Galaxy_View.Stations(0).Pos = New Vector2(625, 345)
                     End Sub)
        GameHost.Frames(3)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Station"}, GameHost.Screens())
        Assert.Equal(2, GameHost.Run(Function() Station.Species))
        ' Sixty frames for the station's opening before its menu takes keys.
        GameHost.Frames(60)
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Station", "TradeView"}, GameHost.Screens())
        GameHost.Press(Keys.Enter)
        ' Comet Ice has no shop price: the Djelv goods (always some Vladle) are worth more.
        GameHost.Press(Keys.D)
        GameHost.Press(Keys.Enter)
        ' Talk state 4 is the refusal: the offer was worth too little, so nothing changes hands.
        Assert.Equal(4, GameHost.Run(Function() Station.talkstate))
        GameHost.Press(Keys.Enter)
        Assert.Equal(1, Count("Comet Ice"))
        Assert.Equal(0, Count("Vladle"))
        ' Take it back and offer the Value-o-metre (11200) instead.
        GameHost.Press(Keys.A)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.D)
        GameHost.Press(Keys.Enter)
        ' Talk state 5 is acceptance; the next Enter completes the swap and closes TradeView.
        Assert.Equal(5, GameHost.Run(Function() Station.talkstate))
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Station"}, GameHost.Screens())
        Assert.Equal(0, Count("Value-o-metre"))
        Assert.Equal(1, Count("Comet Ice"))
        ' The Value-o-metre is gone, the Comet Ice is back in the inventory, and Vladle was
        ' received.
        Assert.True(Count("Vladle") > 0)
        ' "Nevermind" leaves the station for the galaxy view.
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Galaxy View"}, GameHost.Screens())
    End Sub

    <Fact>
    Public Sub ExchangeRateIsTheShopPriceWhateverTheSpecies()
        ' ExchangeRate reads the upgrade table, so it is loaded first; this test needs no running
        ' game.
        GameHost.Run(Sub() DataBase.UPGRADELOAD())
        Assert.Equal(11200, Bartering.ExchangeRate(0, "Value-o-metre"))
        ' Species 0 and 2 give the same rate, so the price ignores the species.
        Assert.Equal(11200, Bartering.ExchangeRate(2, "Value-o-metre"))
        ' A sell-only listing is worth its sell price; an upgrade its cost.
        Assert.Equal(7000, Bartering.ExchangeRate(4, "Broken Gravimeter"))
        ' Upgrade 24's name and cost come from the loaded table rather than fixed values, so the
        ' check follows the table.
        Assert.Equal(GameHost.Run(Function() DataBase.Upgrades(24).Cost), Bartering.ExchangeRate(0, GameHost.Run(Function() DataBase.Upgrades(24).Name)))
        ' Empty slots and goods no shop sells count nothing.
        Assert.Equal(0, Bartering.ExchangeRate(3, ""))
        Assert.Equal(0, Bartering.ExchangeRate(0, "Djelv Ship Key"))
    End Sub
End Class

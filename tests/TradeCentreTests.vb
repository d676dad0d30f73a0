Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' The Trade Centre as the player walks it: TC_Main's doors, the rooms behind them, the shops,
''' the shipyard, the tablet and the quest log.
''' </summary>
Public Class TradeCentreTests
    Implements IDisposable

    ''' <summary>Databases, default player and textures, HUD off, as Continue leaves them; every walker back at the left edge.</summary>
    Private Shared Sub NewPlayer()
        GameHost.Run(Sub()
                         DataBase.ORESLOAD() : DataBase.UPGRADELOAD() : DataBase.ALIENSLOAD() : Galaxies.Init()
                         PlayerSettings.Reset(True)
                         Quest_Menu.Items.Clear() : Quest_Menu.QSTS.Clear()
                         Character_Customization.Assemble(IplayerSettings.HairC, IplayerSettings.Hair, IplayerSettings.SkinC)
                         Character_Customization.AssembleComms(IplayerSettings.HairC, IplayerSettings.Hair, IplayerSettings.SkinC)
                         ModularShips.Assemble(0, 0, Color.White)
                         ModularShips.ShipSel = 0 : ModularShips.SkinSel = 0 : ModularShips.rgb = Color.White : ModularShips.rigib = 0
                         LoreBook.menu = 0 : GUI.IncomingCall = False : ScreenManager.ShowGUI = False
                     End Sub)
        ResetWalkers()
    End Sub

    ''' <summary>
    ''' The rooms keep their walker in a Shared field that only walking out resets; a test that ends
    ''' inside a room puts them back for the next test, and undoes the barber's Scrn.
    ''' </summary>
    Private Shared Sub ResetWalkers()
        Dim start As New Rectangle(0, 440, 44, 116)
        TC_Main.player = start : NewTC_Shop.player = start : NewTC_Upgrades.player = start
        NewTC_Repair.player = start : NewTC_Market.player = start : NewTC_AlienShop.player = start
        TC_Main.entering = 0 : NewTC_Market.entering = 0
        Character_Customization.Scrn = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GameHost.Run(Sub() ScreenManager.KillAll(""))
        ResetWalkers()
    End Sub

    ''' <summary>From TC_Main's left edge, walks into door n's zone (9 px a frame) and goes in.</summary>
    Private Shared Sub EnterDoor(n As Integer)
        GameHost.Start(Function() {New TC_Main})
        GameHost.Hold(Keys.D, (100 + 200 * (n - 1)) \ 9)
        GameHost.Press(Keys.W)
        GameHost.Frames(100)
    End Sub

    Private Shared Sub Keys_(ParamArray ks As Keys())
        For Each k In ks
            GameHost.Press(k)
        Next
    End Sub

    <Fact>
    Public Sub OreShopBehindDoorTwoBuysAndSellsIron()
        NewPlayer()
        PlayerSettings.Moneys = 16 ' just one Iron
        EnterDoor(2)
        Assert.Contains("NTC_Shop", GameHost.Screens())
        GameHost.Hold(Keys.D, 20) ' to the left chest
        Keys_(Keys.Enter)
        Assert.Contains("Shop Menu", GameHost.Screens())
        ' Iron is listed second: 16 to buy, 14.4 (paid as 14) to sell.
        Keys_(Keys.S, Keys.Enter, Keys.Enter, Keys.Enter)
        Assert.Equal(0.0, PlayerSettings.Moneys)
        Assert.Equal(1, PlayerSettings.Ores(1))
        Keys_(Keys.Enter, Keys.D, Keys.Enter, Keys.Enter)
        Assert.Equal(14.0, PlayerSettings.Moneys)
        Assert.Equal(0, PlayerSettings.Ores(1))
    End Sub

    <Fact>
    Public Sub OreShopRefusesABuyThePlayerCannotPayAndDoesNotSellInstead()
        NewPlayer()
        PlayerSettings.Moneys = 15 ' one short of an Iron at 16
        PlayerSettings.Ores(1) = 2
        Shop_Menu.menunum = 0
        GameHost.Start(Function() {New Shop_Menu})
        Keys_(Keys.S, Keys.Enter, Keys.Enter, Keys.Enter, Keys.Enter)
        Assert.Equal(15.0, PlayerSettings.Moneys)
        Assert.Equal(2, PlayerSettings.Ores(1))
    End Sub

    <Fact>
    Public Sub QuickSellCardSellsEveryOreWithS()
        NewPlayer()
        PlayerSettings.AddToInv("Quick-Sell Card", 1)
        PlayerSettings.Ores(0) = 10
        PlayerSettings.Ores(1) = 3
        EnterDoor(2)
        Keys_(Keys.S)
        Assert.Equal(100 + 10 * 0.9 + 3 * 14.4, PlayerSettings.Moneys, 6)
        Assert.Equal(0, PlayerSettings.Ores.Sum())
    End Sub

    <Fact>
    Public Sub UpgradeShopBehindDoorOneFitsAnEngine()
        NewPlayer()
        PlayerSettings.Moneys = 20000
        EnterDoor(1)
        Assert.Contains("NTC_Upgrade", GameHost.Screens())
        GameHost.Hold(Keys.D, 65) ' to the technician
        Keys_(Keys.Enter, Keys.Enter, Keys.Enter)
        Assert.True(PlayerSettings.Upgrades(0))
        Assert.Equal(1, PlayerSettings.EngineType)
        Assert.Equal(20000.0 - DataBase.Upgrades(0).Cost, PlayerSettings.Moneys)
    End Sub

    <Fact>
    Public Sub RepairRoomBehindDoorFiveRefuelsAtThePumpAndRepairsAtTheRobot()
        NewPlayer()
        PlayerSettings.Moneys = 10000
        PlayerSettings.ShipFuel = 200
        PlayerSettings.HP = 80
        EnterDoor(5)
        Assert.Contains("NTC_Repair", GameHost.Screens())
        GameHost.Hold(Keys.D, 15) ' to the pump
        Keys_(Keys.Enter)
        Assert.Equal(PlayerSettings.ShipFuelmax, PlayerSettings.ShipFuel)
        Assert.Equal(200.0, PlayerSettings.Moneys) ' just the repair of 20 HP
        GameHost.Hold(Keys.D, 105) ' to the robot
        Keys_(Keys.Enter, Keys.Enter, Keys.Enter)
        Assert.Equal(100.0F, PlayerSettings.HP)
        Assert.Equal(0.0, PlayerSettings.Moneys)
    End Sub

    <Fact>
    Public Sub MarketRyzShopSellsASkin()
        NewPlayer()
        PlayerSettings.Moneys = 1000
        EnterDoor(3)
        Assert.Contains("NTC_Market", GameHost.Screens())
        GameHost.Hold(Keys.D, 80) ' the street scrolls from x 640; door 4 is the Ryz shop
        Keys_(Keys.W)
        GameHost.Frames(100)
        Assert.Contains("NTC_AlienShop", GameHost.Screens())
        GameHost.Hold(Keys.D, 110) ' to the shopkeeper
        Keys_(Keys.Enter, Keys.Enter)
        Assert.Equal(800.0, PlayerSettings.Moneys)
        Assert.Equal("1"c, PlayerSettings.Skins(2))
    End Sub

    <Fact>
    Public Sub SkinShopMarksTheSkinOfTheShipTypeFlown()
        NewPlayer()
        PlayerSettings.Moneys = 1000
        PlayerSettings.ShipType = 1
        Shop_Menu.menunum = 6
        GameHost.Start(Function() {New Shop_Menu})
        Keys_(Keys.Enter)
        Assert.Equal("1"c, PlayerSettings.Skins(2 + 16))
        ' Reopened, the shop lists it as owned and takes no second payment.
        GameHost.Start(Function() {New Shop_Menu})
        Keys_(Keys.Enter)
        Assert.Equal(800.0, PlayerSettings.Moneys)
    End Sub

    <Fact>
    Public Sub BarberBehindMarketDoorFiveRestylesAndReturnsToTheMarket()
        NewPlayer()
        EnterDoor(3)
        GameHost.Hold(Keys.D, 100)
        Keys_(Keys.W)
        GameHost.Frames(100)
        Assert.Contains("CharCustom", GameHost.Screens())
        Dim before = IplayerSettings.PlayerTex
        Keys_(Keys.Enter, Keys.Enter, Keys.Enter)
        Assert.Contains("NTC_Market", GameHost.Screens())
        Assert.NotSame(before, IplayerSettings.PlayerTex)
    End Sub

    <Fact>
    Public Sub ShipyardBehindDoorFourPutsAnOwnedSkinOnTheShip()
        NewPlayer()
        PlayerSettings.Skins = PlayerSettings.Skins.Replace("0", "1")
        EnterDoor(4)
        Assert.Contains("ModularShips", GameHost.Screens())
        Dim before = PCInfo.Ship
        Keys_(Keys.D, Keys.Enter, Keys.D, Keys.D, Keys.Enter, Keys.D, Keys.Down, Keys.Enter) ' hull 1, skin 2, green down
        Assert.Equal(2, PlayerSettings.SkinNum)
        Assert.NotSame(before, PCInfo.Ship)
        Assert.Contains("TC_Main", GameHost.Screens())
        ' The Trade Centre's arrival save holds the choice.
        GameHost.Run(Sub()
                         PlayerSettings.Reset(True)
                         Save.Load()
                     End Sub)
        Assert.Equal({1, 2}, {PlayerSettings.ShipType, PlayerSettings.SkinNum})
        Assert.Equal(New Color(255, 254, 255), PlayerSettings.ShipCol)
    End Sub

    <Fact>
    Public Sub ShipyardTakesATintThatMatchesTheKeyColour()
        NewPlayer()
        EnterDoor(4)
        Keys_(Keys.Enter, Keys.Enter, Keys.D) ' hull 0, skin 0, green
        GameHost.Hold(Keys.S, 260) ' white down to magenta, the colour Assemble makes transparent
        Keys_(Keys.Enter)
        Assert.Contains("TC_Main", GameHost.Screens())
        Assert.NotEqual(Color.Magenta, PlayerSettings.ShipCol)
    End Sub

    <Fact>
    Public Sub ShipyardLetsAnUnlockedHullBeChosenAfterASkinOnlyAnotherHullHas()
        NewPlayer()
        PlayerSettings.Skins = "111" & PlayerSettings.Skins.Substring(3) ' skin 2 bought for hull 0 only
        EnterDoor(4)
        Keys_(Keys.Enter, Keys.D, Keys.D, Keys.Enter, Keys.Enter) ' hull 0, skin 2, white
        Assert.Equal({0, 2}, {PlayerSettings.ShipType, PlayerSettings.SkinNum})
        ' Back in through door 4: the shipyard opens on hull 0 and skin 2 again.
        GameHost.Frames(20)
        Keys_(Keys.W)
        GameHost.Frames(100)
        Assert.Contains("ModularShips", GameHost.Screens())
        Keys_(Keys.D, Keys.Enter, Keys.A, Keys.A, Keys.Enter, Keys.Enter) ' hull 1, skin 0, white
        Assert.Equal({1, 0}, {PlayerSettings.ShipType, PlayerSettings.SkinNum})
    End Sub

    <Fact>
    Public Sub TabletOpensEveryTabAndSettingsSetTheMusicVolume()
        NewPlayer()
        PlayerSettings.AddToInv("Value-o-metre", 1)
        GameHost.Start(Function() {New TC_Main})
        Keys_(Keys.L)
        Assert.Contains("Lore Book", GameHost.Screens())
        ' Down the left column, across, then down the right one: each tab opened, drawn, closed.
        Dim opened As New List(Of Integer)
        For i = 0 To 9
            If i = 5 Then Keys_(Keys.D) Else If i > 0 Then Keys_(Keys.S)
            Keys_(Keys.Enter)
            GameHost.Frames(2)
            opened.Add(LoreBook.menu)
            Keys_(Keys.Escape)
        Next
        Assert.Equal({1, 2, 3, 4, 9, 13, 5, 6, 12, 8}, opened)
        Keys_(Keys.Up, Keys.Up, Keys.Up, Keys.Enter, Keys.S, Keys.S) ' Settings, music
        GameHost.Hold(Keys.D, 10)
        Assert.Equal(65, PlayerSettings.Music)
        Assert.Equal(0.65F, MusicKeeper.Trade.Volume, 3)
        Keys_(Keys.Escape, Keys.Escape)
        Assert.DoesNotContain("Lore Book", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub GuideCountsTheFourCardsAndTheSixteenStickers()
        NewPlayer()
        For Each c In {"Heart", "Diamond", "Spade", "Clover"}
            PlayerSettings.AddToInv("'" & c & "' Playing Card", 1)
        Next
        For Each k In {"Brruuh", "Eerrt", "Kkrrgh", "Kukuku", "Kisshh", "Vvrrmm", "Chhnnk", "Bububm", "knnuhh", "Wooshh", "Mmeeep", "Boough", "Shhuhh", "Eeerrr", "ckicck", "Eeeeee"}
            PlayerSettings.AddToInv("'" & k & "' Sticker", 1)
        Next
        GameHost.Start(Function() {New TC_Main})
        Keys_(Keys.L, Keys.S, Keys.S, Keys.S, Keys.Enter)
        Assert.Equal(4, LoreBook.menu)
        ' The two 3-point blocks just before the last one: cards, then stickers.
        Assert.Equal("11", LoreBook.Objectives.Substring(LoreBook.Objectives.Length - 3, 2))
        Keys_(Keys.Escape, Keys.Escape)
    End Sub

    <Fact>
    Public Sub QuestLogPinsTheChosenQuest()
        NewPlayer()
        Quest_Menu.ingame = True : Tutorial.TaskStep = 13 : Tutorial.cscd = 0
        For Each n In {"A", "B", "C"}
            Quest_Menu.QSTS.Add(Quest_Menu.QSTcreate(n, "", 4, 0, New Vector4(-1), New Vector4(-1), 0, 0, 0, "", Vector4.Zero, 0, "", "", 0, 0))
        Next
        GameHost.Start(Function() {New TC_Main}) ' the Quest Menu is one of the screens ScreenManager keeps
        Keys_(Keys.Q, Keys.S, Keys.S, Keys.Enter)
        Assert.Equal({"C", "B", "A"}, Quest_Menu.QSTS.Select(Function(q) q.Name).ToArray())
        Keys_(Keys.Q)
        Assert.Equal(ScreenState.Active, GameHost.Run(Function() ScreenManager.FindSc("TC_Main").State))
    End Sub

    <Fact>
    Public Sub StoryStepAtItsPlaceAdvancesTheStoryAndPays()
        NewPlayer()
        PlayerSettings.StoryProg = 1
        PCInfo.BodyName = "Octopopoulos" : PCInfo.StarName = "Kalamari"
        Quest_Menu.Items.Add(Quest_Menu.SLcreate("Investigate an Oceanic Planet", "A large ocean planet spotted, signs of possible life detected.", 5, -1, 0, "Octopopoulos, Kalamari", "N/a", 0, 10000, 0, "StQ"))
        GameHost.Start()
        GameHost.Frames(2)
        Assert.Equal(2, PlayerSettings.StoryProg)
        Assert.Equal(10100.0, PlayerSettings.Moneys)
        Assert.Empty(Quest_Menu.Items)
    End Sub

    <Fact>
    Public Sub WalkingOffTheRightEdgeReturnsToTheTitle()
        NewPlayer()
        GameHost.Start(Function() {New TC_Main})
        GameHost.Hold(Keys.D, 150)
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens().Where(Function(s) s <> "GlobalUpdate").ToArray())
    End Sub

    <Fact>
    Public Sub DoorSixUndocks()
        NewPlayer()
        EnterDoor(6)
        Assert.Contains("Exitin", GameHost.Screens())
        Assert.DoesNotContain("TC_Main", GameHost.Screens())
    End Sub
End Class

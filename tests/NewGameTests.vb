Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' New game, Exploration Mode, the tutorial, the autosave and Continue, played from the title menu.
''' </summary>
Public Class NewGameTests
    ''' <summary>
    ''' Title menu → New Game → Character_Customization (Enter ×3) → Naming (type, Enter) → SunSS.
    ''' Left Alt is held with the last Enter for Exploration Mode.
    ''' </summary>
    Private Shared Sub NewGame(name As String, Optional explore As Boolean = False)
        ' Without a save, New Game is the entry the menu selects.
        GameHost.Run(Sub() IO.File.Delete(Save.loc & "\Sav.evraro"))
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        Do While GameHost.Run(Function() MainMenu.slide) < 0
            GameHost.Frames(10)
        Loop
        GameHost.Press(Keys.Enter)
        Assert.Equal({"CharCustom"}, GameHost.Screens())
        For i = 1 To 3
            GameHost.Press(Keys.Enter)
        Next
        Assert.Equal({"Naming"}, GameHost.Screens())
        For Each c In name
            GameHost.Press(CType([Enum].Parse(GetType(Keys), c.ToString()), Keys))
        Next
        If explore Then SetKey(Keys.LeftAlt, True)
        GameHost.Press(Keys.Enter)
        If explore Then SetKey(Keys.LeftAlt, False)
        GameHost.Frames(15)
    End Sub

    Private Shared Sub SetKey(key As Keys, down As Boolean)
        GetType(GameHost).GetMethod("SetKey", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, {key, down})
    End Sub

    <Fact>
    Public Sub NewGameReachesSunSS()
        GameHost.Run(Sub() Character_Customization.Scrn = 1) ' as the barber leaves it
        NewGame("AB")
        Dim screens = GameHost.Screens()
        Assert.Contains("SunSS", screens)
        Assert.DoesNotContain("Naming", screens)
        Assert.DoesNotContain("Loading", screens)
        Assert.Equal(65 ^ 3 + 66 ^ 3, PCInfo.Seed)
        Assert.Equal(0, Tutorial.TaskStep)
        Assert.Equal(9, Quest_Menu.Items.Count)
        ' Hull 0 from ShipCustomization.Assemble.
        Assert.Equal(New Point(18, 20), GameHost.Run(Function() New Point(PCInfo.Ship.Width, PCInfo.Ship.Height)))
    End Sub

    <Fact>
    Public Sub ExplorationModeSkipsTheTutorial()
        NewGame("AB", explore:=True)
        Assert.Contains("SunSS", GameHost.Screens())
        Assert.Equal(13, Tutorial.TaskStep)
        Assert.Equal(4, PlayerSettings.EngineType)
        Assert.Equal(1000, PlayerSettings.StoryProg)
        Assert.All(DataBase.Aliens.Take(DataBase.ALingame + 1), Sub(a) Assert.Equal(10000, a.StoryProg))
        Assert.True(PlayerSettings.InInv("Quest Finder"))
        Assert.Empty(Quest_Menu.Items)
    End Sub

    <Fact>
    Public Sub TutorialUnlocksSteering()
        NewGame("AB")
        GameHost.Frames(120) ' the arrival zoom
        Dim fuel = PlayerSettings.ShipFuel
        GameHost.Hold(Keys.W, 10)
        Assert.Equal(fuel, PlayerSettings.ShipFuel)
        GameHost.Press(Keys.Q) ' open the quest menu: tutorial step 1
        Assert.Equal(1, Tutorial.TaskStep)
        GameHost.Press(Keys.Q) ' close it: the hologram opens
        GameHost.Frames(210)
        Assert.Equal(2, Tutorial.TaskStep)
        For i = 1 To 10
            GameHost.Press(Keys.Enter)
        Next
        GameHost.Frames(60)
        Assert.Equal(13, Tutorial.TaskStep)
        GameHost.Hold(Keys.W, 10)
        Assert.True(PlayerSettings.ShipFuel < fuel)
    End Sub

    <Fact>
    Public Sub ContinueRestoresTheGameSavedInTheTradeCentre()
        NewGame("AB")
        GameHost.Run(Sub()
                         PlayerSettings.Moneys = 4321
                         PlayerSettings.Ores(2) = 17
                         PlayerSettings.AddToInv("Space Rock", 3)
                     End Sub)
        ' Entering the Trade Centre saves (the player as every way out of it leaves him).
        GameHost.Start(Function()
                           TC_Main.player = New Rectangle(0, 440, 44, 116)
                           Return {New TC_Main}
                       End Function)
        ' Quit: walk off the right edge to the title menu; nothing of the game stays in memory.
        GameHost.Hold(Keys.D, 160)
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens().Where(Function(n) n <> "GlobalUpdate"))
        GameHost.Run(Sub() PlayerSettings.Reset(True))
        GameHost.Press(Keys.Enter) ' Continue is the entry selected
        GameHost.Frames(15)
        Assert.Contains("TC_Main", GameHost.Screens())
        Assert.Equal(4321, PlayerSettings.Moneys)
        Assert.Equal(17, PlayerSettings.Ores(2))
        Assert.Equal(3, PlayerSettings.Inventory.First(Function(i) i.Name = "Space Rock").value)
        ' The Trade Centre completed "Save your game!"; the quest log saves itself after that.
        Assert.Equal(8, Quest_Menu.Items.Count)
    End Sub

    <Fact>
    Public Sub SaveAndLoadGiveBackQuestsLookAndStory()
        NewGame("AB")
        GameHost.Run(Sub()
                         PCInfo.StarNo = -1 ' docked at the Trade Centre
                         Quest_Menu.QSTS.Add(Stories.STQ(0))
                         PlayerSettings.StoryProg = 3
                         DataBase.Aliens(2).StoryProg = 5
                         IplayerSettings.Hair = 2
                         IplayerSettings.HairC = New Color(10, 20, 30)
                         DataBase.Upgrades(20).Uses = 0 ' the Basic Gun bought
                         Save.n()
                         PlayerSettings.Reset(True)
                         DataBase.ALIENSLOAD()
                         DataBase.UPGRADELOAD()
                         Quest_Menu.Items.Clear()
                         Quest_Menu.QSTS.Clear()
                         Save.Load()
                     End Sub)
        Assert.Equal(9, Quest_Menu.Items.Count)
        Assert.All(Quest_Menu.Items, Sub(q) Assert.Equal("DiQ", q.RewardNam))
        Assert.Equal(Stories.STQ(0).Name, Quest_Menu.QSTS.Single().Name)
        Assert.Equal(Stories.STQ(0).StoryProg, Quest_Menu.QSTS.Single().StoryProg)
        Assert.Equal(3, PlayerSettings.StoryProg)
        Assert.Equal(5, DataBase.Aliens(2).StoryProg)
        Assert.Equal(2, IplayerSettings.Hair)
        Assert.Equal(New Color(10, 20, 30), IplayerSettings.HairC)
        Assert.Equal({1, 0, 1, 1}, {DataBase.Upgrades(18).Uses, DataBase.Upgrades(20).Uses, DataBase.Upgrades(21).Uses, DataBase.Upgrades(25).Uses})
        Assert.Equal(65 ^ 3 + 66 ^ 3, PCInfo.Seed)

        ' A save from before the second quest file: Load makes it, so LoadQ finds it.
        GameHost.Run(Sub()
                         IO.File.Delete(Save.loc & "\Quests2.ecroso")
                         Quest_Menu.QSTS.Clear()
                         Save.Load()
                     End Sub)
        Assert.Empty(Quest_Menu.QSTS)
    End Sub

    <Fact>
    Public Sub ContinueDropsEveryStoryMissionTheLoadedStoryHasPassed()
        ' Continue runs Stories.Init after Save.Load. Here the first alien's story is past Earth and
        ' both Mars missions, and alien 12's past both drone pick-ups.
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        Dim left = GameHost.Run(Function()
                                    DataBase.ALIENSLOAD()
                                    DataBase.Aliens(0).StoryProg = 5
                                    DataBase.Aliens(12).StoryProg = 4
                                    Stories.Init()
                                    DataBase.ALIENSLOAD()
                                    Return Stories.STQ.Select(Function(q) q.Name).ToArray()
                                End Function)
        Assert.Equal({"Visit the Ryz"}, left)
    End Sub

    <Fact>
    Public Sub TheNameGivesTheUniverse()
        Dim universe = Function() GameHost.Run(Function()
                                                   Stars.LoadDefaults() ' as the Galaxy Map builds it
                                                   Return String.Join("|", PCInfo.Seed, Galaxies.GA(1).Pos, Galaxies.GA(2).Type,
                                                                      Stars.Locations(41).Name, Stars.Locations(41).loca, Stars.Locations(42).Planets)
                                               End Function)
        NewGame("ROSA")
        Dim first = universe()
        ' The second game goes through the title menu again.
        NewGame("ROSA")
        Assert.Equal(first, universe())
        NewGame("ROSE")
        Assert.NotEqual(first, universe())
    End Sub
End Class

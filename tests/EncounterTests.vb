Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' The encounters off the galaxy map: drone ambush, mothership battle, wreck, supernova, faction
''' battle, dungeon, the final boss chain, and game over by difficulty. Each starts from a new game
''' and the screen the player would be on; fights are set near their end rather than played out.
''' </summary>
Public Class EncounterTests
    Implements IDisposable

    ''' <summary>Opens the galaxy map over Alpha Centauri A (star 1) after change is made to it.</summary>
    Private Shared Sub MapOnStar1(change As Action(Of Star))
        ' The map position is set before the map screen is made, so the map opens with star 1
        ' under the crosshair.
        GameHost.Run(Sub() PCInfo.POS_GM = New Point(614, 368))
        GameHost.Start(Function() {New Galaxy_Map})
        ' The change is applied to star 1 after the map is started; three frames then run so the
        ' map updates over the changed star before any key is pressed.
        GameHost.Run(Sub() change(Stars.Locations(1)))
        GameHost.Frames(3)
    End Sub

    ''' <summary>Opens the galaxy map with one of its events of this type under the crosshair.</summary>
    Private Shared Sub MapOnEvent(type As Integer)
        GameHost.Start(Function() {New Galaxy_Map})
        GameHost.Run(Sub()
                         ' Cevents is taken as a plain Array, so its first element comes back as
                         ' Object and Type and Pos are set through late binding.
                         Dim ev = Field(Of Array)(ScreenManager.FindSc("Galaxy Map"), "Cevents")(0)
                         ev.Type = type
                         ' Event positions are held relative to Galaxy_Map.loc, so subtracting loc
                         ' puts the event at screen point (635, 355), the crosshair spot.
                         ev.Pos = New Vector2(635 - Galaxy_Map.loc.X, 355 - Galaxy_Map.loc.Y)
                     End Sub)
        GameHost.Frames(3)
    End Sub

    ''' <summary>Puts rock or item 0 of the open Supernova field under the ship.</summary>
    Private Shared Sub UnderShip(arr As String)
        GameHost.Run(Sub()
                         Dim o = Field(Of Array)(ScreenManager.FindSc("Supernova"), arr)(0)
                         ' Rocks drift, so their velocity is zeroed to keep them under the ship.
                         ' Rocks hold Loc as a Vector2 and items as a Point, so each branch builds
                         ' its own type.
                         If arr = "Rokz" Then
                             o.Vel = Vector2.Zero
                             ' Screen point (640, 340) less the field's scroll offset gives the
                             ' field position under the ship.
                             o.Loc = New Vector2(640 - Supernova.offset.X, 340 - Supernova.offset.Y)
                         Else
                             o.Loc = New Point(640 - Supernova.offset.X, 340 - Supernova.offset.Y)
                         End If
                     End Sub)
    End Sub

    ''' <summary>
    ''' Reads an instance field of any visibility by name and casts it to T. If no field has that
    ''' name, GetField returns Nothing and GetValue then throws.
    ''' </summary>
    Private Shared Function Field(Of T)(o As Object, name As String) As T
        Return CType(o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>
    ''' Writes a field of any visibility by name, so a test can set private state such as timers and
    ''' positions directly.
    ''' </summary>
    Private Shared Sub SetField(o As Object, name As String, v As Object)
        o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(o, v)
    End Sub

    Private Shared Function Count(item As String) As Integer
        ' Sums value over every inventory entry with the name, so split stacks count together, and
        ' an absent item counts 0.
        Return GameHost.Run(Function() PlayerSettings.Inventory.Where(Function(i) i.Name = item).Sum(Function(i) i.value))
    End Function

    ''' <summary>
    ''' xUnit disposes the test class after each test. This resets the shared state that would
    ''' otherwise carry into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GameHost.Run(Sub()
                         ' With an empty except name, every stacked screen is unloaded, while the
                         ' kept Debug, HUD and Tutorial screens stay and are woken.
                         ScreenManager.KillAll("")
                         ' Difficulty and Tutorial.fighting are Shared, so tests that change them
                         ' are reset here.
                         PlayerSettings.Difficulty = 0
                         Tutorial.fighting = False
                     End Sub)
    End Sub

    <Fact>
    Public Sub DroneAmbushOnASlaveStarPaysAndGoesOnToTheSystem()
        GalaxyTests.NewGame()
        ' Marking star 1 as a slave star makes Enter over it open the drone fight before the
        ' system.
        MapOnStar1(Sub(s) s.Slave = True)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Fight_Drone"}, GameHost.Screens())
        ' Past the fly-in and the first-shot delay, one drone is left right in front of the ship.
        GameHost.Frames(205)
        GameHost.Run(Sub()
                         ' RemoveRange(1, Count - 1) keeps only drone 0, so at least one drone
                         ' must exist by frame 205.
                         Fight_Drone.Emenies.RemoveRange(1, Fight_Drone.Emenies.Count - 1)
                         ' The drone's position is given relative to Fight_Drone.player, so it
                         ' lands at the same screen spot wherever the player is.
                         Fight_Drone.Emenies(0).Pos = New Vector2(760 + Fight_Drone.player.X, 340 + Fight_Drone.player.Y)
                         ' Clearing the shots stops any stray enemy shot from changing HP during
                         ' the kill.
                         Fight_Drone.Bulletz.Clear()
                     End Sub)
        Dim money = GameHost.Run(Function() PlayerSettings.Moneys)
        ' Only the first four ore kinds are summed, before and after, as the drone reward is
        ' checked on them.
        Dim ores = GameHost.Run(Function() PlayerSettings.Ores.Take(4).Sum())
        ' Y fires at the lone drone.
        GameHost.Press(Keys.Y)
        GameHost.Frames(60)
        Assert.Equal(0, GameHost.Run(Function() Fight_Drone.Emenies.Count))
        ' Only lower bounds are checked: at least 50 money and 5 ores from the one drone.
        Assert.True(GameHost.Run(Function() PlayerSettings.Moneys) >= money + 50)
        Assert.True(GameHost.Run(Function() PlayerSettings.Ores.Take(4).Sum()) >= ores + 5)
        ' The destination slides in, then its system opens.
        GameHost.Frames(420)
        Assert.Equal({"StarModule"}, GameHost.Screens())
        ' StarNoNe reading 1 shows the system that opened is star 1, the one that was ambushed.
        Assert.Equal(1, GameHost.Run(Function() PCInfo.StarNoNe))
    End Sub

    <Fact>
    Public Sub DroneShotsCostHpByDifficultyAndZeroHpIsGameOver()
        GalaxyTests.NewGame()
        GameHost.Start(Function() {New Fight_Drone})
        ' Each pair is a difficulty and its expected HP loss from one shot. The loss doubles at
        ' each level: 5, 10, 20, 40.
        For Each d In {(0, 5), (1, 10), (2, 20), (3, 40)}
            GameHost.Run(Sub()
                             PlayerSettings.Difficulty = d.Item1
                             PlayerSettings.HP = 100
                             Fight_Drone.Emenies.Clear()
                             Fight_Drone.Bulletz.Clear()
                             ' Drones and shots are cleared, and one enemy shot is placed at (660,
                             ' 361) over the ship, so this shot is the only damage in the next
                             ' frame.
                             Fight_Drone.Bulletz.Add(New Shot With {.emny = True, .Pos = New Vector2(660, 361)})
                         End Sub)
            GameHost.Frames(1)
            ' HP is reset to 100 before each pass, so each difference is a single hit at that
            ' difficulty.
            Assert.Equal(100 - d.Item2, GameHost.Run(Function() PlayerSettings.HP))
        Next
        GameHost.Run(Sub() PlayerSettings.HP = 0)
        ' One frame at 0 HP is enough to leave only the Game Over screen on the stack.
        GameHost.Frames(1)
        Assert.Equal({"Game Over"}, GameHost.Screens())
        ' By then HP has been refilled to HPmax.
        Assert.Equal(GameHost.Run(Function() PlayerSettings.HPmax), GameHost.Run(Function() PlayerSettings.HP))
    End Sub

    <Fact>
    Public Sub ADroneShotDownWhileAnEarlierRewardStillShowsPaysOnlyItsOwnReward()
        GalaxyTests.NewGame()
        GameHost.Start(Function() {New Fight_Drone})
        ' One drone is left, just shot down.
        GameHost.Run(Sub()
                         Fight_Drone.Emenies.RemoveRange(1, Fight_Drone.Emenies.Count - 1)
                         ' The drone is set to 0 HP and made to explode, so its reward is paid
                         ' within the next 60 frames.
                         Fight_Drone.Emenies(0).HP = 0
                         Fight_Drone.Emenies(0).Explode()
                         Fight_Drone.Bulletz.Clear()
                         ' A reward of 1000 paid a moment ago is still counting down on the HUD.
                         GUI.moneyschange = 1000
                     End Sub)
        Dim money = GameHost.Run(Function() PlayerSettings.Moneys)
        GameHost.Frames(60)
        Assert.Equal(0, GameHost.Run(Function() Fight_Drone.Emenies.Count))
        ' The gain must be at least the drone's 50 and at most 400, far below the 1000 still
        ' shown, so that amount is not paid a second time.
        Assert.InRange(GameHost.Run(Function() PlayerSettings.Moneys) - money, 50, 400)
    End Sub

    <Fact>
    Public Sub MothershipBattleAtEimajAddsACoreMissilesAndOres()
        GalaxyTests.NewGame()
        ' Renaming star 1 to Eimaj makes Enter over it open the mothership Battle.
        MapOnStar1(Sub(s) s.Name = "Eimaj")
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Battle"}, GameHost.Screens())
        ' The escorts are down and the mothership has 1 HP left; a shot straight up finishes it.
        GameHost.Run(Sub()
                         For Each e In Battle.enemies
                             e.alive = False
                         Next
                         Battle.survivors = 0
                         ' With no escorts, survivors at 0 and the mothership at 1 HP, one hit
                         ' ends it.
                         Battle.MS_HP = 1
                     End Sub)
        GameHost.Press(Keys.Y)
        ' 200 frames give the shot time to reach the mothership.
        GameHost.Frames(200)
        Assert.True(GameHost.Run(Function() Battle.MS_HP) <= 0)
        ' The last hit brings ten escorts back up; they are shot down too.
        GameHost.Run(Sub()
                         For Each e In Battle.enemies
                             If e.alive Then e.HP = 0
                         Next
                     End Sub)
        ' Missiles and the first nine ore kinds are read before the revived escorts are counted
        ' down.
        Dim missiles = GameHost.Run(Function() PlayerSettings.Missile)
        Dim ores = GameHost.Run(Function() PlayerSettings.Ores.Take(9).Sum())
        ' Three frames let the battle see every escort down and pay out.
        GameHost.Frames(3)
        Assert.True(GameHost.Run(Function() Battle.oktogo))
        ' The missile reward lies between 20 and 39, both included.
        Assert.InRange(GameHost.Run(Function() PlayerSettings.Missile), missiles + 20, missiles + 39)
        Assert.True(GameHost.Run(Function() PlayerSettings.Ores.Take(9).Sum()) > ores)
        GameHost.Press(Keys.Enter)
        ' Enter after the win goes to the star's system.
        Assert.Equal({"StarModule"}, GameHost.Screens())
        Assert.Equal(1, Count("Mothership Core"))
        ' Galaxy 0's Defeated count becomes 1 and one Mothership Core is added, so the reward is
        ' given exactly once.
        Assert.Equal(1, GameHost.Run(Function() Galaxies.GA(0).Defeated))
    End Sub

    <Fact>
    Public Sub GameOverOnEasierDifficultiesReturnsToTheTradeCentreWithItsPenalty()
        GalaxyTests.NewGame()
        ' The quest list is emptied once, before the three passes.
        GameHost.Run(Sub() Quest_Menu.Items.Clear())
        For d = 0 To 2
            ' dd is a copy made on each pass, so each lambda sees this pass's difficulty and not
            ' the shared loop variable.
            Dim dd = d
            GameHost.Run(Sub()
                             PlayerSettings.Difficulty = dd
                             PlayerSettings.Moneys = 500
                             ' Each pass starts with 500 money and one more Organic Material, to
                             ' show which of the two the penalty takes.
                             PlayerSettings.AddToInv("Organic Material", 1)
                         End Sub)
            GameHost.Start(Function() {New GameOver})
            ' Setting the private fade to 300 brings Game Over to its end, so three frames are
            ' enough to move on.
            GameHost.Run(Sub() SetField(ScreenManager.FindSc("Game Over"), "fade", 300))
            ' The Trade Centre player rectangle is set from the test side, outside GameHost.Run.
            TC_Main.player = New Rectangle(0, 440, 44, 116)
            GameHost.Frames(3)
            Assert.Equal("TC_Main", GameHost.Screens().Last())
            ' Difficulty 0 keeps the 500; difficulties 1 and 2 lose all of it.
            Assert.Equal(If(dd = 0, 500, 0), GameHost.Run(Function() PlayerSettings.Moneys))
            ' Only difficulty 2 also takes the Organic Material; difficulties 0 and 1 keep it.
            Assert.Equal(If(dd = 2, 0, 1), Count("Organic Material"))
            ' On passes 0 and 1 this takes the kept item back out, so the next pass's count starts
            ' from none.
            GameHost.Run(Sub() PlayerSettings.RemovInv("Organic Material", 1))
        Next
    End Sub

    <Fact>
    Public Sub GameOverOnTheHardestDifficultyWipesTheSaveAndShowsTheTitle()
        GalaxyTests.NewGame()
        ' The save folder and, on Linux, the save files and Mods named "...\Save\..." beside it are
        ' kept aside for the tests that follow.
        Dim beside = IO.Path.GetDirectoryName(Save.loc)
        ' A fresh folder under the temp path; the GUID in "N" format is 32 hex digits with no
        ' dashes, so runs do not collide.
        Dim keep = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "encounters-save" & Guid.NewGuid().ToString("N"))).FullName
        Dim copy = Sub(from As String, into As String)
                       ' Copies every entry in a folder whose file name starts with the save
                       ' folder's own name. Folders are copied whole and files are overwritten.
                       For Each f In IO.Directory.GetFileSystemEntries(from).Where(Function(e) IO.Path.GetFileName(e).StartsWith(IO.Path.GetFileName(Save.loc)))
                           Dim dest = IO.Path.Combine(into, IO.Path.GetFileName(f))
                           If IO.Directory.Exists(f) Then FileIO.FileSystem.CopyDirectory(f, dest, True) Else IO.File.Copy(f, dest, True)
                       Next
                   End Sub
        copy(beside, keep)
        GameHost.Run(Sub()
                         PlayerSettings.Difficulty = 3
                         PlayerSettings.Moneys = 500
                         ' An empty save file is written so that there is a save for game over to
                         ' wipe.
                         IO.File.WriteAllText(Save.loc & "\Sav.evraro", "")
                     End Sub)
        GameHost.Start(Function() {New GameOver})
        GameHost.Run(Sub() SetField(ScreenManager.FindSc("Game Over"), "fade", 300))
        GameHost.Frames(3)
        ' Debug is left out of the comparison; only the title and the menu must be on the stack.
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens().Where(Function(s) s <> "Debug").ToArray())
        Assert.False(GameHost.Run(Function() IO.Directory.Exists(Save.loc)))
        ' No entry beside the save folder may have a path starting with the save folder and a
        ' backslash.
        Assert.Empty(IO.Directory.GetFileSystemEntries(beside).Where(Function(f) f.StartsWith(Save.loc & "\")))
        ' Entry 1 is Continue, greyed out once no save remains.
        Assert.False(GameHost.Run(Function() Field(Of List(Of MenuEntry))(ScreenManager.FindSc("MainMenu"), "Entries")(1).Enabled))
        Assert.Equal(0, GameHost.Run(Function() PlayerSettings.Difficulty))
        ' The kept copies are put back beside the save folder for the later tests.
        copy(keep, beside)
    End Sub
    ''' <summary>
    ''' Each stage of the final chain, brought near its end the way a won fight leaves it: escorts
    ''' down, the mothership or turret at 0 HP, the cutscene past its wait.
    ''' </summary>
    Private Shared Sub NearEnd(sc As BaseScreen)
        ' Chooses by screen name which private fields to write. Drone lists are read as Array, so
        ' each element is marked Dead through late binding.
        Select Case sc.Name
            Case "Intro" : SetField(sc, "movingout", 201) : SetField(sc, "Camera", New Vector2(640, -149))
            Case "Drone Chase" : For Each d In Field(Of Array)(sc, "Drones") : d.Dead = True : Next
            Case "MS_Standoff", "FS_PhaseII"
                For Each d In Field(Of Array)(sc, "Drones") : d.Dead = True : Next
                SetField(sc, "MSHP", 0)
                ' Explode is set only while alive reads -4.
                If Field(Of Integer)(sc, "alive") = -4 Then SetField(sc, "Explode", 1)
                If sc.Name = "FS_PhaseII" Then SetField(sc, "Pos", New Vector2(640, 52))
            ' InsideArm's enemy list is Shared, so it is cleared on the class; only holdback is
            ' set on the screen itself.
            Case "InsideArm" : InsideArm.Emenies.Clear() : SetField(sc, "holdback", 0)
            Case "FSturret" : SetField(sc, "TurretHP", 0)
            Case "FlyingThroughFS" : SetField(sc, "leaving", True) : SetField(sc, "outdist", 501)
            Case "FSboom" : SetField(sc, "pos", New Vector2(640, 1049))
        End Select
    End Sub

    <Fact>
    Public Sub FinalBossChainFromTheMothershipEndsAtStory999()
        GalaxyTests.NewGame()
        GameHost.Run(Sub()
                         ' 30 Mothership Cores, a Galaxy View position and Arms set to 1 are set
                         ' up before Galaxy View opens; Enter then starts the chain.
                         PlayerSettings.AddToInv("Mothership Core", 30)
                         PCInfo.POS_GX = New Point(-1100, -360)
                         Constants.Arms = 1
                     End Sub)
        GameHost.Start(Function() {New Galaxy_View})
        GameHost.Frames(5)
        GameHost.Press(Keys.Enter)
        Dim seen As New List(Of String)
        ' Up to 150 passes. Each pass records the top screen when it changes and stops on the
        ' return to Galaxy View. The bound keeps a stuck chain from looping for ever.
        For i = 1 To 150
            Dim top = GameHost.Screens().Last()
            If seen.Count = 0 OrElse seen.Last() <> top Then seen.Add(top)
            If top = "Galaxy View" Then Exit For
            GameHost.Run(Sub()
                             ' HP is refilled on every pass, so no stage can end in game over
                             ' while it is hurried.
                             PlayerSettings.HP = PlayerSettings.HPmax
                             NearEnd(ScreenManager.FindSc(top))
                         End Sub)
            ' Five frames per pass let the hurried stage finish and hand over to the next.
            GameHost.Frames(5)
        Next
        ' FlyingIntoArm and FlyingOutArm have no case in NearEnd, so they pass on frames alone.
        Assert.Equal({"Intro", "Drone Chase", "MS_Standoff", "FlyingIntoArm", "InsideArm", "FSturret", "FlyingOutArm",
                      "FS_PhaseII", "FlyingThroughFS", "FSboom", "Galaxy View"}, seen)
        ' The chain's end sets story progress to 999.
        Assert.Equal(999, GameHost.Run(Function() PlayerSettings.StoryProg))
    End Sub

    <Fact>
    Public Sub EscapeRunDoorsHitOnlyWhereTheyAreDrawn()
        GalaxyTests.NewGame()
        ' The chain's Intro makes the starfield that the later stages draw.
        GameHost.Start(Function() {New Intro})
        GameHost.Start(Function() {New FlyingThroughFS})
        ' In the escape, one door sits at the given X (moved 10 left per step) over the ship's row.
        Dim doorAt = Sub(x As Integer)
                         GameHost.Run(Sub()
                                          Dim sc = ScreenManager.FindSc("FlyingThroughFS")
                                          SetField(sc, "leaving", True)
                                          ' outdist at 3000 with leaving on keeps the run going,
                                          ' so a hit is the only thing that can end it in that
                                          ' frame.
                                          SetField(sc, "outdist", 3000)
                                          FlyingThroughFS.player = New Vector2(400, 360)
                                          Dim doors = Field(Of Array)(sc, "Doors")
                                          For Each d In doors : d.Pos = New Vector2(5000, 300) : Next
                                          doors(0).Pos = New Vector2(x + 10, 300)
                                      End Sub)
                         GameHost.Frames(1)
                     End Sub
        ' A 25 px wide door passing 115 px behind the ship misses it.
        doorAt(260)
        Assert.Equal("FlyingThroughFS", GameHost.Screens().Last())
        Assert.True(GameHost.Run(Function() PlayerSettings.HP) > 0)
        ' A door on the ship ends the run.
        doorAt(400)
        Assert.Equal({"Game Over"}, GameHost.Screens())
    End Sub
    <Fact>
    Public Sub WreckOnTheSosMarkerGivesOneFindAndTheStoryStep()
        GalaxyTests.NewGame()
        GameHost.Run(Sub()
                         ' Story progress 5 with a single SOS quest for galaxy 0 makes a wreck
                         ' appear on the map.
                         PlayerSettings.StoryProg = 5
                         Quest_Menu.Items.Clear()
                         Quest_Menu.Items.Add(New Quest With {.Name = "We require any assistance available to save us!", .Description = "An SOS recieved from (100,200)",
                                              .Objective = 0, .Goal = 24, .Destination = "A Ship", .Destination2 = "N/a", .RewardNam = "StQ", .galaxy = 0})
                         ' This map position puts the ship on the SOS marker, so the map names it
                         ' Wrecked Ship!.
                         PCInfo.POS_GM = New Point(535, 155)
                     End Sub)
        GameHost.Start(Function() {New Galaxy_Map})
        GameHost.Frames(3)
        Assert.Equal("Wrecked Ship!", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        Assert.Equal("WreckedShip", GameHost.Screens().Last())
        ' The SOS wreck is of alien type 4.
        Assert.Equal(4, GameHost.Run(Function() WreckedShip.alientype))
        GameHost.Frames(3)
        ' Three frames inside the wreck raise story progress from 5 to 6.
        Assert.Equal(6, GameHost.Run(Function() PlayerSettings.StoryProg))
        ' Through the second door, the find is taken once.
        GameHost.Hold(Keys.D, 63)
        GameHost.Press(Keys.W)
        ' The find is set to Advanced Diode, so its count can be checked.
        GameHost.Run(Sub() SetField(ScreenManager.FindSc("WreckedShip"), "itemname", "Advanced Diode"))
        Dim diodes = Count("Advanced Diode")
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter)
        ' Three Enters go through the find's dialogue, yet the count rises by exactly one.
        Assert.Equal(diodes + 1, Count("Advanced Diode"))
        ' Out of the room, and off the hall's left end back to the map.
        GameHost.Hold(Keys.A, 20)
        ' The first hold leaves the room; the second walks off the hall's left end back to the
        ' map.
        GameHost.Hold(Keys.A, 70)
        Assert.Equal("Galaxy Map", GameHost.Screens().Last())
    End Sub

    <Fact>
    Public Sub WreckFindIsTakenInTheSecondRoomWhereItIsShown()
        GalaxyTests.NewGame()
        ' The alien type is set before the screen is made, so the new wreck is built as that type.
        GameHost.Run(Sub() WreckedShip.alientype = 2)
        GameHost.Start(Function() {New WreckedShip})
        ' A Djelv wreck that rolled two Food Notes.
        GameHost.Run(Sub()
                         Dim sc = ScreenManager.FindSc("WreckedShip")
                         SetField(sc, "itemname", "Food Note")
                         SetField(sc, "OGitemname", "Food Note")
                         ' itemname, OGitemname and itemam are all set, so the find is two Food
                         ' Notes whichever field is read.
                         SetField(sc, "itemam", 2)
                     End Sub)
        Dim notes = Count("Food Note")
        ' Looking around the hall finds nothing.
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter)
        ' Enter twice in the hall leaves the count unchanged: the find is not given there.
        Assert.Equal(notes, Count("Food Note"))
        ' Through the second door, the box reports the find and the find is taken.
        GameHost.Run(Sub() WreckedShip.player = New Rectangle(560, 460, 54, 136))
        GameHost.Press(Keys.W)
        GameHost.Press(Keys.Enter)
        ' The count rises by itemam, 2.
        Assert.Equal(notes + 2, Count("Food Note"))
    End Sub

    <Fact>
    Public Sub QuasarRadiatesScienceItemsGivesOresAndIsLeftByWarpTo()
        GalaxyTests.NewGame()
        GameHost.Run(Sub() PlayerSettings.AddToInv("Science Sheets", 1))
        ' Adding Quasar to star 1's name makes Enter open the Supernova field as type 1.
        MapOnStar1(Sub(s) s.Name &= " Quasar")
        GameHost.Press(Keys.Enter)
        Assert.Equal("Supernova", GameHost.Screens().Last())
        Assert.Equal(1, GameHost.Run(Function() Supernova.Type))
        ' Entering the quasar's field turns the one Science Sheets into one Dusty Radiated Science
        ' Sheets.
        Assert.Equal(1, Count("Dusty Radiated Science Sheets"))
        ' 130 frames pass before anything is moved under the ship.
        GameHost.Frames(130)
        Dim ores = GameHost.Run(Function() PlayerSettings.Ores.Sum())
        UnderShip("Rokz")
        GameHost.Frames(3)
        ' The whole ore sum must rise after a rock touches the ship.
        Assert.True(GameHost.Run(Function() PlayerSettings.Ores.Sum()) > ores)
        GameHost.Press(Keys.Enter)
        Assert.Equal("CBMenu", GameHost.Screens().Last())
        ' Enter opens CBMenu, and a second Enter warps to the map; the Supernova screen must be
        ' gone from the stack.
        GameHost.Press(Keys.Enter)
        Assert.Equal("Galaxy Map", GameHost.Screens().Last())
        Assert.DoesNotContain("Supernova", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub GasCloudItemsArePickedUp()
        GalaxyTests.NewGame()
        ' Event type 0 is a gas cloud; the map names it Gas Cloud*.
        MapOnEvent(0)
        Assert.Equal("Gas Cloud*", GameHost.Run(Function() PCInfo.StarName))
        GameHost.Press(Keys.Enter)
        Assert.Equal("Supernova", GameHost.Screens().Last())
        GameHost.Frames(130)
        ' Item 0's name is read first, so its own count can be checked after the pickup.
        Dim name = GameHost.Run(Function() Field(Of Array)(ScreenManager.FindSc("Supernova"), "Itemz")(0).Name)
        Dim had = Count(name)
        UnderShip("Itemz")
        GameHost.Frames(3)
        Assert.Equal(had + 1, Count(name))
    End Sub

    <Fact>
    Public Sub FactionBattleWonPaysACoreAnd10000()
        GalaxyTests.NewGame()
        ' Event type 1 opens the faction battle.
        MapOnEvent(1)
        GameHost.Press(Keys.Enter)
        Assert.Equal("FactionBattle", GameHost.Screens().Last())
        ' Removing every ship that is not an ally leaves the battle won; two frames let the screen
        ' see it.
        GameHost.Run(Sub() Faction_Battle.Ships.RemoveAll(Function(sh) Not sh.IsAlly))
        GameHost.Frames(2)
        Dim money = GameHost.Run(Function() PlayerSettings.Moneys)
        GameHost.Press(Keys.Enter)
        Assert.Equal("Galaxy Map", GameHost.Screens().Last())
        ' The win pays exactly 10000 and one Mothership Core when Enter leaves the battle.
        Assert.Equal(money + 10000, GameHost.Run(Function() PlayerSettings.Moneys))
        Assert.Equal(1, Count("Mothership Core"))
    End Sub

    <Fact>
    Public Sub DungeonLootWeaponShopAndExitDoor()
        GalaxyTests.NewGame()
        ' Event type 2 opens the dungeon.
        MapOnEvent(2)
        GameHost.Press(Keys.Enter)
        Assert.Equal("Dungeons", GameHost.Screens().Last())
        Dim dg = GameHost.Run(Function() ScreenManager.FindSc("Dungeons"))
        Dim floors = GameHost.Run(Function() Field(Of Array)(dg, "Floors"))
        ' Loot: stand on a floor's chest and press Enter.
        Dim lf = Enumerable.Range(0, 9).FirstOrDefault(Function(i) floors(i).Loot)
        If Not floors(lf).Loot Then floors(lf).Loot = True : floors(lf).LootItem = New InventoryItem With {.Name = "Vladle", .value = 3}
        floors(lf).Shop = False
        Dim item As String = floors(lf).LootItem.Name
        Dim had = Count(item)
        GameHost.Run(Sub()
                         ' The floor and the camera are set so that the player stands at the
                         ' chest.
                         SetField(dg, "Floor", lf)
                         SetField(dg, "camera", New Vector2(-floors(lf).LootBounds.X, 0))
                     End Sub)
        GameHost.Press(Keys.Enter)
        Assert.True(Count(item) > had)
        ' The weapon shop: Enter at the counter opens shop 14.
        GameHost.Run(Sub()
                         floors(0).Shop = True
                         SetField(dg, "Floor", 0)
                         ' The camera is set the same way for floor 0's shop counter.
                         SetField(dg, "camera", New Vector2(-floors(0).ShopBounds.X, 0))
                     End Sub)
        GameHost.Press(Keys.Enter)
        Assert.Equal("Shop Menu", GameHost.Screens().Last())
        Assert.Equal(14, GameHost.Run(Function() Shop_Menu.menunum))
        ' Escape closes the shop and leaves the dungeon on top.
        GameHost.Press(Keys.Escape)
        Assert.Equal("Dungeons", GameHost.Screens().Last())
        ' Last floor: walking into the exit door at the right end leads back to the map.
        Dim level = GameHost.Run(Function() PlayerSettings.DungeonLevel)
        GameHost.Run(Sub()
                         ' Floor 8 is the last of the nine. The camera at -1280 and the player at
                         ' x 1180 put the player into the exit door.
                         SetField(dg, "Floor", 8)
                         SetField(dg, "camera", New Vector2(-1280, 0))
                         SetField(dg, "PlayerBounds", New Rectangle(1180, 504, 44, 116))
                     End Sub)
        GameHost.Frames(2)
        Assert.Equal("Galaxy Map", GameHost.Screens().Last())
        ' Leaving by the exit raises the dungeon level by one.
        Assert.Equal(level + 1, GameHost.Run(Function() PlayerSettings.DungeonLevel))
    End Sub
    <Fact>
    Public Sub MothershipEscortShotsCost1To2TimesDifficultyPlus1AndZeroHpIsGameOver()
        GalaxyTests.NewGame()
        GameHost.Start(Function() {New Battle})
        ' Each pass uses a fresh copy of d and starts from 100 HP.
        For d = 0 To 3
            Dim dd = d
            GameHost.Run(Sub()
                             PlayerSettings.Difficulty = dd
                             PlayerSettings.HP = 100
                             For Each e In Battle.enemies
                                 e.alive = False
                             Next
                             ' Every escort but the first is dead; survivors is set to 99 and the
                             ' first has 5 HP.
                             Battle.survivors = 99
                             Dim b = Battle.enemies(0).Bullets(0)
                             Battle.enemies(0).alive = True
                             Battle.enemies(0).HP = 5
                             ' The first escort's bullet 0 is placed on the player with no
                             ' velocity, so it hits in the next frame.
                             b.Inuse = True : b.loc = Battle.pos : b.vel = Vector2.Zero
                         End Sub)
            GameHost.Frames(1)
            ' The loss lies between d + 1 and twice that: at difficulty 3, from 4 to 8.
            Assert.InRange(100 - GameHost.Run(Function() PlayerSettings.HP), dd + 1, 2 * (dd + 1))
        Next
        GameHost.Run(Sub() PlayerSettings.HP = 0)
        ' One frame at 0 HP leaves only the Game Over screen on the stack.
        GameHost.Frames(1)
        Assert.Equal({"Game Over"}, GameHost.Screens())
    End Sub
End Class

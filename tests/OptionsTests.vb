Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' Options, Credits, Quit, the crash report and mods, each from where the player meets it.
''' </summary>
Public Class OptionsTests
    ''' <summary>
    ''' Reads the private Entries list of a live screen through reflection, inside GameHost.Run, so
    ''' a test can check whether a menu entry is enabled. The named screen must be loaded, because
    ''' FindSc's result is used with no null check.
    ''' </summary>
    Private Shared Function MenuEntries(screen As String) As List(Of MenuEntry)
        Return GameHost.Run(Function()
                                Dim s = ScreenManager.FindSc(screen)
                                Return CType(s.GetType().GetField("Entries", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(s), List(Of MenuEntry))
                            End Function)
    End Function

    <Fact>
    Public Sub DeleteSaveRemovesTheSavedGameAndDisablesContinue()
        GameHost.Run(Sub() Save.CreateFiles())
        ' Each of the five save files gets the dummy content "1", since the test only checks
        ' afterwards whether the files exist.
        Dim saved = {"Sav.evraro", "Sav920A.evraro", "Sav1032O.evraro", "Quests.ecroso", "Quests2.ecroso"}.Select(Function(f) Save.loc & "\" & f).ToArray()
        For Each f In saved
            File.WriteAllText(f, "1")
        Next
        GameHost.Start(Function() {New Options})
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.Enter)
        ' After the first Enter the save is still there, so deleting takes a second Enter to
        ' confirm.
        Assert.True(File.Exists(Save.loc & "\Sav.evraro"))
        GameHost.Press(Keys.Enter)
        Assert.DoesNotContain(saved, Function(f) File.Exists(f))
        ' W goes back to the entry that leaves Options, which brings up MainMenu; there the entry
        ' at index 1 must now be disabled because no save remains.
        GameHost.Press(Keys.W)
        GameHost.Press(Keys.Enter)
        Assert.False(MenuEntries("MainMenu")(1).Enabled)
    End Sub

    <Fact>
    Public Sub FullScreenTogglesTheWindow()
        GameHost.Start(Function() {New Options})
        ' Two S presses reach the full-screen entry; each Enter flips IsFullScreen, so the second
        ' press brings the window back.
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.Enter)
        Assert.True(GameHost.Run(Function() Globals.Graphics.IsFullScreen))
        GameHost.Press(Keys.Enter)
        Assert.False(GameHost.Run(Function() Globals.Graphics.IsFullScreen))
    End Sub

    <Fact>
    Public Sub CreditsEscapeReturnsToTheTitle()
        GameHost.Start(Function() {New Credits})
        GameHost.Frames(30)
        GameHost.Press(Keys.Escape)
        ' Escape replaces Credits with the title screen and the main menu, in that order on the
        ' screen list.
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens())
    End Sub

    ' Mods: each file kind is applied at its stage by the screens and loaders that call ApplyMods.
    Private Shared Sub WithMod(fileName As String, lines As String(), check As Action)
        ' Each mod has its own folder under Save.loc\Mods, and the tests below name their files
        ' with the _SS, _AL and _QU suffixes.
        Dim dir = Path.Combine(Save.loc & "\Mods", "test")
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, fileName), lines)
        Try
            GameHost.Start(Function() {New TitleScreen, New MainMenu})
            ' LoadMods runs after the title and main menu are up, so check runs with the mod
            ' loaded.
            GameHost.Run(Sub() ModAPI.LoadMods())
            check()
        Finally
            Directory.Delete(dir, True)
            GameHost.Run(Sub() ModAPI.LoadMods())
            ModAPI.Hasmods = False
        End Try
    End Sub

    <Fact>
    Public Sub SystemFileRenamesItsStarOnTheMapAndItsPlanetInFlight()
        ' Judged by the asserts, Gx and # select galaxy 0 and star 7, N renames that star, and
        ' "p01 Na" renames body 1 of its system.
        WithMod("test_SS.SGM", {"Gx:0", "#:7", "N:Modded Star", "p01 Na:Modworld"},
                Sub()
                    ' The galaxy is set and the alien data reloaded before Galaxy_Map starts, so
                    ' the map is built for the galaxy the mod names.
                    PCInfo.Galaxy = 0
                    GameHost.Run(Sub()
                                     PlayerSettings.Reset()
                                     DataBase.ALIENSLOAD()
                                 End Sub)
                    GameHost.Start(Function() {New Galaxy_Map})
                    Assert.Equal("Modded Star", Stars.Locations(7).Name)
                    Assert.True(Stars.Locations(7).Handmade)
                    ' StarNo picks star 7, so StarModule fills CB_StarModule with that system,
                    ' where body 1 must carry the modded name.
                    PCInfo.StarNo = 7
                    GameHost.Start(Function() {New StarModule})
                    Assert.Equal("Modworld", DataBase.CB_StarModule(1).Name)
                End Sub)
    End Sub

    <Fact>
    Public Sub SystemFileNamesAStarWithALowercaseP()
        ' The star name holds a capital P but no planet line, and it must come through whole as
        ' the star's name.
        WithMod("test_SS.SGM", {"Gx:0", "#:7", "N:Alpha Pavo"},
                Sub()
                    PCInfo.Galaxy = 0
                    GameHost.Run(Sub()
                                     PlayerSettings.Reset()
                                     DataBase.ALIENSLOAD()
                                 End Sub)
                    GameHost.Start(Function() {New Galaxy_Map})
                    Assert.Equal("Alpha Pavo", Stars.Locations(7).Name)
                End Sub)
    End Sub

    <Fact>
    Public Sub RaceFileSetsTheRaceItNumbers()
        ' Judged by the asserts, ## numbers the race (30), Nm names it, He sets its height, TC its
        ' text colour (the padded parts are read as 255, 128 and 64), and IN:Y sets Interacted.
        WithMod("test_AL.SGM", {"##:30", "Nm:Modders", "He:2.5", "TC:  255  128  064", "IN:Y"},
                Sub()
                    GameHost.Run(Sub() DataBase.ALIENSLOAD())
                    Dim al = DataBase.Aliens(30)
                    Assert.Equal("Modders", al.Name)
                    Assert.Equal(2.5F, al.height)
                    Assert.Equal(New Microsoft.Xna.Framework.Color(255, 128, 64), al.TextColour)
                    Assert.True(al.Interacted)
                End Sub)
    End Sub

    <Fact>
    Public Sub QuestFileAddsItsQuestToTheStory()
        ' The whole quest is packed into one line; only its name, description, reward of 250 and
        ' call message are asserted.
        WithMod("test_QU.SGM", {"~Mod Quest`Find it@1#2%0^0{3}0[-1]0|0\0ы0п250л0+Money=1й2ц3г0ш0щHelloзByeя0ф0"},
                Sub()
                    GameHost.Run(Sub() Stories.Init())
                    ' Single fails the test if, after Init, the quest is missing or listed more
                    ' than once.
                    Dim q = Stories.STQ.Single(Function(x) x.Name = "Mod Quest")
                    Assert.Equal("Find it", q.Description)
                    Assert.Equal(250.0F, q.RewardAmt)
                    Assert.Equal("Hello", q.CallNotifMSG)
                End Sub)
    End Sub

    ' The built game run as its own process from a copy of its folder, as a player starts it, on a
    ' display of its own: the keys go to it after the splash and the notice are skipped.
    Private Shared Function PlayGame(dir As String, keys As String, after As String) As String
        ' The built game is found four folders above the test binaries, in src's Debug output.
        ' Only the top-level files are copied, and the runtimes folder is linked instead.
        Dim src = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net10.0"))
        For Each f In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Directory.CreateSymbolicLink(Path.Combine(dir, "runtimes"), Path.Combine(src, "runtimes"))
        ' The shell script starts the game in the background and keeps its pid in g. It waits for
        ' the game's visible window, then after 3 s sends the keys 500 ms apart. The after script
        ' runs next, and the game is killed at the end whatever happened.
        Return MigrationTests.OnOwnDisplay("cd '" & dir & "'; dotnet Stellaxy2.dll & g=$!; w=$(xdotool search --sync --onlyvisible --pid $g | head -1); sleep 3; " &
                                           "xdotool mousemove --window $w 100 100 key --delay 500 " & keys & "; " & after & "; kill $g 2>/dev/null")
    End Function

    <Fact>
    Public Sub QuitEndsTheProgram()
        ' A fresh temp folder for each run means the game starts with no save files.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "quit" & Guid.NewGuid().ToString("N"))).FullName
        ' The menu slides in for about 3 s and moves its cursor only once it is shown, so Up waits.
        Dim said = PlayGame(dir, "Return Return sleep 4 key --delay 500 Up Return", "for i in $(seq 40); do kill -0 $g 2>/dev/null || break; sleep 0.5; done; kill -0 $g 2>/dev/null || echo ended")
        ' The after script polls kill -0 up to 40 times, 0.5 s apart (about 20 s), and echoes
        ' "ended" only once the process has gone.
        Assert.Contains("ended", said)
    End Sub

    <Fact>
    Public Sub ACrashWritesCrashTxtAndTellsThePlayer()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "crash" & Guid.NewGuid().ToString("N"), "game")).FullName
        ' A race file with a number that is no number makes Continue's alien loading throw.
        Directory.CreateDirectory(Path.Combine(dir & "\Save\Mods", "bad"))
        ' A save file exists, so the main menu has a game to continue; the file's contents are
        ' empty.
        File.WriteAllText(dir & "\Save\Sav.evraro", "")
        File.WriteAllText(Path.Combine(dir & "\Save\Mods", "bad", "bad_AL.SGM"), "##:x")
        ' The message box is a window of the game's name with no class, unlike the game window.
        Dim said = PlayGame(dir, "Return Return sleep 4 key --delay 500 Return", "for i in $(seq 60); do xwininfo -root -children | grep -q '"": ()' && break; sleep 0.25; done; xwininfo -root -children")
        ' Crash.txt is written into the game's Save folder, with the exception type listed under
        ' Advanced Info.
        Dim text = File.ReadAllText(dir & "\Save\Crash.txt")
        Assert.Contains("**Advanced Info**", text)
        Assert.Contains("InvalidCastException", text)
        ' xwininfo lists each window as "name": (class). The after loop polls up to 60 times, 0.25
        ' s apart, for a window titled with the game name and an empty class.
        Assert.Contains("""" & GameVersion.GameName & """: ()", said)
    End Sub
End Class

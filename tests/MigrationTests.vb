Imports System.Diagnostics
Imports System.IO
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' Options "Migrate Old Save" runs the Save_Migration_Tool form under mono from the game's folder;
''' here it runs from the folder of the game the tests drive and is clicked with xdotool, as a
''' player would.
''' </summary>
Public Class MigrationTests
    ''' <summary>
    ''' Runs a bash script on a display of its own, so that its windows take no focus from the
    ''' game the other tests drive; returns what it prints.
    ''' </summary>
    Public Shared Function OnOwnDisplay(script As String) As String
        Dim p = Process.Start(New ProcessStartInfo("xvfb-run", "-a -s ""-screen 0 1280x800x24"" bash -c """ & script.Replace("""", "\""") & """") With {.RedirectStandardOutput = True})
        Dim o = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return o
    End Function

    <Fact>
    Public Sub ScanListsTheOldSaveAndLoadCopiesItIntoSave()
        ' The tool runs from the folder of the game the tests drive, as Options starts it, so that
        ' Continue reads what it copies.
        Dim app = AppContext.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        File.Copy(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net10.0", "Save_Migration_Tool.exe"), Path.Combine(app, "Save_Migration_Tool.exe"), True)
        ' The old save: a game with 17 of ore 2 saved, its files moved into the old folder. The form
        ' builds its paths with "\", which Mono on Linux keeps as part of the name, as the game does.
        GalaxyTests.NewGame()
        GameHost.Run(Sub()
                         PlayerSettings.Ores(2) = 17
                         Save.n()
                     End Sub)
        Directory.CreateDirectory(app & "\Content\Save")
        For Each f In Directory.GetFiles(Path.GetDirectoryName(app)).Where(Function(x) x.StartsWith(Save.loc & "\"))
            File.Move(f, Path.Combine(app & "\Content\Save", f.Substring(Save.loc.Length + 1)), True)
        Next
        OnOwnDisplay("cd '" & app & "'; mono Save_Migration_Tool.exe & t=$!; w=$(xdotool search --sync --onlyvisible --name 'Save Migration Tool' | head -1); sleep 1; " &
                     "h=$(xdotool getwindowgeometry --shell $w | grep HEIGHT | cut -d= -f2); " &
                     "xdotool mousemove --window $w 100 31 click 1; sleep 1; xdotool mousemove --window $w 100 56 click 1; sleep 1; " &
                     "xdotool mousemove --window $w 100 $((h - 16)) click 1; sleep 2; kill $t")
        Directory.Delete(app & "\Content\Save", True)
        File.Delete(Path.Combine(app, "Save_Migration_Tool.exe"))
        ' Continue is offered and selected, and loads the migrated save into the Trade Centre.
        ' The Trade Centre's walker as every way out of it leaves him (a test before may not have).
        GameHost.Run(Sub()
                         PlayerSettings.Reset(True)
                         TC_Main.player = New Rectangle(0, 440, 44, 116)
                     End Sub)
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        GameHost.Press(Keys.Enter)
        GameHost.Frames(15)
        Assert.Contains("TC_Main", GameHost.Screens())
        Assert.Equal(17, GameHost.Run(Function() PlayerSettings.Ores(2)))
    End Sub
End Class

Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Options "Migrate Old Save" runs the Save_Migration_Tool form under mono from the game's folder;
''' here it runs from a copy of that folder and is clicked with xdotool, as a player would.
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
        Dim app = Path.Combine(Path.GetTempPath(), "migr" & Guid.NewGuid().ToString("N"), "game")
        Directory.CreateDirectory(app)
        File.Copy(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net10.0", "Save_Migration_Tool.exe"), Path.Combine(app, "Save_Migration_Tool.exe"))
        ' The form builds its paths with "\", which Mono on Linux keeps as part of the name.
        Directory.CreateDirectory(app & "\Content\Save")
        File.WriteAllText(Path.Combine(app & "\Content\Save", "Sav.evraro"), "old")
        OnOwnDisplay("cd '" & app & "'; mono Save_Migration_Tool.exe & t=$!; w=$(xdotool search --sync --onlyvisible --name 'Save Migration Tool' | head -1); sleep 1; " &
                     "h=$(xdotool getwindowgeometry --shell $w | grep HEIGHT | cut -d= -f2); " &
                     "xdotool mousemove --window $w 100 31 click 1; sleep 1; xdotool mousemove --window $w 100 56 click 1; sleep 1; " &
                     "xdotool mousemove --window $w 100 $((h - 16)) click 1; sleep 2; kill $t")
        Assert.Equal("old", File.ReadAllText(Path.Combine(app & "\Save", "Sav.evraro")))
    End Sub
End Class

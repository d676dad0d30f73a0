' Runs the game. If Stellaxy.pdb sits beside the executable, the game runs with no crash handling.
' Otherwise it runs inside a Try that writes Save\Crash.txt with the last Precrash snapshot and
' the exception, then tells the player where the file is.
Namespace Stellaxy2
Module Program
    Dim Indev As Boolean = False
    Public Debugtxt As String = ""
    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread>
    Public Sub Main(ByVal args() As String)
        ' The presence of the .pdb file alone switches on the unguarded path.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "Stellaxy.pdb") Then
            Indev = True
        End If
        If Indev Then
            Using game = New Game1()
                Game1.testin = True
                Soundz.Sound.Initialize(game)

                game.Run()
            End Using
            Exit Sub
        Else

            ' Only exceptions escaping game.Run reach the handler, and by then the Using block has
            ' already disposed the game.
            Try
                Using game = New Game1()
                    Game1.testin = False
                    Soundz.Sound.Initialize(game)
                    game.Run()
                End Using
            Catch ex As System.Exception

                ' The folder is created if missing, because File.Create throws when the directory
                ' does not exist.
                If IO.Directory.Exists(My.Application.Info.DirectoryPath & "\" & "Save") = False Then
                    IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\" & "Save")
                End If

                IO.File.Create(My.Application.Info.DirectoryPath & "\" & "Save\" & "Crash.txt").Dispose()
                ' Precrash holds the last completed frame's details, and it is empty if the crash
                ' came before the first Update.
                IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\" & "Save\" & "Crash.txt", Game1.Precrash & vbCrLf & ex.ToString)

                MsgBox("Oh no! The game crashed!" & vbNewLine & "A Crash File was generated at: " & My.Application.Info.DirectoryPath & "\Save\Crash.txt" & vbNewLine & "Please submit this file to Devs so we can fix this asap <3" & vbNewLine & "Your bug reports make the game better!")

            End Try
        End If
    End Sub

End Module
End Namespace

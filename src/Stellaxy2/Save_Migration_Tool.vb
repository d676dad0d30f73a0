' Copies save files from older install locations into the application's Save folder. The scan
' button checks two known directories, lists a version label for each one found and sets the flag.
' The load button needs that flag and a selected label, then copies every file from the directory
' matching that label.
Imports System.IO

Namespace Stellaxy2
Public Class Save_Migration_Tool
    Private VerOne As Boolean = False
    Private VerTwo As Boolean = False
    Private Sub btnScan_Click(sender As Object, e As EventArgs) Handles btnScan.Click
        ' Clearing first keeps repeated scans from listing the same version twice.
        ListBox1.Items.Clear()
        Try
            If Directory.Exists("C:\Users\" + System.Environment.UserName + "\AppData\Roaming\EvraroGames\SpaceGame") Then
                VerOne = True
                ListBox1.Items.Add("1.0.3.2_O")
            End If
        Catch ex As Exception
            ' A failure in the first check only shows a message, and the second location is still
            ' checked.
            MsgBox("Unable to read from versions <= 1.0.3.2_O")
        End Try
        Try
            If Directory.Exists(My.Application.Info.DirectoryPath + "\Content\Save") Then
                VerOne = True
                ListBox1.Items.Add("1.0.4.1_O")
            End If
        Catch ex As Exception
            MsgBox("Unable to read from versions <= 1.0.4.1_O")
        End Try
    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        ' Load does nothing until a scan has found at least one old save location.
        If VerOne = True Or VerTwo = True Then
            ' SelectedIndex is -1 when no label is selected.
            If ListBox1.SelectedIndex < 0 Then Return
            ' The label text picks the source directory, so it must match the strings added during
            ' the scan exactly.
            Select Case ListBox1.Items(ListBox1.SelectedIndex).ToString
                Case "1.0.3.2_O"
                    ' Each file keeps its name under Save, and the True argument overwrites a file
                    ' of the same name already there.
                    For Each f In My.Computer.FileSystem.GetFiles("C:\Users\" + System.Environment.UserName + "\AppData\Roaming\EvraroGames\SpaceGame") : My.Computer.FileSystem.CopyFile(f, My.Application.Info.DirectoryPath + "\Save\" + Path.GetFileName(f), True) : Next
                    MsgBox("Loaded Previous Save!")
                Case "1.0.4.1_O"
                    For Each f In My.Computer.FileSystem.GetFiles(My.Application.Info.DirectoryPath + "\Content\Save") : My.Computer.FileSystem.CopyFile(f, My.Application.Info.DirectoryPath + "\Save\" + Path.GetFileName(f), True) : Next
                    MsgBox("Loaded Previous Save!")
                Case Else
                    MsgBox("Something went wrong trying to Load your Save.")
            End Select
        End If
    End Sub
End Class
End Namespace

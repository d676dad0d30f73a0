' Runs a background screen that once a minute adds RNG.Free(1, 3) to the storage of each base in
' PlayerSettings.Bases, capping it at 100.
Option Explicit On

Namespace Stellaxy2
Public Class GlobalUpdate
    Inherits BaseScreen
    Public Sub New()
        Name = "GlobalUpdate"
        State = ScreenState.Active
    End Sub
    Dim AniTime As Double = 0

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 60000 Then
            AniTime = 0
            For i As Integer = 0 To PlayerSettings.Bases.Length - 1
                If PlayerSettings.Bases(i).Location.X <> -1 Then
                    PlayerSettings.Bases(i).Storage.value += RNG.Free(1, 3)
                    If PlayerSettings.Bases(i).Storage.value > 100 Then
                        PlayerSettings.Bases(i).Storage.value = 100
                    End If
                Else
                    ' A base whose Location.X is -1 ends the loop, so no base after it is filled.
                    Exit For
                End If

            Next
        End If
    End Sub

End Class
End Namespace

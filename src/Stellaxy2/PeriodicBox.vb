' While amt is positive, each aminate call lifts pos 1 px and lowers fade by 5. After 50 calls,
' with fade at 5, every field resets; rest picks a random pos offset.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class PeriodicBox
    Public time As Integer = 50
    Public pos As Vector2 = New Vector2(0, 0)
    Public fade As Integer = 255
    Public amt As Integer = 0

    Public Sub aminate()
        If amt > 0 Then
            pos.Y -= 1
            fade -= 5
            time -= 1
            If time = 0 Then
                amt = 0
                pos = New Vector2(0, 0)
                fade = 255
                time = 50
            End If
        End If
    End Sub
    Public Sub rest()
        pos = New Vector2(RNG.Free(-60, 20), RNG.Free(-20, 20))
    End Sub

End Class
End Namespace

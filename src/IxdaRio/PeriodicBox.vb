' A rising, fading box: aminate steps it while amt is positive, and rest sets a random offset.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class PeriodicBox
    Public time As Integer = 50
    Public pos As New Vector2(0, 0)
    Public fade As Integer = 255
    Public amt As Integer = 0

    Public Sub aminate()
        If amt > 0 Then
            pos.Y -= 1
            fade -= 5
            time -= 1
            ' After 50 steps (with fade down to 5), every field resets, amt included, so the box
            ' idles until amt is set again.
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

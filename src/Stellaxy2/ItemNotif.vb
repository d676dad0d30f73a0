' Animates an item notice that rises and fades: while amt is above zero, each aminate call lifts
' it one pixel and lowers fade by 5.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class ItemNotif
    Public time As Integer = 100
    Public pos As Vector2 = New Vector2(0, 0)
    Public fade As Integer = 255
    Public amt As Integer = 0
    Public name As String = ""
    Public Sub aminate()
        If amt > 0 Then
            pos.Y -= 1
            fade -= 5
            time -= 1
            ' After 100 calls the notice is hidden at (-100, -100) and its counters are restored,
            ' so it stops animating until amt is set again.
            If time = 0 Then
                amt = 0
                pos = New Vector2(-100, -100)
                fade = 255
                time = 100
            End If
        End If
    End Sub
    Public Sub rest()
        pos = New Vector2(921, 585)
        amt = 0
        name = ""
    End Sub

End Class
End Namespace

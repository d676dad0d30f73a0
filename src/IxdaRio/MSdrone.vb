' Holds a drone's position, 100 starting HP, a shot with a random sideways velocity, and 51
' shot-part slots.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class MSdrone
    Public Pos As Vector2
    Public HP As Integer = 100

    Public Shotpos As Vector2

    Public ShotVel As New Vector2(RNG.Free(-80, 80) / 10, 14)
    Public shotpart(50) As Shotparts
End Class
End Namespace

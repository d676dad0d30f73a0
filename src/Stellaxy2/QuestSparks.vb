' A particle starting at (640, 360) with a random velocity; Amination moves it one step per call.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class QuestSparks
    Public Pos As New Vector2(640, 360)
    Public vel As New Vector2(CSng(RNG.Free(-100, 100) / 30), CSng(RNG.Free(-100, 100) / 60))
    Public Sub Amination()
        Pos += vel
    End Sub
End Class
End Namespace

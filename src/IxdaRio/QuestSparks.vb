' Spark that starts at (640, 360) with a random velocity; each Amination call moves it one step.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class QuestSparks
    Public Pos As New Vector2(640, 360)
    ''' <summary>
    ''' The X divisor is half the Y divisor, so sideways spread is up to twice the vertical spread.
    ''' </summary>
    Public vel As New Vector2(RNG.Free(-100, 100) / 30, RNG.Free(-100, 100) / 60)
    Public Sub Amination()
        Pos += vel
    End Sub
End Class
End Namespace

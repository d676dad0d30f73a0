' Each Amination call nudges a shot part's offset one unit toward zero on both axes.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Shotparts
    Public Pos As Vector2
    Public Sub Amination()
        If Pos.X > 0 Then Pos.X -= 1
        If Pos.X < 0 Then Pos.X += 1

        If Pos.Y > 0 Then Pos.Y -= 1
        If Pos.Y < 0 Then Pos.Y += 1
    End Sub
End Class
End Namespace

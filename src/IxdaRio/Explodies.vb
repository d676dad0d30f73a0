' Holds a position and an integer state; FSboom uses State to pick an explosion frame.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Explodies
    Public Pos As Vector2
    Public State As Integer

End Class
End Namespace

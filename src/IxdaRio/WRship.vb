' Holds two integers, Alien and Galaxy, and a Vector2 position; it has no behaviour.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class WRship
    Public Alien As Integer
    Public Galaxy As Integer
    Public Pos As Vector2
End Class
End Namespace

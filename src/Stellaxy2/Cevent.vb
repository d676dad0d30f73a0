' Plain record pairing a position with integer Type and Value, both starting at zero.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Cevent
    Public Pos As Vector2
    Public Type As Integer = 0
    Public Value As Integer = 0
End Class
End Namespace

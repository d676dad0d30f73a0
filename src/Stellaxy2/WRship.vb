' Plain record of an alien number, a galaxy number and a position.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class WRship
    Public Alien As Integer
    Public Galaxy As Integer
    Public Pos As Vector2
End Class
End Namespace

' Plain record of a position, an integer species code and a size.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class SpaceStations
    Public Pos As Vector2
    Public Species As Integer
    Public Size As Vector2
End Class
End Namespace

Imports Microsoft.Xna.Framework
Namespace Stellaxy2
''' <summary>
''' A pair of points on the galaxy map: travel into Entry comes out at Exitpos.
''' </summary>
Public Class Wormhole
    Public Entry As Vector2
    Public Exitpos As Vector2
End Class
End Namespace

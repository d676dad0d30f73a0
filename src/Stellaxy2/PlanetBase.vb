' Plain record pairing a Vector4 location with a production count and one InventoryItem.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class PlanetBase
    Public Location As Vector4
    Public Production As Integer
    Public Storage As InventoryItem
End Class
End Namespace

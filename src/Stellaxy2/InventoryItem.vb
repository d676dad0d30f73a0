' Plain record holding an item's name, a Point location and an integer value.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class InventoryItem
    Public Name As String
    Public Loc As Point
    Public value As Integer
End Class
End Namespace

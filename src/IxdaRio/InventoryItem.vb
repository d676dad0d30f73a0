' Plain record of an item's name, a Point location and an integer value.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class InventoryItem
    Public Name As String
    Public Loc As Point
    Public value As Integer
End Class
End Namespace

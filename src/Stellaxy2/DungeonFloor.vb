' Describes one dungeon floor as plain data: wall and ladder rectangles, plus loot, shop, enemy
' and SOS contents that each pair a Boolean flag with a value or location field.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class DungeonFloor
    Public Walls() As Rectangle
    Public Ladders() As Rectangle
    Public Loot As Boolean
    Public Shop As Boolean
    Public LootLoc As Integer
    Public Shoploc As Integer
    ''' <summary>
    ''' Both default rectangles share a bottom edge at y=620 (560+60 and 436+184), the same bottom
    ''' edge as DG_Enemy's default bounds (480+140).
    ''' </summary>
    Public LootBounds As Rectangle = New Rectangle(0, 560, 90, 60)
    Public ShopBounds As Rectangle = New Rectangle(0, 436, 194, 184)
    Public Suit As Boolean = False
    Public ExitDoor As Boolean = False
    Public LootItem As InventoryItem
    Public Enemy As DG_Enemy
    Public HasEnemy As Boolean
    Public HasSOS As Boolean
    Public SOS As DG_SOS
End Class
End Namespace

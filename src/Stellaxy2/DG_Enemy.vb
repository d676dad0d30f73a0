' Enemy record holding hit points, its own bullet list, a loot item, and a 105 by 140 bounds
' rectangle starting at (0, 480).
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class DG_Enemy
    Public HP As Integer
    Public Bullets As New List(Of DG_Bullet)
    Public Loot As InventoryItem
    Public Bounds As New Rectangle(0, 480, 105, 140)
End Class
End Namespace

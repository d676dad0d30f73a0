' Plain bullet record holding position, velocity, a Dead flag and an integer Owner.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class DG_Bullet
    Public Pos As Vector2
    Public Vel As Vector2
    Public Dead As Boolean
    Public Owner As Integer
End Class
End Namespace

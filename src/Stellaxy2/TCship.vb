' Plain holder for a ship's position, velocity and integer type.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class TCship
    Public Pos As Vector2
    Public vel As Vector2
    Public type As Integer

End Class


End Namespace

Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class FB_PowerUp
    Public Loc As Vector2
    Public Type As Integer
    ''' <summary>
    ''' Every power-up defaults to a 15 by 15 size whatever its Type.
    ''' </summary>
    Public size As New Point(15, 15)
    Public Dead As Boolean = False
End Class
End Namespace

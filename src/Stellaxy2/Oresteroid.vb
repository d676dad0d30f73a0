' A drifting object whose Logic call adds Vel to Loc once per call; Mined and Type are only stored
' here.
Option Explicit On
Option Strict On
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Oresteroid
    Public Loc As Vector2
    Public Vel As Vector2
    Public Mined As Boolean
    Public Type As Integer
    Public Sub Logic()
        Loc.X += Vel.X
        Loc.Y += Vel.Y
    End Sub
End Class
End Namespace

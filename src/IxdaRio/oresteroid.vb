' Ore asteroid record; each Logic call moves Loc by Vel, while Mined and Type are only stored.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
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

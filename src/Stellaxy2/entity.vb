' Base data for an entity; Update is an empty overridable hook that subclasses can fill in.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Entity
    Public Location As Vector2
    Public Draw_Size As Vector2
    Public Name As String
    Public HP As Single
    Public Index As Integer
    Public Speech As String
    Public Quest As Boolean
    Public Overridable Sub Update()

    End Sub
End Class
End Namespace

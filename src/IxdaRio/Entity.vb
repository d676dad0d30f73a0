' Plain data holder for a world entity; its overridable Update does nothing unless a subclass
' overrides it.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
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

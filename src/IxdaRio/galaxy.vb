' Data record for one galaxy: name, position, type, seed, five colours, rotation, 31 flags and a
' defeated count.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class Galaxy
    Public Name As String = "Unknown"
    Public Pos As Vector2
    Public Type As Integer = 0
    Public Seed As Integer = 0
    Public colours(4) As Color
    Public rotate As Single = 0
    Public AlConfig(30) As Boolean
    Public Defeated As Integer = 0
End Class
End Namespace

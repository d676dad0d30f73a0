' Holds stored data for one galaxy: name, position, type, seed, a five-colour palette, rotation
' and 31 configuration flags.
Option Explicit On
Option Strict On
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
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

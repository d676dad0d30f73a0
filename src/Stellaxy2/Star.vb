Imports Microsoft.Xna.Framework

Namespace Stellaxy2
''' <summary>
''' Holds one star's data as public fields with default values and no methods, so other code reads
''' and writes each field directly.
''' </summary>
Public Class Star
    Public Name As String = ""
    Public loca As Vector2 = New Vector2(0, 0)
    ''' <summary>
    ''' The three colour fields start as opaque black, since this Color constructor sets alpha to
    ''' 255.
    ''' </summary>
    Public colour As Color = New Color(0, 0, 0)
    Public colour2 As Color = New Color(0, 0, 0)
    Public colour3 As Color = New Color(0, 0, 0)
    Public Size As Integer = 1
    Public Offscreen As Boolean = False
    Public Handmade As Boolean = False
    Public Aliens As Integer = 0
    Public Slave As Boolean = False
    Public Planets As Integer = 0
    ''' <summary>
    ''' Upper bounds give 51 planet colours and 201 integer entries in PlanetDataL.
    ''' </summary>
    Public PlanetData(50) As Color
    Public PlanetDataL(200) As Integer
    Public QQ As Boolean = False
    Public Type As Integer = 0
End Class

End Namespace

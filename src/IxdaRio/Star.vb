' Plain data for one star system: its name, position, three colours, size and bodies.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Star
    Public Name As String = ""
    Public loca As New Vector2(0, 0)
    ''' <summary>
    ''' Bodies has 201 slots, indices 0 to 200; PlanetData and PlanetDataL each have 21.
    ''' </summary>
    Public Bodies(200) As SolarBody
    Public colour As New Color(0, 0, 0)
    Public colour2 As New Color(0, 0, 0)
    Public colour3 As New Color(0, 0, 0)
    Public Size As Integer = 1
    Public Offscreen As Boolean = False
    Public Handmade As Boolean = False
    Public Aliens As Integer = 0
    Public Slave As Boolean = False
    Public Planets As Integer = 0
    Public PlanetData(20) As Color
    Public PlanetDataL(20) As Integer
    Public QQ As Boolean = False
End Class
End Namespace

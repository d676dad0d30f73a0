' Public fields with no methods, so other code sets and reads every value: text and numeric
' traits, plus XNA Rectangle and Color values that the name hints are image regions and tints.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Alien
    Public Name As String = ""
    Public Intelligencia As Integer = 0
    Public Hostility As Single = 0.0F
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 31 values, indices 0 to 30, all starting at 0.
    ''' </summary>
    Public TradePreferences(30) As Single
    Public BuildingType As Integer
    Public Shiptype As Integer
    Public Interacted As Boolean = False
    Public HomePlanet As String = ""
    Public shipname As String = ""
    Public bio As String = ""
    Public height As Single = 1
    Public weight As Single = 1

    Public CommsImg As Rectangle
    Public TextColour As Color
    ''' <summary>
    ''' 11 slots, indices 0 to 10, each Nothing until assigned.
    ''' </summary>
    Public Artifacts(10) As Artifact
    Public Modsheet As Integer = 0

    Public Alimage As Rectangle
    Public CommsBlink As Rectangle
    Public CommsTalk As Rectangle

    Public CityImage As Rectangle
    Public CityDestroyed As Rectangle
    Public CityBuildings As Integer

    Public CityBuilding As Rectangle
    Public CityRoad As Color
    Public CitySidewalk As Color

    Public commstalktime As Integer


    Public Alight As Single
    Public alidth As Single
    Public hit As Single
    Public wid As Single
    Public CityOffset As Integer

    Public D0 As String
    Public D1 As String
    Public D2 As String
    Public D3 As String
    Public D4 As String
    Public D5 As String
    Public Dc As String

    Public Ship As Rectangle
    Public HomePlanetImg As Rectangle
End Class
End Namespace

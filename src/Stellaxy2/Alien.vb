' Holds one alien species' data as public fields. These cover identity and story text, trade and
' hostility values, sprite-sheet rectangles for comms, city and ship art, and per-mood texture
' sets. Speech_Module reads the Dc line as a fallback reply.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Alien
    Public Name As String = ""
    Public Intelligencia As Integer = 0
    Public Hostility As Single = 0
    ''' <summary>
    ''' VB array bounds are upper indices, so TradePreferences has 31 slots, while Artifacts and
    ''' each texture array have 11.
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
    Public Artifacts(10) As Artifact
    Public Modsheet As Integer = 0
    Public Alimage, CommsBlink, CommsTalk, CityImage, CityDestroyed, CityBuilding As Rectangle
    Public CityBuildings, commstalktime As Integer
    Public Alight, alidth, hit, wid As Single
    Public CityOffset As Integer
    Public CityRoad, CitySidewalk As Color
    Public D0, D1, D2, D3, D4, D5, D6, D7, D8, D9, D10, D11, D12, D13, D14, D15, Dc As String
    Public Ship, HomePlanetImg As Rectangle
    Public Idle(10), IdleBlink(10), Talk(10), TalkBlink(10), Angry(10), Happy(10) As Texture2D
    Public StoryProg As Integer = 0
End Class
End Namespace

' Plain record for one ship upgrade entry; the numeric stats default to 1, while Type, Material,
' Material_, FuelType and EngineReq start at 0.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Ship_Upgrade
    Public Name As String = ""
    Public Description As String = ""
    Public Cost As Single = 1
    Public Type As Integer = 0
    Public Material As Integer = 0
    Public Material_ As Integer = 0
    Public Uses As Integer = 1
    Public Image As New Rectangle(0, 0, 0, 0)

    Public Consumption As Single = 1
    Public FuelMax As Single = 1
    Public FuelType As Integer = 0
    Public EngineReq As Integer = 0

    Public Speed As Single = 1
    Public Gainz As Single = 1

    Public Power As Single = 1

    Public Damage As Single = 1

End Class
End Namespace

' Plain record with no behaviour: name and description text, integer type and goal codes, and two
' destinations held both as Vector4 and as QuadString.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class QuestM
    Public Name As String
    Public Description As String
    Public Type As Integer
    Public Goal As Integer
    Public Destination As Vector4
    Public Destination2 As Vector4
    Public RewardType As Integer
    ''' <summary>
    ''' Reward settings, a Vector4 of story progress, and notification and menu strings.
    ''' </summary>
    Public RewardAmt As Single
    Public RewardSubT As Integer
    Public RewardName As String
    Public StoryProg As Vector4
    Public AL As Integer
    Public CallNotifMSG As String
    Public UXmenu As String
    Public HHal As Integer
    Public ACtype As Integer
    Public Dest As New QuadString
    Public Dest2 As New QuadString
End Class
End Namespace

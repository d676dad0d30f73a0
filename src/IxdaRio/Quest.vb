' Plain record of one quest's text, objective and goal counts, two destinations, reward fields and
' galaxy number, with no behaviour.
Namespace IxdaRio
Public Class Quest
    Public Name As String
    Public Description As String
    Public Objective As Integer
    Public Goal As Integer
    Public GualQuantity As Integer
    Public Destination As String
    Public Destination2 As String
    Public RewardType As Integer
    Public RewardSubt As Integer
    Public RewardNam As String
    Public Reward As Single
    Public galaxy As Integer
End Class
End Namespace

' Holds one pending incoming call in shared state: each initiator raises GUI.IncomingCall, stores
' the caller index and message, and sets USeM to show which quest field applies.
Namespace Stellaxy2
Public Class CommsNotif
    ''' <summary>
    ''' Readers must check USeM, because neither initiator clears the other quest field.
    ''' </summary>
    Public Shared USeM As Boolean = False
    Public Shared Alien As Integer
    Public Shared Quest As Quest
    Public Shared QuestM As QuestM
    Public Shared Dialogue As String
    Public Shared Sub Initiate(a As Integer, q As Quest, msg As String)
        USeM = False
        GUI.IncomingCall = True
        Alien = a
        Quest = q
        Dialogue = msg
    End Sub
    Public Shared Sub InitiateM(a As Integer, q As QuestM, msg As String)
        USeM = True
        GUI.IncomingCall = True
        Alien = a
        QuestM = q
        Dialogue = msg
    End Sub
End Class
End Namespace

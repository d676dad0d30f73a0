' Stores the calling alien, quest and message in shared fields and sets GUI.IncomingCall.
Namespace IxdaRio
Public Class CommsNotif
	Public Shared Alien As Integer
	Public Shared Quest As Quest
	Public Shared Dialogue As String

	Public Shared Sub Initiate(ByVal a As Integer, ByVal q As Quest, ByVal msg As String)
		GUI.IncomingCall = True
		Alien = a
		Quest = q
		Dialogue = msg
	End Sub
End Class
End Namespace

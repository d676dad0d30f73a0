' Animates an item notice: while amt is positive, each call raises it and fades it, and after 100
' calls it resets off-screen. rest moves it to its display spot and clears it.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class ItemNotif
	Public time As Integer = 100
	Public pos As Vector2 = New Vector2(0, 0)
	Public fade As Integer = 255
	Public amt As Integer = 0
	Public name As String = ""

	Sub aminate()
		If amt > 0 Then
			pos.Y -= 1
			fade -= 5
			time -= 1
			If time = 0 Then
				amt = 0
				pos = New Vector2(-100, -100)
				fade = 255
				time = 100
			End If
		End If
	End Sub

	Sub rest()
		pos = New Vector2(1280 - 185, 590)
		amt = 0
		name = ""
	End Sub
End Class
End Namespace

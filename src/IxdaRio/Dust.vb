' Moves a particle by the given velocity and puts it at a random on-screen point once it leaves
' the 1280x720 area.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Dust
	Public Pos As Vector2
	Public Vel As Vector2

	Sub Fnctn(ByVal vel As Vector2)
		Pos += vel

		If Pos.X > 1280 Or Pos.X < 0 Or Pos.Y > 720 Or Pos.Y < 0 Then
			Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
		End If
	End Sub
End Class
End Namespace

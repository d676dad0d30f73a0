' Fills the shared GA table in one pass of RNG.Fixed draws begun with PCInfo.Seed. Each galaxy in
' turn gets its index as seed, a type, a position, a name from NameP.CreateGA, four colours, a
' rotation and AlConfig flags. Galaxies 0 and 1 are partly overwritten after the loop.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Galaxies
	''' <summary>
	''' An upper bound of 1000 gives 1001 galaxies, indices 0 to 1000.
	''' </summary>
	Public Shared GA() As Galaxy = New Galaxy(1000) {}

	Public Shared Sub Init()
		' IMPORTANT This Retrieves All Peices Of Data So They Are Consistent Every Time
		RNG.Fixed(10, 70, PCInfo.Seed, True)
		For K As Integer = 0 To GA.Length - 1
			GA(K) = New Galaxy()
			GA(K).Seed = K
			GA(K).Type += (RNG.Fixed(1, 8) * 10)
			If GA(K).Type < 50 Then
				GA(K).Type += RNG.Fixed(0, 3)
			End If
			' The budget left after X sets the size of Y. For K=2 the budget is 120; X=-50 leaves
			' 70, so Y becomes -70 or 70, and a zero result also becomes 70.
			Dim Space As Integer = K * 40 + 40
			GA(K).Pos.X = RNG.Fixed(-Space, Space)
			Space -= Math.Abs(GA(K).Pos.X)
			GA(K).Pos.Y = Space * RNG.Fixed(-1, 1)

			If GA(K).Pos.Y = 0.0F Then GA(K).Pos.Y = Space

			GA(K).Name = NameP.CreateGA(K)

			For Rand As Integer = 0 To 3
				GA(K).colours(Rand) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
			Next

			GA(K).rotate = RNG.Fixed(0, 1000) / 10

			For L As Integer = 0 To (GA(K).AlConfig.Length - 1)
				If RNG.Fixed(0, 100) > 50 Then
					GA(K).AlConfig(L) = False
				Else
					GA(K).AlConfig(L) = True
				End If
			Next
			' These forced flags override the random ones, so AlConfig needs at least 14 entries.
			GA(K).AlConfig(0) = False
			GA(K).AlConfig(1) = True
			GA(K).AlConfig(6) = False
			GA(K).AlConfig(11) = False
			GA(K).AlConfig(12) = False
			GA(K).AlConfig(13) = False
		Next
		GA(0).Name = "Milky Way"
		GA(0).Pos = New Vector2(-15.0F, -15.0F)
		GA(0).Type = 13
		GA(0).colours(0) = New Color(235, 179, 144)
		GA(0).colours(1) = New Color(91, 108, 134)
		GA(0).colours(2) = New Color(188, 103, 110)
		GA(0).colours(3) = New Color(42, 45, 60)

		GA(1).Name = "Andromeda"
		GA(1).Type = 13
	End Sub
End Class
End Namespace

' Plain data holder; OreChance starts at -1.0 and mined starts False.
Namespace IxdaRio
Public Class Biome
	Public Y As Integer
	Public Up As Integer
	Public OreChance As Double = -1.0
	Public mined As Boolean = False
End Class
End Namespace

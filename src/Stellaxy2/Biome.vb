' Holds per-biome values; OreChance starts at -1, mined at False.
Namespace Stellaxy2
Public Class Biome
    Public Y As Integer
    Public Up As Integer
    Public OreChance As Double = -1
    Public mined As Boolean = False
End Class
End Namespace

Imports Microsoft.Xna.Framework
Namespace Stellaxy2
''' <summary>
''' Random numbers with both bounds included. Free draws from an unseeded generator; Fixed draws
''' the next value of a seeded sequence, which Fixed(.., seed, True) restarts from seed.
''' </summary>
Public Class RNG
    Shared FreeGen As New Random()
    Shared FixedGen As New Random(0)

    Public Shared Function Free(ByVal min As Integer, ByVal max As Integer) As Integer
        If max < min Then Return min
        Return FreeGen.Next(min, max + 1)
    End Function

    Public Shared Function Fixed(ByVal min As Integer, ByVal max As Integer, Optional ByVal seed As Integer = 0, Optional ByVal reseed As Boolean = False) As Integer
        If reseed Then FixedGen = New Random(seed)
        If max < min Then Return min
        Return FixedGen.Next(min, max + 1)
    End Function

    Public Shared Function ColorXNA() As Color
        Return New Color(Free(0, 255), Free(0, 255), Free(0, 255))
    End Function
End Class
End Namespace

' Holds 641 integer values, indices 0 to 640, plus an offset.
Namespace IxdaRio
Public Class Chunk
    Public Values(640) As Integer
    Public offset As Integer = 0
End Class
End Namespace

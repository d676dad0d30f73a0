' A single Static generator is created on the first call and reused after that, so rapid calls are
' not reseeded. Max is exclusive.
Namespace Stellaxy2
Public Class Randomz
Public Shared Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
            Static Generator As System.Random = New System.Random()
            Return Generator.Next(Min, Max)
End Function
    End Class
End Namespace

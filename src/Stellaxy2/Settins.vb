' Holds one shared integer, Persistence, which defaults to 0.
Namespace Stellaxy2
Public Class Settins
    Public Shared Persistence As Integer
End Class
End Namespace

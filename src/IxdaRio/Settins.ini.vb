' Declares a class holding one shared integer, Persistence, with no logic.
Namespace IxdaRio
Public Class Settins
    Public Shared Persistence As Integer
End Class
End Namespace

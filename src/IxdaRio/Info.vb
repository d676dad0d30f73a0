' Shared Mode is a single value for the whole program, starting at 0.
Namespace IxdaRio
Public Class Info
    Public Shared Mode As Integer = 0
End Class
End Namespace

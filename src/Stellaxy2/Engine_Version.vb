' Holds the engine version as one shared single-precision value.
Namespace Stellaxy2
Public Class Engine_Version
    Public Shared Vers As Single = 4.3F
End Class
End Namespace

' Declares a Trading class whose constructor does nothing.
Namespace Stellaxy2
Public Class Trading
    Sub New()
    End Sub
End Class
End Namespace

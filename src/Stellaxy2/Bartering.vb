Namespace Stellaxy2
''' <summary>
''' What an item is worth to a species when bartering.
''' </summary>
Public Class Bartering
    Public Shared Function ExchangeRate(ByVal species As Integer, ByVal itemName As String) As Single
        Return 0
    End Function
End Class
End Namespace

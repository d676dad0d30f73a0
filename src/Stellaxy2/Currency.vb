' Plain record of a currency name, a single-precision price and an INVslot integer.
Namespace Stellaxy2
Public Class Currency

    Public [Name] As String
    Public Price As Single
    Public INVslot As Integer

End Class
End Namespace

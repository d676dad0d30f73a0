' Data for one shop entry; Price is a Vector2 and Picture a Rectangle, both starting at zero.
Option Explicit On
Option Strict On
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class ShopListing
    Public Name As String = ""
    Public Description As String = ""
    Public Amount As Integer = 0
    Public Price As New Vector2(0, 0)
    Public Picture As New Rectangle(0, 0, 0, 0)
End Class
End Namespace

' Shop entry holding a name, description, a two-component price and a picture rectangle.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class ShopListing
    Public Name As String = ""
    Public Description As String = ""
    Public Price As New Vector2(0, 0)
    Public Picture As New Rectangle(0, 0, 0, 0)
End Class
End Namespace

' Plain data holder pairing a height and X position with an XNA Color.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class TEST_Layer
    Public Height As Integer
    Public X As Integer
    Public colo As Color
End Class
End Namespace

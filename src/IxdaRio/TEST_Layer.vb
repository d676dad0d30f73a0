' Plain data holder for an integer height, an X position and an XNA Color.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class TEST_Layer
    Public Height As Integer
    Public X As Integer
    Public colo As Color
End Class
End Namespace

' Plain data holder pairing a species number, texture rectangle, lore text and name.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Artifact
    Public Species As Integer
    Public texture As Rectangle

    Public loretext As String
    Public name As String


End Class
End Namespace

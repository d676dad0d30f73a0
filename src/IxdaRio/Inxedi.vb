' Record of a name, symbol, two values, a colour (red by default) and a placement.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Inxedi
    Public Name As String = ""
    Public Value As Double = 0
    Public SValue As Double = 0
    Public Colour As Color = Color.Red
    Public Placement As Integer = 0
    Public Symbol As String = ""
End Class
End Namespace

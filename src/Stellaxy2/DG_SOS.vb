' Plain record of speech text, bounds, an integer type and Thanking, which starts at -1.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class DG_SOS
    Public Speech As String
    Public Bounds As Rectangle
    Public Type As Integer
    Public Thanking As Integer = -1
End Class
End Namespace

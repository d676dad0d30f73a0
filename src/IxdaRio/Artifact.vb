' Holds an artifact's species number, a texture rectangle, a display name and lore text.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Namespace IxdaRio
Public Class Artifact
    Public Species As Integer
    Public texture As Rectangle
    Public loretext As String
    Public name As String
End Class
End Namespace

' Shared game-wide state: the background starfield texture, a 21-slot dust array and an arm count.
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
    Public Class Constants
        Public Shared Starfield As Texture2D
        Public Shared Dust(20) As Dust

        Public Shared Arms As Integer = 4
    End Class


End Namespace

Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' These are shared fields, so only one appearance exists and every screen sees it.
''' </summary>
Public Class IplayerSettings
    'contains the initial player settings used in "character creation"

    Public Shared SkinC As Color
    Public Shared HairC As Color

    Public Shared Gender As Integer
    Public Shared Hair As Integer

    Public Shared EyeC As Color

    Public Shared PlayerTex As Texture2D, PlayerTexComms As Texture2D

End Class
End Namespace

' Holds a ship's name, three sizes and source rectangles for its texture variants and flames; the
' empty constructor leaves all fields at their defaults.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class Ship
    Public Name As String
    Public Size As Vector2
    Public F1Size As Vector2
    Public F2Size As Vector2
    Public Tex_Default, Tex_Outline, Tex_Camo, Tex_Stripe, Tex_Gradient, Tex_DNA, Tex_Cracked As Rectangle
    Public Tex_Sides, Tex_Mud, Tex_Centre, Tex_Triangle, Tex_Space As Rectangle
    Public Tex_Stripes, Tex_Galaxy, Tex_Colours, Tex_White, Tex_Special, Tex_Locked As Rectangle
    Public Tex_Flame1, Tex_Flame2, Tex_ As Rectangle
    Public Sub New()

    End Sub
End Class
End Namespace

' Plain data for a ship: its name, its size and the sizes of two flame frames, plus one Rectangle
' for each appearance variant, such as Camo, Galaxy or Locked, and one for each flame frame. It
' has no behavior of its own.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Ship
	Public Name As String
	Public Size As Vector2
	Public F1Size As Vector2
	Public F2Size As Vector2
	Public Tex_Default As Rectangle
	Public Tex_Outline As Rectangle
	Public Tex_Camo As Rectangle
	Public Tex_Stripe As Rectangle
	Public Tex_Gradient As Rectangle
	Public Tex_DNA As Rectangle
	Public Tex_Cracked As Rectangle
	Public Tex_Sides As Rectangle
	Public Tex_Mud As Rectangle
	Public Tex_Centre As Rectangle
	Public Tex_Triangle As Rectangle
	Public Tex_Space As Rectangle
	Public Tex_Stripes As Rectangle
	Public Tex_Galaxy As Rectangle
	Public Tex_Colours As Rectangle
	Public Tex_White As Rectangle
	Public Tex_Special As Rectangle
	Public Tex_Locked As Rectangle
	Public Tex_Flame1 As Rectangle
	Public Tex_Flame2 As Rectangle
	Public Tex_ As Rectangle
End Class
End Namespace

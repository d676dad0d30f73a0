Namespace Stellaxy2
''' <summary>
''' The size the game renders at (Game1 sets Globals.GameSize to the same).
''' </summary>
Public Class CGame1
    Public Const Width As Integer = 1280
    Public Const Height As Integer = 720
End Class
End Namespace

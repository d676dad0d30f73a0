' Holds shared, game-wide state about the current star, body, positions, seed and ship textures.
' Reset returns only some of these fields to their starting values.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class PCInfo
    Public Shared XThreds As Integer = 0
    Public Shared Cores As Integer
    Public Shared StarNo As Integer = 0
    Public Shared StarName As String = "Sun"
    Public Shared BodyName As String = "Sun"
    ''' <summary>
    ''' Five pixels up and to the left of (640,360), the centre of a 1280x720 screen.
    ''' </summary>
    Public Shared POS_GM As New Point(640 - 5, 360 - 5)
    Public Shared POS_SS As New Point(0, 0)
    Public Shared POS_CB As New Point(0, 0)
    Public Shared POS_GX As New Point(-640, -360)
    Public Shared Body As Integer = 0
    Public Shared StarNoNe As Integer = 0
    Public Shared StarGUI As Integer = 0
    Public Shared Seed As Integer = 0
    Public Shared Mater(100) As Integer
    Public Shared Galaxy As Integer = 0
    Public Shared pGX As Integer = -1
    Public Shared Ship As Microsoft.Xna.Framework.Graphics.Texture2D
    Public Shared ShipF1 As Microsoft.Xna.Framework.Graphics.Texture2D
    Public Shared ShipF2 As Microsoft.Xna.Framework.Graphics.Texture2D

    ''' <summary>
    ''' Leaves Galaxy, pGX, Mater, StarGUI, POS_GX and the three ship textures unchanged.
    ''' </summary>
    Public Shared Sub Reset()
        Cores = 0
        XThreds = 0
        StarNo = 0
        StarName = "Sun"
        BodyName = "Sun"
        POS_GM = New Point(640 - 5, 360 - 5)
        POS_SS = New Point(0, 0)
        POS_CB = New Point(0, 0)
        Body = 0
        StarNoNe = 0
        Seed = 0
    End Sub
End Class
End Namespace

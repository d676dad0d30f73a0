' Holds shared, process-wide state about where the player is: star and body indices and names,
' several screen-space positions, a seed, and ship textures. Other code reads and writes these
' fields directly. Reset returns the location fields to their starting values.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class PCInfo
    Public Shared Cores As Integer
    Public Shared Ship As Texture2D
    Public shared ShipF1 As Texture2D
    Public shared ShipF2 As Texture2D
    Public Shared XThreds As Integer = 0
    Public Shared StarNo As Integer = 0
    Public Shared StarName As String = "Sun"
    Public Shared BodyName As String = "Sun"
    Public Shared POS_GM As Point = New Point(635, 355)
    Public Shared POS_SS As Point = New Point(0, 0)
    Public Shared POS_CB As Point = New Point(0, 0)
    Public Shared POS_GX As Point = New Point(-640, -360)
    Public Shared Body As Integer = 0
    Public Shared StarNoNe As Integer = 0
    Public Shared StarGUI As Integer = 0
    Public Shared Seed As Integer = 0
    ''' <summary>
    ''' 101 entries, indices 0 through 100.
    ''' </summary>
    Public Shared Mater(0 To 100) As Integer
    Public Shared Galaxy As Integer = 0
    ''' <summary>
    ''' Restores only the listed fields to their declared initial values. Ship, ShipF1, ShipF2,
    ''' StarGUI, Mater, Galaxy and POS_GX keep whatever values they already had.
    ''' </summary>
    Public Shared Sub Reset()
        Cores = 0
        XThreds = 0
        StarNo = 0
        StarName = "Sun"
        BodyName = "Sun"
        POS_GM = New Point(635, 355)
        POS_SS = New Point(0, 0)
        POS_CB = New Point(0, 0)
        Body = 0
        StarNoNe = 0
        Seed = 0
    End Sub
End Class
End Namespace

' A projectile whose size and damage are set from its Type by Init; AI then moves it by Vel once
' per call and sets Dead once it leaves the play box.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class FB_Pew
    Public Loc As Vector2
    Public rot As Single
    Public Vel As Vector2
    Public Type As Integer
    Public IsAlly As Boolean
    Public Dead As Boolean = False
    Public size As Point
    Public damage As Single
    ''' <summary>
    ''' Call only after Type is set; a Type outside 0 to 2 leaves size at (0,0) and damage at 0.
    ''' </summary>
    Sub Init()
        Select Case Type
            Case 0 'Normal lazor
                size = New Point(4, 4)
                damage = 1
            Case 1
                size = New Point(25, 25)
                damage = 5
            Case 2 'Dist calc lazor
                size = New Point(7, 7)
                damage = 1
        End Select
    End Sub
    Sub AI()
        Loc += Vel
        ' The box spans -50 to 1330 horizontally and -50 to 770 vertically; Or evaluates every
        ' test, and any one being true marks the shot dead.
        If Loc.X < -50 Or Loc.X > 1330 Or Loc.Y < -50 Or Loc.Y > 770 Then
            Dead = True
        End If
    End Sub
End Class
End Namespace

' Small battle objects that are mostly public fields; the ones with a method advance one step per
' call, so the caller runs it once per tick and then reads the fields.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
''' <summary>
''' Defines bullets for BB2
''' </summary>
Public Class BB2Bullets
    Public Pos As Vector2
    Public Vel As Vector2
    Public Sub Behavior()
        Pos += Vel
    End Sub
End Class

Public Class CDrones
    Public Pos As Vector2
    Public HP As Integer
    Public Vel As Single
    Public Dead As Boolean

    ''' <summary>
    ''' Steps left in the current sideways run: positive moves left, negative moves right, and zero
    ''' picks a new random run.
    ''' </summary>
    Public cd As Integer = 200
    Public Sub AI()
        If cd = 0 Then
            cd = RNG.Free(-800, 800)
        ElseIf cd > 0 And Pos.X > 0 Then
            Pos.X -= 1
            cd -= 1
        ElseIf cd < 0 And Pos.X < 1280 Then
            Pos.X += 1
            cd += 1
        ElseIf Pos.X <= 0 Or Pos.X >= 1280 Then
            cd *= -1
        End If

        ' A drone that falls past Y 1000 wraps to the top centre with HP 10.
        If Pos.Y > 1000 Then Pos.Y = -100 : Pos.X = 640 : HP = 10
        Pos.Y += Vel

        ' Death is checked after the move and parks the drone at (-500, -500).
        If HP <= 0 Then
            'Exit and die.
            Dead = True
            Pos = New Vector2(-500, -500)
        End If
    End Sub
End Class

Public Class Dours
    Public Pos As Vector2
    Public dir As Integer = 0
End Class

Public Class Explodies
    Public Pos As Vector2
    Public State As Integer
End Class

Public Class MSdrone
    Public Pos As Vector2
    Public HP As Integer = 100
    Public Shotpos As Vector2
    Public ShotVel As New Vector2(RNG.Free(-80, 80) / 10, 14)
    Public shotpart(50) As Shotparts
End Class

Public Class Shotparts
    Public Pos As Vector2

    ''' <summary>
    ''' Integer coordinates step one unit toward 0 on each call and then stay there, so (3, -2) goes
    ''' to (2, -1), then (1, 0), then (0, 0).
    ''' </summary>
    Public Sub Amination()
        If Pos.X > 0 Then
            Pos.X -= 1
        End If
        If Pos.X < 0 Then
            Pos.X += 1
        End If
        If Pos.Y > 0 Then
            Pos.Y -= 1
        End If
        If Pos.Y < 0 Then
            Pos.Y += 1
        End If
    End Sub
End Class
End Namespace

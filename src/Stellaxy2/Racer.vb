' Each AI call raises Speed by 0.04, capped at 20, and moves the racer right by that speed. A cd
' value of 1 or 2 then drifts it one pixel up or down.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Racer
    Public Pos As Vector2
    Public Speed As Single
    Private cdtimer As Integer = 0
    ''' <summary>
    ''' Zero leaves Y unchanged. Values 1 and 2 keep the vertical drift within 0 to 720.
    ''' </summary>
    Private cd As Integer = 0
    Public Sub AI()
        Speed += 0.04
        If Speed > 20 Then Speed = 20
        Pos.X += Speed
        Select Case cd
            Case 1
                If Pos.Y > 0 Then Pos.Y -= 1
            Case 2
                If Pos.Y < 720 Then Pos.Y += 1
        End Select

        cdtimer -= 1
        If cdtimer <= 0 Then cdtimer = RNG.Free(0, 800)
    End Sub
End Class
End Namespace

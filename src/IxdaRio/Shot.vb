' Projectile moved 5 units per Move call, rightward unless emny is set, leftward if it is, and
' flagged Dead past X 1400 or below X -100.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class Shot
    Public Pos As Vector2
    Public emny As Boolean = False
    Public Sub Move()
        If Not emny Then
            Pos.X += 5
            If Pos.X > 1400 Then
                Dead = True
            End If
        Else
            Pos.X -= 5
            If Pos.X < -100 Then
                Dead = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only Move sets Dead here, and nothing here clears it again.
    ''' </summary>
    Public Dead As Boolean = False
End Class
End Namespace

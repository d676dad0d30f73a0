' Moves an enemy 2 units left per AI call, respawns it to the right once X passes -100, and on a
' random cooldown adds an enemy Shot to the Fight_Drone or InsideArm bullet list.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Drone
    Public Pos As Vector2
    Public HP As Integer = 1
    Public Shoots As List(Of Shot)
    Private cooldown As Integer = 20

    Public Sub Init()
        Shoots = New List(Of Shot)
    End Sub
    Public Sub AI()
        Pos.X -= 2
        If Pos.X < -100 Then
            Pos.X = RNG.Free(1300, 1500)
            Pos.Y = RNG.Free(0, 680)
        End If
        cooldown -= 1
        ' The cooldown keeps falling while X is 1500 or more, so the drone fires on the first
        ' frame X drops below it.
        If cooldown <= 0 And Pos.X < 1500 Then
            cooldown = RNG.Free(50, 300)

            Dim S As New Shot
            S.Pos = New Vector2(Pos.X, Pos.Y + 20)
            S.emny = True
            If ScreenManager.Find("Fight_Drone") Then
                Fight_Drone.Bulletz.Add(S)
            ElseIf ScreenManager.Find("InsideArm") Then
                InsideArm.Bulletz.Add(S)
            End If
        End If
    End Sub
End Class
End Namespace

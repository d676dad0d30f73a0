' Runs a scrolling enemy drone. AI moves it left, wraps it back past the right edge and adds its
' shots to whichever fight screen ScreenManager.Find reports. Explode and exploding animate a
' death made of 51 random bursts. Init must run before Shoots is used.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Drone

    Public Pos As Vector2
    Public HP As Integer = 1
    Public Shoots As List(Of Shot)
    Private cooldown As Integer = 20
    Public deathcd As Integer = 200
    Public Sub Init()
        Shoots = New List(Of Shot)
    End Sub
    Public Sub AI()
        Pos.X -= 2
        If Pos.X < -100 Then Pos.X = RNG.Free(1300, 1500) : Pos.Y = RNG.Free(0, 680)

        cooldown -= 1
        ' deathcd stays 200 until Explode sets it to 50, so an exploding drone stops firing. If
        ' neither screen is found, the shot is dropped but the cooldown is still reset.
        If cooldown <= 0 And Pos.X < 1500 And deathcd = 200 Then
            cooldown = RNG.Free(50, 300)
            Dim a As New Shot
            a.Pos = New Vector2(Pos.X, Pos.Y + 20)
            a.emny = True
            If ScreenManager.Find("Fight_Drone") Then
                Fight_Drone.Bulletz.Add(a)
            Else
                If ScreenManager.Find("InsideArm") Then
                    InsideArm.Bulletz.Add(a)
                End If
            End If

        End If
    End Sub

    Public Explosions(50) As Explodies
    Public Sub Explode()
        For a = 0 To Explosions.Length - 1
            Explosions(a) = New Explodies
            Explosions(a).Pos = New Vector2(RNG.Free(0, 40), RNG.Free(0, 50))
            Explosions(a).State = RNG.Free(0, 2)
        Next
        deathcd = 50
        Call exploding()
    End Sub
    Public Sub exploding()
        For a = 0 To Explosions.Length - 1
            Explosions(a).State = RNG.Free(0, 2)
            If Explosions(a).State = 2 Then
                Explosions(a).Pos = New Vector2(RNG.Free(0, 40), RNG.Free(0, 50))
            End If
            ' Keeps each burst within 25 of the centre (20, 25). For example, (40, 50) lies about
            ' 32 away, so it is moved into the inner 10–30 by 10–40 box.
            If Maths.Distance(New Vector2(20, 25), Explosions(a).Pos) > 25 Then Explosions(a).Pos = New Vector2(RNG.Free(10, 30), RNG.Free(10, 40))
        Next
    End Sub
End Class
End Namespace

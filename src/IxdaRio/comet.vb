' Comet drifting in a square world of -51000 to 51000 per axis, wrapping at the edges. Resetme
' respawns it in a random edge band with random velocity, Config and colours, then calls Sizeme so
' DrawSize follows Config.X. AI moves it each call and jitters its velocity. GiveItem turns the
' tail colour into a reward, added to the player's stores and written into a GUI item slot.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class comet
    Public Pos As Vector2
    Public Config As New Point(0, 0)
    Public Vel As Vector2
    Public body As Color
    Public tail As Color
    Public DrawSize As Vector2
    Public Name As String
    Public Sub AI()
        Pos += Vel
        ' Wrapping teleports to the opposite edge, e.g. X = -51003 becomes X = 51000.
        If Pos.X < -51000 Then
            Pos.X = 51000
        End If
        If Pos.Y < -51000 Then
            Pos.Y = 51000
        End If
        If Pos.Y > 51000 Then
            Pos.Y = -51000
        End If
        If Pos.X > 51000 Then
            Pos.X = -51000
        End If
        ' Each call nudges velocity by RNG.Free(-10, 10) / 500, at most 0.02 per axis, and nothing
        ' here caps the resulting speed.
        Vel.X += RNG.Free(-10, 10) / 500
        Vel.Y += RNG.Free(-10, 10) / 500
    End Sub
    Public Sub Sizeme()

        ' Only Config.X 1 to 5 sets a size; other values leave DrawSize as it was.
        Select Case Config.X
            Case 1
                DrawSize.X = 22
                DrawSize.Y = 13
            Case 2
                DrawSize.X = 29
                DrawSize.Y = 15
            Case 3
                DrawSize.X = 29
                DrawSize.Y = 13
            Case 4
                DrawSize.X = 35
                DrawSize.Y = 13
            Case 5
                DrawSize.X = 42
                DrawSize.Y = 13
        End Select

    End Sub
    Public Sub Resetme()
        ' wtf picks one of four 2000-wide bands inside the wrap limit, e.g. wtf = 60 takes the
        ' second branch, giving Y between -50000 and -48000.
        Dim wtf As Integer = RNG.Free(0, 100)
        If wtf > 75 Then
            Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(48000, 50000))
        ElseIf wtf > 50 Then
            Pos = New Vector2(RNG.Free(-50000, 50000), RNG.Free(-50000, -48000))
        ElseIf wtf > 25 Then
            Pos = New Vector2(RNG.Free(48000, 50000), RNG.Free(-50000, 50000))
        Else
            Pos = New Vector2(RNG.Free(-50000, -48000), RNG.Free(-50000, 50000))
        End If
        Vel = New Vector2(RNG.Free(-30, 30) / 10, RNG.Free(-30, 30) / 10)
        Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
        body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
        tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
        Sizeme()
    End Sub
    Public Sub GiveItem()
        ' Dividing by 25 and rounding puts each channel in 0 to 10, e.g. tail (130, 120, 40) gives
        ' tx (5, 5, 2), which only the R = G > B branch matches.
        Dim tx As New Color(CInt(tail.R / 25), CInt(tail.G / 25), CInt(tail.B / 25))
        Dim Am As Integer = RNG.Free(1, 3)
        ' fff stays 0 if no slot has amt 0, so slot 0 is then overwritten.
        Dim fff As Integer = 0
        For vv = 0 To GUI.Itemsz.Length - 1
            If GUI.Itemsz(vv).amt = 0 Then
                fff = vv
                Exit For
            End If
        Next
        ' Branches run in order and at most one pays out.
        If tx.B > tx.R And tx.B > tx.G Then
            'light blue
            PlayerSettings.AddToInv("Comet Ice", Am)
            GUI.Itemsz(fff).name = "Comet Ice"
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.G > tx.R And tx.G > tx.B Then
            'green
            PlayerSettings.AddToInv("Organic Material", Am)
            GUI.Itemsz(fff).name = "Organic Material"
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.R > tx.G And tx.R > tx.B Then
            'dark red
            PlayerSettings.Ores(1) += Am
            ' Ore rewards add to PlayerSettings.Ores and name the slot from DataBase.OresINDEX at
            ' the same index.
            GUI.Itemsz(fff).name = DataBase.OresINDEX(1).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.G = tx.R And tx.R = tx.B And tx.R >= 7 Then
            PlayerSettings.Ores(2) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(2).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.G = tx.R And tx.R = tx.B And tx.R >= 4 And tx.R < 7 Then
            PlayerSettings.Ores(8) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(8).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.G = tx.R And tx.R = tx.B And tx.R < 4 And tx.R >= 2 Then
            PlayerSettings.Ores(3) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(3).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.G = tx.R And tx.R = tx.B And tx.R < 2 Then
            PlayerSettings.Ores(0) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(0).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.R = tx.G And tx.R > tx.B Then
            PlayerSettings.Ores(4) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(4).Name
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.B = tx.G And tx.G > tx.R Then
            PlayerSettings.AddToInv("Comet Ice", Am)
            GUI.Itemsz(fff).name = "Comet Ice"
            GUI.Itemsz(fff).amt = Am
        ElseIf tx.R = tx.B And tx.R > tx.G Then
            PlayerSettings.Ores(10) += Am
            GUI.Itemsz(fff).name = DataBase.OresINDEX(10).Name
            GUI.Itemsz(fff).amt = Am
        End If
    End Sub
End Class
End Namespace

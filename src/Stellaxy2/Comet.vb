' Models a drifting comet on a square field that wraps at ±51000. Resetme sets position, velocity,
' Config and colours at random, then calls Sizeme to pick the draw size from Config.X; AI is
' called each step to move and jitter it. GiveItem maps the tail colour to a reward, credited to
' the player and shown in a GUI.Itemsz slot.
Option Explicit On
Option Strict On
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class comet
    Public Pos As Vector2
    Public Config As New Point(0, 0)
    Public Vel As Vector2
    Public body As Color
    Public tail As Color
    Public DrawSize As Vector2
    Public Name As String
    ''' <summary>
    ''' Moves one velocity step, then wraps any axis past ±51000 to the opposite edge, so X = -51001
    ''' becomes 51000. Velocity then drifts by a draw from -10..10 divided by 500, at most 0.02 per
    ''' axis per call.
    ''' </summary>
    Public Sub AI()
        Pos += Vel
        If Pos.X < -51000 Then Pos.X = 51000
        If Pos.Y < -51000 Then Pos.Y = 51000
        If Pos.Y > 51000 Then Pos.Y = -51000
        If Pos.X > 51000 Then Pos.X = -51000
        Vel.X = CSng(Vel.X + RNG.Free(-10, 10) / 500)
        Vel.Y = CSng(Vel.Y + RNG.Free(-10, 10) / 500)
    End Sub
    Public Sub Sizeme()
        ' Only Config.X values 1 to 5 set a size; any other value, including the initial 0, leaves
        ' DrawSize as it was.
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
        ' Each quarter of the 0–100 roll picks one edge band 2000 units deep, inside the ±51000
        ' wrap limits, with the other coordinate anywhere in ±50000.
        Dim aa As Integer = RNG.Free(0, 100)
        If aa > 75 Then
            Pos = New Vector2(CSng(RNG.Free(-50000, 50000)), CSng(RNG.Free(48000, 50000)))
        ElseIf aa > 50 Then
            Pos = New Vector2(CSng(RNG.Free(-50000, 50000)), CSng(RNG.Free(-50000, -48000)))
        ElseIf aa > 25 Then
            Pos = New Vector2(CSng(RNG.Free(48000, 50000)), CSng(RNG.Free(-50000, 50000)))
        Else
            Pos = New Vector2(CSng(RNG.Free(-50000, -48000)), CSng(RNG.Free(-50000, 50000)))
        End If
        ' Velocity per axis is a draw from -30..30 divided by 10, so at most 3 units per step.
        Vel = New Vector2(CSng((RNG.Free(-30, 30) / 10)), CSng((RNG.Free(-30, 30) / 10)))
        Config = New Point(RNG.Free(1, 5), RNG.Free(1, 5))
        body = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
        tail = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255), 128)
        Sizeme()
    End Sub
    Public Sub GiveItem()
        ' Scales the tail colour to 0–10 per channel (255/25 rounds to 10); e.g. tail (200, 50,
        ' 30) gives (8, 2, 1), whose red lead picks ore 1.
        Dim aaa As Color = New Color(CInt(tail.R / 25), CInt(tail.G / 25), CInt(tail.B / 25))
        Dim am As Integer = RNG.Free(1, 3)
        Dim ind As Integer = 0
        ' Takes the first slot with amt 0; if none is empty, ind stays 0 and slot 0 is
        ' overwritten.
        For i = 0 To GUI.Itemsz.Length - 1
            If GUI.Itemsz(i).amt = 0 Then
                ind = i
                Exit For
            End If
        Next
        ' A single strongest channel picks blue ice, green organics or red ore; all-equal channels
        ' choose an ore by brightness; two tied leading channels pick one of the last three cases.
        If aaa.B > aaa.R And aaa.B > aaa.G Then
            PlayerSettings.AddToInv("Comet Ice", am)
            GUI.Itemsz(ind).name = "Comet Ice"
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.G > aaa.R And aaa.G > aaa.B Then
            PlayerSettings.AddToInv("Organic Material", am)
            GUI.Itemsz(ind).name = "Organic Material"
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.R > aaa.G And aaa.R > aaa.B Then
            PlayerSettings.Ores(1) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(1).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.G = aaa.R And aaa.R = aaa.B And aaa.R >= 7 Then
            PlayerSettings.Ores(2) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(2).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.G = aaa.R And aaa.R = aaa.B And aaa.R >= 4 And aaa.R < 7 Then
            PlayerSettings.Ores(8) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(8).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.G = aaa.R And aaa.R = aaa.B And aaa.R < 4 And aaa.R >= 2 Then
            PlayerSettings.Ores(3) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(3).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.G = aaa.R And aaa.R = aaa.B And aaa.R < 2 Then
            PlayerSettings.Ores(0) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(0).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.R = aaa.G And aaa.R > aaa.B Then
            PlayerSettings.Ores(4) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(4).Name
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.B = aaa.G And aaa.G > aaa.R Then
            PlayerSettings.AddToInv("Comet Ice", am)
            GUI.Itemsz(ind).name = "Comet Ice"
            GUI.Itemsz(ind).amt = am
        ElseIf aaa.R = aaa.B And aaa.R > aaa.G Then
            PlayerSettings.Ores(10) += am
            GUI.Itemsz(ind).name = DataBase.OresINDEX(10).Name
            GUI.Itemsz(ind).amt = am
        End If
    End Sub

End Class
End Namespace

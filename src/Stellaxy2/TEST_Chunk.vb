' Fills Assets with a random walk seeded by Pregen.Seed, so the same seed gives the same sequence;
' each step adds or subtracts a log, sine or cosine term chosen by a random draw.
Namespace Stellaxy2
Public Class TEST_Chunk
    Public Assets(1280) As Integer


    Sub SetUp()
        Dim r As New Random(Pregen.Seed)
        Dim no = 2
        Dim b As Integer = 0
        For x = 0 To Assets.Length - 1
            ' Draws span 50 to 219, so the below-10 branch never runs and draws of 200 to 219
            ' leave b unchanged.
            no = r.Next(50, 220)
            If x <= 0 Then
            ElseIf no < 10 Then
            ElseIf no < 60 Then
                ' Each sum is rounded back into the Integer b: x = 1 and no = 55 give Log(2) ≈
                ' 0.69, so b becomes 1.
                b += Math.Log(x + 1)
            ElseIf no < 70 Then
                b -= Math.Log(x + 1)
            ElseIf no < 80 Then
                b += Math.Sin((x + 1) Mod no)
            ElseIf no < 90 Then
                b -= Math.Sin((x + 1) Mod no)
            ElseIf no < 100 Then
                b += Math.Cos((x + 1) Mod no)
            ElseIf no < 110 Then
                b -= Math.Cos((x + 1) Mod no)
            ElseIf no < 120 Then
                b += Math.Sin(x + 1)
            ElseIf no < 130 Then
                b -= Math.Sin(x + 1)
            ElseIf no < 140 Then
                b += Math.Cos(x + 1)
            ElseIf no < 150 Then
                b -= Math.Cos(x + 1)
            ElseIf no < 190 Then
                b += Math.Log10(x + 1)
            ElseIf no < 200 Then
                b -= Math.Log10(x + 1)
            ElseIf no < 300 Then

            End If
            Assets(x) = b
        Next
    End Sub
End Class
End Namespace

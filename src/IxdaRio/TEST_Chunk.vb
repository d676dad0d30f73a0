Namespace IxdaRio
Public Class TEST_Chunk
    ''' <summary>
    ''' Bound 1280 gives 1281 columns, indices 0 to 1280.
    ''' </summary>
    Public Assets(1280) As Integer

    Public Sub SetUp()
        Dim r As New Random(Pregen.Seed)
        Dim I As Integer = 2
        Dim H As Integer = 0
        For x = 0 To Assets.Length - 1
            I = r.Next(50, 220)
            If x > 0 Then '* [1]
                If I < 10 Then
                ElseIf I < 60 Then
                    ' H is an Integer, so each step is rounded; at x = 1280, Log adds 7.
                    H += Math.Log(x + 1)
                ElseIf I < 70 Then
                    H -= Math.Log(x + 1)
                ElseIf I < 80 Then
                    H += Math.Sin((x + 1) Mod I)
                ElseIf I < 90 Then
                    H -= Math.Sin((x + 1) Mod I)
                ElseIf I < 100 Then
                    H += Math.Cos((x + 1) Mod I)
                ElseIf I < 110 Then
                    H -= Math.Cos((x + 1) Mod I)
                ElseIf I < 120 Then
                    H += Math.Sin(x + 1)
                ElseIf I < 130 Then
                    H -= Math.Sin(x + 1)
                ElseIf I < 140 Then
                    H += Math.Cos(x + 1)
                ElseIf I < 150 Then
                    H -= Math.Cos(x + 1)
                ElseIf I < 190 Then
                    H += Math.Log10(x + 1)
                ElseIf I < 200 Then
                    H -= Math.Log10(x + 1)
                ElseIf I < 300 Then
                End If
            End If
            Assets(x) = H
        Next
    End Sub

End Class
End Namespace
'* [1] Terrain generation code:
'Before using this gen method. I tried using the following method: http://en.wikipedia.org/wiki/Perlin_noise
'but although it did give some interesting results,
'in the end the terrain was always the same.
'Besides from that, the terrain wasn't generated scheerly but it depended on 
'the heightmap of other chunks and it was quite hard to implement a solid seed edition system.
'So i made this one, which isn't completly original, i was inspired by Perlin noise terrain gen
'I thought of this one. It's quite random, but you have always the same result with the sameseed

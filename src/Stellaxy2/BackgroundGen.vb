Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class BackgroundGen

    ''' <summary>
    ''' Returns a 1280x720 skyline built from ww + 1 columns 2 px wide each, so ww = 640 covers the
    ''' width.
    ''' </summary>
    Public Shared Function Mountains(ww As Integer, seed As Integer) As Texture2D
        'multiply the value output of this, divided by the input width/variation to alter the distance between the two points
        'steadily adjust the points to smooth the transition and use the data to run the drawing function
        Dim average As Integer
        Dim variation As Integer
        ' VB array bounds are inclusive, so Mount holds ww + 1 entries.
        Dim Mount(ww) As Integer

        Dim scale As Integer = 0

        Dim r As Integer = 0

        Dim cliff As Integer = 0

        Dim tex As String = ""

        Dim isMount As Boolean = False

        Dim drange As Integer

        Dim r2 As Integer = 0

        Dim w2 As Single = 0
        Dim w3 As Single = 0

        Dim celine As Integer = -1

        seed = seed + scale

        drange = 16

        RNG.Fixed(0, 0, seed, True)

        For i = 0 To Mount.Length - 1 Step 1

            average = RNG.Fixed(55, 100, seed)
            variation = RNG.Fixed(10, 20, seed)
            'this is the average of ALL mountains, the only modifyable amount is the extra random set if terain changes occur
            If i Mod drange = 0 Then

                If i = 0 Then Mount(i) = 200
                If i > 0 Then
                    r2 = RNG.Fixed(0, 100, seed)

                    ' 0-40 is a broad change, 41-43 leans up, 44-50 leans down, 51-70 is flat,
                    ' 71-90 is small jitter, and anything else jumps by up to twice the average.
                    Select Case r2
                        Case 0 To 40

                            Mount(i) = RNG.Fixed(Mount(i - drange) - average, Mount(i - drange) + average * 0.9, seed)

                        Case 41 To 43
                            Mount(i) = RNG.Fixed(Mount(i - drange) - (average / 2), Mount(i - drange) + average, seed)

                        Case 44 To 50
                            Mount(i) = RNG.Fixed(Mount(i - drange) - average, Mount(i - drange) + (average / 2), seed)

                        Case 51 To 70
                            If i > 0 Then Mount(i) = Mount(i - drange)

                            If r2 = 69 Then
                                celine = i
                            Else
                                celine = -1
                            End If

                        Case 71 To 90
                            If i > 0 Then Mount(i) = Mount(i - drange) + RNG.Fixed(Math.Sqrt(average) * -1, Math.Sqrt(average), seed)

                        Case Else 'tower
                            If i > 0 Then Mount(i) = Mount(i - drange) + RNG.Fixed((average * 2) * -1, (average * 2), seed)

                    End Select
                    ' Walks back from i to i - 16 along a straight line plus a sin(j / variation)
                    ' ripple of at most 1. For example, Mount(0) = 200 and Mount(16) = 232 give w3
                    ' = 2 and Mount(8) near 216.
                    For j = 0 To drange Step 1

                        w2 = Math.Sin(j / variation)
                        w3 = (Mount(i) - Mount(i - drange)) / drange
                        Mount(i - j) = (Mount(i) - (j * w3)) + w2
                    Next

                End If
            End If
        Next

        Dim m As Texture2D = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(m)

        ' This black fill matches the color later passed to Transparancy, so change both together.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)

        For i = 0 To Mount.Length - 1 Step 1
            ' A height h draws a white column from y = 720 - h downward; for example, 200 starts
            ' at y = 520.
            DrawLive.Modify(Textures.Null, New Rectangle(i * 2, 720 - Mount(i), 2, 720), New Rectangle(0, 0, 1, 1), Color.White)

        Next
        'after drawing, we cache then clear render + remove transparancy
        m = DrawLive.Retrieve
        m = DrawLive.Transparancy(m, Color.Black)

        Return m
    End Function
End Class
End Namespace

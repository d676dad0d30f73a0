' Shared geometry and colour helpers: point distance, rectangle overlap and containment tests, and
' a colour snapping routine.
Imports System
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Maths
    Public Shared Function Distance(ByVal p1 As Vector2, ByVal p2 As Vector2) As Double
        Dim dist As Double = 0
        dist = Math.Abs(Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2)))
        Return dist
    End Function
    ''' <summary>
    ''' With Vectoring True, each rectangle's X and Y are taken as its centre; otherwise they are
    ''' the top-left corner. The comparisons are strict, so rectangles that only touch do not
    ''' collide. For example, top-left boxes (0,0,10,10) and (10,0,10,10) fail because 0+10 &gt; 10
    ''' is false.
    ''' </summary>
    Public Shared Function Collision(ByVal B1 As Rectangle, ByVal B2 As Rectangle, ByVal Vectoring As Boolean) As Boolean
        If Vectoring Then
            If B1.X - B1.Width / 2 < B2.X + B2.Width / 2 And B1.X + B1.Width / 2 > B2.X - B2.Width / 2 And B1.Y - B1.Height / 2 < B2.Y + B2.Height / 2 And B1.Y + B1.Height / 2 > B2.Y - B2.Height / 2 Then
                Return True
            Else
                Return False
            End If
        Else
            If B1.X < B2.X + B2.Width And B1.X + B1.Width > B2.X And B1.Y < B2.Y + B2.Height And B1.Y + B1.Height > B2.Y Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Horizontally, B1 must lie strictly within B2's edges. Vertically, it only has to overlap B2.
    ''' </summary>
    Public Shared Function Inside(ByVal B1 As Rectangle, ByVal B2 As Rectangle) As Boolean
        If B1.X < B2.X + B2.Width And B1.X + B1.Width > B2.X And B1.X + B1.Width < B2.X + B2.Width And B1.X > B2.X And B1.Y < B2.Y + B2.Height And B1.Y + B1.Height > B2.Y Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Snaps a colour toward a saturated hue by comparing G with R and B, and only the first
    ''' matching branch applies. For example, (200,50,100) has G lowest and B below R, so it becomes
    ''' (255,50,0).
    ''' </summary>
    Public Shared Function RGBtoK(ByVal c As Color) As Color
        Dim col As Color = c
        If col.G < col.R And col.G < col.B Then
            If col.B < col.R Then
                col.B = 0
                col.R = 255
            Else
                col.R = 0
                col.B = 255
            End If
        ElseIf col.G > col.R And col.G > col.B Then
            If col.B > col.R Then
                col.B = 255
            Else
                col.R = 255
            End If
        ElseIf col.G > col.R And col.G <= col.B Then
            col.B = 255
            col.R = 0
        ElseIf col.G <= col.R And col.G > col.B Then
            col.R = 255
            col.B = 0
        ElseIf col.G = col.R And col.R = col.B Then
            col.R = 255
            col.B = 255
            col.G = 255
        ElseIf col.R > col.G And col.G = col.B And col.G > 100 Then
            col.G = 0
            col.B = 0
            col.R = 255
        ElseIf col.R = col.G And col.G < col.B Then
            col.G = 0
            col.R = 0
            col.B = 255
        End If
        ' The sum goes into an Integer because three Byte channels can total 765. Anything above
        ' 550 becomes white.
        Dim total As Integer = col.R
        total += col.G
        total += col.B
        If total > 550 Then col = Color.White
        Return col
    End Function
End Class
End Namespace

' Holds one simulated body and moves it. Logik compares the body with every other living body in
' Atoms.Bodies; it merges the pair when they are within 4 units and adds a pull toward the other
' body to its velocities. It then advances LouX/Louy, keeps them inside the GameSize walls, and
' copies them into the integer Location used for drawing.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Pluxars
    Public Location As Point
    ''' <summary>
    ''' Double-precision position that Logik updates; Location is only its rounded copy.
    ''' </summary>
    Public LouX As Double
    Public Louy As Double
    Public Size As Integer
    'For bodies
    Public VVEL As Single = 1
    Public HVEL As Single = 1
    'For bodies
    Public Colour As Color
    ''' <summary>
    ''' Must equal this body's index in Atoms.Bodies, because Logik skips the entry at that index.
    ''' </summary>
    Public qq As Integer
    Public Dead As Boolean = False
    ''' <summary>
    ''' This bit does the yummy stuff
    ''' </summary>
    Public killing As Boolean = True ' kind of lets you know the difference between frames
    Public Sub Logik()
        For I = 0 To Atoms.Bodies.Count - 1

            If qq <> I And Dead = False And Atoms.Bodies(I).Dead = False Then
                '#1 obtain size 
                Dim totsize As Double = Math.Pow(CDbl(Atoms.Bodies(I).Size), 2)
                '#2 obtain distance
                Dim xaxis As Integer = Math.Sqrt(Math.Pow(Atoms.Bodies(I).LouX - LouX, 2) + Math.Pow(Atoms.Bodies(I).Louy - Louy, 2))
                ' The distance is rounded to a whole number. Merging needs killing set and LouX
                ' above 10. The smaller body dies and the other grows by the square root of its
                ' size; on a tie this body survives. For example, Size 9 meeting Size 4 kills the
                ' other and grows to 11.
                If xaxis < 4 And killing = True And LouX > 10 Then
                    If Size < Atoms.Bodies(I).Size Then
                        Dead = True
                        Atoms.Bodies(I).Size += Math.Sqrt(Size)
                    Else
                        Atoms.Bodies(I).Dead = True
                        Size += Math.Sqrt(Atoms.Bodies(I).Size)
                    End If
                End If

                ' Bodies above 215 die, sizes 210 to 215 snap to 212, and sizes 201 to 209 snap to
                ' 200. For example, 207 becomes 200 and 213 becomes 212.
                If Size > 200 Then
                    If Size > 215 Then
                        Dead = True
                    Else
                        If Size < 210 Then
                            Size = 200
                        Else
                            Size = 212
                        End If
                    End If
                End If
                Dim yaxy As Double = Math.Abs(Atoms.Bodies(I).LouX - LouX)
                Dim xaxu As Double = Math.Abs(Atoms.Bodies(I).Louy - Louy)
                ' The pull grows with both sizes and falls with distance to the power 1.5; a
                ' distance of zero makes it infinite.
                Dim Total As Double = (6.674 * (Atoms.Bodies(I).Size * Size)) / Math.Pow(xaxis, 1.5)
                Dim newxee As Double = 0
                Dim newyee As Double = 0

                '#3 obtain ratio of distances
                If yaxy / xaxu < 1 Then
                    newxee = (Total * yaxy) / xaxu
                    newyee = Total - newxee
                ElseIf yaxy / xaxu > 1 Then
                    newyee = Total / (yaxy / xaxu)
                    newxee = Total - newyee
                End If

                ' Each axis's velocity moves toward the other body.
                If LouX > Atoms.Bodies(I).LouX Then HVEL -= newxee Else HVEL += newxee
                If Louy > Atoms.Bodies(I).Louy Then VVEL -= newyee Else VVEL += newyee
            End If
        Next
        ' The step is velocity times 10 over Size^1.5, so larger bodies move more slowly: VVEL 2
        ' at Size 4 moves 20/8 = 2.5. An infinite or NaN velocity is replaced by a step of 1 and a
        ' velocity of -1.
        If Not Double.IsInfinity(VVEL) And Not Double.IsNaN(VVEL) Then Louy += CDbl(((VVEL * 10) / Math.Pow(Size, 1.5))) Else Louy += 1 : VVEL = -1
        If Not Double.IsInfinity(HVEL) And Not Double.IsNaN(HVEL) Then LouX += CDbl(((HVEL * 10) / Math.Pow(Size, 1.5))) Else LouX += 1 : HVEL = -1

        '#5 update the moving bodies location
        If LouX < 0 Then LouX = 1 : HVEL = 1
        ' Right and bottom walls reset the body to GameSize minus 20 on that axis.
        If LouX > GameSize.X - 20 Then LouX = GameSize.X - 20 : HVEL = -2
        ' Like the left edge above, the top edge puts the body back at 1 with velocity 1, so it
        ' moves inward again.
        If Louy < 0 Then Louy = 1 : VVEL = 1
        If Louy > GameSize.Y - 20 Then Louy = GameSize.Y - 20 : VVEL = -2
        ' CInt rounds to the nearest integer, sending halves to the even neighbour.
        Location.X = CInt(LouX)
        Location.Y = CInt(Louy)
    End Sub
End Class
End Namespace

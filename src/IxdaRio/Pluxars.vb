' Moves one body under the pulls of the other live bodies in the shared Atoms.Bodies array. Logik
' merges bodies on close contact, keeps Size in range and adds each pull to HVEL and VVEL. After
' the loop the velocities move LouX and Louy, and the body bounces off walls at 0 and 1280 across
' and 0 and 700 down. Location holds the rounded position.
Imports IxdaRio
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Pluxars
    Public Location As Point
    Public LouX As Double
    Public Louy As Double
    Public Size As Integer
    Public VVEL As Single = 1.0
    Public HVEL As Single = 1.0
    Public Colour As Color
    Public qq As Integer
    Public Dead As Boolean = False
    Public killing As Boolean = True
    Public Sub Logik()
        For I As Integer = 0 To Atoms.Bodies.Length - 1
            If qq <> I And Dead = False And Atoms.Bodies(I).Dead = False Then
                Dim GravityCal As Double = (Atoms.Bodies(I).Size ^ 2)
                Dim SearchDist As Integer = Math.Sqrt(((Atoms.Bodies(I).LouX - LouX) ^ 2) + (Atoms.Bodies(I).Louy - Louy) ^ 2)
                ' Contact means a centre distance under a third of this body's Size, and nothing
                ' merges while LouX is 10 or less. The smaller body dies and the survivor grows by
                ' the square root of its size, so Size 9 meeting Size 16 dies and the other
                ' becomes 19. On a tie the other body dies.
                If SearchDist < Size / 3 And killing = True Then
                    If LouX > 10 Then
                        If Size < Atoms.Bodies(I).Size Then
                            Me.Dead = True
                            Atoms.Bodies(I).Size += Math.Sqrt(Me.Size)
                        Else
                            Atoms.Bodies(I).Dead = True
                            Size += Math.Sqrt(Atoms.Bodies(I).Size)
                        End If
                    End If
                End If
                ' Sizes 201 to 209 drop to 200, 210 to 215 become 212, and anything above 215
                ' kills the body.
                If Size > 200 Then
                    If Size > 215 Then
                        Me.Dead = True
                    ElseIf Size < 210 Then
                        Size = 200
                    Else
                        Size = 212
                    End If
                End If
                Dim deltaX As Double = Math.Abs(Atoms.Bodies(I).LouX - LouX)
                Dim deltaY As Double = Math.Abs(Atoms.Bodies(I).Louy - Louy)
                Dim gravity As Double = (6.674 * ((Atoms.Bodies(I).Size * Me.Size))) / (SearchDist ^ 1.5)
                Dim accelx As Double = 0, accely As Double = 0
                ' The pull is split by the ratio of the gaps. With deltaX 3 and deltaY 4, x gets
                ' 0.75 of gravity and y gets the other 0.25. A zero deltaY gives an infinite ratio
                ' and puts all of it on x.
                If deltaX / deltaY < 1 Then
                    accelx = gravity * (deltaX / deltaY)
                    accely = gravity - accelx
                ElseIf deltaX / deltaY > 1 Then
                    accely = (gravity / (deltaX / deltaY))
                    accelx = gravity - accely
                End If
                If LouX > Atoms.Bodies(I).LouX Then
                    HVEL -= accelx
                Else
                    HVEL += accelx
                End If
                If Louy > Atoms.Bodies(I).Louy Then
                    VVEL -= accely
                Else
                    VVEL += accely
                End If
            End If
        Next
        ' A finite velocity moves the body by VVEL*10/Size^1.5, so Size 4 with VVEL 1 moves 1.25
        ' per step. An infinite or NaN velocity, which a rounded SearchDist of zero can produce,
        ' is set to -1 after a one-unit step.
        If Double.IsInfinity(VVEL) = False And Double.IsNaN(VVEL) = False Then
            Louy += ((VVEL * 10) / Size ^ 1.5)
        Else
            Louy += 1
            VVEL = -1
        End If
        If Double.IsInfinity(HVEL) = False And Double.IsNaN(HVEL) = False Then
            LouX += ((HVEL * 10) / Size ^ 1.5)
        Else
            LouX += 1
            HVEL = -1
        End If
        If LouX < 0 Then
            LouX = 1
            HVEL = 1
        End If
        If LouX > 1280 Then
            LouX = 1279
            HVEL = -2
        End If
        If Louy < 0 Then
            Louy = 1
            VVEL = 1
        End If
        If Louy > 700 Then
            Louy = 699
            VVEL = -2
        End If
        Location.X = LouX
        Location.Y = Louy
    End Sub
End Class
End Namespace

' Fills the shared GA table with 1001 generated galaxies, then overwrites the first two entries
' with fixed values. Each galaxy gets its type, a position, a name, four colours, a rotation and a
' random AlConfig from successive RNG.Fixed draws. Init must run before any code that reads GA.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Galaxies
    Public Shared GA(1000) As Galaxy
    Public Shared Sub Init()
        Dim o As Integer
        ' Runs once with PCInfo.Seed before the loop, ahead of every two-argument draw below.
        RNG.Fixed(10, 70, PCInfo.Seed, True) 'is equavelent to rnd()

        'fill the database
        For o = 0 To GA.Length - 1
            GA(o) = New Galaxy
            GA(o).Seed = o 'galaxy seed allocator
            ' A draw of 3 adds 30, and since 30 is under 50 a further Fixed(0,3) draw is added.
            GA(o).Type += RNG.Fixed(1, 8) * 10
            If GA(o).Type < 50 Then GA(o).Type += RNG.Fixed(0, 3)
            'find posistion
            Dim r As Integer = o * 40 + 40
            GA(o).Pos.X = RNG.Fixed(-r, r)
            r = r - Math.Abs(GA(o).Pos.X)
            GA(o).Pos.Y = r * (RNG.Fixed(-1, 1))
            If GA(o).Pos.Y = 0 Then GA(o).Pos.Y = r
            GA(o).Name = NameP.CreateGA(o) 'name form lang file
            'anoy colours
            Dim i As Integer
            For i = 0 To 3
                GA(o).colours(i) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
            Next
            GA(o).rotate = RNG.Fixed(0, 1000) / 10
            'find alength of army indexes
            For i = 0 To GA(o).AlConfig.Length - 1
                If RNG.Fixed(0, 100) > 50 Then
                    GA(o).AlConfig(i) = False
                Else
                    GA(o).AlConfig(i) = True
                End If

            Next
            ' These indexes override the random draws, so they hold for every galaxy.
            GA(o).AlConfig(0) = False
            GA(o).AlConfig(1) = True
            GA(o).AlConfig(6) = False
            GA(o).AlConfig(11) = False
            GA(o).AlConfig(12) = False
            GA(o).AlConfig(13) = False

        Next

        ' Runs after the loop, so these values replace the generated ones. GA(1) keeps its
        ' generated position and colours.
        GA(0).Name = "Milky Way"
        GA(0).Pos = New Vector2(-15, -15)
        GA(0).Type = 13
        GA(0).colours(0) = New Color(235, 179, 144)
        GA(0).colours(1) = New Color(91, 108, 134)
        GA(0).colours(2) = New Color(188, 103, 110)
        GA(0).colours(3) = New Color(42, 45, 60)
        GA(1).Name = "Andromeda"
        GA(1).Type = 13
    End Sub
End Class
End Namespace

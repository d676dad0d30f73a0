' Builds 50×200 plant sprites from random walks and stamped rectangles. Each public function fills
' a fresh texture with a blue key color, then moves a drawing point up from the bottom centre,
' stamping trunk, branch, leaf, petal, arm or cap rectangles through DrawLive.Modify, and returns
' the result of DrawLive.Transparancy keyed on that blue. All of them follow one order: settle the
' seed, read size parameters through RNG.Fixed with it, call DrawLive.Send with the texture, make
' every Modify call, then DrawLive.Retrieve. Drawing calls therefore belong between Send and
' Retrieve. The shared Wood, leaf, pedals and Corl colors are read at draw time by every
' generator.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Namespace Stellaxy2
Public Class PlantGen
    Public Shared Sed As Integer = RNG.Free(-100000000, 100000000)

    ''' <summary>
    ''' Shared and writable, so assigning a new color changes the tint of every sprite generated
    ''' after the assignment.
    ''' </summary>
    Public Shared Wood As Color = Color.Brown
    ''' <summary>
    ''' Most generators declare a local also named leaf, which hides this field inside them; that is
    ''' why their draw calls reach the green as PlantGen.leaf.
    ''' </summary>
    Public Shared leaf As Color = Color.Green
    ''' <summary>
    ''' Petal tint, read only by Flower and FlowerPatch.
    ''' </summary>
    Public Shared pedals As Color = Color.Red

    ''' <summary>
    ''' Tint read only by Coral and CoralBlotch.
    ''' </summary>
    Public Shared Corl As Color = Color.Orange

    ''' <summary>
    ''' Draws a trunk from the bottom centre, then several branches that all start at the trunk's
    ''' top, with leaves scattered along them. It has no As clause, so it returns Object holding the
    ''' texture, as does every generator here.
    ''' </summary>
    Public Shared Function Tree(Optional seed As Integer = 0)
        ' A seed of 0 means "pick one": it is replaced by a RNG.Free draw, so 0 never reaches
        ' RNG.Fixed as the seed. Pass a non-zero value to fix the parameters below.
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        ' Comes before the parameter reads. Only those RNG.Fixed calls take the seed; the loop
        ' counts and step choices further down come from RNG.Free, which is never given it.
        RNG.Fixed(0, 0, seed, True)

        ' The texture is 50 columns by 200 rows, so rows run 0..199 and the start point (25, 200)
        ' sits one row below the bottom edge.
        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        ' Leaf rectangle size. X is its width before the left/right sign is applied; Y is its
        ' height and also the reach of its vertical jitter.
        Dim leaf As New Point(RNG.Fixed(1, 4, seed), RNG.Fixed(1, 4, seed))
        ' Width of the trunk row only; branch pixels are drawn 1×1.
        Dim Branchwidth As Integer = RNG.Fixed(1, 4, seed)

        ' Leaf threshold: a leaf is stamped when RNG.Free(0, 100) exceeds it, so higher values
        ' leave fewer of those draws above the bar.
        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        ' Fills the whole texture with the key color from a 1×1 source before anything else.
        ' Transparancy at the end is given the same Background, so this fill and that argument
        ' must stay equal.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        ' Holds the trunk's top end. It is set once, after the T = 0 pass, and read as the
        ' starting point of every later branch.
        Dim part As New Point
        ' T = 0 draws the trunk and each T > 0 draws one branch. The pass count comes from
        ' RNG.Free, not from the seed.
        For T = 0 To RNG.Free(2, 10)

            Dim Lastpart As Point
            If T = 0 Then
                ' Width / 2 is the Double 25.0, converted to the Integer 25 for the Point. Y = 200
                ' lies one past the last row, so a first step upward brings the point onto row
                ' 199.
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                Lastpart = New Point(part.X, part.Y)
            End If

            ' Random walk: each step moves the point by at most one pixel, then stamps it. Of the
            ' case values 0..100, 11 go left, 80 go up and 10 go right, so branches mostly climb
            ' with slight drift.
            For I = 0 To RNG.Free(6, 50)
                Dim dir As Integer
                Select Case RNG.Free(0, 100)
                    Case 0 To 10
                        If Lastpart.X > 0 Then Lastpart.X -= 1
                    Case 11 To 90
                        If Lastpart.Y > 0 Then Lastpart.Y -= 1


                    Case 91 To 100
                        ' Y and the left edge stop at 0, but this test lets X reach texture.Width,
                        ' 50.
                        If Lastpart.X < texture.Width Then Lastpart.X += 1
                End Select

                ' The trunk row is Branchwidth pixels wide, starting at the point and extending
                ' right. A trunk 3 wide at X = 25 therefore covers 25..27.
                If T = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, Branchwidth, 1), New Rectangle(422, 424, 7, 7), Wood)
                If T > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)

                dir = -1

                ' Draws above 25 give -1 and the rest give 1; this line always replaces the -1 set
                ' just above.
                If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                ' And does not short-circuit, so this RNG.Free draw also happens on the trunk
                ' pass, where T > 0 then blocks the leaf. The leaf's width is leaf.X * dir,
                ' negative when dir is -1. Its top edge is the branch row shifted by up to leaf.Y
                ' either way: leaf (3, 2) at row 150 puts the top between 148 and 152.
                If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(446, 
                                                                                                            424, 
                                                                                                            7, 
                                                                                                            7),
                                                                                              PlantGen.leaf)
            Next
            ' Only the trunk pass stores its end point. Branches never update part, so every
            ' branch fans out from the same trunk tip.
            If T = 0 Then part = Lastpart
        Next

        ' VB names are case-insensitive, so Texture is the local texture variable. Here it takes
        ' whatever Retrieve returns, and that value is then passed through Transparancy with the
        ' same Background.
        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Uses the same walk as Tree with larger parameters: leaf width and height from 3..8 instead
    ''' of 1..4 and a trunk row 2..6 wide.
    ''' </summary>
    Public Shared Function ThiccTree(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue


        Dim leaf As New Point(RNG.Fixed(3, 8, seed), RNG.Fixed(3, 8, seed))
        Dim Branchwidth As Integer = RNG.Fixed(2, 6, seed)

        ' Drawn from 0..50 instead of 0..100, which lowers the bar for the RNG.Free(0, 100) leaf
        ' test below.
        Dim BranchDiffChange As Integer = RNG.Fixed(0, 50, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(2, 10)

            Dim Lastpart As Point
            If T = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                Lastpart = New Point(part.X, part.Y)
            End If

            For I = 0 To RNG.Free(6, 50)
                Dim dir As Integer
                Select Case RNG.Free(0, 100)
                    Case 0 To 10
                        If Lastpart.X > 0 Then Lastpart.X -= 1
                    Case 11 To 90
                        If Lastpart.Y > 0 Then Lastpart.Y -= 1


                    Case 91 To 100
                        If Lastpart.X < texture.Width Then Lastpart.X += 1
                End Select

                If T = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, Branchwidth, 1), New Rectangle(422, 424, 7, 7), Wood)
                If T > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)

                dir = -1

                If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(446,
                                                                                                            424,
                                                                                                            7,
                                                                                                            7),
                                                                                              PlantGen.leaf)
            Next
            If T = 0 Then part = Lastpart
        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function
    'BUSH'''
    '-----------------//
    'BUSH''
    Public Shared Function Bush(Optional seed As Integer = 0)
        ' Draws a spreading shrub. The trunk pass does no walk and stamps only one
        ' Branchwidth-wide base row. Every later pass is a short wandering stem that starts from
        ' that base.
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As New Point(RNG.Fixed(1, 4, seed), RNG.Fixed(1, 4, seed))
        ' In this function Branchwidth sizes only the base row drawn on the T = 0 pass.
        Dim Branchwidth As Integer = RNG.Fixed(2, 5, seed)

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(2, 10)

            Dim Lastpart As Point
            If T = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                ' Every stem restarts at the saved base point (25, 200), not at the end of the
                ' previous stem.
                Lastpart = New Point(part.X, part.Y)
                ' Walks are shorter than in Tree (bound 6..20) and use a wide step split. Of case
                ' values 0..100, 31 go left, 40 go up and 30 go right, so stems move sideways
                ' about as often as they climb.
                For I = 0 To RNG.Free(6, 20)
                    Dim dir As Integer
                    Select Case RNG.Free(0, 100)
                        Case 0 To 30
                            If Lastpart.X > 0 Then Lastpart.X -= 1
                        Case 31 To 70
                            If Lastpart.Y > 0 Then Lastpart.Y -= 1


                        Case 71 To 100
                            If Lastpart.X < texture.Width Then Lastpart.X += 1
                    End Select

                    If T > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)

                    dir = -1

                    If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                    If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(446,
                                                                                                            424,
                                                                                                            7,
                                                                                                            7),
                                                                                              PlantGen.leaf)
                Next
            End If
            ' Drawn after the branch step, so the trunk row sits on the bottom row, just above the
            ' start point, and part keeps that point for the branches.
            If T = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y - 1, Branchwidth, 1), New Rectangle(422, 424, 7, 7), Wood)
            If T = 0 Then part = Lastpart

        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Same layout as Bush with more and longer stems: 6..20 passes instead of 2..10, walks bounded
    ''' by 12..35, leaves 3..8 in each dimension, and the 0..50 leaf threshold.
    ''' </summary>
    Public Shared Function ThiccBush(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue


        Dim leaf As New Point(RNG.Fixed(3, 8, seed), RNG.Fixed(3, 8, seed))
        Dim Branchwidth As Integer = RNG.Fixed(2, 6, seed)

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 50, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(6, 20)

            Dim Lastpart As Point
            If T = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                Lastpart = New Point(part.X, part.Y)

                For I = 0 To RNG.Free(12, 35)
                    Dim dir As Integer
                    Select Case RNG.Free(0, 100)
                        Case 0 To 30
                            If Lastpart.X > 0 Then Lastpart.X -= 1
                        Case 31 To 70
                            If Lastpart.Y > 0 Then Lastpart.Y -= 1


                        Case 71 To 100
                            If Lastpart.X < texture.Width Then Lastpart.X += 1
                    End Select

                    If T > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)

                    dir = -1

                    If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                    If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(446,
                                                                                                            424,
                                                                                                            7,
                                                                                                            7),
                                                                                              PlantGen.leaf)
                Next

            End If
            ' The trunk pass leaves Lastpart at (25, 200), so this base row lands on row 199, the
            ' bottom row.
            If T = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y - 1, Branchwidth, 1), New Rectangle(422, 424, 7, 7), Wood)

            If T = 0 Then part = Lastpart

        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Draws a one-pixel stem in the leaf green. Short branches grow from its tip, and each branch
    ''' ends in a square block tinted with pedals.
    ''' </summary>
    Public Shared Function Flower(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        ' Leaves here are always 1 row tall and 1..4 wide, and the stem and branches are 1 pixel
        ' wide.
        Dim leaf As New Point(RNG.Fixed(1, 4, seed), 1)
        Dim Branchwidth As Integer = 1

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        ' Side of the square petal block; one value serves every head of the flower.
        Dim PedalSize As Integer = RNG.Fixed(1, 7, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(2, 10)

            Dim Lastpart As Point
            If T = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                Lastpart = New Point(part.X, part.Y)
            End If

            ' Walks of 6..12 steps keep the stem and branches short.
            For I = 0 To RNG.Free(6, 12)
                Dim dir As Integer
                Select Case RNG.Free(0, 100)
                    Case 0 To 10
                        If Lastpart.X > 0 Then Lastpart.X -= 1
                    Case 11 To 90
                        If Lastpart.Y > 0 Then Lastpart.Y -= 1


                    Case 91 To 100
                        If Lastpart.X < texture.Width Then Lastpart.X += 1
                End Select

                ' Stem and branch pixels use the plain Textures.Null source tinted green, where
                ' the trees use the (422, 424) region of Textures.SS.
                If T = 0 Then DrawLive.Modify(Textures.Null, New Rectangle(Lastpart.X, Lastpart.Y, Branchwidth, 1), New Rectangle(0, 0, 1, 1), PlantGen.leaf)
                If T > 0 Then DrawLive.Modify(Textures.Null, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(0, 0, 1, 1), PlantGen.leaf)

                dir = -1

                If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                ' Leaves take source region (430, 424), where the trees and bushes use (446, 424).
                If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(430,
                                                                                                            424,
                                                                                                            7,
                                                                                                            7),
                                                                                              PlantGen.leaf)
            Next
            If T > 0 Then
                For I = 3 To 10
                    DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, PedalSize, PedalSize), New Rectangle(438, 424, 7, 7), pedals)
                Next
            End If
            If T = 0 Then part = Lastpart
        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Same as Flower except the walk, which takes up to 28 steps with Bush's 31/40/30
    ''' left/up/right split. Stems and heads therefore spread sideways across the texture.
    ''' </summary>
    Public Shared Function FlowerPatch(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As New Point(RNG.Fixed(1, 4, seed), 1)
        Dim Branchwidth As Integer = 1

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        Dim PedalSize As Integer = RNG.Fixed(1, 7, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(2, 10)

            Dim Lastpart As Point
            If T = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If T > 0 Then
                Lastpart = New Point(part.X, part.Y)
            End If

            For I = 0 To RNG.Free(6, 28)
                Dim dir As Integer
                Select Case RNG.Free(0, 100)
                    Case 0 To 30
                        If Lastpart.X > 0 Then Lastpart.X -= 1
                    Case 31 To 70
                        If Lastpart.Y > 0 Then Lastpart.Y -= 1


                    Case 71 To 100
                        If Lastpart.X < texture.Width Then Lastpart.X += 1
                End Select

                If T = 0 Then DrawLive.Modify(Textures.Null, New Rectangle(Lastpart.X, Lastpart.Y, Branchwidth, 1), New Rectangle(0, 0, 1, 1), PlantGen.leaf)
                If T > 0 Then DrawLive.Modify(Textures.Null, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(0, 0, 1, 1), PlantGen.leaf)

                dir = -1

                If RNG.Free(0, 50) > 25 Then dir = -1 Else dir = 1
                If RNG.Free(0, 100) > BranchDiffChange And T > 0 Then DrawLive.Modify(Textures.SS,
                                                                                          New Rectangle(Lastpart.X,
                                                                                                        Lastpart.Y - RNG.Free(-1 * leaf.Y, leaf.Y),
                                                                                                        leaf.X * dir,
                                                                                                        leaf.Y),
                                                                                              New Rectangle(430,
                                                                                                            424,
                                                                                                            7,
                                                                                                            7),
                                                                                              PlantGen.leaf)
            Next
            If T > 0 Then
                For I = 3 To 10
                    DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, PedalSize, PedalSize), New Rectangle(438, 424, 7, 7), pedals)
                Next
            End If
            If T = 0 Then part = Lastpart
        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function
    '-----------------//


    Public Shared Function Cactus(Optional seed As Integer = 0)
        ' Draws a column of leaf-sized squares climbing from the bottom centre. RNG.Free(0, 10) +
        ' 1 arms then each run sideways from the column before turning upward.
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        ' Here leaf is an Integer: the side of every square block, which sets the thickness of the
        ' stem and the arms.
        Dim leaf As Integer = RNG.Fixed(4, 8, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        ' The first loop pass moves up before drawing, so the stem's lowest square starts on row
        ' 199.
        Dim part As New Point(texture.Width / 2, texture.Height)

        ' The stem length is seeded and the loop runs stemLen + 1 times. stemLen 40, for example,
        ' leaves part.Y at 200 - 41 = 159.
        Dim stemLen As Integer = RNG.Fixed(30, 60, seed)
        For I = 0 To stemLen
            part.Y -= 1

            DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y, leaf, leaf), New Rectangle(422, 424, 7, 7), PlantGen.leaf)

        Next

        For Q = 0 To RNG.Free(0, 10)
            ' The arm's root row lies between Height - stemLen and Height - leaf, inside the
            ' stem's span. stemLen 40 and leaf 5 give rows 160..195. X resets to the centre column
            ' for every arm.
            part.Y = RNG.Free(texture.Height - stemLen, texture.Height - leaf)
            part.X = texture.Width / 2
            ' A result of 0 becomes -1, sending the arm left; a result of 1 stays 1 and sends it
            ' right.
            Dim ARMDIR As Integer = RNG.Free(0, 1)
            If ARMDIR = 0 Then ARMDIR = ARMDIR - 1

            ' The run takes at least leaf + 2 one-pixel steps, which moves the arm's square off
            ' the stem column before it turns. With leaf 5 going left, the arm ends at X ≤ 18, so
            ' its square reaches X 22 at most, clear of the stem at 25.
            For I = 0 To RNG.Free(leaf + 1, 12)
                part.X += ARMDIR
                DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y, leaf, leaf), New Rectangle(430, 424, 7, 7), PlantGen.leaf)

            Next
            ' The upright part of the arm rises RNG.Free(10, 20) + 1 rows from where the sideways
            ' run ended, using the stem's source region.
            For I = 0 To RNG.Free(10, 20)
                part.Y -= 1
                DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y, leaf, leaf), New Rectangle(422, 424, 7, 7), PlantGen.leaf)


            Next

        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function
    ''' <summary>
    ''' Draws RNG.Free(0, 15) + 1 straight spokes that fan out from the bottom centre, each a chain
    ''' of leaf-sized squares tinted with Corl.
    ''' </summary>
    Public Shared Function Coral(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As Integer = RNG.Fixed(3, 8, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point(texture.Width / 2, texture.Height)

        Dim stemLen As Integer = RNG.Fixed(30, 60, seed)

        For I = 0 To RNG.Free(0, 15)
            part = New Point(texture.Width / 2, texture.Height)

            ' Each spoke gets its own step, with X drawn between -2 and 2 and Y between -2 and 0,
            ' so spokes rise or run level. When both come out 0, every square of that spoke lands
            ' on (25, 200).
            Dim dir As New Point(RNG.Free(-2, 2), RNG.Free(-2, 0))
            ' The step count is drawn anew for each spoke. A bound of 9 gives 10 steps, so dir (2,
            ' -2) ends at (45, 180).
            For j = 0 To RNG.Free(0, 15)
                part.X += dir.X
                part.Y += dir.Y

                DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y, leaf, leaf), New Rectangle(446, 424, 7, 7), Corl)
            Next
        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function
    ''' <summary>
    ''' Same spokes as Coral, plus blotches. After each spoke square, when RNG.Free(0, 100) exceeds
    ''' 50, a second square from source (438, 424) lands offset by up to leaf pixels in each axis.
    ''' </summary>
    Public Shared Function CoralBlotch(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As Integer = RNG.Fixed(3, 8, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point(texture.Width / 2, texture.Height)

        Dim stemLen As Integer = RNG.Fixed(30, 60, seed)

        For I = 0 To RNG.Free(0, 15)
            part = New Point(texture.Width / 2, texture.Height)

            Dim dir As New Point(RNG.Free(-2, 2), RNG.Free(-2, 0))
            For j = 0 To RNG.Free(0, 15)
                part.X += dir.X
                part.Y += dir.Y

                DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y, leaf, leaf), New Rectangle(446, 424, 7, 7), Corl)
                If RNG.Free(0, 100) > 50 Then DrawLive.Modify(Textures.SS, New Rectangle(part.X + RNG.Free(0 - leaf, leaf), part.Y + RNG.Free(0 - leaf, leaf), leaf, leaf), New Rectangle(438, 424, 7, 7), Corl)


            Next
        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Draws a white one-pixel stem climbing from (25, 200), then three stacked cap rectangles in
    ''' one random color, centred on the stem column.
    ''' </summary>
    Public Shared Function Shroom(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As New Point(RNG.Fixed(1, 4, seed), RNG.Fixed(1, 4, seed))
        Dim Branchwidth As Integer = RNG.Fixed(1, 4, seed)

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part, Lastpart As New Point

        ' A bound n gives n + 1 stem pixels. With n = 8, rows 200 down to 192 are drawn and
        ' Lastpart.Y is left at 191.
        For I = 0 To RNG.Free(5, 13)

            If I = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If I = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Microsoft.Xna.Framework.Color.White)
            If I > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Microsoft.Xna.Framework.Color.White)

            ' part keeps the base (25, 200); only its X is used below, to centre the cap.
            If I = 0 Then part = Lastpart
            Lastpart.Y -= 1


        Next

        ' One cap color per mushroom, from RNG.ColorXNA, which is not given the seed.
        Dim ShroomCapColors As Color = RNG.ColorXNA()

        ' With part.X = 25 and Lastpart.Y = 191, the first block is 7 wide over X 22..28 on rows
        ' 190..191. The next is 5 wide over 23..27 on rows 189..190, and the last is 3 wide over
        ' 24..26 on rows 188..189. Each height-2 block overlaps the one below it by a row.
        DrawLive.Modify(Textures.SS, New Rectangle(part.X - 3, Lastpart.Y - 1, 7, 2), New Rectangle(422, 424, 7, 7), ShroomCapColors)
        DrawLive.Modify(Textures.SS, New Rectangle(part.X - 2, Lastpart.Y - 2, 5, 2), New Rectangle(422, 424, 7, 7), ShroomCapColors)
        DrawLive.Modify(Textures.SS, New Rectangle(part.X - 1, Lastpart.Y - 3, 3, 2), New Rectangle(422, 424, 7, 7), ShroomCapColors)



        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

    ''' <summary>
    ''' Draws a single straight blade: a one-pixel column in the leaf green, climbing from (25,
    ''' 200), RNG.Free(5, 13) + 1 pixels tall.
    ''' </summary>
    Public Shared Function Grass(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As New Point(RNG.Fixed(1, 4, seed), RNG.Fixed(1, 4, seed))
        Dim Branchwidth As Integer = RNG.Fixed(1, 4, seed)

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)


        Dim part, Lastpart As New Point
        For I = 0 To RNG.Free(5, 13)

            If I = 0 Then
                Lastpart = New Point(texture.Width / 2, texture.Height)
            End If

            If I = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), PlantGen.leaf)
            If I > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), PlantGen.leaf)

            If I = 0 Then part = Lastpart
            ' Moving up after drawing means the first pixel sits on row 200 and each later one a
            ' row higher.
            Lastpart.Y -= 1

        Next

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function
    ''' <summary>
    ''' Each pass of this loop draws one row higher, so the stem climbs from a Branchwidth-wide base
    ''' row at Y = 199. The cap rows go on the two rows just above the stem's top.
    ''' </summary>
    Public Shared Function bigShroom(Optional seed As Integer = 0)
        If seed = 0 Then seed = RNG.Free(-100000000, 100000000)
        RNG.Fixed(0, 0, seed, True)

        Dim texture As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)
        Dim Background As Color = Color.Blue

        Dim leaf As New Point(RNG.Fixed(1, 4, seed), RNG.Fixed(1, 4, seed))
        Dim Branchwidth As Integer = RNG.Fixed(1, 4, seed)

        Dim BranchDiffChange As Integer = RNG.Fixed(0, 100, seed)

        'PARAMS::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::'

        DrawLive.Send(texture)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, texture.Width, texture.Height), New Rectangle(0, 0, 1, 1), Background)

        Dim part As New Point
        For T = 0 To RNG.Free(2, 6)

            Dim Lastpart As Point
            If T = 0 Then
                ' Starts on row 199 (Height - 1), where the other generators start at 200, so the
                ' base row is on the texture from the first pass.
                Lastpart = New Point(texture.Width / 2, texture.Height - 1)
            End If

            If T > 0 Then
                ' part is reassigned on every pass, so a bound of 4 draws rows 199 down to 195 and
                ' leaves part.Y at 195.
                Lastpart = New Point(part.X, part.Y - 1)

            End If

            ' The base row extends right from the centre column, so Branchwidth 3 covers X 25..27.
            If T = 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, Branchwidth, 1), New Rectangle(422, 424, 7, 7), Wood)
            If T > 0 Then DrawLive.Modify(Textures.SS, New Rectangle(Lastpart.X, Lastpart.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)

            part = Lastpart

        Next

        ' The cap rows start at or right of part.X. Their Double positions and widths are narrowed
        ' to Integer with banker's rounding. With Branchwidth 3 and part.X 25, the two upper
        ' pieces start at 25.75 → 26 (width 1.5 → 2) and 26.5 → 26 (width 0.75 → 1).
        Dim ShroomCapColors As Color = RNG.ColorXNA()

        'Tshirt
        DrawLive.Modify(Textures.SS, New Rectangle(part.X, part.Y - 1, Branchwidth, 1), New Rectangle(422, 424, 7, 7), ShroomCapColors)
        'Left Tarm
        DrawLive.Modify(Textures.SS, New Rectangle(part.X + (Branchwidth / 4), part.Y - 2, Branchwidth / 2, 1), New Rectangle(422, 424, 7, 7), ShroomCapColors)
        'Right Tarm
        DrawLive.Modify(Textures.SS, New Rectangle(part.X + (Branchwidth / 2), part.Y - 2, Branchwidth / 4, 1), New Rectangle(422, 424, 7, 7), ShroomCapColors)

        Texture = DrawLive.Retrieve()
        Texture = DrawLive.Transparancy(Texture, Background)
        Return Texture
    End Function

End Class
End Namespace

' Procedurally draws plant and coral sprites into 50-by-200 textures from an integer seed, with
' one shared generator per shape. Each generator follows the same sequence: resolve the seed,
' prime RNG.Fixed with it, and draw the shape parameters. It then hands a fresh texture to
' DrawLive.Send, floods it with a blue key colour, and stamps 7-by-7 cells of Textures.SS or flat
' pixels with DrawLive.Modify. Finally it takes the result from DrawLive.Retrieve and passes it
' with the key colour to DrawLive.Transparancy. The tree, bush and flower generators grow by
' random walks in which pass 0 fixes a point that every later pass restarts from.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class PlantGen

    ''' <summary>
    ''' Drawn once from RNG.Free when the class is first initialised, over the same range the
    ''' generators use when no seed is given.
    ''' </summary>
    Public Shared Sed As Integer = RNG.Free(-100000000, 100000000)

    ''' <summary>
    ''' Tints passed to DrawLive.Modify; they are shared and writable, so changing one alters every
    ''' plant generated afterwards.
    ''' </summary>
    Public Shared Wood As Color = Color.Brown
    ''' <summary>
    ''' Tints tree and bush leaves, flower stems and leaves, and the whole cactus.
    ''' </summary>
    Public Shared leaf As Color = Color.Green
    ''' <summary>
    ''' Tints the square heads drawn by Flower and FlowerPatch.
    ''' </summary>
    Public Shared pedals As Color = Color.Red
    ''' <summary>
    ''' Tints both coral generators.
    ''' </summary>
    Public Shared Corl As Color = Color.Orange


    ''' <summary>
    ''' Builds a tree: pass 0 walks a wood trunk upward from the bottom centre, then each later pass
    ''' walks a thin branch from the trunk's end and scatters leaf stamps along it. There is no As
    ''' clause, so the texture is returned typed as Object.
    ''' </summary>
    Public Shared Function Tree(Optional seed As Integer = Nothing)
        ' Integer cannot be null, so an omitted seed arrives as 0; an explicit seed of 0 is
        ' therefore also replaced by a random one and cannot reproduce a plant.
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        ' The result is discarded, so this call is made only for its effect before the draws
        ' below. All later draws pass the same seed and can differ only through RNG state, so
        ' adding, removing or reordering draws may change the plant a given seed yields.
        RNG.Fixed(0, 0, seed, True)

        ' Requires Globals.Graphics.GraphicsDevice to exist already; rows run 0 to 199 and columns
        ' 0 to 49.
        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        ' Background key: the whole texture is filled with it, and the same colour is passed to
        ' Transparancy at the end.
        Dim KeyC As Color = Color.Blue

        ' Leaf stamp size, with X as the width and Y as the height, each 1 to 4; Y also bounds how
        ' far a stamp is shifted vertically from the branch point.
        Dim TrunkBranch As Point = New Point(RNG.Fixed(1, 4, seed, False), RNG.Fixed(1, 4, seed, False))

        ' Width of each trunk row drawn on pass 0; later passes draw 1 pixel wide.
        Dim TrunkThic As Integer = RNG.Fixed(1, 4, seed, False)

        ' Leaf threshold: a leaf is stamped only when a 0 to 100 draw exceeds it, so a higher
        ' value means sparser foliage. For example, 80 lets only draws 81 to 100 through, and 100
        ' allows none.
        Dim TrunkdensityP = RNG.Fixed(0, 100, seed, False)

        ' DrawLive keeps this texture as its target between calls, because the Modify calls below
        ' name no target; no other DrawLive work can be interleaved before Retrieve.
        DrawLive.Send(MTex)

        ' Stretches a 1-by-1 source of Textures.Null over the full 50-by-200 area tinted KeyC, so
        ' every pixel not drawn later keeps the key colour.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        ' Set only at the end of pass 0; every later pass restarts here, so all branches share one
        ' origin at the trunk top.
        Dim PrePoint As Point

        ' VB's For includes both bounds, so a draw of 4 gives passes 0 to 4: the trunk plus 4
        ' branches.
        For i = 0 To RNG.Fixed(2, 10, seed, False)

            Dim poopy As Point

            If i = 0 Then
                ' Starts at x 25, y 200, one row below the last texture row; the walk moves before
                ' drawing, so a first upward step lands on row 199.
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                poopy = New Point(PrePoint.X, PrePoint.Y)
            End If


            'Trunk

            For y = 0 To RNG.Fixed(6, 50, seed, False)

                ' Chooses the step: 0 to 10 moves left, 11 to 90 moves up, 91 to 100 moves right,
                ' so growth is mostly upward with slight drift.
                Dim dir = RNG.Fixed(0, 100, seed, False)
                Select Case dir
                    Case 0 To 10
                        ' The guards keep X and Y at 0 or more, but X can reach 50, one past the
                        ' last column, and a sideways first step leaves Y at 200.
                        If poopy.X > 0 Then
                            poopy.X -= 1
                        End If
                    Case 11 To 90
                        If poopy.Y > 0 Then
                            poopy.Y -= 1
                        End If
                    Case 91 To 100
                        If poopy.X < MTex.Width Then
                            poopy.X += 1
                        End If
                End Select

                ' Pass 0 draws TrunkThic-wide, 1-tall wood rows; branches draw single pixels, both
                ' from the Textures.SS cell at (422, 424).
                If i = 0 Then
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, TrunkThic, 1), New Rectangle(422, 424, 7, 7), Wood)
                End If
                If i > 0 Then
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)
                End If

                Dim lright As Integer = -1

                ' The initial -1 is always overwritten here: a 0 to 50 draw above 25 gives -1,
                ' otherwise 1, and this sign is applied to the leaf width.
                If RNG.Fixed(0, 50, seed, False) > 25 Then
                    lright = -1
                Else
                    lright = 1
                End If

                ' And evaluates both operands, so the density draw is made on pass 0 too even
                ' though no leaf is drawn there; AndAlso would change how many draws each step
                ' makes.
                If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                    ' The leaf's top edge is the branch point moved by a draw in -TrunkBranch.Y to
                    ' TrunkBranch.Y, and its width is TrunkBranch.X signed by lright. For example,
                    ' point (24, 150), TrunkBranch (3, 2), offset -1 and lright -1 give x 24, y
                    ' 151, width -3, height 2.
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(446, 424, 7, 7), leaf)

                End If

            Next

            If i = 0 Then
                ' Only pass 0 records its end point and branch ends are discarded, so branches
                ' never grow from other branches.
                PrePoint = poopy
            End If

        Next



        ' The texture returned to the caller is whatever Transparancy produces from DrawLive's
        ' result and KeyC.
        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Same algorithm and draw order as Tree, but with leaf stamps of 3 to 8, trunk rows 2 to 6
    ''' wide and a leaf threshold of 0 to 50, giving larger, denser foliage.
    ''' </summary>
    Public Shared Function ThiccTree(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkBranch As Point = New Point(RNG.Fixed(3, 8, seed, False), RNG.Fixed(3, 8, seed, False))

        Dim TrunkThic As Integer = RNG.Fixed(2, 6, seed, False)

        ' Even at the maximum of 50, every draw from 51 to 100 stamps a leaf on branch passes.
        Dim TrunkdensityP = RNG.Fixed(0, 50, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PrePoint As Point

        For i = 0 To RNG.Fixed(2, 10, seed, False)

            Dim poopy As Point

            If i = 0 Then
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                poopy = New Point(PrePoint.X, PrePoint.Y)
            End If


            'Trunk

            For y = 0 To RNG.Fixed(6, 50, seed, False)

                Dim dir = RNG.Fixed(0, 100, seed, False)
                Select Case dir
                    Case 0 To 10
                        If poopy.X > 0 Then
                            poopy.X -= 1
                        End If
                    Case 11 To 90
                        If poopy.Y > 0 Then
                            poopy.Y -= 1
                        End If
                    Case 91 To 100
                        If poopy.X < MTex.Width Then
                            poopy.X += 1
                        End If
                End Select

                If i = 0 Then
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, TrunkThic, 1), New Rectangle(422, 424, 7, 7), Wood)
                End If
                If i > 0 Then
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)
                End If

                Dim lright As Integer = -1

                If RNG.Fixed(0, 50, seed, False) > 25 Then
                    lright = -1
                Else
                    lright = 1
                End If

                If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(446, 424, 7, 7), leaf)

                End If

            Next

            If i = 0 Then
                PrePoint = poopy
            End If

        Next



        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Builds a low, spreading bush: pass 0 makes no walk and only stamps a base row, so every
    ''' later pass starts its branch at the ground centre.
    ''' </summary>
    Public Shared Function Bush(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkBranch As Point = New Point(RNG.Fixed(1, 4, seed, False), RNG.Fixed(1, 4, seed, False))

        Dim TrunkThic As Integer = RNG.Fixed(2, 5, seed, False)

        Dim TrunkdensityP = RNG.Fixed(0, 100, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PrePoint As Point

        ' Pass 0 draws no branch, so a draw of n yields n branches.
        For i = 0 To RNG.Fixed(2, 10, seed, False)

            Dim poopy As Point

            If i = 0 Then
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                ' Pass 0 leaves poopy at (25, 200), so PrePoint becomes that point and each branch
                ' grows from the ground.
                poopy = New Point(PrePoint.X, PrePoint.Y)


                'Trunk

                For y = 0 To RNG.Fixed(6, 20, seed, False)

                    ' The split is 0 to 30 left, 31 to 70 up and 71 to 100 right, so branches fan
                    ' out sideways far more than in Tree; 6 to 20 means 7 to 21 moves.
                    Dim dir = RNG.Fixed(0, 100, seed, False)
                    Select Case dir
                        Case 0 To 30
                            If poopy.X > 0 Then
                                poopy.X -= 1
                            End If
                        Case 31 To 70
                            If poopy.Y > 0 Then
                                poopy.Y -= 1
                            End If
                        Case 71 To 100
                            If poopy.X < MTex.Width Then
                                poopy.X += 1
                            End If
                    End Select

                    If i > 0 Then
                        DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)
                    End If


                    Dim lright As Integer = -1

                    If RNG.Fixed(0, 50, seed, False) > 25 Then
                        lright = -1
                    Else
                        lright = 1
                    End If

                    If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                        DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(446, 424, 7, 7), leaf)

                    End If

                Next
            End If


            ' The base row is stamped on the bottom row, just above the start point, after pass 0,
            ' TrunkThic pixels wide.
            If i = 0 Then
                DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - 1, TrunkThic, 1), New Rectangle(422, 424, 7, 7), Wood)
            End If
            If i = 0 Then
                ' PrePoint is the unmoved start (25, 200), since pass 0 takes no steps.
                PrePoint = poopy
            End If


        Next



        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Same as Bush, but with 6 to 20 branches, walks of 13 to 36 moves, leaf stamps of 3 to 8 and
    ''' a 0 to 50 leaf threshold.
    ''' </summary>
    Public Shared Function ThiccBush(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkBranch As Point = New Point(RNG.Fixed(3, 8, seed, False), RNG.Fixed(3, 8, seed, False))

        Dim TrunkThic As Integer = RNG.Fixed(2, 6, seed, False)

        Dim TrunkdensityP = RNG.Fixed(0, 50, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PrePoint As Point

        For i = 0 To RNG.Fixed(6, 20, seed, False)

            Dim poopy As Point

            If i = 0 Then
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                poopy = New Point(PrePoint.X, PrePoint.Y)


                'Trunk

                For y = 0 To RNG.Fixed(12, 35, seed, False)

                    Dim dir = RNG.Fixed(0, 100, seed, False)
                    Select Case dir
                        Case 0 To 30
                            If poopy.X > 0 Then
                                poopy.X -= 1
                            End If
                        Case 31 To 70
                            If poopy.Y > 0 Then
                                poopy.Y -= 1
                            End If
                        Case 71 To 100
                            If poopy.X < MTex.Width Then
                                poopy.X += 1
                            End If
                    End Select

                    If i > 0 Then
                        DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(422, 424, 7, 7), Wood)
                    End If


                    Dim lright As Integer = -1

                    If RNG.Fixed(0, 50, seed, False) > 25 Then
                        lright = -1
                    Else
                        lright = 1
                    End If

                    If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                        DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(446, 424, 7, 7), leaf)

                    End If

                Next
            End If


            If i = 0 Then
                DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - 1, TrunkThic, 1), New Rectangle(422, 424, 7, 7), Wood)
            End If
            If i = 0 Then
                PrePoint = poopy
            End If


        Next



        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Builds a small flower cluster: pass 0 walks a 1-pixel stem, then each later pass walks a
    ''' stalk from the stem top, may add thin leaves, and ends in a square head tinted pedals.
    ''' </summary>
    Public Shared Function Flower(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        ' Leaves are 1 to 4 wide and always 1 tall, so the vertical offset draw below is in -1 to
        ' 1.
        Dim TrunkBranch As Point = New Point(RNG.Fixed(1, 4, seed, False), 1)

        Dim TrunkThic As Integer = 1

        Dim TrunkdensityP = RNG.Fixed(0, 100, seed, False)

        ' Side of the square head, 1 to 7; it is drawn once, so every head on this flower has the
        ' same size.
        Dim poopLengthden As Integer = (RNG.Fixed(1, 7, seed, False))

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PrePoint As Point

        For i = 0 To RNG.Fixed(2, 10, seed, False)

            Dim poopy As Point

            If i = 0 Then
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                poopy = New Point(PrePoint.X, PrePoint.Y)
            End If


            'Trunk

            For y = 0 To RNG.Fixed(6, 12, seed, False)

                Dim dir = RNG.Fixed(0, 100, seed, False)
                Select Case dir
                    Case 0 To 10
                        If poopy.X > 0 Then
                            poopy.X -= 1
                        End If
                    Case 11 To 90
                        If poopy.Y > 0 Then
                            poopy.Y -= 1
                        End If
                    Case 91 To 100
                        If poopy.X < MTex.Width Then
                            poopy.X += 1
                        End If
                End Select

                If i = 0 Then
                    ' Stems are flat leaf-coloured pixels from a 1-by-1 Textures.Null source
                    ' rather than the wood cell; TrunkThic is 1, so pass 0 and later passes draw
                    ' the same width.
                    DrawLive.Modify(Textures.Null, New Rectangle(poopy.X, poopy.Y, TrunkThic, 1), New Rectangle(0, 0, 1, 1), leaf)
                End If
                If i > 0 Then
                    DrawLive.Modify(Textures.Null, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(0, 0, 1, 1), leaf)
                End If

                Dim lright As Integer = -1

                If RNG.Fixed(0, 50, seed, False) > 25 Then
                    lright = -1
                Else
                    lright = 1
                End If

                If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                    ' Leaves use the Textures.SS cell at (430, 424) rather than the trees' (446,
                    ' 424).
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(430, 424, 7, 7), leaf)

                End If

            Next

            ' Heads appear only on branch passes, with their top-left corner at the stalk's last
            ' point; for example, end (27, 185) with side 4 covers x 27 to 30 and y 185 to 188.
            If i > 0 Then

                For y = 3 To 10
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, poopLengthden, poopLengthden), New Rectangle(438, 424, 7, 7), pedals)
                Next
            End If

            If i = 0 Then
                PrePoint = poopy
            End If

        Next



        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Same as Flower, except stalks take 7 to 29 moves with the Bush split of left, up and right,
    ''' so heads scatter wider; unlike Bush, pass 0 still walks and draws a stem.
    ''' </summary>
    Public Shared Function FlowerPatch(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkBranch As Point = New Point(RNG.Fixed(1, 4, seed, False), 1)

        Dim TrunkThic As Integer = 1

        Dim TrunkdensityP = RNG.Fixed(0, 100, seed, False)

        Dim poopLengthden As Integer = (RNG.Fixed(1, 7, seed, False))

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PrePoint As Point

        For i = 0 To RNG.Fixed(2, 10, seed, False)

            Dim poopy As Point

            If i = 0 Then
                poopy = New Point(MTex.Width / 2, MTex.Height)
            End If
            If i > 0 Then
                poopy = New Point(PrePoint.X, PrePoint.Y)
            End If


            'Trunk

            For y = 0 To RNG.Fixed(6, 28, seed, False)

                Dim dir = RNG.Fixed(0, 100, seed, False)
                Select Case dir
                    Case 0 To 30
                        If poopy.X > 0 Then
                            poopy.X -= 1
                        End If
                    Case 31 To 70
                        If poopy.Y > 0 Then
                            poopy.Y -= 1
                        End If
                    Case 71 To 100
                        If poopy.X < MTex.Width Then
                            poopy.X += 1
                        End If
                End Select

                If i = 0 Then
                    DrawLive.Modify(Textures.Null, New Rectangle(poopy.X, poopy.Y, TrunkThic, 1), New Rectangle(0, 0, 1, 1), leaf)
                End If
                If i > 0 Then
                    DrawLive.Modify(Textures.Null, New Rectangle(poopy.X, poopy.Y, 1, 1), New Rectangle(0, 0, 1, 1), leaf)
                End If

                Dim lright As Integer = -1

                If RNG.Fixed(0, 50, seed, False) > 25 Then
                    lright = -1
                Else
                    lright = 1
                End If

                If RNG.Fixed(0, 100, seed, False) > TrunkdensityP And i > 0 Then

                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y - RNG.Fixed(-1 * TrunkBranch.Y, TrunkBranch.Y, seed, False), TrunkBranch.X * lright, TrunkBranch.Y), New Rectangle(430, 424, 7, 7), leaf)

                End If

            Next

            If i > 0 Then

                For y = 3 To 10
                    DrawLive.Modify(Textures.SS, New Rectangle(poopy.X, poopy.Y, poopLengthden, poopLengthden), New Rectangle(438, 424, 7, 7), pedals)
                Next
            End If

            If i = 0 Then
                PrePoint = poopy
            End If

        Next



        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Builds a cactus with no random walk: a vertical column of TrunkThic squares rising from the
    ''' bottom centre, then 1 to 11 arms that each run sideways from a height on the column and then
    ''' turn up.
    ''' </summary>
    Public Shared Function Cactus(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        ' Side of every stamped square, 4 to 8; it also sets the minimum arm length below.
        Dim TrunkThic As Integer = RNG.Fixed(4, 8, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        ' Y is decremented before each stamp, so the first square's top sits on row 199.
        Dim PoolPoint As Point = New Point(MTex.Width / 2, MTex.Height)

        ' Column height: the loop runs Thickness + 1 times, so a value of 30 places square tops on
        ' rows 199 down to 169.
        Dim Thickness = RNG.Fixed(30, 60, seed, False)

        For i = 0 To Thickness
            PoolPoint.Y -= 1
            DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X, PoolPoint.Y, TrunkThic, TrunkThic), New Rectangle(422, 424, 7, 7), leaf)
        Next

        For y = 0 To RNG.Fixed(0, 10, seed, False)
            ' The arm's start row lies between the column top (Height - Thickness) and TrunkThic
            ' rows above the bottom; for example, Thickness 40 and TrunkThic 5 give rows 160 to
            ' 195. X restarts at 25.
            PoolPoint.Y = RNG.Fixed(MTex.Height - Thickness, MTex.Height - TrunkThic, 0, False)
            PoolPoint.X = MTex.Width / 2

            ' A value of 0 or 1, remapped so that 0 becomes -1: -1 sends the arm left, 1 sends it
            ' right.
            Dim dir = RNG.Fixed(0, 1, seed, False)

            If dir = 0 Then
                dir -= 1
            End If

            ' Takes at least TrunkThic + 2 moves, so a right-going arm ends clear of the column,
            ' which spans x 25 to 24 + TrunkThic. Horizontal parts use the (430, 424) cell and
            ' vertical parts use (422, 424).
            For i = 0 To RNG.Fixed(TrunkThic + 1, 12, seed, False)
                PoolPoint.X += dir
                DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X, PoolPoint.Y, TrunkThic, TrunkThic), New Rectangle(430, 424, 7, 7), leaf)
            Next

            ' Rises 11 to 21 rows from the arm's end.
            For i = 0 To RNG.Fixed(10, 20, seed, False)
                PoolPoint.Y -= 1
                DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X, PoolPoint.Y, TrunkThic, TrunkThic), New Rectangle(422, 424, 7, 7), leaf)
            Next
        Next


        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

    ''' <summary>
    ''' Builds a coral fan of 1 to 16 straight rays; each restarts at the bottom centre and steps by
    ''' its own fixed random vector, stamping a TrunkThic square tinted Corl at every step.
    ''' </summary>
    Public Shared Function Coral(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkThic As Integer = RNG.Fixed(3, 8, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PoolPoint As Point = New Point(MTex.Width / 2, MTex.Height)

        Dim Thickness = RNG.Fixed(30, 60, seed, False)

        For y = 0 To RNG.Fixed(0, 15, seed, False)
            PoolPoint = New Point(MTex.Width / 2, MTex.Height)

            ' The X step is -2 to 2 and the Y step -2 to 0, so rays go up or level, never down; a
            ' (0, 0) vector stamps one spot repeatedly, and a Y of 0 keeps the ray at y 200.
            Dim dir As Point = New Point(RNG.Fixed(-2, 2, seed, False), RNG.Fixed(-2, 0, seed, False))
            ' Makes 1 to 16 stamps; for example, vector (1, -2) with 4 stamps places squares at
            ' (26, 198), (27, 196), (28, 194) and (29, 192).
            For i = 0 To RNG.Fixed(0, 15, seed, False)
                PoolPoint.X += dir.X
                PoolPoint.Y += dir.Y
                DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X, PoolPoint.Y, TrunkThic, TrunkThic), New Rectangle(446, 424, 7, 7), Corl)
            Next
        Next

        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function
    ''' <summary>
    ''' Coral with the same rays, plus an extra offset square on some steps, giving a lumpier
    ''' outline.
    ''' </summary>
    Public Shared Function CoralBlotch(Optional seed As Integer = Nothing)
        If seed = Nothing Then
            seed = RNG.Free(-100000000, 100000000)
        End If

        RNG.Fixed(0, 0, seed, True)

        Dim MTex As New Texture2D(Globals.Graphics.GraphicsDevice, 50, 200)

        Dim KeyC As Color = Color.Blue

        Dim TrunkThic As Integer = RNG.Fixed(3, 8, seed, False)

        DrawLive.Send(MTex)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, MTex.Width, MTex.Height), New Rectangle(0, 0, 1, 1), KeyC)

        Dim PoolPoint As Point = New Point(MTex.Width / 2, MTex.Height)

        Dim Thickness = RNG.Fixed(30, 60, seed, False)

        For y = 0 To RNG.Fixed(0, 15, seed, False)
            PoolPoint = New Point(MTex.Width / 2, MTex.Height)

            Dim dir As Point = New Point(RNG.Fixed(-2, 2, seed, False), RNG.Fixed(-2, 0, seed, False))
            For i = 0 To RNG.Fixed(0, 15, seed, False)
                PoolPoint.X += dir.X
                PoolPoint.Y += dir.Y
                DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X, PoolPoint.Y, TrunkThic, TrunkThic), New Rectangle(446, 424, 7, 7), Corl)

                ' A blotch is stamped when a 0 to 100 draw exceeds 50. Its X offset is drawn
                ' before its Y offset, each in -TrunkThic to TrunkThic, using the (438, 424) cell
                ' that flowers use for heads. For example, TrunkThic 4 at (27, 196) with offsets
                ' -3 and 2 stamps at (24, 198).
                If RNG.Fixed(0, 100, seed, False) > 50 Then
                    DrawLive.Modify(Textures.SS, New Rectangle(PoolPoint.X + RNG.Fixed(0 - TrunkThic, TrunkThic, seed, False), PoolPoint.Y + RNG.Fixed(0 - TrunkThic, TrunkThic, seed, False), TrunkThic, TrunkThic), New Rectangle(438, 424, 7, 7), Corl)
                End If
            Next
        Next

        MTex = DrawLive.Retrieve

        MTex = DrawLive.Transparancy(MTex, KeyC)

        Return MTex

    End Function

End Class
End Namespace

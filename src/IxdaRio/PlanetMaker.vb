' Builds small textures for planets, moons and module icons by driving the DrawLive helper. Each
' function allocates an 80×80 Texture2D and hands it to DrawLive.Send. It layers tinted
' sprite-sheet rectangles onto it with DrawLive.Modify, reads it back with DrawLive.Retrieve and
' passes the result through DrawLive.Transparancy with a key colour. Modify takes no target
' argument, so each Send must come before the Modify calls meant for that texture. Colours come
' from DataBase.CB_StarModule(orbit) and shapes from RNG.Fixed draws keyed on seed, and every
' function draws the same 31×31 Textures.SS region tinted with the key colour before Transparancy
' uses that colour.
Imports System
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media
Namespace Stellaxy2
Public Class PlanetMaker

    ''' <summary>
    ''' Draws a planet. sz only chooses between the banded branch (12 and up) and the random-walk
    ''' branch (below 12), because the texture is 80×80 either way. Whichever branch runs sets alph,
    ''' the key colour used by the final Transparancy call.
    ''' </summary>
    Shared Function createplanet(ByVal orbit As Integer, ByVal seed As Integer, ByVal sz As Integer) As Texture2D

        Dim FinSurface As New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
        ' This call with True comes before every other RNG.Fixed call in this function, and all
        ' later seeded draws pass False.
        RNG.Fixed(0, 0, seed, True)

        '==================================================
        'Create Surface Of Planet
        '==================================================
        DrawLive.Send(FinSurface)
        Dim alph As Color
        If sz >= 12 Then
            '==================================================
            'Planet is larger than 12x12 so do intricate drawing
            '==================================================
            For n = 0 To 30
                Dim x As Integer = RNG.Fixed(0, 7, seed, False)
                DrawLive.Modify(Textures.Null, New Rectangle(0, n, 9, 1),
                                               New Rectangle(0, 0, 1, 1),
                                               DataBase.CB_StarModule(orbit).Colous(x))
                DrawLive.Modify(Textures.Null, New Rectangle(9, n + 1, 15, 1),
                                               New Rectangle(0, 0, 1, 1),
                                               DataBase.CB_StarModule(orbit).Colous(x))
                DrawLive.Modify(Textures.Null, New Rectangle(11 * 2, n, 9, 1),
                                               New Rectangle(0, 0, 1, 1),
                                               DataBase.CB_StarModule(orbit).Colous(x))
            Next

            ' A roll above 70 adds one 9×6 patch from Textures.SS at a random point, tinted with
            ' the module's Colour rather than a palette entry.
            If RNG.Fixed(0, 100, seed, False) > 70 Then
                Dim cloudspot As New Point(RNG.Fixed(0, 31, seed, False), RNG.Fixed(0, 31, seed, False))
                DrawLive.Modify(Textures.SS, New Rectangle(cloudspot.X, cloudspot.Y, 9, 6),
                                             New Rectangle(182 + 114, 404, 9, 6),
                                             DataBase.CB_StarModule(orbit).Colour)
            End If

            ' Draws random colours with RNG.Free until one matches none of Colous(0) to
            ' Colous(10). The key colour therefore equals no palette colour used by the bands, and
            ' the check needs at least eleven palette entries.
            Do : alph = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
                Dim fit As Boolean = True
                For n = 0 To 10
                    If alph = DataBase.CB_StarModule(orbit).Colous(n) Then fit = False
                Next
                If fit Then Exit Do
            Loop
            FinSurface = DrawLive.Transparancy(FinSurface, alph)
            ' Tinted with the key colour just chosen, which is the same alph the closing
            ' Transparancy call receives.
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 31, 31),
                                         New Rectangle(129, 486, 31, 31),
                                         alph)

            If RNG.Fixed(0, 100, seed, False) > 1000 Then
                Dim msize As Integer = RNG.Fixed(32, 80, seed, False)
                Dim moon As New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
                Dim createmoon3 As Integer = RNG.Fixed(1, 10, seed, False)
                DrawLive.Send(moon)
                For tz = 0 To createmoon3
                    Dim MarkSize As Integer = RNG.Fixed(8, 10, seed, False)
                    Dim FinalSize As New Integer
                    FinalSize = msize
                    ' Integer / Integer yields a Double that VB rounds back to Integer with
                    ' banker's rounding, so an msize of 33 gives 16.
                    Dim FinalSize2 As Integer = msize / 2
                    ' Mark splits msize into createmoon3 steps, and each pass grows the square by
                    ' one step. For example, msize 40 and createmoon3 4 give Mark 10 and squares
                    ' of 10, 20, 30, 40 and 50 pixels, since tz runs from 0 to 4.
                    Dim Mark As Single = CSng(FinalSize / createmoon3)
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, Mark * (tz + 1), Mark * (tz + 1)),
                                                 New Rectangle(175, 500, 80, 80),
                                                 DataBase.CB_StarModule(orbit).Colous(1))
                Next
                moon = DrawLive.Retrieve
                moon = DrawLive.Transparancy(moon, alph)

                Dim moonglow As New Texture2D(Globals.Graphics.GraphicsDevice, msize, msize)
                ' Switches the drawing target to moonglow, so the three Modify calls below land on
                ' it. The Retrieve below returns that target as FinSurface, and Send(moon) then
                ' leaves moon as the target the closing Retrieve reads.
                DrawLive.Send(moonglow)
                DrawLive.Modify(moon, New Rectangle(0, 15, msize, msize / 10),
                                      New Rectangle(0, msize / 2, msize, msize / 2),
                                      Color.White)
                DrawLive.Modify(FinSurface, New Rectangle(0, 0, FinSurface.Width, FinSurface.Width),
                                            New Rectangle(0, 0, FinSurface.Width, FinSurface.Width),
                                            Color.White)
                DrawLive.Modify(moon, New Rectangle(0, 15, msize, msize / 10),
                                      New Rectangle(0, msize / 2, msize, msize / 2),
                                      Color.White)

                FinSurface = New Texture2D(Globals.Graphics.GraphicsDevice, msize, msize)
                FinSurface = DrawLive.Retrieve
                DrawLive.Send(moon)

            End If

        Else
            '==================================================
            'Planet is smaller than 12x12 so do simple drawing
            '==================================================

            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 31, 31),
                                           New Rectangle(0, 0, 1, 1),
                                           DataBase.CB_StarModule(orbit).Colour)
            ' Draws Fixed(2, 40) + 1 spots, since For includes both bounds. Ocean planets may use
            ' palette index 1; other planets start at index 2.
            For metalspots = 0 To RNG.Fixed(2, 40, seed, False)
                'Procedural placement
                Dim i_x As Point = New Point(RNG.Fixed(0, 31, seed, False), RNG.Fixed(0, 31, seed, False))
                Dim aero As Color
                If DataBase.CB_StarModule(orbit).hasocean = True Then aero = DataBase.CB_StarModule(orbit).Colous(RNG.Fixed(1, 10, seed, False)) Else aero = DataBase.CB_StarModule(orbit).Colous(RNG.Fixed(2, 10, seed, False))
                ' Random walk: q falls into four quarter bands, and each band moves the point one
                ' pixel left, up, right or down. At an edge the step turns back, so a start inside
                ' 0–31 stays inside. For example, at X=0 a left roll (q=10) moves to X=1, and at
                ' X=31 a right roll (q=60) moves to X=30.
                For lgt = 0 To RNG.Fixed(0, 160, seed, False)

                    Dim q As Integer = RNG.Fixed(0, 100, seed, False)
                    If q >= 0 AndAlso q <= 25 Then
                        If i_x.X > 0 Then i_x.X -= 1 Else i_x.X += 1
                    ElseIf q >= 26 AndAlso q <= 50 Then
                        If i_x.Y > 0 Then i_x.Y -= 1 Else i_x.Y += 1
                    ElseIf q >= 51 AndAlso q <= 75 Then
                        If i_x.X < 30 Then i_x.X += 1 Else i_x.X -= 1
                    ElseIf q >= 76 AndAlso q <= 100 Then
                        If i_x.Y < 30 Then i_x.Y += 1 Else i_x.Y -= 1
                    End If
                    DrawLive.Modify(Textures.Null, New Rectangle(i_x.X, i_x.Y, 1, 1),
                                                   New Rectangle(0, 0, 1, 1),
                                                   aero)
                    ' Only the colour picked on the last step survives the loops. It is checked
                    ' only against that spot's aero, not against the whole palette as in the
                    ' banded branch.
                    Do
                        alph = New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255))
                    Loop Until alph <> aero
                Next
            Next
            ' XNA's Color * Single scales all four channels, alpha included, so Colous(0) is laid
            ' over at a fifth of its strength. For example, (200, 100, 50, 255) becomes (40, 20,
            ' 10, 51).
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 31, 31),
                                           New Rectangle(895, 390, 31, 31),
                                           DataBase.CB_StarModule(orbit).Colous(0) * 0.2F)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 31, 31),
                                         New Rectangle(129, 486, 31, 31),
                                         alph)
        End If

        '==================================================
        'Get the planet surface 
        'and convert alphadot to alph
        '==================================================
        FinSurface = DrawLive.Retrieve
        FinSurface = DrawLive.Transparancy(FinSurface, alph)
        Return FinSurface
    End Function

    ''' <summary>
    ''' Draws a moon from the module's base Colour plus coloured marks. Unlike createplanet, it uses
    ''' a fixed Lime key colour and never compares it with the palette.
    ''' </summary>
    Shared Function createmoon(ByVal orbit As Integer, ByVal seed As Integer, ByVal sz As Integer) As Texture2D
        Dim FinSurface As New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
        Dim alph As Color = Color.Lime
        RNG.Fixed(0, 0, seed, True)

        DrawLive.Send(FinSurface)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 31, 31),
                                           New Rectangle(0, 0, 1, 1),
                                           DataBase.CB_StarModule(orbit).Colour)
        ' Places Fixed(10, 100) + 1 marks, each at a random point and using a palette index from 2
        ' to 10.
        For metalspots = 0 To RNG.Fixed(10, 100, seed, False)
            Dim i_x As Point = New Point(RNG.Fixed(0, 31, seed, False), RNG.Fixed(0, 31, seed, False))
            Dim aero As Color = DataBase.CB_StarModule(orbit).Colous(RNG.Fixed(2, 10, seed, False))
            ' Select Case runs the first matching Case, so each shared bound goes to the lower
            ' band. A roll of 40 draws a 1×1 dot, 60 a 2×2 mark and 95 a 5×5 mark; the 2×2 and 5×5
            ' cases shrink a 3×3 and a 6×6 source.
            Select Case RNG.Fixed(0, 100, seed, False)
                Case 0 To 40
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 1, 1),
                                    New Rectangle(222, 303, 1, 1),
                                    aero)
                Case 40 To 60
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 2, 2),
                                   New Rectangle(224, 303, 3, 3),
                                   aero)
                Case 60 To 70
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 3, 3),
                                 New Rectangle(224, 303, 3, 3),
                                 aero)
                Case 70 To 80
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 4, 4),
                                 New Rectangle(228, 303, 4, 4),
                                 aero)
                Case 80 To 95
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 5, 5),
                                 New Rectangle(239, 303, 6, 6),
                                 aero)
                Case 95 To 100
                    DrawLive.Modify(Textures.SS, New Rectangle(i_x.X, i_x.Y, 6, 6),
                                 New Rectangle(239, 303, 6, 6),
                                 aero)
            End Select
        Next

        ' Same fifth-strength overlay of Colous(0) as in the small-planet branch of createplanet.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 31, 31),
                                               New Rectangle(895, 390, 31, 31),
                                               DataBase.CB_StarModule(orbit).Colous(0) * 0.2F)

        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 31, 31),
                                         New Rectangle(129, 486, 31, 31),
                                         alph)

        FinSurface = DrawLive.Retrieve
        FinSurface = DrawLive.Transparancy(FinSurface, alph)

        Return FinSurface


    End Function

    ''' <summary>
    ''' Builds an icon from sheet ModSS0, ModSS1 or ModSS2, chosen by MS and cropped by MSR, scaled
    ''' into 31×31 and untinted. It makes no RNG calls, so nothing here depends on a seed. Any other
    ''' MS draws a fixed Textures.SS region and ignores MSR.
    ''' </summary>
    Shared Function ModImage(ByVal MS As Integer, ByVal MSR As Rectangle, ByVal Alpa As Color) As Texture2D
        Dim FinSurface As New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
        ' Only R, G and B are copied from Alpa, and the alpha stays Lime's 255. For example, an
        ' Alpa of (10, 20, 30, 0) gives a key of (10, 20, 30, 255).
        Dim alph As Color = Color.Lime
        alph.R = Alpa.R
        alph.G = Alpa.G
        alph.B = Alpa.B

        DrawLive.Send(FinSurface)
        Select Case MS
            Case 0
                DrawLive.Modify(Textures.ModSS0, New Rectangle(0, 0, 31, 31),
                                                 MSR, Color.White)
            Case 1
                DrawLive.Modify(Textures.ModSS1, New Rectangle(0, 0, 31, 31),
                                                 MSR, Color.White)
            Case 2
                DrawLive.Modify(Textures.ModSS2, New Rectangle(0, 0, 31, 31),
                                                MSR, Color.White)
            Case Else
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 31, 31),
                                            New Rectangle(1, 557, 31, 31),
                                            Color.White)
        End Select

        ' Tinted with alph, the same colour the Transparancy call below receives.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 31, 31),
                                         New Rectangle(129, 486, 31, 31),
                                         alph)

        FinSurface = DrawLive.Retrieve
        FinSurface = DrawLive.Transparancy(FinSurface, alph)

        Return FinSurface


    End Function

End Class
End Namespace

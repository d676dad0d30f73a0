Imports System.Math
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
''' <summary>
''' One strip of side-view terrain. Gen fills Terr with surface heights and picks CityN, and DrawT
''' paints the strip into Img from those values. DrawT reads Terr, CityN and Offset, so Gen must run
''' first. Terr is never cleared between calls, so every entry has to be rewritten by each Gen.
''' </summary>
Public Class TexChunk
    ''' <summary>
    ''' Holds the painted strip. DrawT passes its current value to DrawLive.Send at column 0. At the
    ''' end it replaces it twice: first with DrawLive.Retrieve, then with the result of
    ''' DrawLive.Transparancy. Within this class, only DrawT assigns it, so it reflects the Terr,
    ''' CityN and Offset values of the most recent DrawT, not of a later Gen.
    ''' </summary>
    Public Img As Texture2D
    Public Pos As Vector2
    ''' <summary>
    ''' VB declares this with an upper bound of 128, so it holds 129 entries, 0 through 128. Each
    ''' entry is the screen y of the surface in that column. A larger value sits lower, because
    ''' DrawT fills each column from Terr(i) down to y 720.
    ''' </summary>
    Public Terr(128) As Integer
    ''' <summary>
    ''' Offset is added to Terr only in comparisons (colour bands, the ocean line, city and plant
    ''' tests) and never to a drawn position. Changing it reclassifies the ground without moving it.
    ''' For example, Terr 180 with Offset -100 is tested as 80.
    ''' </summary>
    Public Offset As Integer = 0
    ''' <summary>
    ''' Gen adds this to its seed argument, while DrawT seeds RNG with Seedc alone. The same caller
    ''' seed therefore gives different terrain in each chunk.
    ''' </summary>
    Public Seedc As Integer = 0
    ''' <summary>
    ''' A chunk gets a city only when City Mod 20 equals Seedc Mod 20. With City 45, that is Seedc
    ''' 5, 25, 65 and so on. VB Mod keeps the sign of the left operand, so Seedc -15 gives -15 and
    ''' never matches 5.
    ''' </summary>
    Public City As Integer = 0
    ''' <summary>
    ''' Written by sity during Gen and read by DrawT to choose a city sprite. An empty string fails
    ''' the city gate in DrawT, so nothing is placed. Neither Gen nor sity clears it first. A path
    ''' through sity that assigns nothing therefore leaves the name from the previous Gen in place,
    ''' and DrawT treats that name like any other.
    ''' </summary>
    Public CityN As String = ""
    ''' <summary>
    ''' Gen sets this to False, and DrawT sets it again when the city is tested. City names with no
    ''' case in DrawT leave it as it was.
    ''' </summary>
    Public HasCity As Boolean = False

    ''' <summary>
    ''' Key heights are placed every div columns, and the columns between them are filled in. The
    ''' last index, 128, must be a multiple of div so the final columns get a key. With 16 that
    ''' gives 9 keys: 0, 16, ..., 128.
    ''' </summary>
    Dim div As Integer

    ''' <summary>
    ''' The spread of the key moves in Gen. Gen draws it again for every column, so inside the key
    ''' block it holds the value drawn for that same column. With wild 0, every move case gives a
    ''' key equal to the previous key, as long as RNG.Fixed returns a value between its first two
    ''' arguments: the bounds collapse to prev, and Sqrt(0) and 2 * 0 are both 0.
    ''' </summary>
    Dim wild As Integer
    ''' <summary>
    ''' The divisor in the Sin nudge of the interpolation. With fine 10, f runs 0 to 16, so f / fine
    ''' runs 0 to 1.6, all on the rising part of Sin, and every nudge is between 0 and 1. With fine
    ''' 1, f / fine reaches 16, which spans more than two full Sin cycles, so nudges run from -1 to
    ''' 1 within one segment.
    ''' </summary>
    Dim fine As Integer
    ''' <summary>
    ''' The roll that selects one of the six move cases for a key column. After Gen returns it holds
    ''' the roll made for the last key, column 128.
    ''' </summary>
    Dim odds As Integer = 0

    ''' <summary>
    ''' A Single, so the Double returned by Sin is narrowed before it joins the Integer arithmetic
    ''' of the interpolation.
    ''' </summary>
    Dim fineness As Single = 0
    ''' <summary>
    ''' A Single, so a slope that is not a whole number keeps its fraction. For keys 200 and 233 it
    ''' is 33 / 16 = 2.0625, and each interpolated column is rounded only once, when it is stored
    ''' into Terr.
    ''' </summary>
    Dim Diff As Single = 0
    ''' <summary>
    ''' Builds one surface profile for the chunk. Column 0 starts at 200. Every key after that moves
    ''' from the previous key by one of six rules picked by odds, and the columns between two keys
    ''' are rewritten by walking back from the new key. The RNG draws are made with seed + Seedc,
    ''' two per column plus, at each key, one for odds and one for the move in five of the six
    ''' cases. CityN comes from sity, which sits between the seeded setup and the column loop.
    ''' </summary>
    Public Sub Gen(ByVal seed As Integer)
        Dim i As Integer
        ' Cleared here because DrawT sets HasCity only when the city gate passes and the name has
        ' a case there. Without this, a chunk regenerated without a city would carry the flag from
        ' its previous DrawT.
        HasCity = False

        ' This makes the profile depend on both the caller's seed and this chunk's Seedc. Two
        ' chunks with equal Seedc get identical terrain.
        seed += Seedc

        ' Set on every call. The interpolation below writes div + 1 columns per key, i - div
        ' through i, so neighbouring segments share their key column, and the last key must land
        ' exactly on index 128.
        div = 16

        wild = 55
        fine = 150

        ' The return value is discarded, so this call is made only for its effect inside RNG. It
        ' has to stay ahead of the Free calls that follow it.
        RNG.Fixed(0, 1, seed, True)
        ' These two draws follow the seeded Fixed call above and pass no seed of their own. wild
        ' and fine are drawn again for each column at the top of the loop.
        wild = RNG.Free(0, 55)
        fine = RNG.Free(1, 10)

        ' The RNG call is made again before sity runs, and again its result is not used. It stays
        ' ahead of the terrain loop below, so sity, which makes no RNG call of its own, sits
        ' between it and the loop.
        RNG.Fixed(0, 0, seed, True)
        sity()

        ' wild and fine are drawn again for every column, including the ones that are not keys.
        ' The number of RNG calls per column is therefore fixed, and the key values depend on that
        ' count.
        For i = 0 To Terr.Length - 1
            wild = RNG.Fixed(0, 55, seed, False)
            fine = RNG.Fixed(1, 10, seed, False)
            ' Only key columns compute a new height. The other columns are written by the
            ' interpolation that runs when the next key is reached.
            If i Mod div = 0 Then


                'terrain
                If i = 0 Then Terr(i) = 200

                ' Column 0 has no previous key, so both the move and the interpolation apply only
                ' to later keys. This also keeps Terr(i - div) at index 0 or above.
                If i > 0 Then

                    ' odds picks one of six height moves. Case 0 To 40 is the widest band, so a
                    ' small biased step is the most common outcome. Values 91 to 100, and anything
                    ' outside 0 to 100, fall into Case Else, which has the largest swing.
                    odds = RNG.Fixed(0, 100, seed, False)
                    Select Case odds
                        ' If odds is a whole number from 0 to 100, this case takes 41 of the 101
                        ' possible values. The cases that follow take 3, 7, 20, 20 and 10 values,
                        ' and together the six cases cover all 101.
                        Case 0 To 40
                            ' The range is asymmetric. With prev 200 and wild 40 it is 160 to 236,
                            ' so the lower bound sits a full wild below prev and the upper bound
                            ' only 0.9 of wild above it.
                            Terr(i) = RNG.Fixed(Terr(i - div) - wild, Terr(i - div) + wild * 0.9, seed, False)
                        ' wild / 2 is floating division, so an odd wild gives half-pixel bounds.
                        ' With wild 45 the range is prev - 22.5 to prev + 45, and the Integer
                        ' store rounds the result.
                        Case 41 To 43
                            ' With prev 200 and wild 40 the range is 180 to 240, so this case
                            ' leans toward larger y, which is lower on screen.
                            Terr(i) = RNG.Fixed(Terr(i - div) - wild / 2, Terr(i - div) + wild, seed, False)
                        Case 44 To 50
                            ' With prev 200 and wild 40 the range is 160 to 220, so this case
                            ' leans toward smaller y, which is higher ground.
                            Terr(i) = RNG.Fixed(Terr(i - div) - wild, Terr(i - div) + wild / 2, seed, False)
                        ' This is the only move case that makes no RNG call, so which case a key
                        ' takes changes how many draws later columns see. With Diff 0, each column
                        ' between the keys is the key plus Sin(f / fine) rounded, which differs
                        ' from the key by at most one pixel.
                        Case 51 To 70
                            ' A flat segment. The key repeats the previous key exactly, which
                            ' later lets plants pass the flatness test in the columns between.
                            If i > 0 Then Terr(i) = Terr(i - div)
                        ' Sqrt(wild) is a Double. With wild 55 the bounds are about -7.42 and
                        ' 7.42, and the drawn step is added to the previous key before the Integer
                        ' store rounds the total.
                        Case 71 To 90
                            ' A small jitter of plus or minus the square root of wild. With wild
                            ' 49 it is plus or minus 7.
                            If i > 0 Then Terr(i) = Terr(i - div) + RNG.Fixed(Sqrt(wild) * -1, Sqrt(wild), seed, False)
                        Case Else
                            ' The widest move, plus or minus twice wild. With wild 40 the step
                            ' ranges from -80 to +80 around the previous key.
                            If i > 0 Then Terr(i) = Terr(i - div) + RNG.Fixed(wild * 2 * -1, wild * 2, seed, False)
                    End Select

                    'interpolation (smooth terrain)
                    For f = 0 To div
                        ' Sin keeps this between -1 and 1, so it shifts a column by at most one
                        ' pixel after rounding. fine must not be 0: f / fine would then give NaN
                        ' or infinity, and storing NaN into an Integer throws OverflowException.
                        fineness = Sin(f / fine)
                        ' Diff is the per-column slope between the two keys. For keys 200 and 232
                        ' it is 2. Terr(i - div) is only rewritten at f = div, the last pass, so
                        ' every earlier pass uses the original previous key.
                        Diff = (Terr(i) - Terr(i - div)) / div
                        ' This walks back from the new key toward the previous one. f = 0 leaves
                        ' Terr(i) unchanged because Sin(0) is 0. With keys 200 at 0 and 232 at 16
                        ' and fine 2, f = 4 gives 232 - 8 + Sin(2), about 224.9, which is stored
                        ' as 225. At f = div the previous key itself is recomputed with the Sin
                        ' term added, so it can move by one pixel. The assignment to Integer uses
                        ' VB rounding, where .5 rounds to even.
                        Terr(i - f) = Terr(i) - (f * Diff) + fineness
                    Next
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Chooses CityN from the current star and body names, the galaxy, and the body's Species and
    ''' Qst entries in CB_StarModule. Each branch assigns only when it matches, so several paths
    ''' leave CityN unchanged: a "Sun" body other than Earth, a non-"Sun" body with Qst false and
    ''' Species of 15 or less, and a negative Species on the species path. The closing check then
    ''' forces "!" for four body names whatever was chosen before.
    ''' </summary>
    Sub sity()

        ' In the "Sun" system only the body name is tested, and only Earth gets a name. CB_SunSS,
        ' which DrawT uses for the "Sun" colours, plays no part in choosing the name.
        If PCInfo.StarName = "Sun" Then
            If PCInfo.BodyName = "Earth" Then
                ' The "Human" key is used for Earth on every path that names Earth: here, in the
                ' named-body list below, and for species 0 in other galaxies.
                CityN = CityNames("Human")
            End If
        Else
            ' This is tested before Qst, so species above 15 get "MOD" even when Qst is false.
            ' DrawT then draws them from Aliens by species index.
            If CB_StarModule(PCInfo.Body).Species > 15 Then
                ' DrawT reads CB_StarModule(PCInfo.Body).Species again to pick the mod sprite.
                ' PCInfo.Body must therefore still point to the same body when DrawT runs, or the
                ' sprite will not match this choice.
                CityN = "MOD"
            ElseIf CB_StarModule(PCInfo.Body).Qst Then
                ' Named bodies take fixed species names first. Only unnamed bodies reach the
                ' galaxy and species rules under Case Else.
                Select Case PCInfo.BodyName
                    ' Several keys in this list come back in the species table below: Skia for
                    ' species 1, Djelv 2, Ourti 3, Blob 4, Time Lord 6, Ryz 10 and Kerbal 11. A
                    ' named body therefore gets the same key a body of that species would get,
                    ' while "???" is used only here.
                    Case "Earth"
                        CityN = CityNames("Human")
                    Case "Octopopoulos"
                        CityN = CityNames("Ourti")
                    Case "Sovyett" 'Druid Cities
                        CityN = CityNames("Djelv")
                    Case "Blob" 'Itinerant Cities
                        CityN = CityNames("Blob")
                    Case "Home" 'Nomad Cities
                        CityN = CityNames("Skia")
                    Case "Hel"
                        CityN = CityNames("???")
                    Case "Donk"
                        CityN = CityNames("Ryz")
                    Case "Gallifrey"
                        CityN = CityNames("Time Lord")
                    Case "Kerbin"
                        CityN = CityNames("Kerbal")
                    Case Else
                        ' Galaxy 0 chooses by the letters of the body name. Every other galaxy
                        ' chooses by species number.
                        If PCInfo.Galaxy = 0 Then
                            ' Both of these checks always pass in this position, because this
                            ' block is reached only for a non-"Sun" star with Qst set. They only
                            ' matter if the block is moved.
                            If PCInfo.StarName <> "Sun" Then
                                If CB_StarModule(PCInfo.Body).Qst = True Then
                                    ' The tests run in order, and the first match wins. A name
                                    ' starting with "S" that also contains "Q" gets "Lithogra",
                                    ' not "Hendo". The first three tests check only the first
                                    ' letter, while the "Q" test checks anywhere in the name. All
                                    ' four compare against the upper-cased name, so case does not
                                    ' matter.
                                    If PCInfo.BodyName.ToUpper.StartsWith("B") Then
                                        ' These literal names match case labels in the non-"Sun"
                                        ' Select of DrawT directly. "Blob City", "Lithogra",
                                        ' "Samara", "Hendo" and their "!" forms each have their
                                        ' own source cell there. The "Sun" branch of DrawT has a
                                        ' case for none of them.
                                        CityN = "Blob City"
                                    ElseIf PCInfo.BodyName.ToUpper.StartsWith("S") Then
                                        CityN = "Lithogra"
                                    ElseIf PCInfo.BodyName.ToUpper.StartsWith("R") Then
                                        CityN = "Samara"
                                    ElseIf PCInfo.BodyName.ToUpper.Contains("Q") Then
                                        CityN = "Hendo"
                                    Else
                                        ' Names that match no letter rule get one of the
                                        ' "!"-prefixed variants, chosen by body index. VB Mod
                                        ' keeps the sign of the left operand, so a negative Body
                                        ' gives a negative remainder and lands in Case Else as
                                        ' "!Hendo".
                                        Select Case PCInfo.Body Mod 4
                                            ' Example: Body 6 gives 6 Mod 4 = 2, so the name is
                                            ' "!Samara". Body 8 gives 0, so it is "!Blob City".
                                            Case 0
                                                CityN = "!Blob City"
                                            Case 1
                                                CityN = "!Lithogra"
                                            Case 2
                                                CityN = "!Samara"
                                            Case Else
                                                CityN = "!Hendo"
                                        End Select
                                    End If

                                    ' This runs after the letter rules and replaces their choice.
                                    ' Unlike them, Contains here is case-sensitive, so "asteroid"
                                    ' in lower case does not match.
                                    If PCInfo.BodyName.Contains("Asteroid") Then
                                        ' DrawT draws "Smokg Shop" from its own source cell. This
                                        ' is separate from the CityNames("Smokg") key that species
                                        ' 13 receives in other galaxies.
                                        CityN = "Smokg Shop"
                                    End If
                                End If
                            End If
                        Else
                            ' As with the galaxy 0 checks above, this condition always holds when
                            ' it is reached, because the enclosing ElseIf already required Qst.
                            If CB_StarModule(PCInfo.Body).Qst Then
                                ' Species above 15 have already become "MOD", so only values of 15
                                ' or less reach this Select. Values 0 to 15 each map to one key. A
                                ' negative value matches no case and leaves CityN as it was.
                                Select Case (CB_StarModule(PCInfo.Body).Species)
                                    Case 0
                                        CityN = CityNames("Human")
                                    Case 1
                                        CityN = CityNames("Skia")
                                    Case 2
                                        CityN = CityNames("Djelv")
                                    Case 3
                                        CityN = CityNames("Ourti")
                                    Case 4
                                        CityN = CityNames("Blob")
                                    Case 5
                                        CityN = CityNames("Silunyet")
                                    Case 6
                                        CityN = CityNames("Time Lord")
                                    Case 7
                                        CityN = CityNames("Vilak")
                                    Case 8
                                        CityN = CityNames("Daalv")
                                    Case 9
                                        CityN = CityNames("Dllv")
                                    Case 10
                                        CityN = CityNames("Ryz")
                                    Case 11
                                        CityN = CityNames("Kerbal")
                                    Case 12
                                        CityN = CityNames("Ealamiun")
                                    Case 13
                                        CityN = CityNames("Smokg")
                                    Case 14
                                        CityN = CityNames("Alaberek")
                                    Case 15
                                        CityN = CityNames("Metaxani")
                                End Select
                            End If
                        End If
                End Select
            End If
        End If

        ' This applies in every star system, including "Sun". An empty body name is included as
        ' well. "!" is a non-empty name, so it passes the city gate in DrawT, but no case there
        ' draws anything for it.
        If PCInfo.BodyName = "Pandora" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "" Then
            ' This replaces whatever name was chosen above. In the "Sun" branch of DrawT, "!"
            ' matches neither case, and in the other branch its case is empty and the fill test
            ' excludes it. Either way these bodies show no city.
            CityN = "!"
        End If

    End Sub
    ''' <summary>
    ''' Paints the strip into Img one column at a time: ground bands, ocean colour, two deeper
    ''' layers, then plants. Column 0 also starts the image, fills the background and places the
    ''' city. At the end the background colour is made transparent. The "Sun" system reads its
    ''' colours from CB_SunSS and every other system from CB_StarModule, and both branches must stay
    ''' in step.
    ''' </summary>
    Public Sub DrawT()
        Dim i As Integer
        ' Seeds RNG from Seedc alone, not from the Gen seed. The plant rolls in this method are
        ' made only after this call.
        RNG.Fixed(0, 100, Seedc, True)
        ' Terr.Length is 129, so the strip is painted across x 0 to 128. Each pass draws column
        ' i's ground and then rolls that column's plants before moving to i + 1. A plant drawn in
        ' one pass can therefore be painted over by the ground strokes of columns to its right,
        ' which come later.
        For i = 0 To Terr.Length - 1
            ' Only indices up to Terr.Length - 1, which is 128, reach this Select. Case 1 To 1279
            ' therefore covers columns 1 to 128.
            Select Case i
                ' Column 0 also gets the same band, ocean and layer strokes as every other column,
                ' at the end of whichever branch runs. Those strokes come after the city, so
                ' column 0's ground lies over anything the city drew in that column.
                Case 0
                    ' Send comes before every Modify in this method, and it only runs at column 0.
                    ' That is why the background fill and the city placement also sit in this
                    ' case.
                    DrawLive.Send(Img)
                    ' StarName chooses the colour table here, again for each later column, and
                    ' once more for the transparency at the end. All three tests read the same
                    ' PCInfo value, so the fill, the strokes and the transparent colour come from
                    ' one table as long as PCInfo does not change during the call.
                    If PCInfo.StarName = "Sun" Then
                        ' The fill covers the whole 128 by 720 strip with Colous(0). This is the
                        ' same colour the final Transparancy call removes, so it must differ from
                        ' every ground, layer and plant colour, or those pixels vanish too.
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 128, 720), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(0))
                        ' CityN <> "" is tested together with the Mod 20 gate from City and Seedc,
                        ' so only one Seedc value in 20 can carry a city.
                        If CityN <> "" And City Mod 20 = Seedc Mod 20 Then
                            ' The "Sun" branch has only two city names. Any other non-empty name
                            ' passes the gate, draws nothing and leaves HasCity unchanged.
                            Select Case CityN
                                Case "Miami"
                                    ' Example with oceanH -150: the line is Abs(-150) - 5 = 145,
                                    ' so Terr(64) + Offset must be 144 or less. Terr(64) 200 with
                                    ' Offset -100 gives 100, so the city is drawn. The same column
                                    ' with Offset 0 gives 200, so HasCity becomes False.
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        ' The 25 by 23 source cell is drawn at 100 by 92, exactly
                                        ' four times its size. It is centred on column 64, spans x
                                        ' 14 to 113, and its bottom edge sits at Terr(64) - 8.
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Same placement and ocean rule as Miami, with a different source
                                ' cell. The non-"Sun" branch has no case for this name.
                                Case "Las Vegas"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 726, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                            End Select
                            ' The sprite covers rows Terr(64) - 100 to Terr(64) - 9, and this
                            ' block starts at Terr(64) - 8. It is drawn after the sprite but
                            ' covers none of its rows.
                            If HasCity = True Then
                                ' This block starts at the city's bottom edge, Terr(64) - 8, and
                                ' runs 92 rows down in Colous(9). It fills the dips under the
                                ' 100-pixel footprint. Ground columns painted later start at their
                                ' own Terr(i), so this block is left showing only above the local
                                ' surface.
                                DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 8, 100, 92), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(9))
                            End If
                        End If

                        ' Height bands are chosen from Terr plus Offset. Below 0 uses Colous(8),
                        ' then each 50-pixel step uses the next lower index, down to Colous(3)
                        ' above 200. The values are integers, so the ranges 0–50, 51–100 and so on
                        ' leave no gaps. For example, 80 falls in the 51 to 100 band and uses
                        ' Colous(6).
                        If Terr(i) + Offset < 0 Then
                            ' This paints column i from row Terr(i) down. The height 720 - Terr(i)
                            ' makes the stroke end at row 719, the bottom of the strip.
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(8))
                        ElseIf Terr(i) + Offset >= 0 And Terr(i) + Offset <= 50 Then
                            ' Example: Terr(i) 180 with Offset -150 gives 30, which selects
                            ' Colous(7). The drawn stroke still starts at row 180, because Offset
                            ' is not added to the position.
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(7))
                        ElseIf Terr(i) + Offset >= 51 And Terr(i) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(6))
                        ElseIf Terr(i) + Offset >= 101 And Terr(i) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(5))
                        ElseIf Terr(i) + Offset >= 151 And Terr(i) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(4))
                        Else
                            ' This branch takes every value above 200. For example, Terr(i) 260
                            ' with Offset 0 gets Colous(3).
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(3))
                        End If

                        ' Runs only when hasocean is set. It repaints the column from the surface
                        ' down with Colous(2) wherever Terr plus Offset is greater than
                        ' Abs(oceanH) - 5. It is placed after the band colour so that it covers
                        ' it.
                        If hasocean Then

                            ' hasocean and oceanH are read here for every column and are not
                            ' stored in the chunk. Painting the chunk again after they change
                            ' moves its shoreline without a new Gen.
                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                ' This covers exactly the rectangle of the band stroke, so no band
                                ' colour remains in an ocean column. The two deeper layers then
                                ' cover it from 10 and 25 rows below the surface.
                                DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(2))
                            End If
                        End If
                        ' Each later stroke starts lower: the band colour or ocean colour at the
                        ' surface, Colous(9) from 10 rows down, and Colous(10) from 25 rows down.
                        ' With later strokes over earlier ones, the band colour shows in rows 0 to
                        ' 9, Colous(9) in rows 10 to 24, and Colous(10) below that. Swapping these
                        ' calls would hide the upper layers.
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 10, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(9))
                        ' Like the Colous(9) stroke, its height stays 720 - Terr(i) even though it
                        ' starts lower. With Terr(i) 200 it covers rows 225 to 744, which is 25
                        ' rows past row 719, where the band strokes end.
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 25, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(10))
                    Else
                        ' The non-"Sun" fill uses Colous(0) from CB_StarModule. The closing
                        ' Transparancy call in this branch removes the same colour, so the same
                        ' rule applies: no ground, layer or plant colour may equal it.
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 128, 720), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(0))

                        ' The gate needs both a name and the Mod 20 match. Most chunks of a body
                        ' that has a city skip the Select entirely, and their HasCity stays as Gen
                        ' or an earlier DrawT left it.
                        If CityN <> "" And City Mod 20 = Seedc Mod 20 Then
                            ' Most cases follow one pattern. Each draws a 25 by 23 cell from
                            ' Textures.SS into the same 100 by 92 area over column 64 when the
                            ' centre column is on the city side of the ocean line, and otherwise
                            ' clears HasCity. Only the source cell, the tint and, for the two
                            ' Lithogra names, the side of the line change from case to case.
                            Select Case CityN
                                ' Uses the same source cell, 129, 630, as the "Sun" Miami case.
                                Case "Miami" ' Miami
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Lithogra"
                                    ' Lithogra is the one normal city that uses the greater-than
                                    ' side of the ocean line. It stands only where the Colous(2)
                                    ' test would apply, while every other city stands only where
                                    ' that test would not apply.
                                    If Terr(64) + Offset > Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Samara and "!Samara" differ only in their source cells. Both
                                ' stand on the less-than side of the ocean line, unlike the
                                ' Lithogra pair.
                                Case "Samara" ' Samara
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' In galaxy 0 this name comes from sity's first-letter rule for
                                ' bodies starting with B.
                                Case "Blob City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "??" 'Tetrapipochoupi
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' In galaxy 0 this name comes from bodies whose upper-cased name
                                ' contains Q but does not start with B, S or R.
                                Case "Hendo"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 726, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Cave"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        ' Cave is drawn with Colous(9) as the tint instead of
                                        ' white, so the sprite takes the same colour as the layer
                                        ' beneath it.
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 726, 25, 23), CB_StarModule(PCInfo.Body).Colous(9))
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Forest"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        ' Forest is tinted with leaf instead of white.
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 750, 25, 23), leaf)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "!Lithogra"
                                    ' Like Lithogra, this uses the greater-than side of the ocean
                                    ' line.
                                    If Terr(64) + Offset > Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(273, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "!Samara"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(299, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' In galaxy 0 this name comes from a body that matches no letter
                                ' rule and has Body Mod 4 equal to 0.
                                Case "!Blob City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(247, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' This name comes from Body Mod 4 equal to 3. Because VB Mod keeps
                                ' the sign of the left operand, a negative Body leads here as
                                ' well.
                                Case "!Hendo"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(325, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Smokg Shop"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 750, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Vilakios"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 678, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Daalv City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 702, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Dllv City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 702, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "KSC"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Empire"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 750, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Math City"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case "Local Bar"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' An empty case. "!" draws no sprite and leaves HasCity as it was.
                                Case "!"
                                ' The sprite for a "MOD" species comes from the Aliens entry for
                                ' this species index, using its own sheet and source rectangle.
                                Case "MOD"
                                    If Terr(64) + Offset < Abs(oceanH) - 5 Then
                                        ' Modsheet chooses among ModSS0, ModSS1 and ModSS2, and
                                        ' CityImage supplies the source rectangle. Mod cities are
                                        ' therefore not limited to 25 by 23 cells: whatever its
                                        ' size, the cell is scaled into the same 100 by 92 area
                                        ' over column 64.
                                        Select Case Aliens(CB_StarModule(PCInfo.Body).Species).Modsheet
                                            Case 0
                                                DrawLive.Modify(Textures.ModSS0, New Rectangle(14, Terr(64) - 100, 100, 92), Aliens(CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                            Case 1
                                                DrawLive.Modify(Textures.ModSS1, New Rectangle(14, Terr(64) - 100, 100, 92), Aliens(CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                            Case 2
                                                DrawLive.Modify(Textures.ModSS2, New Rectangle(14, Terr(64) - 100, 100, 92), Aliens(CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                        End Select

                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                            End Select
                            ' The "!" case does not touch HasCity, so this test keeps "!" chunks
                            ' from drawing the fill block whatever the flag holds. The "Sun"
                            ' branch has no such test because it has no "!" case.
                            If HasCity = True And CityN <> "!" Then
                                ' The same block as in the "Sun" branch, starting at Terr(64) - 8,
                                ' directly below the sprite's lowest row. The colour comes from
                                ' CB_StarModule.
                                DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 8, 100, 92), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(9))
                            End If
                        End If

                        ' This is checked outside the Mod 20 gate, so it does not depend on City.
                        Select Case CityN
                            ' Example: with globalseed 1000, only the chunk whose Seedc is 1020
                            ' can draw this, and only while singlecity is False. City and CityN's
                            ' place in the gated Select above have no effect here.
                            Case "Gallifrey"
                                ' It is drawn only in the chunk whose Seedc is globalseed + 20,
                                ' and only once. singlecity stays True after this, so later chunks
                                ' with that Seedc skip it until singlecity is cleared.
                                If Seedc = globalseed + 20 And singlecity = False Then
                                    ' The 31 by 35 source cell is scaled to 100 by 113, about 3.2
                                    ' times. Its bottom edge sits at Terr(64) + 3, which is why
                                    ' the block below starts 18 rows above the surface instead of
                                    ' 8.
                                    DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 110, 100, 113), New Rectangle(215, 605, 31, 35), Color.White)
                                    HasCity = True
                                    singlecity = True
                                Else
                                    ' A Gallifrey chunk that fails the test has HasCity cleared
                                    ' here. The gated Select above has no Gallifrey case, so this
                                    ' is the only place that sets the flag for this name.
                                    HasCity = False
                                End If
                                If HasCity = True Then
                                    ' The block spans Terr(64) - 18 to Terr(64) + 73. It is drawn
                                    ' after the sprite, whose rows run down to Terr(64) + 2, so it
                                    ' lies over the sprite's lowest 21 rows.
                                    DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 18, 100, 92), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(9))
                                End If
                        End Select

                        ' These are the same bands, ocean test and layers as in the "Sun" branch,
                        ' read from CB_StarModule. A threshold lives in four copies: column 0 and
                        ' later columns, in each of the two branches. A change must be made in all
                        ' four, or column 0 will not match its neighbours.
                        If Terr(i) + Offset < 0 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(8))
                        ElseIf Terr(i) + Offset >= 0 And Terr(i) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(7))
                        ElseIf Terr(i) + Offset >= 51 And Terr(i) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(6))
                        ElseIf Terr(i) + Offset >= 101 And Terr(i) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(5))
                        ElseIf Terr(i) + Offset >= 151 And Terr(i) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(3))
                        End If

                        ' With hasocean False, no column gets the ocean colour, but oceanH still
                        ' decides which side of the line cities and height-limited plants need.
                        ' Those tests do not check hasocean.
                        If hasocean Then
                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(2))
                            End If
                        End If

                        ' Colous(9) is also the colour of the block under a city and the tint of
                        ' the Cave sprite. Those areas therefore blend with this layer.
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 10, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(9))
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 25, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(10))
                    End If


                ' Columns 1 to 128 get the same band, ocean and layer strokes as column 0, without
                ' the background or the city. Column 128 lies one pixel past the 128-wide
                ' background fill.
                Case 1 To 1279
                    ' Columns 1 to 128 repeat the stroke sequence of column 0 without the fill or
                    ' the city. Each column's colour depends only on its own Terr(i), Offset and
                    ' the ocean values.
                    If PCInfo.StarName = "Sun" Then
                        If Terr(i) + Offset < 0 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(8))
                        ElseIf Terr(i) + Offset >= 0 And Terr(i) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(7))
                        ElseIf Terr(i) + Offset >= 51 And Terr(i) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(6))
                        ElseIf Terr(i) + Offset >= 101 And Terr(i) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(5))
                        ElseIf Terr(i) + Offset >= 151 And Terr(i) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(3))
                        End If

                        ' The same strict greater-than test applies here. A column exactly on the
                        ' line, where Terr(i) + Offset equals Abs(oceanH) - 5, keeps its band
                        ' colour.
                        If hasocean Then
                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(2))
                            End If
                        End If

                        ' This starts 10 rows below this column's surface, so a 10-row band of
                        ' surface or ocean colour stays visible. With Terr(i) 200, that band
                        ' covers rows 200 to 209.
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 10, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(9))
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 25, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(10))
                    Else
                        If Terr(i) + Offset < 0 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(8))
                        ElseIf Terr(i) + Offset >= 0 And Terr(i) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(7))
                        ElseIf Terr(i) + Offset >= 51 And Terr(i) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(6))
                        ElseIf Terr(i) + Offset >= 101 And Terr(i) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(5))
                        ElseIf Terr(i) + Offset >= 151 And Terr(i) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(3))
                        End If

                        If hasocean Then
                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i), 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(2))
                            End If
                        End If

                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 10, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(9))
                        DrawLive.Modify(Textures.Null, New Rectangle(i, Terr(i) + 25, 1, 720 - Terr(i)), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(10))
                    End If
            End Select
            'PLANTS
            Dim CI As Integer = 99

            ' CI is 99, so a plant is placed only when the RNG draw exceeds 99. Lowering CI makes
            ' plants more common. Each of the eight plant kinds rolls separately in every column,
            ' so several kinds can stack on one column.
            If PCInfo.StarName = "Sun" Then
                ' b runs from 0 to 7, reading the first eight characters of Plants. Plants must be
                ' at least 8 characters long, or Substring throws. Val reads each character as a
                ' digit. A non-digit gives 0, and digits 6 to 9 match no case, so both draw
                ' nothing.
                For b = 0 To 7
                    ' b picks the plant kind, and the same b indexes the Plants string. Character
                    ' 0 controls Tree, 1 Bush, 2 Flower, 3 ThiccTree, 4 ThiccBush, 5 FlowerPatch,
                    ' 6 Cactus and 7 Coral. The kinds are rolled in that order within each column.
                    Select Case b
                        Case 0 'Tree
                            ' Each digit sets where this plant may grow. 0 means nowhere. 1 means
                            ' only where the Colous(2) test holds. 2 means between 60 and that
                            ' line. 3 means below 60. 4 means only where that test fails. 5 means
                            ' anywhere flat.
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                ' Digit 0, like digits 6 to 9 and non-digits, makes no RNG call at
                                ' all. Switching a kind between one of these and a digit from 1 to
                                ' 5 therefore shifts every later roll in this column and in all
                                ' the columns after it.
                                Case 0
                                Case 1
                                    ' VB's And does not short-circuit. RNG.Fixed is therefore
                                    ' called for every column and every non-zero digit, even when
                                    ' the bounds test fails, which keeps the number of rolls, and
                                    ' so the placement of later plants, the same. The bounds keep
                                    ' the sprite inside columns 0 to 128. They also guard the
                                    ' reads at i - 5 and i + 5 on the next line, but only if the
                                    ' sprite is at least 8 pixels wide. With width 7, i can be 4
                                    ' or 124, and the read falls outside the array.
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        ' This is a flatness test: the surface 5 columns to the
                                        ' left and 5 to the right must each be within 1 pixel of
                                        ' this column, or no plant is placed.
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' Digit 1 places the plant only on the ocean side of
                                            ' the line. Example with oceanH 150: Terr(i) + Offset
                                            ' must be 146 or more.
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                ' The sprite is centred on column i, and its base
                                                ' sits 3 rows below the surface. i - Width / 2 is a
                                                ' Double that VB rounds when building the Rectangle.
                                                ' For width 9 at column 20, 15.5 becomes 16.
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    ' Example of the bounds with a Tree 10 pixels wide: i must be
                                    ' greater than 5 and less than 128 - 5 = 123, so only columns
                                    ' 6 to 122 can hold one.
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        ' The flatness test compares only the columns at i - 5 and
                                        ' i + 5, not the ones between them, so a one-column spike
                                        ' between them does not stop a plant.
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' Both bounds are exclusive. Terr plus Offset of
                                            ' exactly 60, or exactly at the ocean line, gets no
                                            ' plant.
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                ' Centred on column i like digit 1. Only the height
                                                ' window differs.
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' Smaller y is higher on screen, so this places the
                                            ' plant only on ground whose adjusted height is above
                                            ' 60.
                                            If Terr(i) + Offset < 60 Then
                                                ' Example: Offset -100 with Terr(i) 150 gives 50,
                                                ' which is below 60, so the plant is drawn. Terr(i)
                                                ' 160 gives exactly 60 and is refused by the strict
                                                ' test.
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' The complement of digit 1, apart from values exactly
                                            ' on the line. This is the same side on which most
                                            ' cities stand.
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    ' Digit 5 still rolls in every column within the bounds, like
                                    ' the other non-zero digits. Choosing it over a height-limited
                                    ' digit therefore changes where the plant may appear but not
                                    ' how many draws later kinds see.
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        ' With no height test, only the flatness test and the roll
                                        ' decide whether the plant is placed.
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' Digit 5 can place the plant on either side of the
                                            ' ocean line, including columns painted with
                                            ' Colous(2).
                                            DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select

                        ' Character 1 of Plants. The bounds use Bush.Width, so a bush wider than
                        ' the tree is kept further from both ends of the strip.
                        Case 1 'Bush
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            ' The top of the sprite is Terr(i) - Height + 3. With
                                            ' a Bush 12 pixels high and Terr(i) 200, it covers
                                            ' rows 191 to 202, so its lowest three rows sit below
                                            ' the surface line.
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 2 of Plants. Within a column the rolls run in the fixed order
                        ' Tree, Bush, Flower and so on. The roll a Flower gets depends on how many
                        ' earlier kinds in that column had a digit from 1 to 5 and passed into the
                        ' roll.
                        Case 2 'Flower
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 3 of Plants. It is drawn after the first three kinds in the
                        ' same column, so where sprites overlap it lies on top of them.
                        Case 3 'ThiccTree
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 4 of Plants. Example: a 16 by 8 sprite at column 64 with
                        ' Terr(i) 200 gets the rectangle at x 56, y 195, so it covers x 56 to 71
                        ' and rows 195 to 202.
                        Case 4 'ThiccBush
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 5 of Plants. i - Width / 2 is a Double, and VB rounds halves
                        ' to even when the Rectangle is built. A width of 7 at column 30 gives
                        ' 26.5, which becomes 26.
                        Case 5 'FlowerPatch
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 6 of Plants. Example: with Plants "00000050", Cactus grows
                        ' anywhere flat, no other kind grows, and each column within Cactus's
                        ' bounds makes exactly one roll.
                        Case 6 'Cactus
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 7 of Plants. Example: with Plants "00000001", Coral grows only
                        ' on the ocean side of the line, where Colous(2) is painted when hasocean
                        ' is set.
                        Case 7 'Coral
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 8 'CoralBlotch
                            Select Case Val(CB_SunSS(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                    End Select
                Next
            Else
                ' Mirror of the "Sun" branch above, with the digits read from CB_StarModule. The
                ' digit meanings, the non-short-circuit rolls and the minimum sprite width are the
                ' same.
                For b = 0 To 7
                    ' The kind order and character positions are the same as in the "Sun" branch.
                    ' A body's plants come from CB_StarModule here and from CB_SunSS there, while
                    ' the sprite variables are shared by both branches.
                    Select Case b
                        ' Tree here is the same sprite variable as in the "Sun" branch, so its
                        ' size sets the same column bounds in both branches.
                        Case 0 'Tree
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    ' These rolls continue the sequence seeded from Seedc at the
                                    ' start of DrawT, and DrawT makes no other RNG calls. Painting
                                    ' a chunk again with the same Seedc, Terr, Offset, ocean
                                    ' values and digit string therefore gives the same plants.
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Tree.Width / 2 And i < Terr.Length - 1 - Tree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Tree, New Rectangle(i - Tree.Width / 2, Terr(i) - Tree.Height + 3, Tree.Width, Tree.Height), Tree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select

                        ' Character 1 of the CB_StarModule Plants string. The Bush bounds,
                        ' flatness test and placement match the "Sun" branch exactly.
                        Case 1 'Bush
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Bush.Width / 2 And i < Terr.Length - 1 - Bush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Bush, New Rectangle(i - Bush.Width / 2, Terr(i) - Bush.Height + 3, Bush.Width, Bush.Height), Bush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 2 of Plants. As in the "Sun" branch, its roll comes after the
                        ' Tree and Bush rolls of the same column.
                        Case 2 'Flower
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Flower.Width / 2 And i < Terr.Length - 1 - Flower.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Flower, New Rectangle(i - Flower.Width / 2, Terr(i) - Flower.Height + 3, Flower.Width, Flower.Height), Flower.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 3 of Plants. Drawn after Tree, Bush and Flower in the same
                        ' column, so it lies over them where they overlap.
                        Case 3 'ThiccTree
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > ThiccTree.Width / 2 And i < Terr.Length - 1 - ThiccTree.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(ThiccTree, New Rectangle(i - ThiccTree.Width / 2, Terr(i) - ThiccTree.Height + 3, ThiccTree.Width, ThiccTree.Height), ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 4 of Plants. Its bounds come from ThiccBush's own Width, so
                        ' they can differ from the bounds of the kinds before it.
                        Case 4 'ThiccBush
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > ThiccBush.Width / 2 And i < Terr.Length - 1 - ThiccBush.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(ThiccBush, New Rectangle(i - ThiccBush.Width / 2, Terr(i) - ThiccBush.Height + 3, ThiccBush.Width, ThiccBush.Height), ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 5 of Plants. Its left edge is rounded half to even, as in the
                        ' "Sun" branch.
                        Case 5 'FlowerPatch
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > FlowerPatch.Width / 2 And i < Terr.Length - 1 - FlowerPatch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(FlowerPatch, New Rectangle(i - FlowerPatch.Width / 2, Terr(i) - FlowerPatch.Height + 3, FlowerPatch.Width, FlowerPatch.Height), FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 6 of Plants. A digit of 0 or anything from 6 to 9 here makes
                        ' no roll, and the later kinds' rolls shift to match.
                        Case 6 'Cactus
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Cactus.Width / 2 And i < Terr.Length - 1 - Cactus.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Cactus, New Rectangle(i - Cactus.Width / 2, Terr(i) - Cactus.Height + 3, Cactus.Width, Cactus.Height), Cactus.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Character 7 of Plants. It is the last kind rolled in each column, so its
                        ' digit affects no later kind in that column, only the rolls of the
                        ' columns after it.
                        Case 7 'Coral
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > Coral.Width / 2 And i < Terr.Length - 1 - Coral.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(Coral, New Rectangle(i - Coral.Width / 2, Terr(i) - Coral.Height + 3, Coral.Width, Coral.Height), Coral.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 8 'CoralBlotch
                            Select Case Val(CB_StarModule(PCInfo.Body).Plants.Substring(b, 1))
                                Case 0
                                Case 1
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset > Abs(oceanH) - 5 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 And Terr(i) + Offset > 60 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If

                                Case 3
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < 60 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 4
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            If Terr(i) + Offset < Abs(oceanH) - 5 Then
                                                DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If i > CoralBlotch.Width / 2 And i < Terr.Length - 1 - CoralBlotch.Width / 2 And RNG.Fixed(0, 100, 0, False) > CI Then
                                        If Abs(Terr(i) - Terr(i - 5)) < 2 And Abs(Terr(i) - Terr(i + 5)) < 2 Then
                                            DrawLive.Modify(CoralBlotch, New Rectangle(i - CoralBlotch.Width / 2, Terr(i) - CoralBlotch.Height + 3, CoralBlotch.Width, CoralBlotch.Height), CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                    End Select
                Next
            End If
        Next

        'create img from list with the background color made transparent
        Img = DrawLive.Retrieve
        ' Transparancy is given the image from Retrieve and the colour used by the column-0 fill.
        ' Its result replaces Img, so after DrawT returns, every pixel still showing the
        ' background colour is transparent.
        If PCInfo.StarName = "Sun" Then
            Img = DrawLive.Transparancy(Img, CB_SunSS(PCInfo.Body).Colous(0))
        Else
            Img = DrawLive.Transparancy(Img, CB_StarModule(PCInfo.Body).Colous(0))
        End If
    End Sub

End Class
End Namespace

Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' One strip of a body's surface, 129 columns wide. Gen builds the heights and settlement name, and
''' DrawT paints them into Img.
''' </summary>
Public Class TexChunk
    ''' <summary>
    ''' DrawT passes the current Img to DrawLive.Send on column 0. At the end it replaces Img with
    ''' the texture from DrawLive.Retrieve after DrawLive.Transparancy has processed it. After
    ''' DrawT, Img therefore refers to whatever those calls return, which need not be the object
    ''' held here before.
    ''' </summary>
    Public Img As Texture2D
    Public Pos As Vector2
    ''' <summary>
    ''' The array bound is the upper index, so this holds 129 values. Each is the texture row where
    ''' the ground begins in that column.
    ''' </summary>
    Public Terr(128) As Integer
    ''' <summary>
    ''' Offset only enters the colour, ocean and plant tests. Drawing positions use Terr alone, so
    ''' changing Offset recolours the ground without moving it.
    ''' </summary>
    Public Offset As Integer = 0
    ''' <summary>
    ''' Seedc ties a chunk to its place in the run of chunks. Gen adds it to the seed, DrawT seeds
    ''' its plant rolls with it, its value modulo 20 is compared with City, and the Gallifrey sprite
    ''' needs it to equal MPS2.globalseed + 20. Example: Gen(1000) on a chunk with Seedc 3 works
    ''' from seed 1003.
    ''' </summary>
    Public Seedc As Integer = 0
    ''' <summary>
    ''' Compared with Seedc modulo 20 in DrawT to decide which chunk shows the settlement.
    ''' </summary>
    Public City As Integer = 0
    ''' <summary>
    ''' "!" means no settlement sprite. Every other value is matched against the names in DrawT.
    ''' </summary>
    Public CityN As String = ""
    ''' <summary>
    ''' Set by DrawT when a settlement sprite is placed, and cleared by Gen. It keeps its value when
    ''' DrawT matches no case.
    ''' </summary>
    Public HasCity As Boolean = False

    ''' <summary>
    ''' Kept as fields rather than locals, so their values remain between calls. Gen resets div, and
    ''' redraws wild and fine for every column.
    ''' </summary>
    Private div, wild, fine As Integer

    ''' <summary>
    ''' Builds Terr for one chunk from seed + Seedc and refreshes CityN through sity. It reads
    ''' PCInfo.StarName and PCInfo.Body to choose the body's data table, so PCInfo.Body must be a
    ''' valid index into CB_SunSS when the star is the Sun and into CB_StarModule otherwise. Only
    ''' the heights, CityN, HasCity and the private working fields change. The texture is left
    ''' alone, so DrawT must run after Gen before the new terrain shows.
    ''' </summary>
    Public Sub Gen(seed As Integer)
        ' HasCity is cleared on every regeneration. DrawT only sets it again when a settlement
        ' sprite is actually placed.
        HasCity = False
        ' Adding Seedc makes the heights depend on both the seed passed in and this chunk's own
        ' offset.
        seed += Seedc
        ' div persists as a field, and an asteroid body raises it to 32 inside the loop. Resetting
        ' it here keeps that from carrying into the next Gen on another body.
        div = 16
        wild = 55

        fine = 150
        ' The two Free draws sit between two Fixed calls that pass this seed with True, and the
        ' column loop's Fixed rolls follow the second of those calls. The wild and fine values set
        ' on this line are replaced at column 0, before any control column reads them.
        RNG.Fixed(0, 1, seed, True) : wild = RNG.Free(0, 55) : fine = RNG.Free(1, 10) : RNG.Fixed(0, 0, seed, True)

        ' Runs on every Gen, so CityN is rebuilt whenever the terrain is.
        sity()


        ' Terr holds 129 entries, 0 to 128. With div 16 the control columns are 0, 16, ... 128,
        ' nine in all. With div 32 they are 0, 32, 64, 96, 128. 128 divides evenly by both, so the
        ' last column is always a control point.
        For col = 0 To Terr.Length - 1
            ' wild and fine are drawn again on every column. Only the values in force at a control
            ' column shape its segment.
            wild = RNG.Fixed(0, 55, seed, False) : fine = RNG.Fixed(1, 10, seed, False)

            ' StarName "Sun" selects the CB_SunSS table, and any other star selects CB_StarModule.
            ' Both are indexed by PCInfo.Body, and the same choice repeats through this class.
            If PCInfo.StarName = "Sun" Then
                ' Contains is a case-sensitive substring test, so any Info text that holds
                ' "Asteroid" switches the body to the asteroid settings. The test runs on every
                ' column. For such bodies the Fixed rolls of wild and fine made just above are
                ' replaced by Free rolls on each pass, while the Fixed calls still consume their
                ' rolls.
                If DataBase.CB_SunSS(PCInfo.Body).Info.Contains("Asteroid") Then
                    wild = RNG.Free(55, 100)
                    fine = RNG.Free(11, 20)
                    div = 32
                End If
            Else
                ' Asteroid bodies get wider steps (wild 55 to 100), a larger fine (11 to 20) and
                ' control points every 32 columns. div changes before the Mod test on this same
                ' column, so col 0 already uses 32.
                If DataBase.CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then
                    wild = RNG.Free(55, 100)
                    fine = RNG.Free(11, 20)
                    div = 32
                End If
            End If
            ' Only control columns roll a new height. The columns between are filled backward by
            ' the interpolation below once the next control column is reached.
            If col Mod div = 0 Then
                ' Every chunk starts at height 200 in column 0. Larger values sit lower on the
                ' texture, since drawing fills from Terr down to row 1020.
                If col = 0 Then Terr(col) = 200
                ' Column 0 has no earlier control point, so it only receives the fixed 200. The
                ' roll and the backward fill start at the second control column, where col - div
                ' is 0, and every later step reads the control height div columns back.
                If col > 0 Then

                    ' odds is a field, so its value remains after Gen returns.
                    odds = RNG.Fixed(0, 100, seed, False)
                    ' The cases split the roll into ranges of 41, 3, 7, 20 and 20 values, and
                    ' everything else falls to Case Else. Each range picks a different rule for
                    ' the new control height relative to Terr(col - div), the previous control
                    ' column. Changing a boundary shifts how often each kind of step happens on
                    ' every body.
                    Select Case odds
                        Case 0 To 40
                            ' Slightly favours smaller heights (higher ground). Example: previous
                            ' 200, wild 40 gives bounds 160 and 236.
                            Terr(col) = RNG.Fixed(Terr(col - div) - wild, Terr(col - div) + (wild * (0.9)), seed, False)
                        Case 41 To 43
                            ' Favours larger heights (lower ground). Example: previous 200, wild
                            ' 40 gives 180 to 240.
                            Terr(col) = RNG.Fixed(Terr(col - div) - (wild / 2), Terr(col - div) + (wild), seed, False)
                        ' This case mirrors 41 to 43 with the half-width side swapped. The two
                        ' narrow cases therefore lean the next height in opposite directions.
                        Case 44 To 50
                            ' Favours smaller heights (higher ground). Example: previous 200, wild
                            ' 40 gives 160 to 220.
                            Terr(col) = RNG.Fixed(Terr(col - div) - (wild), Terr(col - div) + (wild / 2), seed, False)
                        ' A flat step copies the previous control height, so Diff is 0 in the fill
                        ' below. Each column between ends at Terr(col) + Sin(f / fine), a ripple
                        ' within one row of the flat line. Example: fine 10 and f 8 give Sin(0.8),
                        ' about 0.72, so that column is stored one row lower (Terr one larger)
                        ' than the control height.
                        Case 51 To 70
                            If col > 0 Then Terr(col) = Terr(col - div)
                            ' crater records the control column only when the roll is exactly 69.
                            ' Every other flat roll sets it to -1, and the other cases leave it as
                            ' it was.
                            If odds = 69 Then
                                crater = col
                            Else
                                crater = -1
                            End If
                        ' wild can be 0 on the 0 to 55 roll, which gives bounds of 0 and no
                        ' change. Math.Sqrt returns a Double, so a wild that is not a perfect
                        ' square gives fractional bounds, for example about 4.47 either way for
                        ' wild 20.
                        Case 71 To 90
                            ' Gentle step. Example: wild 49 allows a change of up to 7 either way.
                            If col > 0 Then Terr(col) = Terr(col - div) + RNG.Fixed(-Math.Sqrt(wild), Math.Sqrt(wild), seed, False)
                        ' On asteroid bodies wild reaches 100, so this case can move the height by
                        ' up to 200 rows in one control step. That is the widest range any case
                        ' allows. The 0 to 40 case with the same wild spans only -100 to +90.
                        Case Else
                            ' Any roll above 90 or outside 0 to 100 lands here. Example: wild 30
                            ' allows a change of up to 60 either way.
                            If col > 0 Then Terr(col) = Terr(col - div) + RNG.Fixed(wild * 2 * -1, wild * 2, seed, False)
                    End Select

                    ' col is a positive multiple of div here, so col - f stays within 0 to col.
                    ' Both endpoints are written.
                    For f = 0 To div
                        ' f / fine is floating division and Sin works in radians, so a small fine
                        ' packs more waves into one segment. Example: fine 1 across 16 columns
                        ' spans 16 radians, about two and a half full cycles. Fine 10 spans 1.6
                        ' radians, about a quarter of a cycle.
                        fineness = Math.Sin(f / (fine))
                        ' / is floating division in VB, so Diff keeps its fraction. Example: 232
                        ' and 200 over 16 gives 2.
                        Diff = ((Terr(col) - Terr(col - div)) / div)
                        ' Diff is read on every pass, but Terr(col - div) is only written on the
                        ' last pass (f = div), so every pass interpolates from the original
                        ' previous control height. f = 0 leaves Terr(col) unchanged. f = div
                        ' rewrites the previous control point as itself plus Sin(div / fine).
                        ' Example: previous 200, new 232, div 16, fine 5 gives Diff 2. f = 8
                        ' yields 232 - (16 - 0.9996) = 216.9996, stored as 217. f = 16 yields 232
                        ' - (32 + 0.058) = 199.94, stored as 200.
                        Terr(col - f) = (Terr(col) - ((f * Diff) - (fineness)))
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Picks the settlement name from the star, body name, galaxy and species. CityN is not cleared
    ''' on entry, so any path that assigns nothing keeps the name from an earlier call. Only an
    ''' empty value is turned into "!" at the end. DrawT treats "!" as no settlement and maps the
    ''' other names to sprites.
    ''' </summary>
    Public Sub sity()
        ' For the Sun, only the body named Earth gets a name here. Any other Sun body keeps
        ' whatever CityN already held. On a chunk that has never had a name, that is the empty
        ' initial value, so it ends as "!" at the bottom of the method.
        If PCInfo.StarName = "Sun" Then
            ' EasterEggs.CityNames is looked up by a species label. The string it returns is what
            ' DrawT later matches against its sprite names.
            If PCInfo.BodyName = "Earth" Then CityN = EasterEggs.CityNames("Human")
        Else
            ' Species above 15 go straight to "MOD" without the Qst test. The species selects
            ' further down also give "MOD" for any value outside 0 to 15, and that includes
            ' negative species, which this test does not catch.
            If DataBase.CB_StarModule(PCInfo.Body).Species > 15 Then
                ' DrawT draws "MOD" from DataBase.Aliens, using this body's Species as the index.
                CityN = "MOD"
            Else
                ' With Qst False nothing is assigned below. CityN keeps the value it held before
                ' this call, or becomes "!" at the end if that value was empty.
                If DataBase.CB_StarModule(PCInfo.Body).Qst Then
                    ' A body whose name appears in this list takes that name's label, whatever its
                    ' Species field says. The galaxy test further down can still replace it.
                    Select Case PCInfo.BodyName
                        Case "Earth"
                            CityN = EasterEggs.CityNames("Human")
                        Case "Octopopoulos"
                            CityN = EasterEggs.CityNames("Ourti")
                        Case "Sovyett"
                            CityN = EasterEggs.CityNames("Djelv")
                        Case "Blob"
                            CityN = EasterEggs.CityNames("Blob")
                        Case "Home"
                            CityN = EasterEggs.CityNames("Skia")
                        Case "Hel"
                            CityN = EasterEggs.CityNames("???")
                        Case "Donk"
                            CityN = EasterEggs.CityNames("Ryz")
                        Case "Gallifrey"
                            CityN = EasterEggs.CityNames("Time Lord")
                        Case "Kerbin"
                            CityN = EasterEggs.CityNames("Kerbal")
                        ' Bodies with any other name fall back to their Species number. Each
                        ' number from 1 to 15 maps to one label.
                        Case Else
                            Select Case DataBase.CB_StarModule(PCInfo.Body).Species
                                ' Species 0 assigns nothing, so CityN keeps its earlier value
                                ' unless the asteroid test just after this select sets it.
                                Case 0

                                ' The same species-to-label table appears three times in this
                                ' method. A new species, or a changed label, has to be entered in
                                ' all three to behave the same in every galaxy.
                                Case 1
                                    CityN = EasterEggs.CityNames("Skia")
                                Case 2
                                    CityN = EasterEggs.CityNames("Djelv")
                                Case 3
                                    CityN = EasterEggs.CityNames("Ourti")
                                Case 4
                                    CityN = EasterEggs.CityNames("Blob")
                                Case 5
                                    CityN = EasterEggs.CityNames("Silunyet")
                                Case 6
                                    CityN = EasterEggs.CityNames("Time Lord")
                                Case 7
                                    CityN = EasterEggs.CityNames("Vilak")
                                Case 8
                                    CityN = EasterEggs.CityNames("Daalv")
                                Case 9
                                    CityN = EasterEggs.CityNames("Dllv")
                                Case 10
                                    CityN = EasterEggs.CityNames("Ryz")
                                Case 11
                                    CityN = EasterEggs.CityNames("Kerbal")
                                Case 12
                                    CityN = EasterEggs.CityNames("Ealamiun")
                                Case 13
                                    CityN = EasterEggs.CityNames("Smokg")
                                Case 14
                                    CityN = EasterEggs.CityNames("Alaberek")
                                Case 15
                                    CityN = EasterEggs.CityNames("Metaxani")
                                Case Else
                                    CityN = "MOD"
                            End Select
                            ' Only bodies that reach the Case Else above get the asteroid shop
                            ' name at this point. A named body such as Kerbin keeps its listed
                            ' label here even when its Info mentions an asteroid.
                            If DataBase.CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then CityN = "Smokg Shop"
                    End Select
                    ' This branch is only reached when StarName is not "Sun", so the test below
                    ' always holds. In galaxy 0 the name picked above is therefore cleared and
                    ' rebuilt from species alone. Earth, Kerbin and the other named bodies get
                    ' their species name here, and species 0 ends as "!" through the check at the
                    ' end of the method.
                    If PCInfo.Galaxy = 0 Then
                        If PCInfo.StarName <> "Sun" Then
                            CityN = ""
                            ' Qst was already true for execution to reach this point, so this test
                            ' passes as well.
                            If DataBase.CB_StarModule(PCInfo.Body).Qst Then
                                Select Case DataBase.CB_StarModule(PCInfo.Body).Species
                                    Case 0

                                    Case 1
                                        CityN = EasterEggs.CityNames("Skia")
                                    Case 2
                                        CityN = EasterEggs.CityNames("Djelv")
                                    Case 3
                                        CityN = EasterEggs.CityNames("Ourti")
                                    Case 4
                                        CityN = EasterEggs.CityNames("Blob")
                                    Case 5
                                        CityN = EasterEggs.CityNames("Silunyet")
                                    Case 6
                                        CityN = EasterEggs.CityNames("Time Lord")
                                    Case 7
                                        CityN = EasterEggs.CityNames("Vilak")
                                    Case 8
                                        CityN = EasterEggs.CityNames("Daalv")
                                    Case 9
                                        CityN = EasterEggs.CityNames("Dllv")
                                    Case 10
                                        CityN = EasterEggs.CityNames("Ryz")
                                    Case 11
                                        CityN = EasterEggs.CityNames("Kerbal")
                                    Case 12
                                        CityN = EasterEggs.CityNames("Ealamiun")
                                    Case 13
                                        CityN = EasterEggs.CityNames("Smokg")
                                    Case 14
                                        CityN = EasterEggs.CityNames("Alaberek")
                                    Case 15
                                        CityN = EasterEggs.CityNames("Metaxani")
                                    Case Else
                                        CityN = "MOD"
                                End Select
                                ' In galaxy 0 the asteroid test applies to every body, named or
                                ' not. An asteroid with a valid Qst entry therefore ends as "Smokg
                                ' Shop" unless its body name forces "!" below.
                                If DataBase.CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then CityN = "Smokg Shop"
                            End If
                        End If
                    Else
                        ' In galaxies other than 0 this select runs after the body-name select and
                        ' replaces its result for every species except 0. Species 0 assigns
                        ' nothing, so only then does the earlier name survive, including an
                        ' asteroid's "Smokg Shop".
                        Select Case DataBase.CB_StarModule(PCInfo.Body).Species
                            Case 0

                            Case 1
                                CityN = EasterEggs.CityNames("Skia")
                            Case 2
                                CityN = EasterEggs.CityNames("Djelv")
                            Case 3
                                CityN = EasterEggs.CityNames("Ourti")
                            Case 4
                                CityN = EasterEggs.CityNames("Blob")
                            Case 5
                                CityN = EasterEggs.CityNames("Silunyet")
                            Case 6
                                CityN = EasterEggs.CityNames("Time Lord")
                            Case 7
                                CityN = EasterEggs.CityNames("Vilak")
                            Case 8
                                CityN = EasterEggs.CityNames("Daalv")
                            Case 9
                                CityN = EasterEggs.CityNames("Dllv")
                            Case 10
                                CityN = EasterEggs.CityNames("Ryz")
                            Case 11
                                CityN = EasterEggs.CityNames("Kerbal")
                            Case 12
                                CityN = EasterEggs.CityNames("Ealamiun")
                            Case 13
                                CityN = EasterEggs.CityNames("Smokg")
                            Case 14
                                CityN = EasterEggs.CityNames("Alaberek")
                            Case 15
                                CityN = EasterEggs.CityNames("Metaxani")
                            ' Species outside 0 to 15, including negative ones, end as "MOD" in
                            ' this select too. DrawT will then use that species value to index
                            ' DataBase.Aliens.
                            Case Else
                                CityN = "MOD"
                        End Select
                    End If
                End If
            End If
        End If
        ' These body names, and an empty body name, force the no-settlement marker whatever was
        ' chosen above. This runs last so nothing can override it.
        If PCInfo.BodyName = "Pandora" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "" Then CityN = "!"
        ' "!" is distinct from names such as "!Lithogra" or "!Samara", which DrawT draws with
        ' their own sprites.
        If CityN = "" Then CityN = "!"
    End Sub

    ''' <summary>
    ''' odds keeps the last control roll after Gen returns. The only other field set from it is
    ''' crater, and only on a flat step.
    ''' </summary>
    Private odds As Integer = 0
    ''' <summary>
    ''' Both are Single, so each interpolated height is computed in single precision. The result is
    ''' rounded to the nearest Integer when stored in Terr, with exact halves going to the even
    ''' neighbour.
    ''' </summary>
    Private fineness, Diff As Single
    ''' <summary>
    ''' Holds -1 until a flat step rolls exactly 69.
    ''' </summary>
    Private crater As Integer = -1

    ''' <summary>
    ''' Paints Terr and CityN into Img, so Gen must have run first. Img is handed to DrawLive at
    ''' column 0 and replaced by the finished texture at the end.
    ''' </summary>
    Public Sub DrawT()
        ' Called once before the column loop with Seedc. The plant rolls below pass a seed of 0
        ' and False, so their outcome depends on the RNG state left by this call.
        RNG.Fixed(0, 100, Seedc, True)
        ' Runs once per Terr entry, 0 to 128. Each pass paints that column's ground and then its
        ' plant slots. The settlement and background work happens only inside the column 0 pass.
        For col = 0 To Terr.Length - 1
            ' A Dim with an initialiser inside a loop re-runs the initialiser on every pass.
            ' radius therefore returns to 99 at each column, and the lower thresholds set for
            ' slots 9 and 10 only last for the rest of that column.
            Dim radius = 99
            ' Column 0 does the whole-strip work before painting its own ground. Every other
            ' column paints only its own ground, through the second case.
            Select Case col
                Case 0
                    ' Must come before any Modify call, and only happens on column 0.
                    DrawLive.Send(Img)
                    ' The Sun branch and the Else branch run the same sequence against different
                    ' tables, and the branch for columns 1 and up repeats it a third and fourth
                    ' time. A change to the ground colouring has to be made in all four places to
                    ' stay consistent.
                    If PCInfo.StarName = "Sun" Then
                        ' The background fill is drawn before the settlement and ground, so
                        ' everything later paints over it.
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 128, 1020), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(0))
                        ' The settlement appears only on chunks whose Seedc matches City modulo
                        ' 20, i.e. one chunk in every run of 20 consecutive Seedc values. Example:
                        ' City 45 matches Seedc 5, 25, 45. VB Mod keeps the sign of the left
                        ' operand, so Seedc -15 gives -15 and does not match 5.
                        If CityN <> "" And City Mod 20 = Seedc Mod 20 Then
                            ' Only Miami and Las Vegas have sprites in this branch. Any other
                            ' CityN matches no case here and leaves HasCity as it was.
                            Select Case CityN
                                ' Example: oceanH -300 puts the line at 300 - 5 = 295. With
                                ' Terr(64) 200 and Offset 0, 200 is less than 295, so the sprite
                                ' is drawn. With Terr(64) 300 it is not drawn and HasCity is
                                ' cleared.
                                Case "Miami"
                                    ' The y axis runs down the texture, so a smaller Terr + Offset
                                    ' means higher ground. The sprite is placed only when the
                                    ' middle column lies above the ocean line. This test uses
                                    ' MPS2.oceanH even when MPS2.hasocean is False.
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        ' The 25 x 23 source is scaled four times to 100 x 92 and
                                        ' placed over columns 14 to 113. Its base rests 8 px above
                                        ' the height of the middle column, Terr(64).
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        ' Clearing HasCity here also skips the Colous(9) patch
                                        ' below. A settlement whose middle column lies under the
                                        ' ocean line therefore leaves no mark on the texture.
                                        HasCity = False
                                    End If
                                ' Same placement and ocean rule as Miami. The source cell is 96
                                ' rows lower on the sheet, four rows of 24.
                                Case "Las Vegas"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 726, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                            End Select
                            ' In the Sun branch COLONY only draws inside the City Mod 20 test, and
                            ' it has no ocean test.
                            If CityN = "COLONY" Then
                                DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(326, 831, 25, 23), Color.White)
                                HasCity = True
                            End If
                            ' This is painted at col 0, before any ground column. Each later
                            ' column only paints from its own surface downward, so this patch
                            ' survives only above the ground line. It fills the gap under the
                            ' sprite wherever the surface sits lower than Terr(64) - 8.
                            If HasCity Then DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 8, 100, 92), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
                        End If


                        ' The colour depends on Terr + Offset in bands of 50. Below 0 uses
                        ' Colous(8), 0 to 50 uses 7, then 6, 5 and 4 up to 200, and above 200 uses
                        ' 3. Example: Terr 180 with Offset -40 gives 140, which is Colous(5).
                        If Terr(col) + Offset < 0 Then
                            ' Each band call paints a strip 1 px wide from row Terr(col) down to
                            ' row 1020, since its height is 1020 - Terr(col). Example: Terr 30
                            ' with Offset -50 gives -20, so the column takes Colous(8).
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(8))

                        ElseIf Terr(col) + Offset >= 0 And Terr(col) + Offset <= 50 Then
                            ' Terr and Offset are Integers, so the inclusive 0 to 50 band and the
                            ' 51 to 100 band leave no value between them. The same holds for each
                            ' later band boundary.
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
                        ElseIf Terr(col) + Offset >= 51 And Terr(col) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
                        ElseIf Terr(col) + Offset >= 101 And Terr(col) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
                        ElseIf Terr(col) + Offset >= 151 And Terr(col) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
                        End If
                        ' This is drawn after the band colour, so ground below the ocean line
                        ' takes Colous(2) instead. It only happens when the body has an ocean.
                        If MPS2.hasocean Then
                            ' Math.Abs drops the sign of oceanH, so -300 and 300 both put the line
                            ' at 295. Example: Terr 310 with Offset 0 is greater than 295, so this
                            ' column's ground is repainted with Colous(2) over its band colour.
                            If Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
                            End If
                        End If
                        ' Each column ends as three layers: 10 px of surface colour, then
                        ' Colous(9) from +10, then Colous(10) from +25 down.
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 10, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
                        ' Example: ground starting at row 200 shows the band or ocean colour in
                        ' rows 200 to 209, Colous(9) in rows 210 to 224, and Colous(10) from row
                        ' 225 down. A change to the 10 or 25 offsets changes the thickness of
                        ' every column on every body.
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 25, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(10))
                    Else
                        ' Non-Sun branch. It follows the same order as the Sun branch: background,
                        ' settlement, ground bands, ocean, lower layers.
                        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 128, 1020), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(0))
                        ' Same City test as the Sun branch. Many more names have sprites on this
                        ' side.
                        If CityN <> "" And City Mod 20 = Seedc Mod 20 Then
                            ' Case = "Miami" is the comparison form of Case and matches exactly as
                            ' Case "Miami" would. The fixed cells in Textures.SS lie on a grid:
                            ' columns at 129, 155 and 181, 26 px apart, and rows from 630 to 774,
                            ' 24 px apart. Each cell is 25 x 23, which leaves a 1 px gap. The "!"
                            ' variants share a row at 741, starting at 247 and also 26 px apart.
                            Select Case CityN
                                Case = "Miami"
                                    ' Same cell and ocean rule as Miami in the Sun branch.
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Example: with the line at 295, Terr(64) 310 and Offset 0 give
                                ' 310 > 295, so the sprite is drawn. Its base still sits 8 px
                                ' above row 310, the middle column's surface.
                                Case = "Lithogra"
                                    ' Lithogra and !Lithogra invert the ocean test. They draw only
                                    ' when the middle column lies below the ocean line.
                                    If Terr(64) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Samara, Blob City, City, ?? and Hendo follow the Miami rule and
                                ' differ only in the sheet cell they copy.
                                Case = "Samara"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 630, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Blob City's cell sits directly below Miami's, one grid row down
                                ' at 654.
                                Case = "Blob City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' City takes the middle cell of the 654 row.
                                Case = "City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' ?? takes the right-hand cell of the 654 row, the same column as
                                ' Samara.
                                Case = "??"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 654, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Hendo sits in the middle of the 726 row, next to Las Vegas.
                                Case = "Hendo"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 726, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "Cave"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        ' The Cave sprite is tinted with the body's Colous(9)
                                        ' rather than white.
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 726, 25, 23), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' PlantGen.leaf is only read here. It must already hold the wanted
                                ' colour when DrawT runs, or the forest takes whatever value it
                                ' had.
                                Case = "Forest"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        ' The Forest sprite is tinted with PlantGen.leaf.
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 750, 25, 23), PlantGen.leaf)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "!Lithogra"
                                    If Terr(64) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(273, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' !Samara keeps the usual rule and draws only above the ocean
                                ' line, unlike !Lithogra.
                                Case = "!Samara"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(299, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' !Blob City takes the first cell of the 741 row.
                                Case = "!Blob City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(247, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' !Hendo takes the last cell of the 741 row, at 325.
                                Case = "!Hendo"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(325, 741, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' sity produces this name for asteroid bodies, so asteroid
                                ' settlements on non-Sun stars use this cell.
                                Case = "Smokg Shop"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 750, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Vilakios takes the right-hand cell of the 678 row.
                                Case = "Vilakios"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 678, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' Daalv City and Dllv City share the 702 row, in the middle and
                                ' right-hand cells.
                                Case = "Daalv City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 702, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "Dllv City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 702, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' KSC, Empire, Math City and Local Bar use the 750 and 774 rows,
                                ' with the usual ocean rule.
                                Case = "KSC"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "Empire"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(181, 750, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "Math City"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(129, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                Case = "Local Bar"
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(155, 774, 25, 23), Color.White)
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                                ' No sprite and no change to HasCity. The patch test after this
                                ' select also excludes this name.
                                Case = "!"

                                ' The sheet is chosen by the species' Modsheet. -1 uses
                                ' Textures.SS and 0 to 2 use ModSS0 to ModSS2. Any other value
                                ' draws nothing, yet HasCity is still set True. The species index
                                ' must be valid for DataBase.Aliens.
                                Case = "MOD"

                                    ' MOD settlements use the standard ocean rule. Only the sheet
                                    ' and the source rectangle come from the species entry.
                                    If Terr(64) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                        Select Case DataBase.Aliens(DataBase.CB_StarModule(PCInfo.Body).Species).Modsheet
                                            ' -1 reads from the main sheet, but with the species'
                                            ' own CityImage rectangle rather than a fixed cell.
                                            Case -1
                                                DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), DataBase.Aliens(DataBase.CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                            Case 0
                                                DrawLive.Modify(Textures.ModSS0, New Rectangle(14, Terr(64) - 100, 100, 92), DataBase.Aliens(DataBase.CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                            Case 1
                                                DrawLive.Modify(Textures.ModSS1, New Rectangle(14, Terr(64) - 100, 100, 92), DataBase.Aliens(DataBase.CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                            Case 2
                                                DrawLive.Modify(Textures.ModSS2, New Rectangle(14, Terr(64) - 100, 100, 92), DataBase.Aliens(DataBase.CB_StarModule(PCInfo.Body).Species).CityImage, Color.White)
                                        End Select
                                        HasCity = True
                                    Else
                                        HasCity = False
                                    End If
                            End Select
                            ' This patch is skipped for "!" and reaches 920 px down from Terr(64)
                            ' - 8. Like the Sun branch, it is painted before the ground columns.
                            If HasCity = True And CityN <> "!" Then DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 8, 100, 920), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                        End If
                        ' This select runs on every chunk, whether or not City matched Seedc
                        ' above. These two names are drawn by their own rules.
                        Select Case CityN
                            ' This case sits outside the City Mod 20 test. It draws at most once
                            ' across chunks: only on the chunk whose Seedc equals MPS2.globalseed
                            ' + 20, and only while MPS2.singlecity is False. Setting singlecity
                            ' blocks every later chunk. The 31 x 35 source is stretched to 100 x
                            ' 113, about 3.2 times.
                            Case = "Gallifrey"
                                ' Example: MPS2.globalseed 100 lets only the chunk with Seedc 120
                                ' draw the sprite, and only if singlecity is still False when that
                                ' chunk is drawn.
                                If Seedc = MPS2.globalseed + 20 And MPS2.singlecity = False Then
                                    ' Placed 110 rows above Terr(64) with height 113, so its base
                                    ' sits 3 rows below the middle column's surface rather than 8
                                    ' above it.
                                    DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 110, 100, 113), New Rectangle(215, 605, 31, 35), Color.White)
                                    HasCity = True
                                    ' MPS2.singlecity is shared across chunks. Once set here,
                                    ' every later DrawT on any chunk takes the Else path for this
                                    ' name.
                                    MPS2.singlecity = True
                                Else
                                    ' Any other chunk with this name clears HasCity, even one that
                                    ' the select above had set True.
                                    HasCity = False
                                End If
                                ' This patch starts 18 rows above Terr(64) and reaches down to
                                ' Terr(64) + 74. As with the other patches, the ground columns
                                ' painted later cover the part below their own surface.
                                If HasCity Then DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 18, 100, 92), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                            ' Unlike the Sun branch, COLONY here is drawn on every chunk. There is
                            ' no City Mod 20 test and no ocean test.
                            Case = "COLONY"
                                DrawLive.Modify(Textures.SS, New Rectangle(14, Terr(64) - 100, 100, 92), New Rectangle(326, 831, 25, 23), Color.White)
                                HasCity = True
                                ' HasCity was set True on the line above, so this patch is always
                                ' painted for COLONY.
                                If HasCity Then DrawLive.Modify(Textures.Null, New Rectangle(14, Terr(64) - 18, 100, 92), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                        End Select

                        ' Same bands as the Sun branch, but read from CB_StarModule.
                        If Terr(col) + Offset < 0 Then
                            ' The same five bands as column 0 of the Sun branch. Example: Terr 230
                            ' with Offset 0 is above 200, so the column takes Colous(3) from
                            ' CB_StarModule.
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(8))

                        ElseIf Terr(col) + Offset >= 0 And Terr(col) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(7))
                        ElseIf Terr(col) + Offset >= 51 And Terr(col) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(6))
                        ElseIf Terr(col) + Offset >= 101 And Terr(col) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(5))
                        ElseIf Terr(col) + Offset >= 151 And Terr(col) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(3))
                        End If
                        ' Only bodies with MPS2.hasocean get the Colous(2) repaint. The settlement
                        ' tests above read oceanH without checking this flag.
                        If MPS2.hasocean Then
                            If Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(2))
                            End If
                        End If
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 10, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                        ' Colous(9) and Colous(10) give the same depth layers as in the Sun
                        ' branch, taken from this star's table.
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 25, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(10))
                    End If
                ' Terr has 129 entries, so only columns 1 to 128 reach this case. These columns
                ' skip the background and settlement steps done at column 0.
                Case 1 To 1279
                    ' Columns 1 to 128 repeat the band, ocean and layer steps from column 0
                    ' exactly. They differ only in having no background fill or settlement.
                    If PCInfo.StarName = "Sun" Then

                        ' Example: Terr 120 with Offset 0 lies in the 101 to 150 band, so the
                        ' column takes Colous(5).
                        If Terr(col) + Offset < 0 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(8))
                        ElseIf Terr(col) + Offset >= 0 And Terr(col) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(7))
                        ElseIf Terr(col) + Offset >= 51 And Terr(col) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(6))
                        ElseIf Terr(col) + Offset >= 101 And Terr(col) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(5))
                        ElseIf Terr(col) + Offset >= 151 And Terr(col) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(3))
                        End If
                        ' As at column 0, the ocean repaint covers the band colour from the
                        ' surface down, before the two depth layers go on top.
                        If MPS2.hasocean Then
                            If Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(2))
                            End If

                        End If
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 10, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(9))
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 25, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(10))

                    Else

                        ' Same bands read from CB_StarModule. Example: Terr 45 with Offset 10
                        ' gives 55, which takes Colous(6).
                        If Terr(col) + Offset < 0 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(8))
                        ElseIf Terr(col) + Offset >= 0 And Terr(col) + Offset <= 50 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(7))
                        ElseIf Terr(col) + Offset >= 51 And Terr(col) + Offset <= 100 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(6))
                        ElseIf Terr(col) + Offset >= 101 And Terr(col) + Offset <= 150 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(5))
                        ElseIf Terr(col) + Offset >= 151 And Terr(col) + Offset <= 200 Then
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(4))
                        Else
                            DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(3))
                        End If
                        ' Example: with oceanH 200 the line is 195, so a column with Terr 210 and
                        ' Offset 0 is repainted with Colous(2).
                        If MPS2.hasocean Then
                            If Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col), 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(2))
                            End If

                        End If
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 10, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                        DrawLive.Modify(Textures.Null, New Rectangle(col, Terr(col) + 25, 1, 1020 - Terr(col)), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(10))
                    End If
            End Select
            ' Vegetation is drawn in the same column pass, right after that column's ground.
            ' Sprites to the right therefore cover sprites to the left.
            If PCInfo.StarName = "Sun" Then
                ' Each slot i reads one digit of Plants, so in this branch Plants must hold at
                ' least 8 characters or Substring throws. Slots are drawn in order, so a later
                ' slot's sprite covers an earlier one at the same column.
                For i = 0 To 7
                    ' Each value of i picks one sprite: 0 Tree, 1 Bush, 2 Flower, 3 ThiccTree, 4
                    ' ThiccBush, 5 FlowerPatch, 6 Cactus, 7 Coral. The digit at position i of
                    ' Plants sets that sprite's mode, where 0 places nothing and 1 to 5 choose a
                    ' placement rule. radius is never lowered in this branch, so every slot needs
                    ' a roll above 99.
                    Select Case i
                        Case 0
                            ' Val returns 0 when the character is not a number, so such a digit
                            ' places nothing. Digits 6 to 9 match no case and also place nothing.
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                ' Mode 0 makes no RNG call. The sequence of plant rolls for the
                                ' rest of the chunk therefore depends on which slots are active,
                                ' and changing one digit of Plants can move plants in every later
                                ' slot and column.
                                Case 0

                                Case 1
                                    ' The sprite's half-width must fit inside the 129 columns.
                                    ' Example: width 20 allows col 11 to 117. The Terr(col - 5)
                                    ' and Terr(col + 5) reads below stay within 0 to 128 only for
                                    ' sprites at least 8 px wide. Only a roll above radius places
                                    ' a plant, so 99 leaves just the top of the 0 to 100 range
                                    ' asked for.
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' A plant needs ground within 2 px of the heights 5
                                        ' columns to each side. Mode 1 needs Terr + Offset greater
                                        ' than the ocean line, i.e. ground below the sea.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            ' The sprite is centred on col and its bottom sits 3
                                            ' px below the surface. Width / 2 is a Double, and the
                                            ' conversion to Integer rounds halves to even.
                                            ' Example: width 15, col 20 gives x = 12.5, stored as
                                            ' 12. Columns to the right paint their ground after
                                            ' this call, so any part of the sprite below their
                                            ' surface is covered.
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                ' Example for mode 2: with the line at 295, Terr 150 and Offset 20
                                ' give 170. That is below 295 and above 60, so a flat spot there
                                ' can take a tree.
                                Case 2
                                    ' VB's And evaluates every operand. RNG.Fixed is therefore
                                    ' called on every column for an active slot, even where col
                                    ' lies outside the width bounds, so each active slot takes
                                    ' exactly one roll per column.
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 2 needs ground above the ocean line and Terr +
                                        ' Offset above 60. A value of exactly 60 passes neither
                                        ' this mode nor mode 3.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                ' Mode 3 covers the values painted in the Colous(8) and Colous(7)
                                ' bands and the lower part of Colous(6). Example: Terr 40 with
                                ' Offset 10 gives 50, which passes whether or not it lies under
                                ' water.
                                Case 3
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 3 needs Terr + Offset below 60 and ignores the
                                        ' ocean.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                ' Example for mode 4: with the line at 295, Terr 250 and Offset 0
                                ' pass. Terr 300 fails, since 300 is not below 295.
                                Case 4
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 4 needs ground above the ocean line only.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                ' Flatness alone decides mode 5. Example: heights 199, 200 and 201
                                ' at col - 5, col and col + 5 pass, since both differences are 1.
                                ' A difference of 2 on either side fails.
                                Case 5
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 5 needs only the flatness test.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Bush slot. Modes 1 to 5 apply the same height and ocean tests as the
                        ' tree slot.
                        Case 1
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Bush uses its own width for the edge test, so a narrower
                                    ' sprite can sit closer to the strip's ends than the tree.
                                    ' Example: width 10 gives col > 5 and col < 123, so columns 6
                                    ' to 122.
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' The three tests in this If are all evaluated, as with
                                        ' every And here. Terr(col - 5) and Terr(col + 5) are read
                                        ' even when the ocean test alone would fail.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            ' Example placement: Terr 200 and a bush 20 px tall
                                            ' put its top at row 183, so it covers rows 183 to 202
                                            ' and its base is buried 3 rows in the ground.
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 4 differs from mode 2 only by dropping the above-60
                                        ' limit, so a bush on high ground above the sea passes
                                        ' here but not in mode 2.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Flower slot. Same modes as the tree slot.
                        Case 2
                            ' The flower slot reads digit 2 of Plants. Example: Plants "00500000"
                            ' leaves every slot empty except flowers in mode 5.
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Example: width 12 gives col > 6 and col < 122, so columns 7
                                    ' to 121.
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: Terr 70 with Offset -20 gives 50, below 60, so
                                        ' a flower can sit there even if the column has been
                                        ' painted with the ocean colour.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with oceanH 400 the line is 395. Terr 380 with
                                        ' Offset 0 passes, because it lies above that line.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' ThiccTree slot. Same modes as the tree slot.
                        Case 3
                            ' The ThiccTree slot reads digit 3 of Plants and uses the same five
                            ' modes.
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Example: width 30 gives col > 15 and col < 113, so columns
                                    ' 16 to 112.
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            ' The x position is col minus half the width,
                                            ' converted to Integer. Example: width 30 at col 40
                                            ' starts at x 25, so the sprite spans columns 25 to 54
                                            ' and later columns paint their ground over any part
                                            ' below their surface.
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' ThiccBush slot. Same modes as the tree slot.
                        Case 4
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Example: width 24 gives col > 12 and col < 116, so columns
                                    ' 13 to 115.
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' As in every mode 3 test, exactly 60 fails both this test
                                        ' and mode 2's above-60 test.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' FlowerPatch slot. Same modes as the tree slot.
                        Case 5
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Half widths can carry a fraction. Example: width 17 gives
                                    ' col > 8.5 and col < 119.5, so columns 9 to 119.
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            ' Example x: width 17 at col 40 gives 40 - 8.5 = 31.5,
                                            ' which converts to 32 because halves round to the
                                            ' even neighbour.
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Cactus slot. Same modes as the tree slot.
                        Case 6
                            ' The cactus slot reads digit 6 of Plants, the second to last digit
                            ' used by this branch.
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Example: width 9 gives col > 4.5 and col < 123.5, so columns
                                    ' 5 to 123. The reads at col - 5 and col + 5 then stay within
                                    ' 0 to 128.
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 295, Terr 280 with Offset 0
                                        ' passes, since 280 is below 295 and above 60. Terr 60
                                        ' fails on the second test.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        ' Coral slot. Same modes as the tree slot.
                        Case 7
                            ' The coral slot reads digit 7 of Plants, the last digit this branch
                            ' reads.
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' Example: with the line at 295, Terr 320 with Offset -10
                                    ' gives 310, greater than 295, so coral in mode 1 can grow
                                    ' there.
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 8
                            Select Case Val(DataBase.CB_SunSS(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                    End Select
                Next

            Else
                ' In this branch Plants must hold at least 11 characters or Substring throws. Slot
                ' modes 0 to 5 mean the same here as in the Sun branch.
                For i = 0 To 10
                    ' Slots 0 to 7 use the same sprites in the same order as the Sun branch. Slot
                    ' 8 is CoralBlotch, 9 is Shroom and 10 is Grass. radius starts at 99 for each
                    ' column and is lowered by slots 9 and 10 only.
                    Select Case i
                        Case 0
                            ' Reads digit 0 of this star body's Plants, where the Sun branch reads
                            ' CB_SunSS. The modes mean the same.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    ' As in the Sun branch, the roll is made on every column for
                                    ' an active tree slot, because And evaluates all three
                                    ' operands.
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 100 with Offset 0
                                        ' passes, since it is below 195 and above 60.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Tree.Width / 2 And col < Terr.Length - 1 - (MPS2.Tree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Tree, New Rectangle(col - (MPS2.Tree.Width / 2), Terr(col) - MPS2.Tree.Height + 3, MPS2.Tree.Width, MPS2.Tree.Height), MPS2.Tree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 1
                            ' The bush slot here reads digit 1 of the CB_StarModule entry.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 220 with Offset 0 is
                                        ' greater than 195, so a mode 1 bush can grow on that
                                        ' submerged flat.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Bush.Width / 2 And col < Terr.Length - 1 - (MPS2.Bush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Bush, New Rectangle(col - (MPS2.Bush.Width / 2), Terr(col) - MPS2.Bush.Height + 3, MPS2.Bush.Width, MPS2.Bush.Height), MPS2.Bush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 2
                            ' The flower slot reads digit 2.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: Terr 30 with Offset 20 gives 50, which passes
                                        ' mode 3 on a flat spot.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Flower.Width / 2 And col < Terr.Length - 1 - (MPS2.Flower.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Flower, New Rectangle(col - (MPS2.Flower.Width / 2), Terr(col) - MPS2.Flower.Height + 3, MPS2.Flower.Width, MPS2.Flower.Height), MPS2.Flower.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 3
                            ' The ThiccTree slot reads digit 3.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 190 with Offset 0
                                        ' passes, since it is below 195.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.ThiccTree.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccTree.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.ThiccTree, New Rectangle(col - (MPS2.ThiccTree.Width / 2), Terr(col) - MPS2.ThiccTree.Height + 3, MPS2.ThiccTree.Width, MPS2.ThiccTree.Height), MPS2.ThiccTree.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 4
                            ' The ThiccBush slot reads digit 4.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.ThiccBush.Width / 2 And col < Terr.Length - 1 - (MPS2.ThiccBush.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 5 ignores the ocean and the 60 limit, so only the
                                        ' edge test, the roll and flatness decide.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.ThiccBush, New Rectangle(col - (MPS2.ThiccBush.Width / 2), Terr(col) - MPS2.ThiccBush.Height + 3, MPS2.ThiccBush.Width, MPS2.ThiccBush.Height), MPS2.ThiccBush.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 5
                            ' The FlowerPatch slot reads digit 5.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Exactly 60 fails here and fails mode 2's above-60 test,
                                        ' so a flat at 60 gets no patch in either mode.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.FlowerPatch.Width / 2 And col < Terr.Length - 1 - (MPS2.FlowerPatch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.FlowerPatch, New Rectangle(col - (MPS2.FlowerPatch.Width / 2), Terr(col) - MPS2.FlowerPatch.Height + 3, MPS2.FlowerPatch.Width, MPS2.FlowerPatch.Height), MPS2.FlowerPatch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 6
                            ' The cactus slot reads digit 6.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 150 with Offset 0
                                        ' passes, while Terr 50 with Offset 0 fails the above-60
                                        ' test.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Cactus.Width / 2 And col < Terr.Length - 1 - (MPS2.Cactus.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Cactus, New Rectangle(col - (MPS2.Cactus.Width / 2), Terr(col) - MPS2.Cactus.Height + 3, MPS2.Cactus.Width, MPS2.Cactus.Height), MPS2.Cactus.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 7
                            ' The coral slot reads digit 7.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Coral.Width / 2 And col < Terr.Length - 1 - (MPS2.Coral.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Coral, New Rectangle(col - (MPS2.Coral.Width / 2), Terr(col) - MPS2.Coral.Height + 3, MPS2.Coral.Width, MPS2.Coral.Height), MPS2.Coral.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 8
                            ' CoralBlotch reads digit 8 of the CB_StarModule entry's Plants and
                            ' uses the same five modes.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 260 with Offset -40
                                        ' gives 220, greater than 195, so a mode 1 blotch can sit
                                        ' on that submerged flat.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.CoralBlotch.Width / 2 And col < Terr.Length - 1 - (MPS2.CoralBlotch.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.CoralBlotch, New Rectangle(col - (MPS2.CoralBlotch.Width / 2), Terr(col) - MPS2.CoralBlotch.Height + 3, MPS2.CoralBlotch.Width, MPS2.CoralBlotch.Height), MPS2.CoralBlotch.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 9
                            ' This line is reached on every column of this branch, whatever the
                            ' digit, so one DrawT writes it 129 times.
                            Console.WriteLine("SHROOOOOMS")
                            ' This slot's roll only has to exceed 9 for the rest of this column.
                            radius = 9
                            ' The Shroom slot reads digit 9. Because radius is now 9, any roll
                            ' from 10 upward passes the roll test.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Shroom.Width / 2 And col < Terr.Length - 1 - (MPS2.Shroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 230 with Offset 0
                                        ' passes mode 1. With a roll of 10 or more and a flat
                                        ' spot, a shroom is drawn.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Shroom, New Rectangle(col - (MPS2.Shroom.Width / 2), Terr(col) - MPS2.Shroom.Height + 3, MPS2.Shroom.Width, MPS2.Shroom.Height), MPS2.Shroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Shroom.Width / 2 And col < Terr.Length - 1 - (MPS2.Shroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Shroom, New Rectangle(col - (MPS2.Shroom.Width / 2), Terr(col) - MPS2.Shroom.Height + 3, MPS2.Shroom.Width, MPS2.Shroom.Height), MPS2.Shroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Shroom.Width / 2 And col < Terr.Length - 1 - (MPS2.Shroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 3 here differs from the other slots only through
                                        ' the lower radius, so high flat ground gets shrooms far
                                        ' more often than trees.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Shroom, New Rectangle(col - (MPS2.Shroom.Width / 2), Terr(col) - MPS2.Shroom.Height + 3, MPS2.Shroom.Width, MPS2.Shroom.Height), MPS2.Shroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Shroom.Width / 2 And col < Terr.Length - 1 - (MPS2.Shroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Shroom, New Rectangle(col - (MPS2.Shroom.Width / 2), Terr(col) - MPS2.Shroom.Height + 3, MPS2.Shroom.Width, MPS2.Shroom.Height), MPS2.Shroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Shroom.Width / 2 And col < Terr.Length - 1 - (MPS2.Shroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Shroom, New Rectangle(col - (MPS2.Shroom.Width / 2), Terr(col) - MPS2.Shroom.Height + 3, MPS2.Shroom.Width, MPS2.Shroom.Height), MPS2.Shroom.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 10
                            ' This slot's roll only has to exceed 0, so grass is placed far more
                            ' often than the other slots.
                            radius = 0
                            ' The Grass slot reads digit 10, the last one this loop reaches. With
                            ' radius 0, any roll of 1 or more passes.
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.Grass.Width / 2 And col < Terr.Length - 1 - (MPS2.Grass.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: with the line at 195, Terr 240 with Offset 0
                                        ' passes mode 1 on a flat spot with almost any roll.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Grass, New Rectangle(col - (MPS2.Grass.Width / 2), Terr(col) - MPS2.Grass.Height + 3, MPS2.Grass.Width, MPS2.Grass.Height), MPS2.Grass.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.Grass.Width / 2 And col < Terr.Length - 1 - (MPS2.Grass.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Example: Terr 120 with Offset 0 and the line at 195
                                        ' passes, since it is below 195 and above 60.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.Grass, New Rectangle(col - (MPS2.Grass.Width / 2), Terr(col) - MPS2.Grass.Height + 3, MPS2.Grass.Width, MPS2.Grass.Height), MPS2.Grass.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.Grass.Width / 2 And col < Terr.Length - 1 - (MPS2.Grass.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.Grass, New Rectangle(col - (MPS2.Grass.Width / 2), Terr(col) - MPS2.Grass.Height + 3, MPS2.Grass.Width, MPS2.Grass.Height), MPS2.Grass.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.Grass.Width / 2 And col < Terr.Length - 1 - (MPS2.Grass.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.Grass, New Rectangle(col - (MPS2.Grass.Width / 2), Terr(col) - MPS2.Grass.Height + 3, MPS2.Grass.Width, MPS2.Grass.Height), MPS2.Grass.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.Grass.Width / 2 And col < Terr.Length - 1 - (MPS2.Grass.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        ' Mode 5 grass covers every flat spot inside the width
                                        ' bounds, apart from a roll of 0.
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.Grass, New Rectangle(col - (MPS2.Grass.Width / 2), Terr(col) - MPS2.Grass.Height + 3, MPS2.Grass.Width, MPS2.Grass.Height), MPS2.Grass.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                        Case 11
                            Select Case Val(DataBase.CB_StarModule(PCInfo.Body).Plants.Substring(i, 1))
                                Case 0

                                Case 1
                                    If col > MPS2.BigShroom.Width / 2 And col < Terr.Length - 1 - (MPS2.BigShroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset > Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.BigShroom, New Rectangle(col - (MPS2.BigShroom.Width / 2), Terr(col) - MPS2.BigShroom.Height + 3, MPS2.BigShroom.Width, MPS2.BigShroom.Height), MPS2.BigShroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 2
                                    If col > MPS2.BigShroom.Width / 2 And col < Terr.Length - 1 - (MPS2.BigShroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 And Terr(col) + Offset > 60 Then
                                            DrawLive.Modify(MPS2.BigShroom, New Rectangle(col - (MPS2.BigShroom.Width / 2), Terr(col) - MPS2.BigShroom.Height + 3, MPS2.BigShroom.Width, MPS2.BigShroom.Height), MPS2.BigShroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 3
                                    If col > MPS2.BigShroom.Width / 2 And col < Terr.Length - 1 - (MPS2.BigShroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < 60 Then
                                            DrawLive.Modify(MPS2.BigShroom, New Rectangle(col - (MPS2.BigShroom.Width / 2), Terr(col) - MPS2.BigShroom.Height + 3, MPS2.BigShroom.Width, MPS2.BigShroom.Height), MPS2.BigShroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 4
                                    If col > MPS2.BigShroom.Width / 2 And col < Terr.Length - 1 - (MPS2.BigShroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 And Terr(col) + Offset < Math.Abs(MPS2.oceanH) - 5 Then
                                            DrawLive.Modify(MPS2.BigShroom, New Rectangle(col - (MPS2.BigShroom.Width / 2), Terr(col) - MPS2.BigShroom.Height + 3, MPS2.BigShroom.Width, MPS2.BigShroom.Height), MPS2.BigShroom.Bounds, Color.White)
                                        End If
                                    End If
                                Case 5
                                    If col > MPS2.BigShroom.Width / 2 And col < Terr.Length - 1 - (MPS2.BigShroom.Width / 2) And RNG.Fixed(0, 100, 0, False) > radius Then
                                        If Math.Abs(Terr(col) - Terr(col - 5)) < 2 And Math.Abs(Terr(col) - Terr(col + 5)) < 2 Then
                                            DrawLive.Modify(MPS2.BigShroom, New Rectangle(col - (MPS2.BigShroom.Width / 2), Terr(col) - MPS2.BigShroom.Height + 3, MPS2.BigShroom.Width, MPS2.BigShroom.Height), MPS2.BigShroom.Bounds, Color.White)
                                        End If
                                    End If
                            End Select
                    End Select
                Next
            End If
        Next

        ' Collects the finished texture after every column has been painted.
        Img = DrawLive.Retrieve

        ' The star test is repeated here rather than stored, so it must see the same
        ' PCInfo.StarName as the column loop for the transparent colour to match the painted
        ' background.
        If PCInfo.StarName = "Sun" Then
            ' Colous(0) is both the colour filled across the strip at col 0 and the colour handed
            ' to Transparancy here. Both must use the same entry for the pairing to hold.
            Img = DrawLive.Transparancy(Img, DataBase.CB_SunSS(PCInfo.Body).Colous(0))
        Else
            ' The background filled at column 0 used this same Colous(0) entry from CB_StarModule,
            ' so the two stay paired on this side as well.
            Img = DrawLive.Transparancy(Img, DataBase.CB_StarModule(PCInfo.Body).Colous(0))
        End If
    End Sub
End Class
End Namespace

' Reads plain-text mod files from subfolders of the save location's Mods folder and writes their
' values into the game's star, planet, alien and quest data. LoadMods must run first: it records
' each mod folder and sets Hasmods, and ApplyMods does nothing unless Hasmods is True. ApplyMods
' takes a mode number that decides which file kind acts: 0 or 1 for star files ending in _SS.SGM,
' 2 for alien files ending in _AL.SGM, and 100 for quest files ending in _QU.SGM. Star and alien
' files are lists of lines tagged with short case-sensitive codes, and each value is cut out at
' fixed character positions, so the column layout of a line matters as much as its tag. No
' conversion is guarded, so one malformed value throws and ends the whole pass.
Imports Microsoft.Xna.Framework

Imports Stellaxy2.DataBase
Imports Stellaxy2.PlanetMaker
Namespace Stellaxy2
''' <summary>
''' Holds only shared state and shared methods. The folder list that LoadMods builds is read by
''' every later ApplyMods call, and ApplyMods writes straight into data it does not own, such as
''' Stars.Locations, CB_StarModule, Photigropho, Aliens and Stories.STQ.
''' </summary>
Public Class ModAPI
    ''' <summary>
    ''' Full paths of the mod folders, one for each subdirectory of Mods. It stays Nothing until
    ''' LoadMods finds the Mods folder, which is why ApplyMods reads it only behind Hasmods.
    ''' </summary>
    Public Shared ModList As List(Of String)
    ''' <summary>
    ''' Set True once LoadMods finds at least one mod folder. Nothing here sets it back to False, so
    ''' a later LoadMods that finds no folders leaves it True while ModList is swapped for an empty
    ''' list.
    ''' </summary>
    Public Shared Hasmods As Boolean = False
    ''' <summary>
    ''' Builds ModList from the subdirectories of Save.loc\Mods. If that folder is absent, ModList
    ''' and Hasmods are left as they were, so a first call without the folder leaves mods switched
    ''' off.
    ''' </summary>
    Public Shared Sub LoadMods()
        If IO.Directory.Exists(Save.loc + "\Mods") Then
            ' A new list replaces the old one on each call where the folder exists, so repeated
            ' calls do not duplicate entries.
            ModList = New List(Of String)
            For Each x In IO.Directory.GetDirectories(Save.loc + "\Mods")
                ModList.Add(x)
            Next
            If ModList.Count <> 0 Then Hasmods = True
        End If
    End Sub
    ''' <summary>
    ''' Applies every mod folder's files for one mode SC. The modes are listed in the comment below,
    ''' plus 100 for quest files. Each call reads the files of all mods again, but only the file
    ''' kind that matches SC has any effect. Mods are visited in the order GetDirectories returns,
    ''' so when two mods touch the same star, planet or alien, the later one wins.
    ''' </summary>
    Public Shared Sub ApplyMods(SC As Integer)


        'Star Conditioning:
        ' 0 - normal stars
        ' 1 - absolute world
        ' 2 - AL file
        If Hasmods Then
            For M = 0 To ModList.Count - 1
                ' GetFiles returns full paths, so the suffix and "$" tests below look at the whole
                ' path, folder names included. A "$" anywhere in the mod's path therefore hides
                ' all of its files.
                Dim files = IO.Directory.GetFiles(ModList(M))
                ' Sprite position shared by every file of this mod folder. It starts at (170, 200)
                ' and keeps any Bl: or Bm: value from an earlier file of the same mod until the
                ' next mod resets it.
                Dim spriteloc As New Point(170, 200)
                For x = 0 To files.Length - 1

                    ' Star files act only when SC is 0 or 1. For other modes the line loop still
                    ' runs, but every step sits inside that mode test.
                    If files(x).Contains("_SS.SGM") And Not files(x).Contains("$") Then
                        ' ReadAllLines loads the whole file at once. Lines are then handled one at
                        ' a time in file order, and that order matters for several tags below.
                        Dim A1 = IO.File.ReadAllLines(files(x))
                        ' Star-file cursor, reset to -1 for each file and then set by Gx: and #:
                        ' lines. Every later line applies to the star chosen most recently, so one
                        ' file can edit several stars of the same galaxy in turn.
                        Dim galaxy As Integer = -1
                        Dim StarNo As Integer = -1
                        ' Planet image selectors, kept for the whole file. ms: and mI: lines only
                        ' store them, and a later ma: line uses them, so a planet without its own
                        ' ms: or mI: reuses the last ones read in this file.
                        Dim mmodn As Integer = -1
                        Dim mI As Rectangle
                        For C = 0 To A1.Length - 1
                            If SC = 0 Or SC = 1 Then
                                ' Tags are found with Contains, which is case-sensitive and
                                ' matches anywhere in the line. Each value, though, is cut from a
                                ' fixed column that assumes the tag starts the line, so "Gx:4"
                                ' gives galaxy 4.
                                If A1(C).Contains("Gx:") Then
                                    galaxy = CInt(A1(C).Substring(3))
                                End If
                                If A1(C).Contains("#:") Then
                                    StarNo = CInt(A1(C).Substring(2))
                                End If

                                ' The galaxy test runs on every line, including the first, while
                                ' galaxy is still -1. Unless PCInfo.Galaxy is -1, the first line
                                ' must be the Gx: line or the Else branch ends the file at once. A
                                ' file for another galaxy is dropped the same way at its Gx: line.
                                If galaxy = PCInfo.Galaxy Then

                                    ' Lines before the first #: line are ignored. StarNo must be a
                                    ' valid index into Stars.Locations, or the accesses below
                                    ' throw.
                                    If StarNo <> -1 Then
                                        ' Set again on every line once a star is chosen, so any
                                        ' star named in a matching file is marked handmade even if
                                        ' none of its values change.
                                        Stars.Locations(StarNo).Handmade = True
                                        ' Positions are read with CSng from column 2, so "X:350.5"
                                        ' gives 350.5. CSng and CInt parse text using the current
                                        ' culture's number format.
                                        If A1(C).Contains("X:") Then
                                            Stars.Locations(StarNo).loca.X = CSng(A1(C).Substring(2))
                                        End If
                                        If A1(C).Contains("Y:") Then
                                            Stars.Locations(StarNo).loca.Y = CSng(A1(C).Substring(2))
                                        End If
                                        ' Star colours carry three 3-digit components at columns
                                        ' 4, 9 and 14, two characters apart from the tag and from
                                        ' each other. The gap characters are never read, so
                                        ' "C:..255..128..064" gives Color(255, 128, 64).
                                        If A1(C).Contains("C:") Then
                                            Stars.Locations(StarNo).colour =
                                                                                New Color(CInt(A1(C).Substring(4, 3)), CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)))
                                        End If
                                        If A1(C).Contains("S:") Then
                                            Stars.Locations(StarNo).Size = CInt(A1(C).Substring(2))
                                        End If
                                        If A1(C).Contains("N:") Then
                                            Stars.Locations(StarNo).Name = A1(C).Substring(2)
                                        End If
                                        ' SB: is a three-character tag, hence column 3. It does
                                        ' not contain "S:", so the size and planet-count tags do
                                        ' not clash.
                                        If A1(C).Contains("SB:") Then
                                            Stars.Locations(StarNo).Planets = CInt(A1(C).Substring(3))
                                        End If
                                        If A1(C).Contains("A:") Then
                                            Stars.Locations(StarNo).Aliens = CInt(A1(C).Substring(2))
                                        End If
                                        ' Bl: and Bm: set the sprite X and Y. Only Bm: triggers
                                        ' the distance reset below, so Bl: must come before Bm:
                                        ' for its value to be used there.
                                        If A1(C).Contains("Bl:") Then
                                            spriteloc.X = CInt(A1(C).Substring(3))
                                        End If
                                        If A1(C).Contains("Bm:") Then
                                            spriteloc.Y = CInt(A1(C).Substring(3))
                                            ' Only in mode 1 and only for the player's current
                                            ' star (PCInfo.StarNo). Every CB_StarModule entry from
                                            ' index 1 up gets its Dist from RNG.Free with the
                                            ' stored X and Y, and index 0 is left alone. A later
                                            ' Di: line overrides this for its planet; an earlier
                                            ' one is overwritten by it.
                                            If SC = 1 And StarNo = PCInfo.StarNo Then
                                                For x1 = 1 To CB_StarModule.Length - 1
                                                    CB_StarModule(x1).Dist = RNG.Free(spriteloc.X, spriteloc.Y)
                                                Next
                                            End If
                                        End If
                                        ' A line that begins with a lowercase "p" is a planet
                                        ' line, so characters 1-2 must be the planet index.
                                        ' "p03 Gr:1.2" gives p = 3 and reads "1.2" from position
                                        ' 7.
                                        If A1(C).StartsWith("p", StringComparison.Ordinal) Then
                                            Dim p As Integer = CInt(A1(C).Substring(1, 2))
                                            ' The planet colour is stored on the star record in
                                            ' both modes. Columns 9, 14 and 19 follow the
                                            ' seven-character "pNN Co:" prefix with the same
                                            ' two-character gaps used for star colours.
                                            If A1(C).Contains("Co:") Then
                                                Stars.Locations(StarNo).PlanetData(p) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                            End If

                                            ' The detailed planet fields below are written only in
                                            ' mode 1 for the player's current star, straight into
                                            ' CB_StarModule(p). Every value starts at column 7,
                                            ' just after the "pNN Xx:" prefix.
                                            If SC = 1 And StarNo = PCInfo.StarNo Then
                                                ' Any planet line for this star clears manual, even
                                                ' a line whose tag matches none of the checks below.
                                                CB_StarModule(p).manual = False
                                                If A1(C).Contains("Co:") Then
                                                    CB_StarModule(p).Colour =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                ' C0: to C9: fill Colous(0) to Colous(9), and CT:
                                                ' fills Colous(10). All of them use the same column
                                                ' layout as Co:.
                                                If A1(C).Contains("C0:") Then
                                                    CB_StarModule(p).Colous(0) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C1:") Then
                                                    CB_StarModule(p).Colous(1) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C2:") Then
                                                    CB_StarModule(p).Colous(2) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C3:") Then
                                                    CB_StarModule(p).Colous(3) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C4:") Then
                                                    CB_StarModule(p).Colous(4) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C5:") Then
                                                    CB_StarModule(p).Colous(5) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C6:") Then
                                                    CB_StarModule(p).Colous(6) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C7:") Then
                                                    CB_StarModule(p).Colous(7) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C8:") Then
                                                    CB_StarModule(p).Colous(8) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("C9:") Then
                                                    CB_StarModule(p).Colous(9) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("CT:") Then
                                                    CB_StarModule(p).Colous(10) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                ' Uppercase L0: to L3: set plantcolor entries, while
                                                ' lowercase l0: to l8: below set PlantData numbers.
                                                ' Because the match is case-sensitive, the two sets
                                                ' of tags never collide.
                                                If A1(C).Contains("L0:") Then
                                                    CB_StarModule(p).plantcolor(0) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("L1:") Then
                                                    CB_StarModule(p).plantcolor(1) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("L2:") Then
                                                    CB_StarModule(p).plantcolor(2) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                If A1(C).Contains("L3:") Then
                                                    CB_StarModule(p).plantcolor(3) =
                                                                                New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                End If
                                                ' CInt rounds fractional text to the nearest
                                                ' integer, with ties going to the even number, so
                                                ' "p03 l0:2.5" stores 2.
                                                If A1(C).Contains("l0:") Then
                                                    CB_StarModule(p).PlantData(0) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l1:") Then
                                                    CB_StarModule(p).PlantData(1) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l2:") Then
                                                    CB_StarModule(p).PlantData(2) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l3:") Then
                                                    CB_StarModule(p).PlantData(3) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l4:") Then
                                                    CB_StarModule(p).PlantData(4) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l5:") Then
                                                    CB_StarModule(p).PlantData(5) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l6:") Then
                                                    CB_StarModule(p).PlantData(6) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l7:") Then
                                                    CB_StarModule(p).PlantData(7) = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("l8:") Then
                                                    CB_StarModule(p).PlantData(8) = CInt(A1(C).Substring(7))
                                                End If
                                                ' Gravity, speed, rotation speed, time scale and air
                                                ' friction use CSng and keep fractions. The other
                                                ' numeric planet fields go through CInt and are
                                                ' rounded.
                                                If A1(C).Contains("Gr:") Then
                                                    CB_StarModule(p).Gravity = CSng(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Di:") Then
                                                    CB_StarModule(p).Dist = CInt(A1(C).Substring(7))
                                                End If
                                                ' Sz: sets width and height to one value, and Sy: or
                                                ' Sx: then changes a single axis. Lines apply in
                                                ' file order, so "p03 Sz:40" followed by "p03 Sy:20"
                                                ' gives (40, 20), but an Sz: placed after them
                                                ' overwrites both.
                                                If A1(C).Contains("Sz:") Then
                                                    CB_StarModule(p).Size = New Point(CInt(A1(C).Substring(7)), CInt(A1(C).Substring(7)))
                                                End If
                                                If A1(C).Contains("Sy:") Then
                                                    CB_StarModule(p).Size.Y = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Sx:") Then
                                                    CB_StarModule(p).Size.X = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Sp:") Then
                                                    CB_StarModule(p).Speed = CSng(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Ro:") Then
                                                    CB_StarModule(p).RotationSpeed = CSng(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Gt:") Then
                                                    CB_StarModule(p).gastype = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Oh:") Then
                                                    CB_StarModule(p).oceanH = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Ho:") Then
                                                    ' Ho:, La: and At: go through CBool, which accepts
                                                    ' True or False as text, or a number where any
                                                    ' nonzero value counts as True.
                                                    CB_StarModule(p).hasocean = CBool(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("He:") Then
                                                    CB_StarModule(p).heit = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("A2:") Then
                                                    CB_StarModule(p).AminCD = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("A3:") Then
                                                    CB_StarModule(p).Amincommon = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Pl:") Then
                                                    CB_StarModule(p).Plants = A1(C).Substring(7)
                                                End If
                                                If A1(C).Contains("Am:") Then
                                                    CB_StarModule(p).Aminaltypes = A1(C).Substring(7)
                                                End If
                                                If A1(C).Contains("Lv:") Then
                                                    CB_StarModule(p).LandValue = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Ts:") Then
                                                    CB_StarModule(p).timescale = CSng(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Af:") Then
                                                    CB_StarModule(p).AirFriction = CSng(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Li:") Then
                                                    CB_StarModule(p).Life = CInt(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("La:") Then
                                                    CB_StarModule(p).landable = CBool(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("At:") Then
                                                    CB_StarModule(p).atmosphere = CBool(A1(C).Substring(7))
                                                End If
                                                If A1(C).Contains("Sc:") Then
                                                    CB_StarModule(p).weather = CInt(A1(C).Substring(7))
                                                End If
                                                ' Na: renames the planet and also rebuilds its image
                                                ' in Photigropho(p) through createplanet, using the
                                                ' current Size.X. Size lines meant to shape that
                                                ' image must therefore come before Na:. The seed is
                                                ' the sum of star number, game seed and planet
                                                ' index, so star 5, seed 1000 and planet 3 give
                                                ' 1008.
                                                If A1(C).Contains("Na:") Then
                                                    CB_StarModule(p).Name = A1(C).Substring(7)
                                                    Photigropho(p) = createplanet(p, StarNo + PCInfo.Seed + p, CB_StarModule(p).Size.X)
                                                End If
                                                If A1(C).Contains("sp:") Then
                                                    CB_StarModule(p).Species = CInt(A1(C).Substring(7))
                                                End If
                                                ' ms: only stores an image-sheet number for a later
                                                ' ma: line and does not change the planet by itself.
                                                If A1(C).Contains("ms:") Then
                                                    mmodn = CInt(A1(C).Substring(7))
                                                End If
                                                ' mI: reads four 4-digit numbers at columns 7, 12,
                                                ' 17 and 22, with one unread character between them.
                                                ' So "p03 mI:0000,0128,0064,0064" gives Rectangle(0,
                                                ' 128, 64, 64).
                                                If A1(C).Contains("mI:") Then
                                                    mI = New Rectangle(CInt(A1(C).Substring(7, 4)), CInt(A1(C).Substring(12, 4)), CInt(A1(C).Substring(17, 4)), CInt(A1(C).Substring(22, 4)))

                                                End If
                                                ' ma: replaces any image made by an earlier Na: line
                                                ' with a ModImage built from the stored ms: number,
                                                ' the mI: rectangle and this colour. An Na: line
                                                ' after it would replace that again with a generated
                                                ' planet.
                                                If A1(C).Contains("ma:") Then
                                                    Dim ma As New Color(CInt(A1(C).Substring(9, 3)), CInt(A1(C).Substring(14, 3)), CInt(A1(C).Substring(19, 3)))
                                                    Photigropho(p) = ModImage(mmodn, mI, ma)

                                                End If
                                            End If
                                        End If
                                    End If

                                Else
                                    ' Leaves only this file's line loop; the mod's next file is
                                    ' still read.
                                    Exit For
                                End If
                            End If
                        Next
                    ElseIf files(x).Contains("_AL.SGM") And Not files(x).Contains("$") Then
                        ' Alien files act only in mode 2. Every value here starts right after a
                        ' three-character tag, at column 3.
                        If SC = 2 Then
                            Dim A1 = IO.File.ReadAllLines(files(x))
                            For n = 0 To A1.Length - 1
                                ' ##: picks which Aliens entry the following lines fill, and
                                ' ALingame only ever moves up. With ALingame at 7, "##:5" leaves
                                ' it at 7, so that block overwrites entry 7, while "##:9" moves it
                                ' to 9. The test uses CDbl but the store uses CInt, so "##:8.6"
                                ' passes 7 < 8.6 and stores 9. ALingame is not reset here, so it
                                ' carries over between files and mods.
                                If A1(n).Contains("##:") Then
                                    If ALingame < CDbl(A1(n).Substring(3)) Then
                                        ALingame = CInt(A1(n).Substring(3))
                                    End If
                                End If
                                ' Lines before the first ##: in a file write into whichever entry
                                ' ALingame already points at.
                                If A1(n).Contains("Nm:") Then
                                    Aliens(ALingame).Name = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("HP:") Then
                                    Aliens(ALingame).HomePlanet = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("SN:") Then
                                    Aliens(ALingame).shipname = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("Bi:") Then
                                    Aliens(ALingame).bio = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("He:") Then
                                    ' He: here is an alien height and has nothing to do with the
                                    ' planet He: tag, because only mode 2 reaches this block.
                                    Aliens(ALingame).height = CSng(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("We:") Then
                                    Aliens(ALingame).weight = CSng(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("In:") Then
                                    Aliens(ALingame).Intelligencia = CInt(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("CI:") Then
                                    ' CI:, CB:, CT:, ci:, cd:, cB:, Ai:, cs: and Hp: share one
                                    ' layout: four 4-digit numbers at columns 3, 8, 13 and 18, one
                                    ' unread character apart. So "CI:0000 0064 0128 0128" gives
                                    ' Rectangle(0, 64, 128, 128).
                                    Aliens(ALingame).CommsImg = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("TC:") Then
                                    ' Alien colours use columns 5, 10 and 15, leaving two unread
                                    ' characters after the tag and between the components.
                                    Aliens(ALingame).TextColour = New Color(CInt(A1(n).Substring(5, 3)), CInt(A1(n).Substring(10, 3)), CInt(A1(n).Substring(15, 3)))
                                End If
                                If A1(n).Contains("IN:") Then
                                    ' Only an exact capital Y counts; "y", "Yes" or anything else
                                    ' sets Interacted to False.
                                    If A1(n).Substring(3) = "Y" Then Aliens(ALingame).Interacted = True Else Aliens(ALingame).Interacted = False
                                End If
                                If A1(n).Contains("MS:") Then
                                    Aliens(ALingame).Modsheet = CInt(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("CB:") Then
                                    Aliens(ALingame).CommsBlink = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("CT:") Then
                                    Aliens(ALingame).CommsTalk = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("ci:") Then
                                    Aliens(ALingame).CityImage = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("cd:") Then
                                    Aliens(ALingame).CityDestroyed = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("cb:") Then
                                    ' cb:, cB: and CB: are three different tags, and case alone
                                    ' decides which field is set. The same holds for ci:/CI:,
                                    ' ct:/CT:, cs:/Cs:, In:/IN:, HP:/Hp: and co:/Co:.
                                    Aliens(ALingame).CityBuildings = CInt(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("cB:") Then
                                    Aliens(ALingame).CityBuilding = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("cr:") Then
                                    Aliens(ALingame).CityRoad = New Color(CInt(A1(n).Substring(5, 3)), CInt(A1(n).Substring(10, 3)), CInt(A1(n).Substring(15, 3)))
                                End If
                                If A1(n).Contains("cS:") Then
                                    Aliens(ALingame).CitySidewalk = New Color(CInt(A1(n).Substring(5, 3)), CInt(A1(n).Substring(10, 3)), CInt(A1(n).Substring(15, 3)))
                                End If
                                If A1(n).Contains("ct:") Then
                                    Aliens(ALingame).commstalktime = CInt(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("Ai:") Then
                                    Aliens(ALingame).Alimage = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("ah:") Then
                                    Aliens(ALingame).Alight = CSng(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("aw:") Then
                                    Aliens(ALingame).alidth = CSng(A1(n).Substring(3))
                                End If
                                ' Ah: and Aw: are separate from ah: and aw: and fill different
                                ' fields.
                                If A1(n).Contains("Ah:") Then
                                    Aliens(ALingame).hit = CSng(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("Aw:") Then
                                    Aliens(ALingame).wid = CSng(A1(n).Substring(3))
                                End If
                                If A1(n).Contains("co:") Then
                                    Aliens(ALingame).CityOffset = CInt(A1(n).Substring(3))
                                End If
                                ' D0: to D5: and Cs: keep the rest of the line as text, spaces
                                ' included.
                                If A1(n).Contains("D0:") Then
                                    Aliens(ALingame).D0 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("D1:") Then
                                    Aliens(ALingame).D1 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("D2:") Then
                                    Aliens(ALingame).D2 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("D3:") Then
                                    Aliens(ALingame).D3 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("D4:") Then
                                    Aliens(ALingame).D4 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("D5:") Then
                                    Aliens(ALingame).D5 = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("Cs:") Then
                                    Aliens(ALingame).Dc = A1(n).Substring(3)
                                End If
                                If A1(n).Contains("cs:") Then
                                    Aliens(ALingame).Ship = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If
                                If A1(n).Contains("Hp:") Then
                                    Aliens(ALingame).HomePlanetImg = New Rectangle(CInt(A1(n).Substring(3, 4)), CInt(A1(n).Substring(8, 4)), CInt(A1(n).Substring(13, 4)), CInt(A1(n).Substring(18, 4)))
                                End If

                            Next
                        End If
                    ElseIf files(x).Contains("_GX.SGM") And Not files(x).Contains("$") Then
                    ElseIf files(x).Contains("_QU.SGM") And Not files(x).Contains("$") Then
                        ' Quest files act only in mode 100, which the mode list above leaves out.
                        ' They have no tags: every line of the file is parsed as one record.
                        If SC = 100 Then

                            Dim A1 = IO.File.ReadAllLines(files(x))
                            ' The sixteen fields of each record go to QSTcreate in this order:
                            ' text, text, two integers, two Vector4s, integer, single, integer,
                            ' text, Vector4, integer, text, text and two integers. Each Vector4
                            ' takes four consecutive fields.
                            For B = 0 To A1.Length - 1
                                ' Each field is the text between two successive marker characters,
                                ' found with IndexOf. Every marker must be present, and in the
                                ' order used here; a missing marker or a blank line gives a
                                ' negative length, and Substring throws. IndexOf finds the first
                                ' occurrence, so a marker character inside an earlier text field
                                ' shifts every later field. Text before "~" is ignored, and the
                                ' last number runs from "ф" to the end of the line.
                                Stories.STQ.Add(Stories.QSTcreate(A1(B).Substring(A1(B).IndexOf("~") + 1, A1(B).IndexOf("`") - A1(B).IndexOf("~") - 1), A1(B).Substring(A1(B).IndexOf("`") + 1, A1(B).IndexOf("@") - A1(B).IndexOf("`") - 1), CInt(A1(B).Substring(A1(B).IndexOf("@") + 1, A1(B).IndexOf("#") - A1(B).IndexOf("@") - 1)), CInt(A1(B).Substring(A1(B).IndexOf("#") + 1, A1(B).IndexOf("%") - A1(B).IndexOf("#") - 1)), New Vector4(CSng(A1(B).Substring(A1(B).IndexOf("%") + 1, A1(B).IndexOf("^") - A1(B).IndexOf("%") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("^") + 1, A1(B).IndexOf("{") - A1(B).IndexOf("^") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("{") + 1, A1(B).IndexOf("}") - A1(B).IndexOf("{") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("}") + 1, A1(B).IndexOf("[") - A1(B).IndexOf("}") - 1))), New Vector4(CSng(A1(B).Substring(A1(B).IndexOf("[") + 1, A1(B).IndexOf("]") - A1(B).IndexOf("[") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("]") + 1, A1(B).IndexOf("|") - A1(B).IndexOf("]") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("|") + 1, A1(B).IndexOf("\") - A1(B).IndexOf("|") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("\") + 1, A1(B).IndexOf("ы") - A1(B).IndexOf("\") - 1))), CInt(A1(B).Substring(A1(B).IndexOf("ы") + 1, A1(B).IndexOf("п") - A1(B).IndexOf("ы") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("п") + 1, A1(B).IndexOf("л") - A1(B).IndexOf("п") - 1)), CInt(A1(B).Substring(A1(B).IndexOf("л") + 1, A1(B).IndexOf("+") - A1(B).IndexOf("л") - 1)), A1(B).Substring(A1(B).IndexOf("+") + 1, A1(B).IndexOf("=") - A1(B).IndexOf("+") - 1), New Vector4(CSng(A1(B).Substring(A1(B).IndexOf("=") + 1, A1(B).IndexOf("й") - A1(B).IndexOf("=") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("й") + 1, A1(B).IndexOf("ц") - A1(B).IndexOf("й") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("ц") + 1, A1(B).IndexOf("г") - A1(B).IndexOf("ц") - 1)), CSng(A1(B).Substring(A1(B).IndexOf("г") + 1, A1(B).IndexOf("ш") - A1(B).IndexOf("г") - 1))), CInt(A1(B).Substring(A1(B).IndexOf("ш") + 1, A1(B).IndexOf("щ") - A1(B).IndexOf("ш") - 1)), A1(B).Substring(A1(B).IndexOf("щ") + 1, A1(B).IndexOf("з") - A1(B).IndexOf("щ") - 1), A1(B).Substring(A1(B).IndexOf("з") + 1, A1(B).IndexOf("я") - A1(B).IndexOf("з") - 1), CInt(A1(B).Substring(A1(B).IndexOf("я") + 1, A1(B).IndexOf("ф") - A1(B).IndexOf("я") - 1)), CInt(A1(B).Substring(A1(B).IndexOf("ф") + 1))))

                            Next
                        End If
                    End If
                Next
            Next
        End If

    End Sub


End Class
End Namespace

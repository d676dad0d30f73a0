' Reads player mod folders under the save location and writes their values over the star map, the
' current system's planet modules and the alien records. LoadMods must run first: it fills ModList
' with each subfolder path and sets Hasmods, and ApplyMods does nothing while Hasmods is False.
' ApplyMods takes a phase number SC: 0 and 1 apply the _SS.SGM star files to Stars.Locations, 1
' also rewrites DataBase.CB_StarModule and planet images for the star at PCInfo.StarNo, and 2
' applies the _AL.SGM alien files to DataBase.Aliens. Each file is read top to bottom, and each
' line is matched against short case-sensitive keys such as "X:" with its value taken from fixed
' character positions. Earlier lines therefore set the context (galaxy, star, planet, alien index,
' image source) that later lines use.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
''' <summary>
''' Every member is Shared, so there is one mod list and one flag for the whole game, and both
''' persist between calls.
''' </summary>
Public Class ModAPI
    ''' <summary>
    ''' Holds the full paths of the Mods subfolders in the order Directory.GetDirectories returns
    ''' them. It stays Nothing until LoadMods finds the Mods folder.
    ''' </summary>
    Public Shared ModList As List(Of String)
    ''' <summary>
    ''' Only set to True, never back to False. ApplyMods reads ModList only behind this flag, so it
    ''' never touches a list that was not created.
    ''' </summary>
    Public Shared Hasmods As Boolean = False
    ''' <summary>
    ''' Only folders count as mods: loose files directly inside Mods are not listed, and each listed
    ''' folder is later scanned for its files by ApplyMods.
    ''' </summary>
    Public Shared Sub LoadMods()
        ' With no Mods folder the method returns without creating ModList and leaves Hasmods
        ' unchanged.
        If IO.Directory.Exists(IxdaRio.Save.loc & "\Mods") = True Then
            'Create Mod List
            ModList = New List(Of String)

            'Player added Mods
            If IO.Directory.GetDirectories(IxdaRio.Save.loc & "\Mods").Length <> 0 Then
                ' An empty Mods folder still gets an empty list but leaves Hasmods False.
                Hasmods = True
                For Each Modp In IO.Directory.GetDirectories(IxdaRio.Save.loc & "\Mods")
                    ModList.Add(Modp)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Phases 0 and 1 read star files and phase 2 reads alien files; any other value reads the star
    ''' files but changes nothing. A malformed number, a line too short for its columns or an index
    ''' out of range raises an exception here that is not caught, which ends the whole pass.
    ''' </summary>
    Public Shared Sub ApplyMods(ByVal SC As Integer)
        If Hasmods = True Then
            Dim cntm As Integer
            ' Declared outside the mod loop, so a rectangle set by an mI: line stays in force for
            ' ma: lines in later files or mods until another mI: replaces it.
            Dim imgRect As Rectangle
            'game mods
            For cntm = 0 To ModList.Count - 1
                ' Files are chosen by the tag text in their path; files with none of the tags, or
                ' only _GX.SGM, change nothing.
                Dim IOL() As String = IO.Directory.GetFiles(ModList(cntm))
                ' This is the default pair for the Bl:/Bm: values. It is created once per mod
                ' folder, so a value set in one star file carries into the next file of the same
                ' mod.
                Dim icon As New Point(170, 200)
                For cnt0 = 0 To IOL.Length - 1
                    'must read IN ORDER!
                    If IOL(cnt0).Contains("_SS.SGM") And IOL(cnt0).Contains("$") = False Then
                        ' The tag test runs on the full path, so a "$" anywhere in the folder or
                        ' file name keeps a star file from being read.
                        Dim MoF() As String = System.IO.File.ReadAllLines(IOL(cnt0))
                        ' sn and Gx restart at -1 for each file, so every file must name its
                        ' galaxy and star again. Lines before a #: line change no star because of
                        ' the sn <> -1 test.
                        Dim sn As Integer = -1
                        Dim Gx As Integer = -1
                        ' Holds the image sheet index from an ms: line, used by ma: lines later in
                        ' the same file; it stays -1 if the file has no ms: line.
                        Dim ima As Integer = -1
                        For cnt = 0 To MoF.Length - 1
                            ' In phase 2 the star file is still read, but every line is skipped.
                            If SC = 0 Or SC = 1 Then
                                ' Gx: and #: take the text after the key. For example, "Gx:2"
                                ' gives 2, and "#:15" makes star 15 the target of the following
                                ' lines until the next #: line.
                                If MoF(cnt).Contains("Gx:") Then Gx = CInt(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("#:") Then sn = CInt(MoF(cnt).Substring(2))
                                ' Gx starts at -1, so any line before the first Gx: line compares
                                ' -1 with the current galaxy. Whenever Gx differs from
                                ' PCInfo.Galaxy, the Else below stops reading the file. The galaxy
                                ' line must therefore come first, and nothing after a line naming
                                ' another galaxy is read.
                                If Gx = PCInfo.Galaxy Then
                                    If sn <> -1 Then
                                        ' Every line read for a chosen star marks it handmade,
                                        ' even a line that matches no key.
                                        Stars.Locations(sn).Handmade = True
                                        ' Keys are found with Contains anywhere in the line and
                                        ' are case-sensitive, so one line triggers every key whose
                                        ' text it contains. Values start right after the
                                        ' two-character key; for example, "X:120.5" sets loca.X to
                                        ' 120.5.
                                        If MoF(cnt).Contains("X:") Then Stars.Locations(sn).loca.X = CSng(MoF(cnt).Substring(2))
                                        If MoF(cnt).Contains("Y:") Then Stars.Locations(sn).loca.Y = CSng(MoF(cnt).Substring(2))
                                        ' Channels come from fixed columns 4-6, 9-11 and 14-16,
                                        ' three digits each. For instance, "C: R100 G150 B200"
                                        ' gives red 100, green 150 and blue 200; a channel written
                                        ' with fewer digits shifts the columns and breaks the
                                        ' parse.
                                        If MoF(cnt).Contains("C:") Then Stars.Locations(sn).colour = New Color(CInt(MoF(cnt).Substring(4, 3)), CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)))
                                        If MoF(cnt).Contains("S:") Then Stars.Locations(sn).Size = CInt(MoF(cnt).Substring(2))
                                        If MoF(cnt).Contains("N:") Then Stars.Locations(sn).Name = MoF(cnt).Substring(2)
                                        If MoF(cnt).Contains("SB:") Then Stars.Locations(sn).Planets = CInt(MoF(cnt).Substring(3))
                                        If MoF(cnt).Contains("A:") Then Stars.Locations(sn).Aliens = CInt(MoF(cnt).Substring(2))
                                        ' Bl: only stores a value. It must come before Bm: in the
                                        ' file for the pair to be used together.
                                        If MoF(cnt).Contains("Bl:") Then icon.X = CInt(MoF(cnt).Substring(3))
                                        ' For the current star in phase 1, Bm: gives every planet
                                        ' module from index 1 upward a Dist from RNG.Free using
                                        ' the Bl:/Bm: pair, with 170 as the first value if no Bl:
                                        ' came first. Index 0 is skipped, and a later Di: line
                                        ' overrides a single planet's value.
                                        If MoF(cnt).Contains("Bm:") Then
                                            icon.Y = CInt(MoF(cnt).Substring(3))
                                            If SC = 1 And sn = PCInfo.StarNo Then
                                                Dim Planet As Integer
                                                For Planet = 1 To DataBase.CB_StarModule.Length - 1
                                                    DataBase.CB_StarModule(Planet).Dist = RNG.Free(icon.X, icon.Y)
                                                Next
                                            End If
                                        End If

                                        ' Planet lines begin with a lowercase p and a two-digit
                                        ' planet number at columns 1-2, with scalar values read
                                        ' from column 7 onward. For example, "p03 Gr:9.8" sets
                                        ' Gravity 9.8 on planet 3.
                                        If MoF(cnt).StartsWith("p", StringComparison.Ordinal) Then
                                            Dim pno = CInt(MoF(cnt).Substring(1, 2))
                                            ' Co: is stored on the star map in phases 0 and 1
                                            ' alike. Its channels sit at columns 9-11, 14-16 and
                                            ' 19-21, as in "p03 Co: R100 G150 B200".
                                            If MoF(cnt).Contains("Co:") Then Stars.Locations(sn).PlanetData(pno) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                            ' Only the star at PCInfo.StarNo, in phase 1, gets its
                                            ' planet modules rewritten, and any planet line for it
                                            ' clears manual.
                                            If SC = 1 And sn = PCInfo.StarNo Then
                                                DataBase.CB_StarModule(pno).manual = False
                                                If MoF(cnt).Contains("Co:") Then DataBase.CB_StarModule(pno).Colour = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))

                                                ' C0: to C9: fill Colous slots 0-9 and CT: fills
                                                ' slot 10. The digit zero in C0: keeps it distinct
                                                ' from the letter o in Co:.
                                                If MoF(cnt).Contains("C0:") Then DataBase.CB_StarModule(pno).Colous(0) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C1:") Then DataBase.CB_StarModule(pno).Colous(1) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C2:") Then DataBase.CB_StarModule(pno).Colous(2) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C3:") Then DataBase.CB_StarModule(pno).Colous(3) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C4:") Then DataBase.CB_StarModule(pno).Colous(4) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C5:") Then DataBase.CB_StarModule(pno).Colous(5) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C6:") Then DataBase.CB_StarModule(pno).Colous(6) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C7:") Then DataBase.CB_StarModule(pno).Colous(7) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C8:") Then DataBase.CB_StarModule(pno).Colous(8) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("C9:") Then DataBase.CB_StarModule(pno).Colous(9) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("CT:") Then DataBase.CB_StarModule(pno).Colous(10) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))

                                                ' L0:-L3: read colours from the same columns as Co:,
                                                ' while lowercase l0:-l8: read whole numbers from
                                                ' column 7 into PlantData.
                                                If MoF(cnt).Contains("L0:") Then DataBase.CB_StarModule(pno).plantcolor(0) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("L1:") Then DataBase.CB_StarModule(pno).plantcolor(1) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("L2:") Then DataBase.CB_StarModule(pno).plantcolor(2) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("L3:") Then DataBase.CB_StarModule(pno).plantcolor(3) = New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                If MoF(cnt).Contains("l0:") Then DataBase.CB_StarModule(pno).PlantData(0) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l1:") Then DataBase.CB_StarModule(pno).PlantData(1) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l2:") Then DataBase.CB_StarModule(pno).PlantData(2) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l3:") Then DataBase.CB_StarModule(pno).PlantData(3) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l4:") Then DataBase.CB_StarModule(pno).PlantData(4) = CInt(MoF(cnt).Substring(7))

                                                If MoF(cnt).Contains("l5:") Then DataBase.CB_StarModule(pno).PlantData(5) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l6:") Then DataBase.CB_StarModule(pno).PlantData(6) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l7:") Then DataBase.CB_StarModule(pno).PlantData(7) = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("l8:") Then DataBase.CB_StarModule(pno).PlantData(8) = CInt(MoF(cnt).Substring(7))

                                                If MoF(cnt).Contains("Gr:") Then DataBase.CB_StarModule(pno).Gravity = CSng(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Di:") Then DataBase.CB_StarModule(pno).Dist = CInt(MoF(cnt).Substring(7))
                                                ' Sz: sets both axes to one value, so "p02 Sz:64"
                                                ' gives 64 by 64. A later Sy: or Sx: line then
                                                ' changes a single axis.
                                                If MoF(cnt).Contains("Sz:") Then DataBase.CB_StarModule(pno).Size = New Point(CInt(MoF(cnt).Substring(7)), CInt(MoF(cnt).Substring(7)))
                                                If MoF(cnt).Contains("Sy:") Then DataBase.CB_StarModule(pno).Size.Y = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Sx:") Then DataBase.CB_StarModule(pno).Size.X = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Sp:") Then DataBase.CB_StarModule(pno).Speed = CDbl(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Ro:") Then DataBase.CB_StarModule(pno).RotationSpeed = CSng(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Gt:") Then DataBase.CB_StarModule(pno).gastype = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Oh:") Then DataBase.CB_StarModule(pno).oceanH = CInt(MoF(cnt).Substring(7))
                                                ' Ho:, La: and At: go through CBool, so the text
                                                ' must be True, False or a number, where 0 gives
                                                ' False.
                                                If MoF(cnt).Contains("Ho:") Then DataBase.CB_StarModule(pno).hasocean = CBool(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("He:") Then DataBase.CB_StarModule(pno).heit = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("A2:") Then DataBase.CB_StarModule(pno).AminCD = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("A3:") Then DataBase.CB_StarModule(pno).Amincommon = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Pl:") Then DataBase.CB_StarModule(pno).Plants = MoF(cnt).Substring(7)
                                                If MoF(cnt).Contains("Am:") Then DataBase.CB_StarModule(pno).Aminaltypes = MoF(cnt).Substring(7)
                                                If MoF(cnt).Contains("Lv:") Then DataBase.CB_StarModule(pno).LandValue = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Ts:") Then DataBase.CB_StarModule(pno).timescale = CSng(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Af:") Then DataBase.CB_StarModule(pno).AirFriction = CSng(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Li:") Then DataBase.CB_StarModule(pno).Life = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("La:") Then DataBase.CB_StarModule(pno).landable = CBool(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("At:") Then DataBase.CB_StarModule(pno).atmosphere = CBool(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("Sc:") Then DataBase.CB_StarModule(pno).weather = CInt(MoF(cnt).Substring(7))
                                                ' Naming a planet also regenerates its image, so Sz:
                                                ' or Sx: lines meant for that image must come before
                                                ' Na: in the file.
                                                If MoF(cnt).Contains("Na:") Then
                                                    DataBase.CB_StarModule(pno).Name = MoF(cnt).Substring(7)
                                                    ' The seed adds the star number, the game seed and
                                                    ' the planet number; with star 4, seed 1000 and
                                                    ' planet 2 the call gets 1006.
                                                    DataBase.Photigropho(pno) = PlanetMaker.createplanet(pno, sn + PCInfo.Seed + pno, DataBase.CB_StarModule(pno).Size.X)
                                                End If
                                                If MoF(cnt).Contains("sp:") Then DataBase.CB_StarModule(pno).Species = CInt(MoF(cnt).Substring(7))
                                                If MoF(cnt).Contains("ms:") Then ima = CInt(MoF(cnt).Substring(7))
                                                ' Reads four 4-digit numbers at columns 7-10, 12-15,
                                                ' 17-20 and 22-25 as x, y, width and height, as in
                                                ' "p01 mI:0000 0128 0064 0064".
                                                If MoF(cnt).Contains("mI:") Then imgRect = New Rectangle(CInt(MoF(cnt).Substring(7, 4)), CInt(MoF(cnt).Substring(12, 4)), CInt(MoF(cnt).Substring(17, 4)), CInt(MoF(cnt).Substring(22, 4)))
                                                ' ma: replaces the planet image with one built from
                                                ' the last ms: sheet, the last mI: rectangle and
                                                ' this colour, so ms: and mI: must come before it. A
                                                ' later Na: line would overwrite the image again
                                                ' with a generated one.
                                                If MoF(cnt).Contains("ma:") Then
                                                    Dim igowt As New Color(CInt(MoF(cnt).Substring(9, 3)), CInt(MoF(cnt).Substring(14, 3)), CInt(MoF(cnt).Substring(19, 3)))
                                                    DataBase.Photigropho(pno) = PlanetMaker.ModImage(ima, imgRect, igowt)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Leaves only this file's line loop; the next file of the same
                                    ' mod is still checked.
                                    Exit For
                                End If
                            End If
                        Next
                    ElseIf IOL(cnt0).Contains("_AL.SGM") Then
                        ' Alien files are applied only in phase 2, and no "$" test is made on
                        ' their path.
                        If SC = 2 Then
                            Dim MoF() As String = System.IO.File.ReadAllLines(IOL(cnt0))
                            For cnt = 0 To MoF.Length - 1
                                ' ##: sets the shared DataBase.ALingame index that every following
                                ' key writes to, so one file can describe several aliens in turn.
                                ' Lines before the first ##: write to whatever index ALingame
                                ' already held, and the last value stays in ALingame afterwards.
                                If MoF(cnt).Contains("##:") Then DataBase.ALingame = CInt(MoF(cnt).Substring(3))
                                ' Text values start at column 3, so "Nm:Alpha" sets Name to Alpha.
                                ' Because keys match anywhere, free text in Nm:, Bi: or D0:-D5:
                                ' that contains another key such as "He:" also sets that field.
                                If MoF(cnt).Contains("Nm:") Then DataBase.Aliens(DataBase.ALingame).Name = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("HP:") Then DataBase.Aliens(DataBase.ALingame).HomePlanet = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("SN:") Then DataBase.Aliens(DataBase.ALingame).shipname = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("Bi:") Then DataBase.Aliens(DataBase.ALingame).bio = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("He:") Then DataBase.Aliens(DataBase.ALingame).height = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("We:") Then DataBase.Aliens(DataBase.ALingame).weight = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("In:") Then DataBase.Aliens(DataBase.ALingame).Intelligencia = CInt(MoF(cnt).Substring(3))
                                ' Rectangles use four 4-digit fields at columns 3-6, 8-11, 13-16
                                ' and 18-21 as x, y, width and height, as in "CI:0010 0020 0128
                                ' 0128".
                                If MoF(cnt).Contains("CI:") Then DataBase.Aliens(DataBase.ALingame).CommsImg = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                ' Colours read columns 5-7, 10-12 and 15-17, as in "TC: R255 G200
                                ' B000".
                                If MoF(cnt).Contains("TC:") Then DataBase.Aliens(DataBase.ALingame).TextColour = New Color(CInt(MoF(cnt).Substring(5, 3)), CInt(MoF(cnt).Substring(10, 3)), CInt(MoF(cnt).Substring(15, 3)))
                                If MoF(cnt).Contains("IN:") Then
                                    ' Only the exact text "Y" after the key marks the alien as
                                    ' interacted; anything else, including "y" or a trailing
                                    ' space, sets False.
                                    If MoF(cnt).Substring(3) = "Y" Then DataBase.Aliens(DataBase.ALingame).Interacted = True Else DataBase.Aliens(DataBase.ALingame).Interacted = False
                                End If
                                If MoF(cnt).Contains("MS:") Then DataBase.Aliens(DataBase.ALingame).Modsheet = CInt(MoF(cnt).Substring(3))
                                ' Several keys differ only by case (CB:/cb:/cB:, CT:/ct:, Cs:/cs:,
                                ' Ah:/ah:, HP:/Hp:, In:/IN:), and each one sets a different field.
                                If MoF(cnt).Contains("CB:") Then DataBase.Aliens(DataBase.ALingame).CommsBlink = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("CT:") Then DataBase.Aliens(DataBase.ALingame).CommsTalk = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("ci:") Then DataBase.Aliens(DataBase.ALingame).CityImage = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("cd:") Then DataBase.Aliens(DataBase.ALingame).CityDestroyed = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("cb:") Then DataBase.Aliens(DataBase.ALingame).CityBuildings = CInt(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("cB:") Then DataBase.Aliens(DataBase.ALingame).CityBuilding = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("cr:") Then DataBase.Aliens(DataBase.ALingame).CityRoad = New Color(CInt(MoF(cnt).Substring(5, 3)), CInt(MoF(cnt).Substring(10, 3)), CInt(MoF(cnt).Substring(15, 3)))
                                If MoF(cnt).Contains("cS:") Then DataBase.Aliens(DataBase.ALingame).CitySidewalk = New Color(CInt(MoF(cnt).Substring(5, 3)), CInt(MoF(cnt).Substring(10, 3)), CInt(MoF(cnt).Substring(15, 3)))
                                If MoF(cnt).Contains("ct:") Then DataBase.Aliens(DataBase.ALingame).commstalktime = CInt(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("Ai:") Then DataBase.Aliens(DataBase.ALingame).Alimage = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("ah:") Then DataBase.Aliens(DataBase.ALingame).Alight = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("aw:") Then DataBase.Aliens(DataBase.ALingame).alidth = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("Ah:") Then DataBase.Aliens(DataBase.ALingame).hit = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("Aw:") Then DataBase.Aliens(DataBase.ALingame).wid = CSng(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("co:") Then DataBase.Aliens(DataBase.ALingame).CityOffset = CInt(MoF(cnt).Substring(3))
                                If MoF(cnt).Contains("D0:") Then DataBase.Aliens(DataBase.ALingame).D0 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("D1:") Then DataBase.Aliens(DataBase.ALingame).D1 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("D2:") Then DataBase.Aliens(DataBase.ALingame).D2 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("D3:") Then DataBase.Aliens(DataBase.ALingame).D3 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("D4:") Then DataBase.Aliens(DataBase.ALingame).D4 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("D5:") Then DataBase.Aliens(DataBase.ALingame).D5 = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("Cs:") Then DataBase.Aliens(DataBase.ALingame).Dc = MoF(cnt).Substring(3)
                                If MoF(cnt).Contains("cs:") Then DataBase.Aliens(DataBase.ALingame).Ship = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                                If MoF(cnt).Contains("Hp:") Then DataBase.Aliens(DataBase.ALingame).HomePlanetImg = New Rectangle(CInt(MoF(cnt).Substring(3, 4)), CInt(MoF(cnt).Substring(8, 4)), CInt(MoF(cnt).Substring(13, 4)), CInt(MoF(cnt).Substring(18, 4)))
                            Next
                        End If
                    ElseIf IOL(cnt0).Contains("_GX.SGM") Then
                    End If
                Next
            Next
        End If
    End Sub
End Class
End Namespace

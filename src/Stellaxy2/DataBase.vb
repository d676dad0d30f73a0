' Builds the game's fixed lookup tables for alien species, ship upgrades, ore types and the home
' solar system, and keeps them in shared arrays that the rest of the program reads by index. Each
' loader first ReDims its array, which throws away what it held before. It then gives every slot
' default values in a loop and afterwards overwrites chosen indices by hand, so the hand-set
' values win. ALIENSLOAD calls ModAPI.ApplyMods(2) only after all base data is in place, and
' UPGRADELOAD also sets the matching PlayerSettings.Upgrades flags to False, so calling either
' again resets that state. LOAD_SunSS turns a pool of random asteroids into the Sun, planets and
' moons, and attaches each moon by assigning CB_SunSS entries into its planet's Sattelites array.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Imports Stellaxy2.Randomz
Namespace Stellaxy2
''' <summary>
''' Every member is Shared, so all callers work with the same arrays whether or not they ever create
''' a DataBase instance.
''' </summary>
Public Class DataBase

    ''' <summary>
    ''' Upper bound 5000 gives 5001 slots. LOAD_SunSS ReDims to the same bound and fills each one:
    ''' indices 0 to 91 become the named Sun, planets, moons, Charon and Ceres, and the rest stay
    ''' generated asteroids.
    ''' </summary>
    Public Shared CB_SunSS(5000) As SolarBody
    ''' <summary>
    ''' 6001 SolarBody slots (bounds 0 to 6000), with the same element type as CB_SunSS.
    ''' </summary>
    Public Shared CB_StarModule(6000) As SolarBody

    ''' <summary>
    ''' 501 texture slots, indices 0 to 500.
    ''' </summary>
    Public Shared Photigropho(500) As Texture2D

    ''' <summary>
    ''' Declared with 31 slots, but ORESLOAD ReDims it to bound 24. After loading it holds 25 ore
    ''' entries, and any index above 24 is out of range.
    ''' </summary>
    Public Shared OresINDEX(30) As Inxedi
    ''' <summary>
    ''' Declared with 31 slots, but UPGRADELOAD ReDims it to bound 26. That leaves 27 entries, of
    ''' which indices 0 to 25 get hand-set data.
    ''' </summary>
    Public Shared Upgrades(30) As Ship_Upgrade

    ''' <summary>
    ''' 78 species slots (0 to 77). ALIENSLOAD gives every slot default values, but only 0 to
    ''' ALingame receive named species data.
    ''' </summary>
    Public Shared Aliens(77) As Alien

    ''' <summary>
    ''' Highest species index that the sizing loop at the end of ALIENSLOAD reaches, so entries 0 to
    ''' 24 get wid and hit recomputed. Raising it requires a configured Alimage for each new index,
    ''' and it must stay at or below 77 or that loop runs past the array.
    ''' </summary>
    Public Shared ALingame As Integer = 24

    ''' <summary>
    ''' Empty because all state is Shared and is built by the load methods, not by construction.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Rebuilds the species table from scratch. The ReDim drops any previous Alien objects, so
    ''' flags such as Interacted go back to their first-pass values, and anything mods changed
    ''' earlier is gone until ApplyMods runs again at the end.
    ''' </summary>
    Public Shared Sub ALIENSLOAD()
        ReDim Aliens(77)

        ' The first pass gives every one of the 78 slots a usable Alien. Indices beyond the named
        ' species therefore never hold Nothing and carry the generic comms image, building
        ' rectangle and 'TESTING' line.
        For i = 0 To Aliens.Length - 1
            Aliens(i) = New Alien
            Aliens(i).Name = ""

            Aliens(i).Interacted = False
            ' Every slot starts with the same 43 by 53 comms rectangle. Species 0 to 24 replace it
            ' with their own rectangle of the same size.
            Aliens(i).CommsImg = New Rectangle(1313, 441, 43, 53)
            Aliens(i).StoryProg = 0
            ' BuildingType and Shiptype default to the slot's own index. The species blocks that
            ' set them write the same value again, so every species ends with both equal to its
            ' index.
            Aliens(i).BuildingType = i
            Aliens(i).Shiptype = i
            Aliens(i).Modsheet = -1
            Aliens(i).CitySidewalk = Color.Black
            Aliens(i).CityRoad = Color.Black
            ' CityBuildings 4 and CityOffset 10 are written only here and no species block changes
            ' them. Only CityBuilding and the colours differ per species.
            Aliens(i).CityBuildings = 4
            Aliens(i).CityOffset = 10
            ' CityBuilding and Alimage start as the same 9 by 23 rectangle. Species that never set
            ' a CityBuilding keep this one.
            Aliens(i).CityBuilding = New Rectangle(376, 687, 9, 23)
            Aliens(i).Alight = 0
            Aliens(i).alidth = 0
            ' wid and hit match the 9 by 23 default Alimage at scale 1. For indices 0 to ALingame,
            ' the closing loop replaces them with doubled sizes.
            Aliens(i).wid = 9
            Aliens(i).hit = 23
            Aliens(i).Alimage = New Rectangle(376, 687, 9, 23)
            Aliens(i).Dc = "TESTING"

            ' ReDim with bound 5 makes six slots, but the loop fills only 0 to 4, so slot 5 holds
            ' Nothing. Each filled slot starts as an 'N/a' artifact with a shared 29 by 29 icon,
            ' which species blocks overwrite slot by slot.
            ReDim Aliens(i).Artifacts(5)
            For a = 0 To 4
                Aliens(i).Artifacts(a) = New Artifact
                Aliens(i).Artifacts(a).name = "N/a"
                Aliens(i).Artifacts(a).loretext = "N/a"
                Aliens(i).Artifacts(a).texture = New Rectangle(504, 422, 29, 29)

            Next


            ' Only species 0 to 9 get communication animations from AlCommAminations.DefaultAmn.
            ' The second argument picks the set written (0 Idle, 1 IdleBlink, 2 Talk, 3 TalkBlink,
            ' 4 Angry, 5 Happy) and f runs over 11 frames, so each target array needs at least 11
            ' slots. Species 10 and up keep whatever their animation arrays held after
            ' construction.
            If i < 10 Then
                For f = 0 To 10
                    Aliens(i).Idle(f) = AlCommAminations.DefaultAmn(i, 0, f)
                    Aliens(i).IdleBlink(f) = AlCommAminations.DefaultAmn(i, 1, f)
                    Aliens(i).Talk(f) = AlCommAminations.DefaultAmn(i, 2, f)
                    Aliens(i).TalkBlink(f) = AlCommAminations.DefaultAmn(i, 3, f)
                    Aliens(i).Angry(f) = AlCommAminations.DefaultAmn(i, 4, f)
                    Aliens(i).Happy(f) = AlCommAminations.DefaultAmn(i, 5, f)

                Next
            End If
        Next
        ' Species 0 is the only one marked Interacted from the start. It is also the only one
        ' whose trade preferences are all set to a positive 1, while species 1 to 7 reset theirs
        ' to -1.
        Aliens(0).Name = "Human"
        Aliens(0).HomePlanet = "Earth"
        Aliens(0).shipname = "Hercules I"
        Aliens(0).bio = "Carbon based life forms that are made up of " & vbNewLine &
"mostly water, and a powerful energy called " & vbNewLine &
"'The Human Spirit' that has yet to be properly studied."
        Aliens(0).height = 179
        Aliens(0).weight = 66
        ' Intelligencia ranges from 8 (species 0 and 11) to 15 (species 6, 12, 23 and 24).
        Aliens(0).Intelligencia = 8
        ' Hostility runs from -1 (species 0 and 5) up to 200 (species 1). Species 16 onward never
        ' set it and keep the Alien default.
        Aliens(0).Hostility = -1
        Aliens(0).BuildingType = 0
        Aliens(0).Shiptype = 0
        Aliens(0).Interacted = True
        ' Comms rectangles are all 43 by 53 and sit on rows y 279, 387, 441 and 495 of the sheet;
        ' only the x changes between species.
        Aliens(0).CommsImg = New Rectangle(1223, 279, 43, 53)
        Aliens(0).TextColour = Color.Black
        Aliens(0).Alimage = New Rectangle(314, 121, 11, 28)
        ' The loop bound is species 0's TradePreferences length, and the loops for species 1 to 7
        ' reuse that same bound. Each of those arrays must therefore be at least as long as
        ' species 0's, or the indexing fails.
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(0).TradePreferences(d) = 1
        Next
        ' Artifacts are filled by slot number. Species 0 sets slots 0 to 2, and slots 3 and 4 keep
        ' the 'N/a' defaults from the first pass.
        Aliens(0).Artifacts(0).name = "Clay Pot"
        Aliens(0).Artifacts(0).loretext = "An old clay pot, nothing special really, every civilization" & vbNewLine &
 "made one at some point. Pretty generic and lame."
        Aliens(0).Artifacts(0).texture = New Rectangle(504, 422, 29, 29)

        Aliens(0).Artifacts(1).name = "Aphone"
        Aliens(0).Artifacts(1).loretext = "An old phone designed for taking self portrait digital" & vbNewLine &
"photographs, hard to find one that isn't shattered in" & vbNewLine &
"some way. Were they designed like that on purpose?"
        Aliens(0).Artifacts(1).texture = New Rectangle(1007, 93, 29, 29)

        ' Slot 2 carries the same name, lore text and icon rectangle as slot 1.
        Aliens(0).Artifacts(2).name = "Aphone"
        Aliens(0).Artifacts(2).loretext = "An old phone designed for taking self portrait digital" & vbNewLine &
"photographs, hard to find one that isn't shattered in" & vbNewLine &
"some way. Were they designed like that on purpose?"
        Aliens(0).Artifacts(2).texture = New Rectangle(1007, 93, 29, 29)


        ' Species 1 to 7 follow one pattern: identity text, stats, comms and sprite rectangles,
        ' then a reset of every trade preference to -1 before any single index is raised.
        Aliens(1).Name = "Skia"
        Aliens(1).HomePlanet = "Home"
        Aliens(1).shipname = "Ship"
        Aliens(1).bio = "An advanced species ruined by an attempt at a " & vbNewLine &
"technological singularity, war torn they wander " & vbNewLine &
"the universe demolishing civilizations in their path."
        Aliens(1).height = 170
        Aliens(1).weight = 90
        Aliens(1).Intelligencia = 13
        Aliens(1).Hostility = 200
        Aliens(1).BuildingType = 1
        Aliens(1).Shiptype = 1
        Aliens(1).CommsImg = New Rectangle(1665, 279, 43, 53)
        Aliens(1).TextColour = Color.DarkKhaki
        Aliens(1).Alimage = New Rectangle(395, 54, 16, 30)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(1).TradePreferences(d) = -1
        Next
        Aliens(1).Artifacts(0).name = "Photograph"
        Aliens(1).Artifacts(0).loretext = "An ancient photo of a Skia soldier before their singularity attempt, you can barely see what looks like a city burning in the background."
        Aliens(1).Artifacts(0).texture = New Rectangle(1097, 93, 29, 29)


        Aliens(2).Name = "Djelv"
        Aliens(2).HomePlanet = "Sovyett"
        Aliens(2).shipname = "Sekl"
        Aliens(2).bio = "A species based around the ideals of community " & vbNewLine &
"and equality, though they are all the same they " & vbNewLine &
"tend to live quite unhappy lives."
        Aliens(2).height = 193
        Aliens(2).weight = 66
        Aliens(2).Intelligencia = 11
        Aliens(2).Hostility = 15
        Aliens(2).BuildingType = 2
        Aliens(2).Shiptype = 2
        Aliens(2).CommsImg = New Rectangle(1401, 279, 43, 53)
        Aliens(2).TextColour = Color.Green
        Aliens(2).Alimage = New Rectangle(302, 55, 11, 29)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(2).TradePreferences(d) = -1
        Next
        ' After the reset only index 8 is raised, to 2. Species 3 likewise raises index 1 to 1.2,
        ' and species 7 raises index 20 to 1.8; every other index for these species stays -1.
        Aliens(2).TradePreferences(8) = 2

        Aliens(2).Artifacts(0).name = "Vladle"
        Aliens(2).Artifacts(0).loretext = "A very poorly made coin used as currency, it's made of pure silver and has some crude drawings engraved."
        Aliens(2).Artifacts(0).texture = New Rectangle(1067, 93, 29, 29)
        Aliens(2).Artifacts(1).name = "Staloin"
        Aliens(2).Artifacts(1).loretext = "The cheapest currency token, it isn't worth the time to make it more round. There are some crude drawings engraved for verification."
        Aliens(2).Artifacts(1).texture = New Rectangle(1067, 123, 29, 29)

        Aliens(3).Name = "Ourti"
        Aliens(3).HomePlanet = "Octopopoulos"
        Aliens(3).shipname = "Space Traveller 5012"
        Aliens(3).bio = "A species formed based on a free market " & vbNewLine &
"ideology, they are proficient at up-selling useless " & vbNewLine &
"garbage and at being highly materialistic."
        Aliens(3).height = 206
        Aliens(3).weight = 61
        Aliens(3).Intelligencia = 11
        Aliens(3).Hostility = 30
        Aliens(3).BuildingType = 3
        Aliens(3).Shiptype = 3
        Aliens(3).CommsImg = New Rectangle(1885, 279, 43, 53)
        Aliens(3).TextColour = Color.DarkCyan
        Aliens(3).Alimage = New Rectangle(314, 56, 16, 28)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(3).TradePreferences(d) = -1
        Next
        Aliens(3).TradePreferences(1) = 1.2
        Aliens(3).Artifacts(0).name = "Payme Square TM"
        Aliens(3).Artifacts(0).loretext = "A wrist... erm tentacle? watch designed to make payments faster while in marketplaces. Compatible with most intergalactic banks!"
        Aliens(3).Artifacts(0).texture = New Rectangle(977, 93, 29, 29)

        Aliens(4).Name = "Blob"
        Aliens(4).HomePlanet = "Blob"
        Aliens(4).shipname = "Bleblian Lightyear Operations Bringer"
        Aliens(4).bio = "A strikingly intelligent species driven by their " & vbNewLine &
"belief in a god that created everything in it's " & vbNewLine &
"image, they talk WAY too much."
        Aliens(4).height = 99
        Aliens(4).weight = 41
        Aliens(4).Intelligencia = 13
        Aliens(4).Hostility = 40
        Aliens(4).BuildingType = 4
        Aliens(4).Shiptype = 4
        Aliens(4).CommsImg = New Rectangle(1577, 441, 43, 53)
        Aliens(4).TextColour = Color.Purple
        ' Alimage rectangles differ in size; this one is 8 by 10. The closing loop doubles each
        ' one, so species 4 gets wid 16 and hit 20.
        Aliens(4).Alimage = New Rectangle(331, 64, 8, 10)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(4).TradePreferences(d) = -1
        Next


        Aliens(5).Name = "Silunyet"
        Aliens(5).HomePlanet = "Hel"
        Aliens(5).shipname = "Death"
        Aliens(5).bio = "Isolationists, they tend to slip under any detection " & vbNewLine &
"and are quite secretive, and are quite passive " & vbNewLine &
"with other species to avoid attention."
        Aliens(5).height = 346
        Aliens(5).weight = 163
        Aliens(5).Intelligencia = 13
        Aliens(5).Hostility = -1
        Aliens(5).BuildingType = 5
        Aliens(5).Shiptype = 5
        Aliens(5).CommsImg = New Rectangle(1489, 279, 43, 53)
        Aliens(5).TextColour = Color.DarkSlateGray
        Aliens(5).Alimage = New Rectangle(340, 39, 21, 45)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(5).TradePreferences(d) = -1
        Next

        Aliens(6).Name = "Time Lord"
        Aliens(6).HomePlanet = "Gallifrey"
        Aliens(6).shipname = "T.A.R.D.I.S."
        Aliens(6).bio = "A species proficient in storing large amounts of " & vbNewLine &
"matter in a smaller space by the use of pocket " & vbNewLine &
"universes, they have mastered the art of time travel."
        Aliens(6).height = 185
        Aliens(6).weight = 73
        Aliens(6).Intelligencia = 15
        Aliens(6).Hostility = 5
        Aliens(6).BuildingType = 6
        Aliens(6).Shiptype = 6
        Aliens(6).CommsImg = New Rectangle(1973, 279, 43, 53)
        Aliens(6).TextColour = Color.Black
        Aliens(6).Alimage = New Rectangle(412, 55, 13, 29)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(6).TradePreferences(d) = -1
        Next


        Aliens(7).Name = "Vilak"
        Aliens(7).HomePlanet = "Turing"
        Aliens(7).shipname = "Universal Specimen Busser"
        Aliens(7).bio = "Perfecting the unification process of the " & vbNewLine &
"singularity, they are a powerful race, although they tend " & vbNewLine &
"to prefer sitting conflicts out."
        Aliens(7).height = 196
        Aliens(7).weight = 59
        Aliens(7).Intelligencia = 13
        Aliens(7).Hostility = 5
        Aliens(7).BuildingType = 7
        Aliens(7).Shiptype = 7
        Aliens(7).CommsImg = New Rectangle(1577, 279, 43, 53)
        Aliens(7).TextColour = Color.DarkGoldenrod
        Aliens(7).Alimage = New Rectangle(478, 91, 14, 36)
        For d = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(7).TradePreferences(d) = -1
        Next
        Aliens(7).TradePreferences(20) = 1.8


        ' From species 8 on, no TradePreferences loop runs, so those arrays keep whatever values
        ' they had when the Alien was constructed.
        Aliens(8).Name = "Daalv"
        Aliens(8).HomePlanet = "Sadaria"
        Aliens(8).shipname = "Sekl Premium"
        Aliens(8).bio = "A distant race of the Djelv, their equality trials " & vbNewLine &
"failed and after much reconstructing are now considered " & vbNewLine &
"an evolution of Djelv."
        Aliens(8).height = 193
        Aliens(8).weight = 75
        Aliens(8).Intelligencia = 11
        Aliens(8).Hostility = 15
        Aliens(8).BuildingType = 8
        Aliens(8).Shiptype = 8
        Aliens(8).CommsImg = New Rectangle(1797, 279, 43, 53)
        Aliens(8).TextColour = Color.Black
        Aliens(8).Alimage = New Rectangle(486, 60, 11, 30)


        Aliens(9).Name = "Dllv"
        Aliens(9).HomePlanet = "Eindari"
        Aliens(9).shipname = "Sekl Grand Premium Plus Deluxe Edition"
        Aliens(9).bio = "Overly flashy, they are distant relatives to Djelv " & vbNewLine &
"and Daalv, their population rules over their brethren " & vbNewLine &
"in order to keep their equality."
        Aliens(9).height = 201
        Aliens(9).weight = 80
        Aliens(9).Intelligencia = 11
        Aliens(9).Hostility = 15
        Aliens(9).BuildingType = 9
        Aliens(9).Shiptype = 9
        Aliens(9).CommsImg = New Rectangle(1841, 279, 43, 53)
        Aliens(9).TextColour = Color.Black
        Aliens(9).Alimage = New Rectangle(498, 61, 11, 29)


        Aliens(10).Name = "Ryz"
        Aliens(10).HomePlanet = "Donk"
        Aliens(10).shipname = "Ackerd"
        Aliens(10).bio = "Obsessed with creating the loudest, flashiest, " & vbNewLine &
"strangest looking ships, they have become a widely " & vbNewLine &
"known seller of aftermarket ship decorations."
        Aliens(10).height = 185
        Aliens(10).weight = 125
        Aliens(10).Intelligencia = 11
        Aliens(10).Hostility = 30
        Aliens(10).BuildingType = 10
        Aliens(10).Shiptype = 10
        Aliens(10).CommsImg = New Rectangle(1621, 279, 43, 53)
        Aliens(10).TextColour = Color.Black
        Aliens(10).Alimage = New Rectangle(348, 118, 16, 31)


        Aliens(11).Name = "Kerbal"
        Aliens(11).HomePlanet = "Kerbin"
        Aliens(11).shipname = "Kerbal X"
        Aliens(11).bio = "A squishy and durable species, the Kerbals are " & vbNewLine &
"simple creatures that have their eyes on the stars, and " & vbNewLine &
"are highly accident prone."
        Aliens(11).height = 73
        Aliens(11).weight = 82
        Aliens(11).Intelligencia = 8
        Aliens(11).Hostility = 2
        Aliens(11).BuildingType = 11
        Aliens(11).Shiptype = 11
        Aliens(11).CommsImg = New Rectangle(1577, 387, 43, 53)
        Aliens(11).TextColour = Color.Black
        Aliens(11).Alimage = New Rectangle(178, 251, 19, 32)

        Aliens(12).Name = "Ealamiun"
        Aliens(12).HomePlanet = "N/a"
        Aliens(12).shipname = "Secure Transport Unit"
        Aliens(12).bio = "Being the most advanced and intelligent race, this " & vbNewLine &
"species dedicates all it's time documenting and studying " & vbNewLine &
"the universe from beginning to end."
        Aliens(12).height = 285
        Aliens(12).weight = 118
        Aliens(12).Intelligencia = 15
        Aliens(12).Hostility = 1
        Aliens(12).BuildingType = 12
        Aliens(12).Shiptype = 12
        Aliens(12).CommsImg = New Rectangle(1753, 279, 43, 53)
        Aliens(12).TextColour = Color.Gray
        Aliens(12).Alimage = New Rectangle(449, 55, 26, 35)

        Aliens(13).Name = "Smokg"
        Aliens(13).HomePlanet = "N/a"
        Aliens(13).shipname = "N/a"
        Aliens(13).bio = "An entire race dedicated to breaking the " & vbNewLine &
"fundamental regulations put in place to keep species " & vbNewLine &
"away from items they should not possess."
        Aliens(13).height = 280
        Aliens(13).weight = 25
        Aliens(13).Intelligencia = 10
        Aliens(13).Hostility = 100
        Aliens(13).BuildingType = 13
        Aliens(13).Shiptype = 13
        Aliens(13).CommsImg = New Rectangle(1665, 387, 43, 53)
        Aliens(13).TextColour = Color.Black
        ' Species 13 replaces only artifact slot 0. Its icon rectangle (1067, 93) is the same one
        ' species 2 uses for its own slot 0.
        Aliens(13).Artifacts(0).name = "Root of Purple"
        Aliens(13).Artifacts(0).loretext = "An intergalactic drug sold commonly on the black markets."
        Aliens(13).Artifacts(0).texture = New Rectangle(1067, 93, 29, 29)
        Aliens(13).Alimage = New Rectangle(302, 115, 12, 34)

        Aliens(14).Name = "Alaberek"
        Aliens(14).HomePlanet = "Phibonacia"
        Aliens(14).shipname = "Platonikus"
        Aliens(14).bio = "Obsessed with the perfection of mathematics, " & vbNewLine &
"they create only perfect shapes out of all their existence."
        Aliens(14).height = 142
        Aliens(14).weight = 47
        Aliens(14).Intelligencia = 12
        Aliens(14).Hostility = 150
        Aliens(14).BuildingType = 14
        Aliens(14).Shiptype = 14
        Aliens(14).CommsImg = New Rectangle(1621, 387, 43, 53)
        Aliens(14).TextColour = Color.DarkCyan
        Aliens(14).Alimage = New Rectangle(557, 72, 21, 18)


        Aliens(15).Name = "Metaxani"
        Aliens(15).HomePlanet = "Tambang"
        Aliens(15).shipname = "Bartap"
        Aliens(15).bio = "Being drunk all the time, it's quite a feat for " & vbNewLine &
"this species to be able to travel across the universe at " & vbNewLine &
"all, they quest for the strongest intoxication possible."
        Aliens(15).height = 183
        Aliens(15).weight = 118
        Aliens(15).Intelligencia = 13
        Aliens(15).Hostility = 5
        Aliens(15).BuildingType = 15
        Aliens(15).Shiptype = 15
        Aliens(15).CommsImg = New Rectangle(1929, 279, 43, 53)
        Aliens(15).TextColour = Color.DarkViolet
        Aliens(15).Alimage = New Rectangle(579, 60, 13, 30)

        ' Species 16 to 24 add a Ship rectangle, a HomePlanetImg rectangle and dialogue lines D0
        ' to D15. Only some also set extra comms frames: 16 and 17 set both CommsBlink and
        ' CommsTalk, 19 and 24 only CommsBlink, and 22 only CommsTalk.
        Aliens(16).Name = "Ghali"
        Aliens(16).HomePlanet = "Lilioideae"
        Aliens(16).shipname = "Ghar"
        Aliens(16).bio = "Peaceful collectors of all plant types, they " & vbNewLine &
"live off of sunlight that hits their petals. Also the " & vbNewLine &
"mouth in the centre of their petals can eat small animals."
        Aliens(16).height = 221
        Aliens(16).weight = 51
        Aliens(16).Intelligencia = 11
        ' These values equal the first-pass defaults. Species 18 onward skip these lines and still
        ' end up with their own index.
        Aliens(16).BuildingType = 16
        Aliens(16).Shiptype = 16
        Aliens(16).CommsImg = New Rectangle(1753, 387, 43, 53)
        Aliens(16).CommsBlink = New Rectangle(1797, 387, 43, 53)
        Aliens(16).CommsTalk = New Rectangle(1973, 441, 43, 53)
        ' commstalktime is set to 150 only for the species that also get a CommsTalk rectangle
        ' (16, 17 and 22).
        Aliens(16).commstalktime = 150
        ' From species 16 on, TextColour is built from RGB values rather than a named colour,
        ' except for species 23 and 24, which use black.
        Aliens(16).TextColour = New Color(89, 154, 229)
        ' Ship and HomePlanetImg are set only for species 16 to 24, and every HomePlanetImg is 31
        ' by 31.
        Aliens(16).Ship = New Rectangle(526, 40, 18, 17)
        Aliens(16).HomePlanetImg = New Rectangle(32, 557, 31, 31)

        ' D0, D1, D3 and D4 carry species-specific text. D2 and D6 to D15 repeat the same short
        ' labels across species 16 to 24, and D5 differs only for species 16.
        Aliens(16).D0 = "Many sunny days to your species!"
        Aliens(16).D1 = "We love inferior plant life, they're fun to watch grow up!"
        Aliens(16).D2 = "Q YES"
        Aliens(16).D3 = "May your parade be rained on!"
        Aliens(16).D4 = "We do not have any of the quests for you."
        Aliens(16).D5 = "Oh you must help us!"
        Aliens(16).D6 = "SPACE STATION"
        Aliens(16).D7 = "About"
        Aliens(16).D8 = "Trade"
        Aliens(16).D9 = "Economy"
        Aliens(16).D10 = "Religion"
        Aliens(16).D11 = "govt"
        Aliens(16).D12 = "Trade NO"
        Aliens(16).D13 = "Trade Yes"
        Aliens(16).D14 = "Q no"
        Aliens(16).D15 = "Q yes"

        Aliens(16).Alimage = New Rectangle(593, 61, 16, 29)
        ' Replaces the 'TESTING' line that the first pass gives every slot.
        Aliens(16).Dc = "Don't you just love dancing?"
        ' Only species 16, 17, 19 and 24 get city data: a CityImage, a custom CityBuilding,
        ' sidewalk and road colours, and Alight raised to 25. All other species keep black
        ' colours, the default building rectangle and Alight 0.
        Aliens(16).CityImage = New Rectangle(129, 798, 25, 23)
        Aliens(16).CityBuilding = New Rectangle(716, 615, 18, 22)
        Aliens(16).CitySidewalk = New Color(158, 63, 0)
        Aliens(16).CityRoad = New Color(158, 76, 22)
        ' The += adds to the 0 written in the first pass and gives 25. Because the ReDim at the
        ' top recreates every Alien, repeated calls do not stack this to 50.
        Aliens(16).Alight += 25

        Aliens(17).Name = "Trou-out"
        Aliens(17).HomePlanet = "Ramsonia"
        Aliens(17).shipname = "Spatork"
        Aliens(17).bio = "Food connoisseurs, they wander through the " & vbNewLine &
"universe searching for the best dishes they can find. " & vbNewLine &
"They also host an intergalactic show called 'Master Cook'."
        Aliens(17).height = 99
        Aliens(17).weight = 85
        Aliens(17).Intelligencia = 12
        Aliens(17).BuildingType = 17
        Aliens(17).Shiptype = 17

        Aliens(17).CommsImg = New Rectangle(1841, 387, 43, 53)
        Aliens(17).CommsBlink = New Rectangle(1885, 387, 43, 53)
        Aliens(17).CommsTalk = New Rectangle(1797, 495, 43, 53)
        Aliens(17).commstalktime = 150

        Aliens(17).TextColour = New Color(224, 112, 121)
        Aliens(17).Ship = New Rectangle(545, 40, 9, 17)
        Aliens(17).HomePlanetImg = New Rectangle(64, 557, 31, 31)
        Aliens(17).D0 = "Got anything to eat?"
        Aliens(17).D1 = "Just love food and eating, say you should give our show a try! Human cooks! Hahahahaha"
        Aliens(17).D2 = "Q YES"
        Aliens(17).D3 = "Eat well human!"
        Aliens(17).D4 = "Our quest stomachs are satisfied."
        Aliens(17).D5 = "SOS"
        Aliens(17).D6 = "SPACE STATION"
        Aliens(17).D7 = "About"
        Aliens(17).D8 = "Trade"
        Aliens(17).D9 = "Economy"
        Aliens(17).D10 = "Religion"
        Aliens(17).D11 = "govt"
        Aliens(17).D12 = "Trade NO"
        Aliens(17).D13 = "Trade Yes"
        Aliens(17).D14 = "Q no"
        Aliens(17).D15 = "Q yes"

        Aliens(17).Alimage = New Rectangle(610, 61, 14, 15)
        Aliens(17).Dc = "Man, I'm starving."
        Aliens(17).CityImage = New Rectangle(155, 798, 25, 23)
        Aliens(17).CityBuilding = New Rectangle(735, 615, 24, 28)
        Aliens(17).CitySidewalk = New Color(86, 86, 86)
        Aliens(17).CityRoad = New Color(98, 98, 98)
        Aliens(17).Alight += 25
        Aliens(17).alidth = 0

        Aliens(18).Name = "Zmronya"
        Aliens(18).HomePlanet = "Azazelia"
        Aliens(18).shipname = "Ship*"
        Aliens(18).bio = "One of the biggest species in the universe." & vbNewLine &
"They want to destroy space-time itself so they they " & vbNewLine &
"can summon their 5th dimensional god."
        Aliens(18).height = 505
        Aliens(18).weight = 306
        Aliens(18).Intelligencia = 14
        Aliens(18).CommsImg = New Rectangle(1929, 387, 43, 53)
        Aliens(18).TextColour = New Color(96, 6, 6)
        Aliens(18).Ship = New Rectangle(555, 38, 11, 11)
        Aliens(18).HomePlanetImg = New Rectangle(95, 557, 31, 31)

        Aliens(18).D0 = "..."
        Aliens(18).D1 = "We will destroy space-time and all of reality soon."
        Aliens(18).D2 = "Q YES"
        Aliens(18).D3 = "Death to your world."
        Aliens(18).D4 = "Unless you can tear apart the fabric of reality, no."
        Aliens(18).D5 = "SOS"
        Aliens(18).D6 = "SPACE STATION"
        Aliens(18).D7 = "About"
        Aliens(18).D8 = "Trade"
        Aliens(18).D9 = "Economy"
        Aliens(18).D10 = "Religion"
        Aliens(18).D11 = "govt"
        Aliens(18).D12 = "Trade NO"
        Aliens(18).D13 = "Trade Yes"
        Aliens(18).D14 = "Q no"
        Aliens(18).D15 = "Q yes"

        Aliens(18).Alimage = New Rectangle(625, 47, 29, 49)
        Aliens(18).Dc = "How did you get here?"

        Aliens(19).Name = "Eirini"
        Aliens(19).HomePlanet = "Tranquii"
        Aliens(19).shipname = "Eippih"
        Aliens(19).bio = "A much feared species that only wants peace." & vbNewLine &
"They are heavily opposed to war, and love learning" & vbNewLine &
"about other species' languages."
        Aliens(19).height = 173
        Aliens(19).weight = 68
        Aliens(19).Intelligencia = 10
        Aliens(19).CommsImg = New Rectangle(1973, 387, 43, 53)
        Aliens(19).CommsBlink = New Rectangle(1841, 495, 43, 53)
        Aliens(19).TextColour = New Color(164, 229, 0)
        Aliens(19).Ship = New Rectangle(567, 37, 13, 13)
        Aliens(19).HomePlanetImg = New Rectangle(1, 588, 31, 31)

        Aliens(19).D0 = "ROOOOOOOOAAAAAAAAAR HELLO HUMAN"
        Aliens(19).D1 = "WE WISH FOR PEACE ONLY. EVERYONE RUNS FROM US AND WE DON'T KNOW WHY"
        Aliens(19).D2 = "Q YES"
        Aliens(19).D3 = "GOODBYE"
        Aliens(19).D4 = "NOT THAT I CAN THINK OF RIGHT NOW"
        Aliens(19).D5 = "SOS"
        Aliens(19).D6 = "SPACE STATION"
        Aliens(19).D7 = "About"
        Aliens(19).D8 = "Trade"
        Aliens(19).D9 = "Economy"
        Aliens(19).D10 = "Religion"
        Aliens(19).D11 = "govt"
        Aliens(19).D12 = "Trade NO"
        Aliens(19).D13 = "Trade Yes"
        Aliens(19).D14 = "Q no"
        Aliens(19).D15 = "Q yes"

        Aliens(19).Alimage = New Rectangle(344, 168, 20, 23)
        Aliens(19).Dc = "Peace to your world! :)"
        Aliens(19).CityImage = New Rectangle(181, 798, 25, 23)
        Aliens(19).CityBuilding = New Rectangle(760, 615, 34, 22)
        Aliens(19).CitySidewalk = New Color(86, 86, 86)
        Aliens(19).CityRoad = New Color(98, 98, 98)
        Aliens(19).Alight += 25


        Aliens(20).Name = "Enotita"
        Aliens(20).HomePlanet = "Planikus"
        Aliens(20).shipname = "Beam"
        Aliens(20).bio = "A hive mind swarm species that can eat entire" & vbNewLine &
"planets. They enjoy destroying the homes of others."
        Aliens(20).height = 163
        Aliens(20).weight = 86
        Aliens(20).Intelligencia = 12
        Aliens(20).CommsImg = New Rectangle(1797, 441, 43, 53)
        Aliens(20).TextColour = New Color(105, 206, 72)
        Aliens(20).Ship = New Rectangle(581, 40, 5, 12)
        Aliens(20).HomePlanetImg = New Rectangle(95, 588, 31, 31)

        Aliens(20).D0 = "Your planet sure looks tasty."
        Aliens(20).D1 = "Nothing better than destroying a home planet for lunch."
        Aliens(20).D2 = "Q YES"
        Aliens(20).D3 = "Where is your planet located again?"
        Aliens(20).D4 = "If you could show us where your planet is so we can eat it, otherwise no."
        Aliens(20).D5 = "SOS"
        Aliens(20).D6 = "SPACE STATION"
        Aliens(20).D7 = "About"
        Aliens(20).D8 = "Trade"
        Aliens(20).D9 = "Economy"
        Aliens(20).D10 = "Religion"
        Aliens(20).D11 = "govt"
        Aliens(20).D12 = "Trade NO"
        Aliens(20).D13 = "Trade Yes"
        Aliens(20).D14 = "Q no"
        Aliens(20).D15 = "Q yes"

        Aliens(20).Alimage = New Rectangle(613, 97, 21, 28)
        Aliens(20).Dc = "Leave before I eat your ship!"

        Aliens(21).Name = "Ouitmer"
        Aliens(21).HomePlanet = "Harvestous"
        Aliens(21).shipname = "Scythe"
        Aliens(21).bio = "A hive minded species that seeks to grow and" & vbNewLine &
"perfect their tech while driving other species into" & vbNewLine &
"extinction."
        Aliens(21).height = 249
        Aliens(21).weight = 145
        Aliens(21).Intelligencia = 11
        Aliens(21).CommsImg = New Rectangle(1885, 441, 43, 53)
        Aliens(21).TextColour = New Color(104, 91, 24)
        Aliens(21).Ship = New Rectangle(587, 41, 12, 13)
        Aliens(21).HomePlanetImg = New Rectangle(64, 588, 31, 31)

        Aliens(21).D0 = "You have infiltrated our communications lines!"
        Aliens(21).D1 = "No peace, only war."
        Aliens(21).D2 = "Q YES"
        Aliens(21).D3 = "..."
        Aliens(21).D4 = "No, why would we ask for your help?"
        Aliens(21).D5 = "SOS"
        Aliens(21).D6 = "SPACE STATION"
        Aliens(21).D7 = "About"
        Aliens(21).D8 = "Trade"
        Aliens(21).D9 = "Economy"
        Aliens(21).D10 = "Religion"
        Aliens(21).D11 = "govt"
        Aliens(21).D12 = "Trade NO"
        Aliens(21).D13 = "Trade Yes"
        Aliens(21).D14 = "Q no"
        Aliens(21).D15 = "Q yes"

        Aliens(21).Alimage = New Rectangle(594, 92, 17, 39)
        Aliens(21).Dc = "No peace. Only Death."

        Aliens(22).Name = "Maeji"
        Aliens(22).HomePlanet = "Homeplanet"
        Aliens(22).shipname = "Ship+"
        Aliens(22).bio = "A sister-species to the Skia, they have ditched" & vbNewLine &
"the idea of the singularity and are on the run" & vbNewLine &
"from the Skia."
        Aliens(22).height = 170
        Aliens(22).weight = 89
        Aliens(22).Intelligencia = 13
        Aliens(22).CommsImg = New Rectangle(1929, 441, 43, 53)
        Aliens(22).CommsTalk = New Rectangle(1885, 495, 43, 53)
        Aliens(22).commstalktime = 150
        Aliens(22).TextColour = New Color(138, 126, 93)
        Aliens(22).Ship = New Rectangle(637, 21, 25, 19)
        Aliens(22).HomePlanetImg = New Rectangle(32, 588, 31, 31)

        Aliens(22).D0 = "Humans?"
        Aliens(22).D1 = "We are running from the Skia, we used to be in their army until they started killing all who opposed the technology."
        Aliens(22).D2 = "Q YES"
        Aliens(22).D3 = "Goodbye"
        Aliens(22).D4 = "No quests for now."
        Aliens(22).D5 = "SOS"
        Aliens(22).D6 = "SPACE STATION"
        Aliens(22).D7 = "About"
        Aliens(22).D8 = "Trade"
        Aliens(22).D9 = "Economy"
        Aliens(22).D10 = "Religion"
        Aliens(22).D11 = "govt"
        Aliens(22).D12 = "Trade NO"
        Aliens(22).D13 = "Trade Yes"
        Aliens(22).D14 = "Q no"
        Aliens(22).D15 = "Q yes"

        Aliens(22).Alimage = New Rectangle(527, 59, 17, 31)
        Aliens(22).Dc = "Death to the Skia!"

        Aliens(23).Name = "Zhydox"
        Aliens(23).HomePlanet = "???"
        Aliens(23).shipname = "SIngularity"
        Aliens(23).bio = "Nothing is known about them except for their own" & vbNewLine &
"stories. They claim to be from a parallel universe" & vbNewLine &
"and have come to help ours."
        Aliens(23).height = 179
        Aliens(23).weight = 66
        Aliens(23).Intelligencia = 15
        Aliens(23).CommsImg = New Rectangle(1753, 441, 43, 53)
        Aliens(23).TextColour = Color.Black
        Aliens(23).Ship = New Rectangle(555, 50, 7, 7)
        Aliens(23).HomePlanetImg = New Rectangle(1, 30, 31, 31)

        Aliens(23).D0 = "Ah you again. Hello."
        Aliens(23).D1 = "We are here to help your universe."
        Aliens(23).D2 = "Q YES"
        Aliens(23).D3 = "Valediction."
        Aliens(23).D4 = "No quests right now."
        Aliens(23).D5 = "SOS"
        Aliens(23).D6 = "SPACE STATION"
        Aliens(23).D7 = "About"
        Aliens(23).D8 = "Trade"
        Aliens(23).D9 = "Economy"
        Aliens(23).D10 = "Religion"
        Aliens(23).D11 = "govt"
        Aliens(23).D12 = "Trade NO"
        Aliens(23).D13 = "Trade Yes"
        Aliens(23).D14 = "Q no"
        Aliens(23).D15 = "Q yes"

        Aliens(23).Alimage = New Rectangle(579, 133, 21, 36)
        Aliens(23).Dc = "You should feel ashamed, cheater."

        Aliens(24).Name = "Gangailes"
        Aliens(24).HomePlanet = "Ale"
        Aliens(24).shipname = "Bottle"
        Aliens(24).bio = "Ale smugglers from the Andromeda Galaxy. They" & vbNewLine &
"have a vast army of suppliers for their narcotic" & vbNewLine &
" Ginger Ale."
        Aliens(24).height = 179
        Aliens(24).weight = 66
        Aliens(24).Intelligencia = 15
        Aliens(24).CommsImg = New Rectangle(1709, 441, 43, 53)
        Aliens(24).CommsBlink = New Rectangle(1929, 495, 43, 53)
        Aliens(24).TextColour = Color.Black
        Aliens(24).Ship = New Rectangle(732, 55, 19, 18)
        Aliens(24).HomePlanetImg = New Rectangle(1, 619, 31, 31)

        Aliens(24).D0 = "HOWDY THERE!"
        Aliens(24).D1 = "We are only the best Ale smugglers around! Need something snuck under the Ealamiun radar? We got you!"
        Aliens(24).D2 = "Q YES"
        Aliens(24).D3 = "Yee haw!"
        Aliens(24).D4 = "No quests for you, but do you have any for us?"
        Aliens(24).D5 = "SOS"
        Aliens(24).D6 = "SPACE STATION"
        Aliens(24).D7 = "About"
        Aliens(24).D8 = "Trade"
        Aliens(24).D9 = "Economy"
        Aliens(24).D10 = "Religion"
        Aliens(24).D11 = "govt"
        Aliens(24).D12 = "Trade NO"
        Aliens(24).D13 = "Trade Yes"
        Aliens(24).D14 = "Q no"
        Aliens(24).D15 = "Q yes"

        Aliens(24).Alimage = New Rectangle(635, 97, 18, 38)
        Aliens(24).Dc = "Yeeeeeee Haaaaaaw! Want any Ginger Ale?"

        Aliens(24).CityImage = New Rectangle(300, 831, 25, 23)
        Aliens(24).CityBuilding = New Rectangle(561, 637, 15, 19)
        Aliens(24).CitySidewalk = New Color(55, 55, 55)
        Aliens(24).CityRoad = New Color(34, 34, 34)
        Aliens(24).Alight += 25


        ' Runs only after every Alimage is set, and doubles each sprite size. For example, species
        ' 0's 11 by 28 rectangle gives wid 22 and hit 56, and species 18's 29 by 49 gives 58 and
        ' 98. Slots above ALingame keep the first-pass 9 and 23.
        For i = 0 To ALingame
            Aliens(i).wid = Aliens(i).Alimage.Width * 2
            Aliens(i).hit = Aliens(i).Alimage.Height * 2
        Next
        ' Mods are applied last, so anything they write is not overwritten by the assignments
        ' above. The argument 2 is passed through to ModAPI unchanged.
        Call ModAPI.ApplyMods(2)

    End Sub

    ''' <summary>
    ''' Rebuilds the 27-slot upgrade catalogue and, in the same loop, sets PlayerSettings.Upgrades
    ''' to False for indices 0 to 26. Calling it after the player's upgrade flags are loaded
    ''' therefore clears them, and PlayerSettings.Upgrades must have at least 27 slots.
    ''' </summary>
    Public Shared Sub UPGRADELOAD()
        ReDim Upgrades(26)

        ' Every slot, including index 26 which gets no hand-set data, receives a fresh
        ' Ship_Upgrade, so lookups never see Nothing.
        For i = 0 To Upgrades.Length - 1
            Upgrades(i) = New Ship_Upgrade
            PlayerSettings.Upgrades(i) = False
        Next

        ' The numeric fields are multipliers that match the Description. Here Consumption 1 and
        ' FuelMax 1.1 give '+10% fuel storage'; for Solar Engine, 0.5 and 0.3 give -50%
        ' consumption and -70% storage (1 - 0.3).
        Upgrades(0).Name = "Sulpher Enhanced Fuel Engine"
        Upgrades(0).Description = "+10% fuel storage"
        Upgrades(0).Consumption = 1
        Upgrades(0).FuelMax = 1.1
        Upgrades(0).Cost = 10000
        Upgrades(0).FuelType = 1
        ' Type is set to 0 only on the four engines (indices 0 to 3). Later entries leave it at
        ' the Ship_Upgrade default.
        Upgrades(0).Type = 0
        Upgrades(0).Uses = 1
        ' Material and Material_ are always set as a pair. Engines 0, 2 and 3 use 0 for both,
        ' while other entries put a number from 1 to 18 in Material with a second value in
        ' Material_.
        Upgrades(0).Material = 0
        Upgrades(0).Material_ = 0
        ' Icons are 29 by 29 on a 30-pixel grid: x steps 504, 534 up to 714, and y steps 332, 362,
        ' 392. Entries 0 to 3 take x 624 to 714 on row 332, and entries 4 to 7 take x 504 to 594
        ' on the same row.
        Upgrades(0).Image = New Rectangle(624, 332, 29, 29)

        Upgrades(1).Name = "Solar Engine"
        Upgrades(1).Description = "-50% consumption -70% maximum fuel storage"
        Upgrades(1).Consumption = 0.5
        Upgrades(1).FuelMax = 0.3
        Upgrades(1).Cost = 100000
        Upgrades(1).FuelType = 2
        Upgrades(1).Type = 0
        Upgrades(1).Material = 6
        Upgrades(1).Material_ = 20
        Upgrades(1).Uses = 1
        Upgrades(1).Image = New Rectangle(654, 332, 29, 29)

        Upgrades(2).Name = "Nuclear Engine"
        Upgrades(2).Description = "-30% consumption 10x maximum fuel storage"
        Upgrades(2).Consumption = 0.7
        ' FuelMax 10 is the '10x' in the description, and Consumption 0.7 is the '-30%'.
        Upgrades(2).FuelMax = 10
        Upgrades(2).Cost = 2000000
        Upgrades(2).FuelType = 3
        Upgrades(2).Type = 0
        Upgrades(2).Uses = 1
        Upgrades(2).Material = 0
        Upgrades(2).Material_ = 0
        Upgrades(2).Image = New Rectangle(684, 332, 29, 29)

        Upgrades(3).Name = "InterGalactic Engine"
        Upgrades(3).Description = "Allows for FTL travel to other Galaxies"
        Upgrades(3).Consumption = 1
        Upgrades(3).FuelMax = 1
        ' Cost is 0 here, unlike every other configured entry.
        Upgrades(3).Cost = 0
        Upgrades(3).FuelType = 4
        Upgrades(3).Type = 0
        Upgrades(3).Uses = 1
        Upgrades(3).Material = 0
        Upgrades(3).Material_ = 0
        Upgrades(3).Image = New Rectangle(714, 332, 29, 29)

        Upgrades(4).Name = "Li-ion Battery"
        Upgrades(4).Description = "-20% Consumption +30% Fuel Maximum"
        ' Batteries and wiring use the same two factors as the engines. 0.8 and 1.3 give '-20%
        ' Consumption +30% Fuel Maximum', and Gold Wiring's 0.99 gives its '-1%'.
        Upgrades(4).Consumption = 0.8
        Upgrades(4).FuelMax = 1.3
        Upgrades(4).Cost = 52000
        Upgrades(4).Material = 10
        Upgrades(4).Material_ = 35
        ' EngineReq is set only on entries 4 to 7, with values 2, 1, 0 and 0. Others keep the
        ' default.
        Upgrades(4).EngineReq = 2
        Upgrades(4).Uses = 1

        Upgrades(4).Image = New Rectangle(504, 332, 29, 29)

        Upgrades(5).Name = "Lead Based Battery"
        Upgrades(5).Description = "+50% Fuel Maximum"
        Upgrades(5).Consumption = 1
        Upgrades(5).FuelMax = 1.5
        Upgrades(5).Cost = 49000
        Upgrades(5).Material = 13
        Upgrades(5).Material_ = 60
        Upgrades(5).EngineReq = 1
        Upgrades(5).Uses = 1
        Upgrades(5).Image = New Rectangle(534, 332, 29, 29)

        Upgrades(6).Name = "Gold Wiring"
        Upgrades(6).Description = "-1% Fuel Consumption"
        Upgrades(6).Consumption = 0.99
        Upgrades(6).FuelMax = 1
        Upgrades(6).Cost = 12000
        Upgrades(6).Material = 16
        Upgrades(6).Material_ = 80
        Upgrades(6).EngineReq = 0
        Upgrades(6).Uses = 1
        Upgrades(6).Image = New Rectangle(564, 332, 29, 29)

        Upgrades(7).Name = "Custom ASICs"
        Upgrades(7).Description = "-50% Fuel Consumption"
        Upgrades(7).Consumption = 0.5
        Upgrades(7).FuelMax = 1
        Upgrades(7).Cost = 230000
        Upgrades(7).Material = 18
        Upgrades(7).Material_ = 20
        Upgrades(7).EngineReq = 0
        Upgrades(7).Uses = 1
        Upgrades(7).Image = New Rectangle(594, 332, 29, 29)

        Upgrades(8).Name = "Reinforcement"
        Upgrades(8).Description = "+20% Parachute Drag"
        ' Entries 8 to 12 use Speed as the drag factor, from 1.2 for '+20%' up to 10.4 for
        ' '10.4x'.
        Upgrades(8).Speed = 1.2
        Upgrades(8).Cost = 3000
        Upgrades(8).Material = 2
        Upgrades(8).Material_ = 12
        ' Uses is 5 here, -1 for Missiles (index 19) and 1 for every other configured entry.
        Upgrades(8).Uses = 5
        Upgrades(8).Image = New Rectangle(504, 362, 29, 29)

        Upgrades(9).Name = "Heat Shield"
        Upgrades(9).Description = "+10% Drag"
        Upgrades(9).Speed = 1.1
        Upgrades(9).Cost = 8000
        Upgrades(9).Material = 6
        Upgrades(9).Material_ = 10
        Upgrades(9).Uses = 1
        Upgrades(9).Image = New Rectangle(534, 362, 29, 29)

        Upgrades(10).Name = "Advanced Heat Shield"
        Upgrades(10).Description = "+210% Drag"
        Upgrades(10).Speed = 2.1
        Upgrades(10).Cost = 40000
        Upgrades(10).Material = 12
        Upgrades(10).Material_ = 11
        Upgrades(10).Uses = 1
        Upgrades(10).Image = New Rectangle(564, 362, 29, 29)

        Upgrades(11).Name = "Premium Heat Shield"
        Upgrades(11).Description = "+720% Drag"
        Upgrades(11).Speed = 7.2
        Upgrades(11).Cost = 80000
        Upgrades(11).Material = 15
        Upgrades(11).Material_ = 10
        Upgrades(11).Uses = 1
        Upgrades(11).Image = New Rectangle(594, 362, 29, 29)

        Upgrades(12).Name = "Advanced Deployment System"
        Upgrades(12).Description = "10.4x Drag"
        Upgrades(12).Speed = 10.4
        Upgrades(12).Cost = 150000
        Upgrades(12).Material = 18
        Upgrades(12).Material_ = 4
        Upgrades(12).Uses = 1
        Upgrades(12).Image = New Rectangle(624, 362, 29, 29)

        Upgrades(13).Name = "Iron Drill"
        Upgrades(13).Description = "+40% Ore Gains +10% Drill Power Usage"
        ' Drills use Gainz for ore gain and Power for drill power use, so 1.4 and 1.1 give '+40%
        ' Ore Gains +10% Drill Power Usage'.
        Upgrades(13).Gainz = 1.4
        Upgrades(13).Power = 1.1
        Upgrades(13).Cost = 2000
        Upgrades(13).Material = 1
        Upgrades(13).Material_ = 5
        Upgrades(13).Uses = 1
        Upgrades(13).Image = New Rectangle(654, 362, 29, 29)

        Upgrades(14).Name = "Electrical Shielding"
        Upgrades(14).Description = "-10% Drill Power Usage"
        Upgrades(14).Gainz = 1
        Upgrades(14).Power = 0.9
        Upgrades(14).Cost = 5000
        Upgrades(14).Material = 3
        Upgrades(14).Material_ = 3
        Upgrades(14).Uses = 1
        Upgrades(14).Image = New Rectangle(684, 362, 29, 29)

        Upgrades(15).Name = "Nickel Plating"
        Upgrades(15).Description = "+240% Ore Gains"
        Upgrades(15).Gainz = 2.4
        Upgrades(15).Power = 1
        Upgrades(15).Cost = 10000
        Upgrades(15).Material = 7
        Upgrades(15).Material_ = 5
        Upgrades(15).Uses = 1
        Upgrades(15).Image = New Rectangle(714, 362, 29, 29)

        Upgrades(16).Name = "Magnesium Alloy Drill"
        Upgrades(16).Description = "+330% Ore Gains -30% Drill Power Usage"
        Upgrades(16).Gainz = 3.3
        Upgrades(16).Power = 0.7
        Upgrades(16).Cost = 20000
        Upgrades(16).Material = 11
        Upgrades(16).Material_ = 5
        Upgrades(16).Uses = 1
        Upgrades(16).Image = New Rectangle(504, 392, 29, 29)

        Upgrades(17).Name = "Titanium Drill"
        Upgrades(17).Description = "+500% Ore Gains -20% Drill Power Usage"
        Upgrades(17).Gainz = 5
        Upgrades(17).Power = 0.8
        Upgrades(17).Cost = 45000
        Upgrades(17).Material = 15
        Upgrades(17).Material_ = 5
        Upgrades(17).Uses = 1
        Upgrades(17).Image = New Rectangle(534, 392, 29, 29)

        Upgrades(18).Name = "Cobalt Alloy Drill"
        Upgrades(18).Description = "+50% Ore Gains -10% Drill Power Usage"
        Upgrades(18).Gainz = 1.5
        Upgrades(18).Power = 0.9
        Upgrades(18).Cost = 90000
        Upgrades(18).Material = 17
        Upgrades(18).Material_ = 5
        Upgrades(18).Uses = 1
        Upgrades(18).Image = New Rectangle(564, 392, 29, 29)

        ' Entries 19 to 25 set none of the multiplier fields, so Consumption, FuelMax, Speed,
        ' Gainz and Power stay at the Ship_Upgrade defaults for them.
        Upgrades(19).Name = "Missiles (x5)"
        Upgrades(19).Description = "Destroys Asteroids"
        Upgrades(19).Cost = 5000
        Upgrades(19).Uses = -1
        Upgrades(19).Image = New Rectangle(594, 392, 29, 29)

        Upgrades(20).Name = "Basic Gun"
        Upgrades(20).Description = "2 Damage"
        Upgrades(20).Cost = 1000
        Upgrades(20).Uses = 1
        ' Damage doubles per tier (2, 4, 8 and 16 for indices 20 to 23), while Cost grows tenfold
        ' per tier from 1000 to 1000000.
        Upgrades(20).Damage = 2
        Upgrades(20).Image = New Rectangle(624, 392, 29, 29)

        Upgrades(21).Name = "Advanced Gun"
        Upgrades(21).Description = "4 Damage"
        Upgrades(21).Cost = 10000
        Upgrades(21).Uses = 1
        Upgrades(21).Damage = 4
        Upgrades(21).Image = New Rectangle(654, 392, 29, 29)

        Upgrades(22).Name = "Railgun"
        Upgrades(22).Description = "8 Damage"
        Upgrades(22).Cost = 100000
        Upgrades(22).Uses = 1
        Upgrades(22).Damage = 8
        Upgrades(22).Image = New Rectangle(684, 392, 29, 29)

        Upgrades(23).Name = "Laser Gun"
        Upgrades(23).Description = "16 Damage"
        Upgrades(23).Cost = 1000000
        Upgrades(23).Uses = 1
        Upgrades(23).Damage = 16
        Upgrades(23).Image = New Rectangle(714, 392, 29, 29)


        Upgrades(24).Name = "Quick-Sell Card"
        Upgrades(24).Description = "Card to Sell All Ores"
        Upgrades(24).Cost = 231676
        Upgrades(24).Uses = 1
        ' The last two icons sit off the 30-pixel grid used by entries 0 to 23.
        Upgrades(24).Image = New Rectangle(1148, 1095, 29, 29)

        Upgrades(25).Name = "Micro-Ore Collector"
        Upgrades(25).Description = "Gets Extra Ore Samples"
        Upgrades(25).Cost = 311902
        Upgrades(25).Uses = 1
        Upgrades(25).Image = New Rectangle(654, 452, 29, 29)
    End Sub

    ''' <summary>
    ''' Builds 25 ore entries (bound 24), each with a symbol, name, colour, a placement rank and two
    ''' prices derived from that rank. The price loop reads Placement, so it must stay after the
    ''' placement block.
    ''' </summary>
    Public Shared Sub ORESLOAD()
        ReDim OresINDEX(24)
        ' The loop reads symbols 0 to 24, so entry 24 ends up with 'Sl'.
        Dim symbol_() As String = {"Ro", "Fe", "Al", "Sn", "S", "K", "Cu", "Ni", "Ag", "P", "Li", "Mg", "Cr", "Pb",
"Pt", "Au", "Co", "Si", "U", "Ou", "Zn", "Ga", "Cs", "Hg", "Sl", ""}
        For i = 0 To OresINDEX.Length - 1
            OresINDEX(i) = New Inxedi
            OresINDEX(i).Symbol = symbol_(i)
        Next
        ' Names, colours and placements are set only for 0 to 23. Entry 24 has just its symbol,
        ' and its Value is computed from whatever Placement it already holds.
        OresINDEX(0).Name = "Rock"
        OresINDEX(1).Name = "Iron"
        OresINDEX(2).Name = "Aluminium"
        OresINDEX(3).Name = "Tin"
        OresINDEX(4).Name = "Sulpher"
        OresINDEX(5).Name = "Potassium"
        OresINDEX(6).Name = "Copper"
        OresINDEX(7).Name = "Nickel"
        OresINDEX(8).Name = "Silver"
        OresINDEX(9).Name = "Phosphor"
        OresINDEX(10).Name = "Lithium"
        OresINDEX(11).Name = "Magnesium"
        OresINDEX(12).Name = "Chromite"
        OresINDEX(13).Name = "Lead"
        OresINDEX(14).Name = "Platinum"
        OresINDEX(15).Name = "Gold"
        OresINDEX(16).Name = "Cobalt"
        OresINDEX(17).Name = "Silicon"
        OresINDEX(18).Name = "Uranium"
        OresINDEX(19).Name = "Ouranosium"
        OresINDEX(20).Name = "Zinc"
        OresINDEX(21).Name = "Gallium"
        OresINDEX(22).Name = "Caesium"
        OresINDEX(23).Name = "Mercury"
        ' Colours are per-ore display values and take no part in the price calculation below.
        OresINDEX(0).Colour = New Color(127, 61, 0)
        OresINDEX(1).Colour = New Color(236, 129, 31)
        OresINDEX(2).Colour = New Color(160, 160, 160)
        OresINDEX(3).Colour = New Color(160, 160, 128)
        OresINDEX(4).Colour = New Color(247, 215, 54)
        OresINDEX(5).Colour = New Color(244, 78, 92)
        OresINDEX(6).Colour = New Color(0, 255, 167)
        OresINDEX(7).Colour = New Color(0, 255, 213)
        OresINDEX(8).Colour = New Color(192, 192, 192)
        OresINDEX(9).Colour = New Color(158, 191, 105)
        OresINDEX(10).Colour = New Color(217, 135, 219)
        OresINDEX(11).Colour = New Color(128, 151, 128)
        OresINDEX(12).Colour = New Color(183, 160, 146)
        OresINDEX(13).Colour = New Color(64, 64, 64)
        OresINDEX(14).Colour = New Color(193, 193, 193)
        OresINDEX(15).Colour = New Color(183, 153, 0)
        OresINDEX(16).Colour = New Color(0, 114, 196)
        OresINDEX(17).Colour = New Color(128, 128, 128)
        OresINDEX(18).Colour = New Color(87, 216, 32)
        OresINDEX(19).Colour = New Color(154, 60, 216)
        OresINDEX(20).Colour = New Color(28, 234, 234)
        OresINDEX(21).Colour = New Color(142, 142, 142)
        OresINDEX(22).Colour = New Color(204, 204, 204)
        OresINDEX(23).Colour = New Color(216, 0, 0)

        ' Placement equals the index for 0 to 17.
        OresINDEX(0).Placement = 0
        OresINDEX(1).Placement = 1
        OresINDEX(2).Placement = 2
        OresINDEX(3).Placement = 3
        OresINDEX(4).Placement = 4
        OresINDEX(5).Placement = 5
        OresINDEX(6).Placement = 6
        OresINDEX(7).Placement = 7
        OresINDEX(8).Placement = 8
        OresINDEX(9).Placement = 9
        OresINDEX(10).Placement = 10
        OresINDEX(11).Placement = 11
        OresINDEX(12).Placement = 12
        OresINDEX(13).Placement = 13
        OresINDEX(14).Placement = 14
        OresINDEX(15).Placement = 15
        OresINDEX(16).Placement = 16
        OresINDEX(17).Placement = 17

        ' Indices 18 to 23 are reordered. Zinc, Gallium, Caesium and Mercury take ranks 18 to 21,
        ' while Uranium and Ouranosium move to 22 and 23, which makes those two the highest-priced
        ' ores.
        OresINDEX(18).Placement = 22
        OresINDEX(19).Placement = 23
        OresINDEX(20).Placement = 18
        OresINDEX(21).Placement = 19
        OresINDEX(22).Placement = 20
        OresINDEX(23).Placement = 21


        ' Value = Placement^2.4 + 15, so price climbs much faster than rank. Iron (1) gives 16,
        ' Aluminium (2) about 20.3, Lithium (10) about 266.2, Uranium (22) about 1681 and
        ' Ouranosium (23) about 1869. The loop starts at 1 because rock is priced separately.
        For i = 1 To OresINDEX.Length - 1
            OresINDEX(i).Value = Math.Pow(OresINDEX(i).Placement, 2.4) + 15
        Next
        ' Rock is fixed at 1 rather than the 15 the formula would give for placement 0.
        OresINDEX(0).Value = 1
        ' SValue is always 90% of Value: Iron's 16 becomes 14.4 and rock's 1 becomes 0.9. It runs
        ' after the rock override, so rock's SValue is based on 1.
        For i = 0 To OresINDEX.Length - 1
            OresINDEX(i).SValue = OresINDEX(i).Value * 0.9
        Next
    End Sub

    ''' <summary>
    ''' Builds 5001 bodies around the point (640, 360). A first loop makes every slot a small,
    ''' tinted, landable asteroid. Then the Sun, planets, Moon, Charon and Ceres (0 to 12 and 90 to
    ''' 91) and the moon ranges 13 to 89 are overwritten in place and linked into their planet's
    ''' Sattelites. Each planet's 100-slot Sattelites array is only allocated in the first loop
    ''' (indices below 10), so the linking code must come after it.
    ''' </summary>
    Public Shared Sub LOAD_SunSS()
        ReDim CB_SunSS(5000)

        ' Integer locals start at 0 and nothing here assigns defrom, so every '+ defrom' below
        ' adds 0. Jupiter, for example, sits at exactly 310.
        Dim defrom As Integer

        ' Seeded from PCInfo.Seed and used only for ore amounts, so for one seed the ore draws
        ' come from the same sequence. Every other random value here comes from GetRandom.
        Dim randomfish As New Random(PCInfo.Seed)
        For i = 0 To CB_SunSS.Length - 1
            CB_SunSS(i) = New SolarBody

            ' Every body starts with Parent and StartPOS at (640, 360), and none of the moon
            ' blocks change either. A moon is tied to its planet only through parint and the
            ' planet's Sattelites list.
            CB_SunSS(i).Parent = New Point(640, 360)

            ' Speed = GetRandom(1, 1000) / 100000, so a draw of 500 gives 0.005. CSng stores it as
            ' a Single.
            CB_SunSS(i).Speed = CSng(GetRandom(1, 1000) / 100000)
            CB_SunSS(i).StartPOS = New Point(640, 360)
            CB_SunSS(i).Colour = New Color(107, 93, 84)
            ' X and Y are drawn separately, so most asteroids are non-square blocks between 1 and
            ' 4 pixels per side.
            CB_SunSS(i).Size = New Point(GetRandom(1, 4), GetRandom(1, 4))
            CB_SunSS(i).RotationSpeed = CSng(GetRandom(1, 100) / 10000)

            ' orbit is drawn once per body, and no block below overrides it, planets included.
            CB_SunSS(i).orbit = GetRandom(0, 1000)
            ' Radius between 200 and 270 (plus defrom, which is 0). That lies between Mars at 170
            ' and Jupiter at 310.
            CB_SunSS(i).Dist = GetRandom(200, 270 + defrom)
            ' LandValue starts at 1 to 3. Named bodies raise it, for example Mercury 10, Venus 12,
            ' Mars 17 and Pluto 29, with Melissa highest at 72.
            CB_SunSS(i).LandValue = GetRandom(1, 3)

            ' Indices 0 to 10 are never flipped here. Above that, a draw over 45 negates the
            ' rotation, and the moons 11 to 91 keep that sign because their blocks never reset
            ' RotationSpeed.
            If GetRandom(0, 100) > 45 And i > 10 Then
                CB_SunSS(i).RotationSpeed *= -1
            End If
            CB_SunSS(i).Name = "Asteroid " & i
            CB_SunSS(i).Info = "Asteroid"
            ' Indices 0 to 91 are the named bodies and get an empty Info here. Only generated
            ' asteroids from 92 up keep 'Asteroid', and named bodies that need text set it below.
            If Not i > 91 Then
                CB_SunSS(i).Info = ""
            End If
            ' All 11 palette slots are zeroed first, so Colous needs at least 11 entries. Slots 2
            ' to 10 then get a brown gradient from light to dark, and slots 0 and 1 stay black.
            For til = 0 To 10
                CB_SunSS(i).Colous(til) = New Color(0, 0, 0)
            Next

            ' satts starts at 0. The blocks for Earth, Mars, the four giants and Pluto set their
            ' own counts below.
            CB_SunSS(i).satts = 0

            ' Every body starts landable with Type 1. Only Jupiter to Neptune are later made
            ' non-landable, and only the Sun and the moons get a different Type.
            CB_SunSS(i).landable = True
            CB_SunSS(i).Type = 1

            CB_SunSS(i).Colous(0) = New Color(0, 0, 0)
            CB_SunSS(i).Colous(1) = New Color(0, 0, 0)

            CB_SunSS(i).Colous(2) = New Color(151, 135, 125)
            CB_SunSS(i).Colous(3) = New Color(147, 133, 121)
            CB_SunSS(i).Colous(4) = New Color(144, 127, 116)
            CB_SunSS(i).Colous(5) = New Color(140, 124, 114)
            CB_SunSS(i).Colous(6) = New Color(136, 120, 110)
            CB_SunSS(i).Colous(7) = New Color(132, 118, 106)
            CB_SunSS(i).Colous(8) = New Color(129, 112, 101)
            CB_SunSS(i).Colous(9) = New Color(123, 105, 93)
            CB_SunSS(i).Colous(10) = New Color(120, 102, 90)
            ' Only indices 0 to 9 (the Sun and nine planets) get hassatt and a list of 100 new
            ' bodies named 'NAN', which requires Sattelites to hold at least 100 entries. Any body
            ' whose hassatt is not True gets a one-slot Sattelites array holding Nothing.
            If i < 10 Then
                CB_SunSS(i).hassatt = True
            End If
            If CB_SunSS(i).hassatt = True Then
                For zz = 0 To 99
                    CB_SunSS(i).Sattelites(zz) = New SolarBody
                    CB_SunSS(i).Sattelites(zz).Name = "NAN"
                Next
            Else
                ReDim CB_SunSS(i).Sattelites(0)
            End If

            ' These are the default surface values. Mercury, Venus, Earth, Mars, Pluto, the Moon
            ' and Ceres replace them below, and the gas giants get their own block.
            CB_SunSS(i).Gravity = 0.03F
            CB_SunSS(i).AirFriction = 0.00F
            CB_SunSS(i).timescale = 0.001
            CB_SunSS(i).heit = 3000


            CB_SunSS(i).atmosphere = False
            CB_SunSS(i).hasocean = False
            ' offset and roffset are drawn per body and added alike to the body colour and to
            ' palette slots 2 to 10, so all of a body's colours shift together. offset's channels
            ' are bytes and cannot be negative, so roffset, drawn between -20 and 20, is the part
            ' that can darken the body.
            Dim offset As New Color(GetRandom(-7, 7), GetRandom(-7, 7), GetRandom(-7, 13))
            Dim roffset As Integer = GetRandom(-20, 20)
            CB_SunSS(i).Colour.R += offset.R + roffset
            CB_SunSS(i).Colour.G += offset.G + roffset
            CB_SunSS(i).Colour.B += offset.B + roffset
            For li = 2 To 10
                CB_SunSS(i).Colous(li).R += offset.R + roffset
                CB_SunSS(i).Colous(li).G += offset.G + roffset
                CB_SunSS(i).Colous(li).B += offset.B + roffset
            Next

            ' For ore slot lz, GetRandom(0, lz + 1) must come up 0, so later slots are less likely
            ' to get a real amount. A hit gets randomfish.Next(1, 2000) / 1000, which is between
            ' 0.001 and 1.999. A miss gets a trace of 0.0001 rather than 0.
            For lz = 0 To CB_SunSS(i).Ores.Length - 1
                If GetRandom(0, lz + 1) = 0 Then
                    CB_SunSS(i).Ores(lz) = CSng(randomfish.Next(1, 2000) / 1000)
                Else
                    CB_SunSS(i).Ores(lz) = 0.0001
                End If
            Next
            ' Slot 0 is then forced to 1 on every body, whatever was drawn.
            CB_SunSS(i).Ores(0) = 1
            ' Life defaults: seven '0' characters in Aminaltypes, zero counts and no quest. Earth
            ' overrides these below.
            CB_SunSS(i).Aminaltypes = "0000000"
            CB_SunSS(i).AminCD = 0
            CB_SunSS(i).Amincommon = 0
            CB_SunSS(i).Life = 0
            CB_SunSS(i).Qst = False
            ' Only the first 300 bodies are flagged Showing; the rest keep the SolarBody default.
            If i < 300 Then
                CB_SunSS(i).Showing = True
            End If

        Next


        ' Hand-set bodies follow. Each assignment overwrites a loop value, and any field not set
        ' keeps what the loop gave it, so the planets keep their random Ores and Type 1.
        CB_SunSS(0).StartPOS = New Point(640, 360)
        CB_SunSS(0).Size = New Point(50, 50)
        CB_SunSS(0).Speed = 0
        ' The Sun has Speed 0 and Dist 1, so it stays at the shared centre. Type 0 is given to it
        ' alone.
        CB_SunSS(0).RotationSpeed = 1000
        CB_SunSS(0).Parent = New Point(640, 360)
        CB_SunSS(0).Colour = Color.Yellow
        CB_SunSS(0).Dist = 1
        CB_SunSS(0).Name = "Sun"
        CB_SunSS(0).Type = 0
        CB_SunSS(0).Info = "Home Star of Humans, containing ten major celestial bodies."

        ' The inner planets share the Sun's centre as Parent and sit 40 apart: Dist 50, 90, 130
        ' and 170 for Mercury, Venus, Earth and Mars.
        CB_SunSS(1).StartPOS = New Point(640, 360)
        CB_SunSS(1).Size = New Point(5, 5)
        CB_SunSS(1).Speed = 0.1
        CB_SunSS(1).RotationSpeed = 0.00001
        CB_SunSS(1).Parent = New Point(640, 360)
        CB_SunSS(1).Colour = New Color(128, 128, 128)
        CB_SunSS(1).Dist = 50
        CB_SunSS(1).Name = "Mercury"
        ' satts is set by hand, here 0, while the Sattelites array still holds the 100 'NAN'
        ' bodies from the loop because index 1 is below 10.
        CB_SunSS(1).Info = "Satellite #1 of Star 'Sun', it has 0 satellites."
        CB_SunSS(1).Colous(0) = New Color(0, 0, 0)
        CB_SunSS(1).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(1).Colous(2) = New Color(71, 71, 71)
        CB_SunSS(1).Colous(3) = New Color(88, 88, 88)
        CB_SunSS(1).Colous(4) = New Color(104, 104, 104)
        CB_SunSS(1).Colous(5) = New Color(121, 121, 121)
        CB_SunSS(1).Colous(6) = New Color(137, 137, 137)
        CB_SunSS(1).Colous(7) = New Color(154, 154, 154)
        CB_SunSS(1).Colous(8) = New Color(170, 170, 170)

        CB_SunSS(1).Colous(9) = New Color(56, 56, 56)
        CB_SunSS(1).Colous(10) = New Color(38, 38, 38)
        CB_SunSS(1).Gravity = 0.038F
        CB_SunSS(1).AirFriction = 0.000F
        ' Mercury's timescale 0.0172 and Venus's 0.0086 are written with F as Single literals.
        ' Earth uses 1 and asteroids 0.001.
        CB_SunSS(1).timescale = 0.0172F
        CB_SunSS(1).heit = 18000
        CB_SunSS(1).LandValue = 10

        CB_SunSS(1).satts = 0

        CB_SunSS(2).StartPOS = New Point(640, 360)
        CB_SunSS(2).Size = New Point(9, 9)
        CB_SunSS(2).Speed = 0.01
        CB_SunSS(2).RotationSpeed = 0.0001
        CB_SunSS(2).Parent = New Point(640, 360)
        CB_SunSS(2).Colour = New Color(175, 102, 0)
        CB_SunSS(2).Dist = 90
        CB_SunSS(2).Name = "Venus"
        ' Venus's slot 0 is orange, Earth's slots 0 and 1 are blue tones and Mars's slot 0 is red,
        ' where the asteroid default keeps both slots black.
        CB_SunSS(2).Colous(0) = New Color(255, 167, 0)
        CB_SunSS(2).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(2).Colous(2) = New Color(138, 87, 15)
        CB_SunSS(2).Colous(3) = New Color(145, 94, 23)
        CB_SunSS(2).Colous(4) = New Color(152, 101, 29)
        CB_SunSS(2).Colous(5) = New Color(159, 108, 36)
        CB_SunSS(2).Colous(6) = New Color(166, 115, 43)
        CB_SunSS(2).Colous(7) = New Color(172, 122, 50)
        CB_SunSS(2).Colous(8) = New Color(179, 128, 57)

        CB_SunSS(2).Colous(9) = New Color(131, 80, 9)
        CB_SunSS(2).Colous(10) = New Color(126, 75, 4)
        CB_SunSS(2).Gravity = 0.084F
        CB_SunSS(2).AirFriction = 0.042F
        CB_SunSS(2).timescale = 0.0086F
        CB_SunSS(2).heit = 25000
        ' Venus, Earth and Mars are the inner planets with atmosphere True. Venus has the highest
        ' AirFriction of them at 0.042, against Earth's 0.012 and Mars's 0.0035.
        CB_SunSS(2).atmosphere = True
        CB_SunSS(2).LandValue = 12
        CB_SunSS(2).Info = "Satellite #2 of Star 'Sun', it has 0 satellites."


        CB_SunSS(2).satts = 0

        CB_SunSS(3).StartPOS = New Point(640, 360)
        CB_SunSS(3).Size = New Point(11, 11)
        CB_SunSS(3).Speed = 0.001
        CB_SunSS(3).RotationSpeed = 0.001
        CB_SunSS(3).Parent = New Point(640, 360)
        CB_SunSS(3).Colour = New Color(0, 32, 219)
        CB_SunSS(3).Dist = 130
        CB_SunSS(3).Name = "Earth"
        ' This new body is replaced further down by CB_SunSS(10), so Earth's slot 0 ends up
        ' holding the Moon entry. satts 1 matches that single link.
        CB_SunSS(3).Sattelites(0) = New SolarBody
        CB_SunSS(3).Colous(0) = New Color(0, 194, 255)
        CB_SunSS(3).Colous(1) = New Color(0, 38, 255)
        CB_SunSS(3).Colous(2) = New Color(242, 227, 118)
        CB_SunSS(3).Colous(3) = New Color(0, 153, 15)
        CB_SunSS(3).Colous(4) = New Color(93, 153, 15)
        CB_SunSS(3).Colous(5) = New Color(100, 100, 100)

        CB_SunSS(3).Colous(6) = New Color(127, 127, 127)
        CB_SunSS(3).Colous(7) = New Color(150, 150, 150)
        CB_SunSS(3).Colous(8) = New Color(200, 200, 200)

        CB_SunSS(3).Colous(9) = New Color(86, 34, 0)
        CB_SunSS(3).Colous(10) = New Color(43, 17, 0)
        CB_SunSS(3).satts = 1
        CB_SunSS(3).Gravity = 0.098F
        CB_SunSS(3).AirFriction = 0.012F
        CB_SunSS(3).timescale = 1.00F
        CB_SunSS(3).heit = 30000
        CB_SunSS(3).atmosphere = True

        ' Earth's LandValue of 1 is the lowest among the named planets.
        CB_SunSS(3).LandValue = 1
        ' Earth is the only planet with hasocean True, and Titan is the only moon with it.
        CB_SunSS(3).hasocean = True
        CB_SunSS(3).Life = 8
        ' Plants has nine characters and PlantData nine numbers, one per position. Titan below
        ' uses the same nine-character Plants form, with every entry '0'.
        CB_SunSS(3).Plants = "442222411"
        CB_SunSS(3).PlantData = {14, 13, 18, 46, 6, 90, 7, 6, 24}
        CB_SunSS(3).Aminaltypes = "1111111"
        ' AminCD 200 and Amincommon 18 replace the 0 that every other body gets, and Aminaltypes
        ' keeps the default's length of seven characters, all '1'.
        CB_SunSS(3).AminCD = 200
        CB_SunSS(3).Amincommon = 18


        CB_SunSS(4).StartPOS = New Point(640, 360)
        CB_SunSS(4).Size = New Point(9, 9)
        CB_SunSS(4).Speed = 0.0005
        CB_SunSS(4).RotationSpeed = 0.0001
        CB_SunSS(4).Parent = New Point(640, 360)
        CB_SunSS(4).Colour = New Color(153, 104, 76)
        CB_SunSS(4).Dist = 170
        CB_SunSS(4).Name = "Mars"
        ' Both new bodies are replaced by Phoebos and Deimos (indices 11 and 12) further down,
        ' matching satts 2.
        CB_SunSS(4).Sattelites(0) = New SolarBody
        CB_SunSS(4).Sattelites(1) = New SolarBody
        CB_SunSS(4).Colous(0) = New Color(224, 75, 38)
        CB_SunSS(4).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(4).Colous(2) = New Color(153, 104, 76)
        CB_SunSS(4).Colous(3) = New Color(183, 126, 91)
        CB_SunSS(4).Colous(4) = New Color(79, 63, 54)
        CB_SunSS(4).Colous(5) = New Color(112, 90, 77)
        CB_SunSS(4).Colous(6) = New Color(131, 110, 99)
        CB_SunSS(4).Colous(7) = New Color(157, 133, 119)
        CB_SunSS(4).Colous(8) = New Color(193, 164, 147)

        CB_SunSS(4).Colous(9) = New Color(137, 83, 52)
        CB_SunSS(4).Colous(10) = New Color(96, 58, 36)
        CB_SunSS(4).satts = 2
        CB_SunSS(4).Gravity = 0.076F
        CB_SunSS(4).AirFriction = 0.0035F
        CB_SunSS(4).timescale = 0.996F
        CB_SunSS(4).heit = 27000
        CB_SunSS(4).atmosphere = True
        CB_SunSS(4).LandValue = 17
        CB_SunSS(4).hasocean = False

        ' The gas giants 5 to 8 share the same surface values (Gravity 100, heit 50000), and their
        ' own blocks below make them non-landable.
        For i = 5 To 8
            CB_SunSS(i).Gravity = 100
            CB_SunSS(i).AirFriction = 0.1
            CB_SunSS(i).timescale = 0.001
            CB_SunSS(i).heit = 50000
            CB_SunSS(i).atmosphere = True
        Next

        CB_SunSS(5).StartPOS = New Point(640, 360)
        CB_SunSS(5).Size = New Point(15, 15)
        CB_SunSS(5).Speed = 0.0001
        CB_SunSS(5).RotationSpeed = 0.0001
        CB_SunSS(5).Parent = New Point(640, 360)
        CB_SunSS(5).Colour = New Color(150, 136, 126)
        ' The outer distances keep growing: 310, 400, 480 and 540, then Pluto at 590, each plus
        ' defrom, which is 0.
        CB_SunSS(5).Dist = 310 + defrom
        CB_SunSS(5).Name = "Jupiter"
        ' satts is set apart from how many Sattelites entries get linked. Jupiter says 79, while
        ' the code below links slots 0 to 8 and renames slot 9.
        CB_SunSS(5).satts = 79
        ' landable is set False only for Jupiter, Saturn, Uranus and Neptune.
        CB_SunSS(5).landable = False
        ' The giants set only palette slot 0, to their body colour. Slots 1 to 10 keep the tinted
        ' asteroid palette from the loop.
        CB_SunSS(5).Colous(0) = New Color(150, 136, 126)
        CB_SunSS(6).StartPOS = New Point(640, 360)
        CB_SunSS(6).Size = New Point(29, 15)
        CB_SunSS(6).Speed = 0.00005
        CB_SunSS(6).RotationSpeed = 0.0001
        CB_SunSS(6).Parent = New Point(640, 360)
        CB_SunSS(6).Colour = New Color(220, 213, 175)
        CB_SunSS(6).Dist = 400 + defrom
        CB_SunSS(6).Name = "Saturn"
        CB_SunSS(6).satts = 24
        CB_SunSS(6).landable = False
        CB_SunSS(6).Colous(0) = New Color(220, 213, 175)
        CB_SunSS(7).StartPOS = New Point(640, 360)
        CB_SunSS(7).Size = New Point(12, 13)
        CB_SunSS(7).Speed = 0.00001
        CB_SunSS(7).RotationSpeed = 0.0001
        CB_SunSS(7).Parent = New Point(640, 360)
        CB_SunSS(7).Colour = New Color(152, 221, 242)

        CB_SunSS(7).Dist = 480 + defrom
        CB_SunSS(7).Name = "Uranus"
        CB_SunSS(7).satts = 28
        CB_SunSS(7).landable = False
        CB_SunSS(7).Colous(0) = New Color(152, 221, 242)
        CB_SunSS(8).StartPOS = New Point(640, 360)
        CB_SunSS(8).Size = New Point(13, 13)
        CB_SunSS(8).Speed = 0.000005
        CB_SunSS(8).RotationSpeed = 0.0001
        CB_SunSS(8).Parent = New Point(640, 360)
        CB_SunSS(8).Colour = New Color(52, 71, 181)
        CB_SunSS(8).Dist = 540 + defrom
        CB_SunSS(8).Name = "Neptune"
        CB_SunSS(8).satts = 15
        CB_SunSS(8).landable = False
        CB_SunSS(8).Colous(0) = New Color(52, 71, 181)

        CB_SunSS(9).StartPOS = New Point(640, 360)
        CB_SunSS(9).Size = New Point(4, 4)
        CB_SunSS(9).Speed = 0.000001
        CB_SunSS(9).RotationSpeed = 0.0001
        CB_SunSS(9).Parent = New Point(640, 360)
        CB_SunSS(9).Colour = New Color(205, 158, 111)
        CB_SunSS(9).Dist = 590 + defrom
        CB_SunSS(9).Name = "Pluto"
        ' Pluto gets its own Info text and palette, and its first satellite slot is filled with
        ' Charon (index 90) near the end.
        CB_SunSS(9).Info = "The nineth major celestial body orbiting the star 'Sun', has a cute heart shaped crater."
        CB_SunSS(9).Colous(0) = New Color(0, 0, 0)
        CB_SunSS(9).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(9).Colous(2) = New Color(137, 105, 74)
        CB_SunSS(9).Colous(3) = New Color(156, 120, 84)
        CB_SunSS(9).Colous(4) = New Color(179, 138, 97)
        CB_SunSS(9).Colous(5) = New Color(205, 158, 111)
        CB_SunSS(9).Colous(6) = New Color(211, 170, 129)
        CB_SunSS(9).Colous(7) = New Color(216, 180, 144)
        CB_SunSS(9).Colous(8) = New Color(221, 189, 158)

        CB_SunSS(9).Colous(9) = New Color(149, 129, 112)
        CB_SunSS(9).Colous(10) = New Color(131, 112, 94)
        CB_SunSS(9).Sattelites(0) = New SolarBody

        CB_SunSS(9).satts = 1
        CB_SunSS(9).Gravity = 0.021F
        CB_SunSS(9).AirFriction = 0.000F
        CB_SunSS(9).timescale = 0.001F
        CB_SunSS(9).heit = 13000
        CB_SunSS(9).atmosphere = False
        CB_SunSS(9).LandValue = 29
        ' The Moon sits at index 10 with Dist 20. parint 3 and the link into Earth's Sattelites
        ' tie it to Earth.
        CB_SunSS(10).StartPOS = New Point(640, 360)
        CB_SunSS(10).Size = New Point(2, 2)
        CB_SunSS(10).Speed = 0.1
        CB_SunSS(10).RotationSpeed = 0.0001
        CB_SunSS(10).Parent = New Point(640, 360)
        CB_SunSS(10).Colour = New Color(200, 200, 200)
        CB_SunSS(10).Dist = 20
        CB_SunSS(10).Name = "Moon"
        CB_SunSS(10).Info = "Major celestial body orbiting 'Earth'"
        CB_SunSS(10).Colous(0) = New Color(0, 0, 0)
        CB_SunSS(10).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(10).Colous(2) = New Color(180, 180, 180)
        CB_SunSS(10).Colous(3) = New Color(170, 170, 170)
        CB_SunSS(10).Colous(4) = New Color(160, 160, 160)
        CB_SunSS(10).Colous(5) = New Color(150, 150, 150)
        CB_SunSS(10).Colous(6) = New Color(140, 140, 140)
        CB_SunSS(10).Colous(7) = New Color(130, 130, 130)
        CB_SunSS(10).Colous(8) = New Color(120, 120, 120)

        CB_SunSS(10).Colous(9) = New Color(90, 90, 90)
        CB_SunSS(10).Colous(10) = New Color(60, 60, 60)
        CB_SunSS(3).Sattelites(0) = CB_SunSS(10)

        ' Type 3 marks the Moon, as it does every moon below.
        CB_SunSS(10).Type = 3
        CB_SunSS(10).Gravity = 0.03F
        CB_SunSS(10).AirFriction = 0.00F
        CB_SunSS(10).timescale = 0.02
        CB_SunSS(10).heit = 6000
        CB_SunSS(10).atmosphere = False
        CB_SunSS(10).parint = 3

        ' Mars's moons 11 and 12 get Dist 15 to 19 and parint 4, the index of Mars. Every moon
        ' block below sets parint to its planet's CB_SunSS index and Type to 3.
        For k = 11 To 12
            CB_SunSS(k).Size = New Point(2, 2)
            CB_SunSS(k).Speed = GetRandom(1, 4) / 10
            CB_SunSS(k).Dist = GetRandom(15, 19)
            CB_SunSS(k).Colour = New Color(158, 99, 60)
            CB_SunSS(k).Type = 3
            CB_SunSS(k).parint = 4
        Next

        CB_SunSS(11).Name = "Phoebos"
        CB_SunSS(12).Name = "Deimos"

        '' satt Mars

        CB_SunSS(4).Sattelites(0) = CB_SunSS(11)
        CB_SunSS(4).Sattelites(1) = CB_SunSS(12)

        ' Jupiter's moons are CB_SunSS 13 to 21, stored in Jupiter's Sattelites slots 0 to 8 (slot
        ' = j - 13). The New SolarBody on the first line is overwritten by the assignment later in
        ' the same pass.
        For j = 13 To 21
            CB_SunSS(5).Sattelites(j - 13) = New SolarBody
            ' Random moon sizes are 1 to 3 per side for Jupiter, Uranus and Neptune, and 1 to 4
            ' for Saturn.
            CB_SunSS(j).Size = New Point(GetRandom(1, 3), GetRandom(1, 3))

            ' Indices 14, 18, 19, 20 and 21 are named Io, Europa, Ganymede, Callisto and April
            ' below, and get a fixed 3 by 3 size instead of the random one.
            If j = 14 Or j = 18 Or j = 19 Or j = 20 Or j = 21 Then
                CB_SunSS(j).Size = New Point(3, 3)
            End If

            ' Speed is GetRandom(1, 20) / 100, so between 0.01 and 0.2, and Dist is 16 to 21 from
            ' the parent.
            CB_SunSS(j).Speed = GetRandom(1, 20) / 100
            CB_SunSS(j).Dist = GetRandom(16, 21)
            ' manual is set True only for Jupiter's moons.
            CB_SunSS(j).manual = True
            CB_SunSS(5).Sattelites(j - 13) = CB_SunSS(j)

            CB_SunSS(j).Type = 3
            CB_SunSS(j).parint = 5
            ' A further shift of up to 5 per channel on top of the tint from the first loop, so
            ' neighbouring moons differ slightly.
            CB_SunSS(j).Colour.R += GetRandom(-5, 5)
            CB_SunSS(j).Colour.G += GetRandom(-5, 5)
            CB_SunSS(j).Colour.B += GetRandom(-5, 5)

        Next

        ' Io gets a square size taken from its random Y, a gold body colour, and a palette whose
        ' green copies red and whose blue drops to a tenth. A slot of (151, 135, 125) becomes
        ' (151, 151, 12), since 12.5 rounds to the even 12 when stored as a byte.
        CB_SunSS(14).Colour = Color.Gold
        CB_SunSS(14).Size.X = CB_SunSS(14).Size.Y
        CB_SunSS(14).Name = "Io"

        For i = 2 To CB_SunSS(14).Colous.Length - 1
            CB_SunSS(14).Colous(i).G = CB_SunSS(14).Colous(i).R
            CB_SunSS(14).Colous(i).B /= 10
        Next

        ' Slot 0 is named both through Jupiter's list and through CB_SunSS(13) directly. Slot 1 is
        ' set again to CB_SunSS(14), the Io entry configured just above.
        CB_SunSS(5).Sattelites(0).Name = "Metis"
        CB_SunSS(13).Name = "Metis"
        CB_SunSS(5).Sattelites(1) = CB_SunSS(14)


        ' Slots 0 to 8 hold CB_SunSS 13 to 21, so these names label those entries through
        ' Jupiter's list. Slot 9 is not one of them but one of the 'NAN' bodies created in the
        ' first loop, here renamed Valetudo.
        CB_SunSS(5).Sattelites(2).Name = "Adrastea"
        CB_SunSS(5).Sattelites(3).Name = "Amalthea"
        CB_SunSS(5).Sattelites(4).Name = "Thebe"
        CB_SunSS(5).Sattelites(5).Name = "Europa"

        CB_SunSS(5).Sattelites(6).Name = "Ganymede"
        CB_SunSS(5).Sattelites(7).Name = "Callisto"
        ' April (slot 8, CB_SunSS 21) is one of four special moons with a Reward and a raised
        ' LandValue, here 40. Saber on Uranus and Angelo and Melissa on Neptune follow the same
        ' pattern.
        CB_SunSS(5).Sattelites(8).Name = "April"
        CB_SunSS(5).Sattelites(8).Colour = New Color(158, 143, 134)
        CB_SunSS(5).Sattelites(8).Reward = 2011
        CB_SunSS(5).Sattelites(8).LandValue = 40
        CB_SunSS(5).Sattelites(9).Name = "Valetudo"

        ' Saturn's moons are CB_SunSS 22 to 46 in slots 0 to 24 (slot = j - 22), with Dist 16 to
        ' 26. Indices 30, 34, 35, 38 and 41 are fixed at 3 by 3, and 42 at 4 by 4.
        For j = 22 To 46
            CB_SunSS(6).Sattelites(j - 22) = New SolarBody
            CB_SunSS(j).Size = New Point(GetRandom(1, 4), GetRandom(1, 4))

            If j = 30 Or j = 34 Or j = 35 Or j = 38 Or j = 41 Then
                CB_SunSS(j).Size = New Point(3, 3)
            End If
            If j = 42 Then
                CB_SunSS(j).Size = New Point(4, 4)
            End If
            CB_SunSS(j).Speed = GetRandom(1, 20) / 100
            CB_SunSS(j).Dist = GetRandom(16, 26)


            CB_SunSS(6).Sattelites(j - 22) = CB_SunSS(j)

            CB_SunSS(j).Type = 3
            CB_SunSS(j).parint = 6
            CB_SunSS(j).Colour.R += GetRandom(-5, 5)
            CB_SunSS(j).Colour.G += GetRandom(-5, 5)
            CB_SunSS(j).Colour.B += GetRandom(-5, 5)

        Next
        ' Titan (index 42) gets a gold-toned palette: slots 0 and 1 are set outright, then in
        ' slots 2 to 10 green copies red minus 15 and blue drops to a tenth. The check stops at 0
        ' because a byte cannot go below it; red 140, for example, gives green 125.
        CB_SunSS(42).Colous(0) = New Color(242, 201, 119)
        CB_SunSS(42).Colous(1) = New Color(127, 104, 58)
        For ok = 2 To CB_SunSS(42).Colous.Length - 1
            CB_SunSS(42).Colous(ok).G = CB_SunSS(42).Colous(ok).R
            If CB_SunSS(42).Colous(ok).G >= 15 Then
                CB_SunSS(42).Colous(ok).G -= 15
            Else
                CB_SunSS(42).Colous(ok).G = 0
            End If
            CB_SunSS(42).Colous(ok).B /= 10
        Next

        ' Titan is the only moon given an ocean and an atmosphere.
        CB_SunSS(42).hasocean = True
        CB_SunSS(42).atmosphere = True
        CB_SunSS(42).Name = "Titan"
        CB_SunSS(42).Plants = "000000000"

        CB_SunSS(6).Sattelites(0).Name = "Pan"
        CB_SunSS(6).Sattelites(1).Name = "Daphnis"
        CB_SunSS(6).Sattelites(2).Name = "Atlas"
        CB_SunSS(6).Sattelites(3).Name = "Prometheus"
        CB_SunSS(6).Sattelites(4).Name = "Pandora"
        CB_SunSS(6).Sattelites(5).Name = "Epimetheus"
        CB_SunSS(6).Sattelites(6).Name = "Janus"

        CB_SunSS(6).Sattelites(7).Name = "Aegaeon"
        CB_SunSS(6).Sattelites(8).Name = "Mimas"
        CB_SunSS(6).Sattelites(9).Name = "Methone"
        CB_SunSS(6).Sattelites(10).Name = "Anthe"
        CB_SunSS(6).Sattelites(11).Name = "Pallene"
        CB_SunSS(6).Sattelites(12).Name = "Enceladus"
        CB_SunSS(6).Sattelites(13).Name = "Tethys"
        CB_SunSS(6).Sattelites(14).Name = "Telesto"
        CB_SunSS(6).Sattelites(15).Name = "Calypso"
        CB_SunSS(6).Sattelites(16).Name = "Dione"
        CB_SunSS(6).Sattelites(17).Name = "Helene"
        CB_SunSS(6).Sattelites(18).Name = "Polydeuces"
        CB_SunSS(6).Sattelites(19).Name = "Rhea"
        ' Slot 20 already holds CB_SunSS(42) from the loop, so both lines target Titan's entry.
        CB_SunSS(6).Sattelites(20).Name = "Titan"
        CB_SunSS(6).Sattelites(20) = CB_SunSS(42)

        CB_SunSS(6).Sattelites(21).Name = "Hyperion"
        CB_SunSS(6).Sattelites(22).Name = "Lapetus"
        CB_SunSS(6).Sattelites(23).Name = "Phoebe"
        CB_SunSS(6).Sattelites(24).Name = "Tarvos"
        ' Uranus's moons are CB_SunSS 47 to 74 in slots 0 to 27 (slot = j - 47), with Dist 15 to
        ' 27. Indices 60 to 64 and 74 are fixed at 3 by 3.
        For j = 47 To 74
            CB_SunSS(7).Sattelites(j - 47) = New SolarBody
            CB_SunSS(j).Size = New Point(GetRandom(1, 3), GetRandom(1, 3))

            If j = 60 Or j = 61 Or j = 62 Or j = 63 Or j = 64 Or j = 74 Then
                CB_SunSS(j).Size = New Point(3, 3)
            End If
            CB_SunSS(j).Speed = GetRandom(1, 20) / 100
            CB_SunSS(j).Dist = GetRandom(15, 27)
            CB_SunSS(7).Sattelites(j - 47) = CB_SunSS(j)

            CB_SunSS(j).Type = 3
            CB_SunSS(j).parint = 7
            CB_SunSS(j).Colour.R += GetRandom(-5, 5)
            CB_SunSS(j).Colour.G += GetRandom(-5, 5)
            CB_SunSS(j).Colour.B += GetRandom(-5, 5)

        Next
        CB_SunSS(7).Sattelites(0).Name = "Cordelia"
        CB_SunSS(7).Sattelites(1).Name = "Ophelia"
        CB_SunSS(7).Sattelites(2).Name = "Bianca"
        CB_SunSS(7).Sattelites(3).Name = "Cressida"
        CB_SunSS(7).Sattelites(4).Name = "Desdemona"
        CB_SunSS(7).Sattelites(5).Name = "Juliet"
        CB_SunSS(7).Sattelites(6).Name = "Portia"
        CB_SunSS(7).Sattelites(7).Name = "Rosalind"
        CB_SunSS(7).Sattelites(8).Name = "Cupid"
        CB_SunSS(7).Sattelites(9).Name = "Belinda"
        CB_SunSS(7).Sattelites(10).Name = "Perdita"
        CB_SunSS(7).Sattelites(11).Name = "Puck"
        CB_SunSS(7).Sattelites(12).Name = "Mab"
        CB_SunSS(7).Sattelites(13).Name = "Miranda"
        CB_SunSS(7).Sattelites(14).Name = "Ariel"
        CB_SunSS(7).Sattelites(15).Name = "Umbriel"
        CB_SunSS(7).Sattelites(16).Name = "Titania"
        CB_SunSS(7).Sattelites(17).Name = "Oberon"
        CB_SunSS(7).Sattelites(18).Name = "Francisco"
        CB_SunSS(7).Sattelites(19).Name = "Caliban"
        CB_SunSS(7).Sattelites(20).Name = "Stephano"
        CB_SunSS(7).Sattelites(21).Name = "Trinculo"
        CB_SunSS(7).Sattelites(22).Name = "Sycorax"
        CB_SunSS(7).Sattelites(23).Name = "Margaret"
        CB_SunSS(7).Sattelites(24).Name = "Prospero"
        CB_SunSS(7).Sattelites(25).Name = "Setebos"
        CB_SunSS(7).Sattelites(26).Name = "Ferdinand"
        ' Saber is slot 27, which is CB_SunSS 74, one of the 3 by 3 moons.
        CB_SunSS(7).Sattelites(27).Name = "Saber"
        CB_SunSS(7).Sattelites(27).Colour = New Color(68, 68, 68)
        CB_SunSS(7).Sattelites(27).Reward = 2015
        CB_SunSS(7).Sattelites(27).LandValue = 40

        ' Neptune's moons are CB_SunSS 75 to 89 in slots 0 to 14 (slot = j - 75). Indices 80 and
        ' 82, named Angelo and Triton below, are 3 by 3.
        For j = 75 To 89
            CB_SunSS(8).Sattelites(j - 75) = New SolarBody
            CB_SunSS(j).Size = New Point(GetRandom(1, 3), GetRandom(1, 3))

            If j = 80 Or j = 82 Then
                CB_SunSS(j).Size = New Point(3, 3)
            End If
            CB_SunSS(j).Speed = GetRandom(1, 20) / 100
            CB_SunSS(j).Dist = GetRandom(15, 27)
            CB_SunSS(8).Sattelites(j - 75) = CB_SunSS(j)

            CB_SunSS(j).Type = 3
            CB_SunSS(j).parint = 8
            CB_SunSS(j).Colour.R += GetRandom(-5, 5)
            CB_SunSS(j).Colour.G += GetRandom(-5, 5)
            CB_SunSS(j).Colour.B += GetRandom(-5, 5)

        Next

        '' satt Neptune
        CB_SunSS(8).Sattelites(0).Name = "Naiad"
        CB_SunSS(8).Sattelites(1).Name = "Thalassa"
        CB_SunSS(8).Sattelites(2).Name = "Despina"
        CB_SunSS(8).Sattelites(3).Name = "Galatea"
        CB_SunSS(8).Sattelites(4).Name = "Larissa"
        CB_SunSS(8).Sattelites(5).Name = "Angelo"
        CB_SunSS(8).Sattelites(5).Colour = New Color(136, 68, 68)
        CB_SunSS(8).Sattelites(5).Reward = 2013
        CB_SunSS(8).Sattelites(5).LandValue = 32

        CB_SunSS(8).Sattelites(6).Name = "Proteus"
        CB_SunSS(8).Sattelites(7).Name = "Triton"
        ' Triton (CB_SunSS 82) got its RotationSpeed in the first loop and may already be negative
        ' there, since 82 is above 10. Multiplying by -1 reverses whichever sign it had.
        CB_SunSS(8).Sattelites(7).RotationSpeed *= -1
        CB_SunSS(8).Sattelites(8).Name = "Nereid"
        CB_SunSS(8).Sattelites(9).Name = "Halimede"
        CB_SunSS(8).Sattelites(10).Name = "Sao"
        CB_SunSS(8).Sattelites(11).Name = "Laomedeia"
        CB_SunSS(8).Sattelites(12).Name = "Psamathe"
        CB_SunSS(8).Sattelites(13).Name = "Neso"
        CB_SunSS(8).Sattelites(14).Name = "Melissa"
        CB_SunSS(8).Sattelites(14).Colour = New Color(101, 135, 135)
        CB_SunSS(8).Sattelites(14).Reward = 1999
        CB_SunSS(8).Sattelites(14).LandValue = 72

        ' Charon uses index 90, with Dist 7 and parint 9, and fills Pluto's first slot, matching
        ' Pluto's satts of 1.
        CB_SunSS(90).Size = New Point(3, 3)
        CB_SunSS(90).Speed = 0.1
        CB_SunSS(90).Dist = 7
        CB_SunSS(90).Name = "Charon"
        CB_SunSS(9).Sattelites(0) = CB_SunSS(90)

        CB_SunSS(90).Type = 3
        CB_SunSS(90).parint = 9

        ' Ceres at index 91 gets Dist 230, inside the 200 to 270 asteroid band, and keeps Type 1
        ' and the Sun-centred Parent. It receives its own dark grey palette and surface values but
        ' no Info, so it keeps the empty text set for indices up to 91.
        CB_SunSS(91).Dist = 230
        CB_SunSS(91).Size = New Point(4, 4)
        CB_SunSS(91).Colour = New Color(50, 50, 50)
        CB_SunSS(91).Speed = 0.001
        CB_SunSS(91).Colous(0) = New Color(0, 0, 0)
        CB_SunSS(91).Colous(1) = New Color(0, 0, 0)

        CB_SunSS(91).Colous(2) = New Color(50, 50, 50)
        CB_SunSS(91).Colous(3) = New Color(45, 45, 45)
        CB_SunSS(91).Colous(4) = New Color(40, 40, 40)
        CB_SunSS(91).Colous(5) = New Color(35, 35, 35)
        CB_SunSS(91).Colous(6) = New Color(30, 30, 30)
        CB_SunSS(91).Colous(7) = New Color(25, 25, 25)
        CB_SunSS(91).Colous(8) = New Color(20, 20, 20)

        CB_SunSS(91).Colous(9) = New Color(15, 15, 15)
        CB_SunSS(91).Colous(10) = New Color(10, 10, 10)
        CB_SunSS(91).Name = "Ceres"
        CB_SunSS(91).Gravity = 0.017F
        CB_SunSS(91).AirFriction = 0.000F
        CB_SunSS(91).timescale = 0.001F
        CB_SunSS(91).heit = 4000


    End Sub
End Class
End Namespace

' Builds the game's shared lookup tables as Shared arrays: star-system bodies, ores, ship
' upgrades, aliens and artifacts. Each loader works in two passes. It first fills every slot of
' its array with a new object and default values, then overwrites chosen indices with hand-set
' data, so the default pass must run first. The celestial loaders draw sizes, speeds, distances
' and colours from Randomz, and the Sun system's ore amounts from a Random seeded with
' PCInfo.Seed. Moons are placed into their planet's Sattelites slots and store that planet's index
' in parint. The alien loader hands over to ModAPI.ApplyMods(2) once its base data is set, and the
' Alpha Centauri A loader copies its bodies into CB_StarModule.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class DataBase
    'This class stores most of the static data readily usable everywhere in the game.
    Public Shared CB_SunSS(5000) As SolarBody  'LOADS ALL PLANETS
    ''' <summary>
    ''' The upper bound is 200, giving 201 entries. Load__αCentauriASS fills them and then copies
    ''' them into the first 201 slots of CB_StarModule.
    ''' </summary>
    Public Shared CB_αCentauriASS(200) As SolarBody  'LOADS ALL PLANETS
    Public Shared CB_αCentauriBSS(200) As SolarBody  'LOADS ALL PLANETS
    ''' <summary>
    ''' Holds 51 entries (indices 0 to 50), all filled by Load__ProximaCentauriSS with an asteroid
    ''' pass and a red star at index 0.
    ''' </summary>
    Public Shared CB_ProximaCentauriSS(50) As SolarBody  'LOADS ALL PLANETS
    ''' <summary>
    ''' Holds 6001 entries. Within this class only Load__αCentauriASS writes to it, filling indices
    ''' 0 to 200 and leaving every higher slot as it was.
    ''' </summary>
    Public Shared CB_StarModule(6000) As SolarBody
    Public Shared Photigropho(6000) As Texture2D
    ''' <summary>
    ''' Holds 25 entries (indices 0 to 24). ORESLOAD gives symbols to all of them, but names,
    ''' colours and placements only to 0 through 23.
    ''' </summary>
    Public Shared OresINDEX(24) As Inxedi
    ''' <summary>
    ''' Holds 25 entries. UPGRADELOAD creates all of them and sets data for indices 0 to 23. Its
    ''' reset loop walks PlayerSettings.Upgrades over the same 0 to 24 range.
    ''' </summary>
    Public Shared Upgrades(24) As Ship_Upgrade
    ''' <summary>
    ''' Holds 78 entries. ALIENSLOAD gives real data only to indices 0 to 15; the rest keep the
    ''' placeholder values from its first loop.
    ''' </summary>
    Public Shared Aliens(77) As Alien
    Public Shared Artifacts(300) As Artifact
    ''' <summary>
    ''' The value 15 equals the highest Aliens index that ALIENSLOAD fills with real data (0 through
    ''' 15).
    ''' </summary>
    Public Shared ALingame As Int32 = 15
    ''' <summary>
    ''' Creates a fresh Artifact for each of the 301 slots and blanks its name. No other field is
    ''' touched, so everything else keeps what the Artifact constructor sets.
    ''' </summary>
    Public Shared Sub ARTIFACTSLOAD()
        'This procedure initializes the artifacts variables with blank names.
        For i As Int32 = 0 To Artifacts.Length - 1
            Artifacts(i) = New Artifact
            Artifacts(i).name = ""
        Next
    End Sub
    ''' <summary>
    ''' Runs in two passes. First every one of the 78 slots gets a new Alien with an empty name,
    ''' Interacted False, a shared default comms Rectangle and five "N/a" artifacts. Then indices 0
    ''' to 15 are overwritten field by field. That order is required, because the per-alien lines
    ''' write into Artifact objects that only the first pass creates. The procedure ends by calling
    ''' ModAPI.ApplyMods(2), after all base values are in place.
    ''' </summary>
    Public Shared Sub ALIENSLOAD()
        'This procedure loads all Aliens.

        For i As Int32 = 0 To Aliens.Length - 1
            'Assign all values to default.
            Aliens(i) = New Alien
            ' An empty Name together with Interacted False is what every slot above 15 keeps.
            ' Within this procedure, only Human is later switched to Interacted True.
            Aliens(i).Name = ""
            Aliens(i).Interacted = False
            'Assign Comms Image
            Aliens(i).CommsImg = New Rectangle(1313, 441, 43, 53)
            'Assign Artifacts
            Aliens(i).Artifacts = New Artifact(5) {}
            ' Artifacts was created with upper bound 5, which gives six slots, but this loop fills
            ' only slots 0 to 4. Slot 5 stays Nothing unless other code assigns it, so anything
            ' that walks all six slots has to allow for a null.
            For ii As Int32 = 0 To 4
                'Default Artifact Load
                Aliens(i).Artifacts(ii) = New Artifact
                Aliens(i).Artifacts(ii).name = "N/a"
                Aliens(i).Artifacts(ii).loretext = "N/a"
                ' This 29 by 29 texture Rectangle is the same one Human's first artifact sets
                ' again below. Placeholder artifacts and that artifact therefore share one image
                ' region.
                Aliens(i).Artifacts(ii).texture = New Rectangle(504, 422, 29, 29)
            Next
        Next
        'Assign initial values for actual Aliens
        Aliens(0).Name = "Human"
        Aliens(0).HomePlanet = "Earth"
        Aliens(0).shipname = "Hercules I"
        Aliens(0).bio = "Carbon based life forms that are made up of " + ControlChars.NewLine +
                        "mostly water, and a powerful energy called " + ControlChars.NewLine +
                        "'The Human Spirit' that has yet to be properly studied."
        ' Height, weight, Intelligencia and Hostility are plain numbers per alien. Hostility runs
        ' from -1 (Human and Silunyet) up to 200 (Skia) across the entries set here.
        Aliens(0).height = 179
        Aliens(0).weight = 66
        Aliens(0).Intelligencia = 8
        Aliens(0).Hostility = -1
        Aliens(0).BuildingType = 0
        Aliens(0).Shiptype = 0
        ' Within this procedure, Human is the only alien whose Interacted flag starts True.
        Aliens(0).Interacted = True
        Aliens(0).CommsImg = New Rectangle(1223, 279, 43, 53)
        Aliens(0).TextColour = Color.Black
        ' Human gets preference 1 at every index. The loop length comes from Aliens(0), and the
        ' later loops for other aliens reuse that same length, so every alien's TradePreferences
        ' must be at least as long as Human's.
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(0).TradePreferences(i) = 1
        Next

        'Assign Artifacts
        Aliens(0).Artifacts(0).name = "Clay Pot"
        ' ControlChars.NewLine splits the text into separate lines. Some later artifacts join with
        ' only " + _", which keeps their text on one line.
        Aliens(0).Artifacts(0).loretext = "An old clay pot, nothing special really, every civilization" + ControlChars.NewLine +
                                          "made one at some point. Pretty generic and lame."
        Aliens(0).Artifacts(0).texture = New Rectangle(504, 422, 29, 29)
        ' Slots 1 and 2 receive identical name, text and texture, so Human's list holds the same
        ' artifact twice.
        Aliens(0).Artifacts(1).name = "Aphone"
        Aliens(0).Artifacts(1).loretext = "An old phone designed for taking self portrait digital" + ControlChars.NewLine +
                                            "photographs, hard to find one that isn't shattered in" + ControlChars.NewLine +
                                            "some way. Were they designed like that on purpose?"
        Aliens(0).Artifacts(1).texture = New Rectangle(1007, 93, 29, 29)
        Aliens(0).Artifacts(2).name = "Aphone"
        Aliens(0).Artifacts(2).loretext = "An old phone designed for taking self portrait digital" + ControlChars.NewLine +
                                            "photographs, hard to find one that isn't shattered in" + ControlChars.NewLine +
                                            "some way. Were they designed like that on purpose?"
        Aliens(0).Artifacts(2).texture = New Rectangle(1007, 93, 29, 29)

        'End Initial Human Loading
        Aliens(1).Name = "Skia"
        Aliens(1).HomePlanet = "Home"
        Aliens(1).shipname = "Ship"
        Aliens(1).bio = "An advanced species ruined by an attempt at a " + ControlChars.NewLine +
                        "technological singularity, war torn they wander " + ControlChars.NewLine +
                        "the universe demolishing civilizations in their path."
        Aliens(1).height = 170
        Aliens(1).weight = 90
        Aliens(1).Intelligencia = 13
        ' Skia's Hostility of 200 is the largest value set in this procedure. Alaberek is next at
        ' 150 and Smokg follows at 100.
        Aliens(1).Hostility = 200
        Aliens(1).BuildingType = 1
        Aliens(1).Shiptype = 1
        Aliens(1).CommsImg = New Rectangle(1665, 279, 43, 53)
        Aliens(1).TextColour = Color.DarkKhaki
        ' Every index is set to -1 with no later exception, so unlike some other aliens, Skia
        ' keeps no positive preference.
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(1).TradePreferences(i) = -1
        Next
        'Assign Artifacts
        Aliens(1).Artifacts(0).name = "Photograph"
        ' The " + _" continuation joins the two string pieces without a NewLine, so this lore text
        ' stays on one line, unlike the bios.
        Aliens(1).Artifacts(0).loretext = "An ancient photo of a Skia soldier before their singularity" + _
                                          " attempt, you can barely see what looks like a city burning in the background."
        Aliens(1).Artifacts(0).texture = New Rectangle(1097, 93, 29, 29)
        'End Initial Skia Loading
        Aliens(2).Name = "Djelv"
        Aliens(2).HomePlanet = "Sovyett"
        Aliens(2).shipname = "Sekl"
        Aliens(2).bio = "A species based around the ideals of community " + ControlChars.NewLine +
                        "and equality, though they are all the same they " + ControlChars.NewLine +
                        "tend to live quite unhappy lives."
        Aliens(2).height = 193
        Aliens(2).weight = 66
        Aliens(2).Intelligencia = 11
        Aliens(2).Hostility = 15
        Aliens(2).BuildingType = 2
        Aliens(2).Shiptype = 2
        Aliens(2).CommsImg = New Rectangle(1401, 279, 43, 53)
        Aliens(2).TextColour = Color.Green
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(2).TradePreferences(i) = -1
        Next
        ' This override must come after the fill loop; placed before it, index 8 would be reset to
        ' -1. Djelv ends with one positive preference, 2, at index 8.
        Aliens(2).TradePreferences(8) = 2
        Aliens(2).Artifacts(0).name = "Vladle"
        Aliens(2).Artifacts(0).loretext = "A very poorly made coin used as currency, it's made of pure " + _
                                          "silver and has some crude drawings engraved."
        Aliens(2).Artifacts(0).texture = New Rectangle(1067, 93, 29, 29)
        Aliens(2).Artifacts(1).name = "Staloin"
        Aliens(2).Artifacts(1).loretext = "The cheapest currency token, it isn't worth the time to make " + _
                                          "it more round. There are some crude drawings engraved for verification."
        Aliens(2).Artifacts(1).texture = New Rectangle(1067, 123, 29, 29)
        'End Initial Djelv Loading
        Aliens(3).Name = "Ourti"
        Aliens(3).HomePlanet = "Octopopoulos"
        Aliens(3).shipname = "Space Traveller 5012"
        Aliens(3).bio = "A species formed based on a free market " + ControlChars.NewLine +
                        "ideology, they are proficient at up-selling useless " + ControlChars.NewLine +
                        "garbage and at being highly materialistic."
        Aliens(3).height = 206
        Aliens(3).weight = 61
        Aliens(3).Intelligencia = 11
        Aliens(3).Hostility = 30
        Aliens(3).BuildingType = 3
        Aliens(3).Shiptype = 3
        Aliens(3).CommsImg = New Rectangle(1885, 279, 43, 53)
        Aliens(3).TextColour = Color.DarkCyan
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(3).TradePreferences(i) = -1
        Next
        ' As with Djelv, the override follows the -1 fill. Ourti's only positive preference is at
        ' index 1, with value 1.2.
        Aliens(3).TradePreferences(1) = 1.2
        'Assign Artifacts
        Aliens(3).Artifacts(0).name = "Payme Square TM"
        Aliens(3).Artifacts(0).loretext = "A wrist... erm tentacle? watch designed to make payments faster while " + _
                                          "in marketplaces. Compatible with most intergalactic banks!"
        Aliens(3).Artifacts(0).texture = New Rectangle(977, 93, 29, 29)
        'End Initial Ourti Loading
        Aliens(4).Name = "Blob"
        Aliens(4).HomePlanet = "Blob"
        Aliens(4).shipname = "Bleblian Lightyear Operations Bringer"
        Aliens(4).bio = "A strikingly intelligent species driven by their " + ControlChars.NewLine +
                        "belief in a god that created everything in it's " + ControlChars.NewLine +
                        "image, they talk WAY too much."
        Aliens(4).height = 99
        Aliens(4).weight = 41
        Aliens(4).Intelligencia = 13
        Aliens(4).Hostility = 40
        Aliens(4).BuildingType = 4
        Aliens(4).Shiptype = 4
        Aliens(4).CommsImg = New Rectangle(1577, 441, 43, 53)
        Aliens(4).TextColour = Color.Purple
        ' Blob gets -1 at every index with no override.
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(4).TradePreferences(i) = -1
        Next
        'End Initial Blob Loading
        Aliens(5).Name = "Silunyet"
        Aliens(5).HomePlanet = "Hel"
        Aliens(5).shipname = "Death"
        Aliens(5).bio = "Isolationists, they tend to slip under any detection " + ControlChars.NewLine +
                        "and are quite secretive, and are quite passive " + ControlChars.NewLine +
                        "with other species to avoid attention."
        Aliens(5).height = 346
        Aliens(5).weight = 163
        Aliens(5).Intelligencia = 13
        Aliens(5).Hostility = -1
        Aliens(5).BuildingType = 5
        Aliens(5).Shiptype = 5
        Aliens(5).CommsImg = New Rectangle(1489, 279, 43, 53)
        Aliens(5).TextColour = Color.DarkSlateGray
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(5).TradePreferences(i) = -1
        Next
        'End Initial Silunyet Loading
        Aliens(6).Name = "Time Lord"
        Aliens(6).HomePlanet = "Gallifrey"
        Aliens(6).shipname = "T.A.R.D.I.S."
        Aliens(6).bio = "A species proficient in storing large amounts of " + ControlChars.NewLine +
                        "matter in a smaller space by the use of pocket " + ControlChars.NewLine +
                        "universes, they have mastered the art of time travel."
        Aliens(6).height = 185
        Aliens(6).weight = 73
        Aliens(6).Intelligencia = 15
        Aliens(6).Hostility = 5
        Aliens(6).BuildingType = 6
        Aliens(6).Shiptype = 6
        Aliens(6).CommsImg = New Rectangle(1973, 279, 43, 53)
        Aliens(6).TextColour = Color.Black
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(6).TradePreferences(i) = -1
        Next
        'End Initial Time Lords Loading
        Aliens(7).Name = "Vilak"
        Aliens(7).HomePlanet = "Turing"
        Aliens(7).shipname = "Universal Specimen Busser"
        Aliens(7).bio = "Perfecting the unification process of the " + ControlChars.NewLine +
                        "singularity, they are a powerful race, although they tend " + ControlChars.NewLine +
                        "to prefer sitting conflicts out."
        Aliens(7).height = 196
        Aliens(7).weight = 59
        Aliens(7).Intelligencia = 13
        Aliens(7).Hostility = 5
        Aliens(7).BuildingType = 7
        Aliens(7).Shiptype = 7
        Aliens(7).CommsImg = New Rectangle(1577, 279, 43, 53)
        Aliens(7).TextColour = Color.DarkGoldenrod
        For i As Int32 = 0 To Aliens(0).TradePreferences.Length - 1
            Aliens(7).TradePreferences(i) = -1
        Next
        ' Set after the fill so it survives. Vilak's single positive preference is 1.8 at index
        ' 20.
        Aliens(7).TradePreferences(20) = 1.8
        'End Initial Vilak Loading
        Aliens(8).Name = "Daalv"
        Aliens(8).HomePlanet = "Sadaria"
        Aliens(8).shipname = "Sekl Premium"
        Aliens(8).bio = "A distant race of the Djelv, their equality trials " + ControlChars.NewLine +
                        "failed and after much reconstructing are now considered " + ControlChars.NewLine +
                        "an evolution of Djelv."
        Aliens(8).height = 193
        Aliens(8).weight = 75
        Aliens(8).Intelligencia = 11
        Aliens(8).Hostility = 15
        Aliens(8).BuildingType = 8
        Aliens(8).Shiptype = 8
        Aliens(8).CommsImg = New Rectangle(1797, 279, 43, 53)
        ' From Daalv onward, no TradePreferences loop runs. Aliens 8 to 15 keep whatever the Alien
        ' constructor puts in that array.
        Aliens(8).TextColour = Color.Black
        'End Initial Daalv Loading
        Aliens(9).Name = "Dllv"
        Aliens(9).HomePlanet = "Eindari"
        Aliens(9).shipname = "Sekl Grand Premium Plus Deluxe Edition"
        Aliens(9).bio = "Overly flashy, they are distant relatives to Djelv " + ControlChars.NewLine +
                        "and Daalv, their population rules over their brethren " + ControlChars.NewLine +
                        "in order to keep their equality."
        Aliens(9).height = 201
        Aliens(9).weight = 80
        Aliens(9).Intelligencia = 11
        Aliens(9).Hostility = 15
        Aliens(9).BuildingType = 9
        Aliens(9).Shiptype = 9
        Aliens(9).CommsImg = New Rectangle(1841, 279, 43, 53)
        Aliens(9).TextColour = Color.Black
        'End Initial Dllv Loading
        Aliens(10).Name = "Ryz"
        Aliens(10).HomePlanet = "Donk"
        Aliens(10).shipname = "Ackerd"
        Aliens(10).bio = "Obsessed with creating the loudest, flashiest, " + ControlChars.NewLine +
                        "strangest looking ships, they have become a widely " + ControlChars.NewLine +
                        "known seller of aftermarket ship decorations."
        Aliens(10).height = 185
        Aliens(10).weight = 125
        Aliens(10).Intelligencia = 11
        Aliens(10).Hostility = 30
        Aliens(10).BuildingType = 10
        Aliens(10).Shiptype = 10
        Aliens(10).CommsImg = New Rectangle(1621, 279, 43, 53)
        Aliens(10).TextColour = Color.Black
        'End Initial Ryz Loading
        Aliens(11).Name = "Kerbal"
        Aliens(11).HomePlanet = "Kerbin"
        Aliens(11).shipname = "Kerbal X"
        Aliens(11).bio = "A squishy and durable species, the Kerbals are " + ControlChars.NewLine +
                        "simple creatures that have their eyes on the stars, and " + ControlChars.NewLine +
                        "are highly accident prone."
        Aliens(11).height = 73
        Aliens(11).weight = 82
        Aliens(11).Intelligencia = 8
        Aliens(11).Hostility = 2
        Aliens(11).BuildingType = 11
        Aliens(11).Shiptype = 11
        Aliens(11).CommsImg = New Rectangle(1577, 387, 43, 53)
        Aliens(11).TextColour = Color.Black
        'End Initial Kerbal Loading
        Aliens(12).Name = "Ealamiun"
        Aliens(12).HomePlanet = "N/a"
        Aliens(12).shipname = "Secure Transport Unit"
        Aliens(12).bio = "Being the most advanced and intelligent race, this " + ControlChars.NewLine +
                        "species dedicates all it's time documenting and studying " + ControlChars.NewLine +
                        "the universe from beginning to end."
        Aliens(12).height = 285
        Aliens(12).weight = 118
        Aliens(12).Intelligencia = 15
        Aliens(12).Hostility = 1
        Aliens(12).BuildingType = 12
        Aliens(12).Shiptype = 12
        Aliens(12).CommsImg = New Rectangle(1753, 279, 43, 53)
        Aliens(12).TextColour = Color.Gray
        'End Initial Ealamiun Loading
        Aliens(13).Name = "Smokg"
        Aliens(13).HomePlanet = "N/a"
        Aliens(13).shipname = "N/a"
        Aliens(13).bio = "An entire race dedicated to breaking the " + ControlChars.NewLine +
                        "fundamental regulations put in place to keep species " + ControlChars.NewLine +
                        "away from items they should not possess."
        Aliens(13).height = 280
        Aliens(13).weight = 25
        Aliens(13).Intelligencia = 10
        Aliens(13).Hostility = 100
        Aliens(13).BuildingType = 13
        Aliens(13).Shiptype = 13
        Aliens(13).CommsImg = New Rectangle(1665, 387, 43, 53)
        Aliens(13).TextColour = Color.Black
        ' Smokg's single artifact reuses the texture Rectangle of Djelv's first artifact (1067,
        ' 93), so the two share an image region.
        Aliens(13).Artifacts(0).name = "Root of Purple"
        Aliens(13).Artifacts(0).loretext = "An intergalactic drug sold commonly on the black markets."
        Aliens(13).Artifacts(0).texture = New Rectangle(1067, 93, 29, 29)
        'End Initial Smokg Loading
        Aliens(14).Name = "Alaberek"
        Aliens(14).HomePlanet = "Phibonacia"
        Aliens(14).shipname = "Platonikus"
        ' This bio has two lines instead of the three used by the other aliens.
        Aliens(14).bio = "Obsessed with the perfection of mathematics, " + ControlChars.NewLine +
                        "they create only perfect shapes out of all their existence."
        Aliens(14).height = 142
        Aliens(14).weight = 47
        Aliens(14).Intelligencia = 12
        Aliens(14).Hostility = 150
        Aliens(14).BuildingType = 14
        Aliens(14).Shiptype = 14
        Aliens(14).CommsImg = New Rectangle(1621, 387, 43, 53)
        Aliens(14).TextColour = Color.DarkCyan
        'End Initial Alaberek Loading
        Aliens(15).Name = "Metaxani"
        Aliens(15).HomePlanet = "Tambang"
        Aliens(15).shipname = "Bartap"
        Aliens(15).bio = "Being drunk all the time, it's quite a feat for " + ControlChars.NewLine +
                        "this species to be able to travel across the universe at " + ControlChars.NewLine +
                        "all, they quest for the strongest intoxication possible."
        Aliens(15).height = 183
        Aliens(15).weight = 118
        Aliens(15).Intelligencia = 13
        Aliens(15).Hostility = 5
        Aliens(15).BuildingType = 15
        Aliens(15).Shiptype = 15
        Aliens(15).CommsImg = New Rectangle(1929, 279, 43, 53)
        Aliens(15).TextColour = Color.DarkViolet
        'End Initial Metaxani Loading
        'We now apply the mods
        ModAPI.ApplyMods(2)
    End Sub
    ''' <summary>
    ''' Every one of the 25 slots gets a new Ship_Upgrade, then indices 0 to 23 are filled in four
    ''' groups. The groups are engines and fuel parts (0 to 7), drag parts (8 to 12), drills (13 to
    ''' 18) and weapons (19 to 23). Each entry sets only the fields its group uses. Any field not
    ''' assigned keeps the Ship_Upgrade default, for example Speed on engines or Damage on drills.
    ''' </summary>
    Public Shared Sub UPGRADELOAD()
        'This procedure loads all Upgrades. This should be a procedure loaded at an early point in the loading process.

        'We now apply the default values.
        For i As Int32 = 0 To Upgrades.Length - 1
            Upgrades(i) = New Ship_Upgrade
            ' This also clears the matching PlayerSettings.Upgrades flag for each index.
            ' PlayerSettings.Upgrades therefore needs at least 25 entries, and calling this
            ' procedure again resets every flag to False.
            PlayerSettings.Upgrades(i) = False
        Next
        ' Only entries 0 to 3 set Type and FuelType. Type is 0 for all four, and FuelType takes
        ' the distinct values 1, 2, 3 and 4.
        Upgrades(0).Name = "Sulpher Enhanced Fuel Engine"
        Upgrades(0).Description = "+10% fuel storage"
        ' Consumption and FuelMax act as multipliers that match the description. For example,
        ' FuelMax 1.1 means +10% storage, and Consumption 1.0 leaves use unchanged. The ! suffix
        ' makes each literal a Single.
        Upgrades(0).Consumption = 1.0!
        Upgrades(0).FuelMax = 1.1!
        Upgrades(0).Cost = 10000
        Upgrades(0).FuelType = 1
        Upgrades(0).Type = 0
        Upgrades(0).Uses = 1
        Upgrades(0).Material = 0
        Upgrades(0).Material_ = 0
        Upgrades(0).Image = New Rectangle(624, 332, 29, 29)
        Upgrades(1).Name = "Solar Engine"
        Upgrades(1).Description = "-50% consumption -70% maximum fuel storage"
        ' Consumption 0.5 and FuelMax 0.3 correspond to the description's -50% consumption and
        ' -70% storage (1 - 0.3 = 0.7).
        Upgrades(1).Consumption = 0.5!
        Upgrades(1).FuelMax = 0.3!
        Upgrades(1).Cost = 100000
        Upgrades(1).FuelType = 2
        Upgrades(1).Type = 0
        Upgrades(1).Material = 6
        Upgrades(1).Material_ = 20
        Upgrades(1).Uses = 1
        Upgrades(1).Image = New Rectangle(654, 332, 29, 29)
        Upgrades(2).Name = "Nuclear Engine"
        Upgrades(2).Description = "-30% consumption 10x maximum fuel storage"
        Upgrades(2).Consumption = 0.7!
        ' A FuelMax of 10 is the "10x maximum fuel storage" in the description. It is the largest
        ' FuelMax in the table.
        Upgrades(2).FuelMax = 10!
        Upgrades(2).Cost = 2000000
        Upgrades(2).FuelType = 3
        Upgrades(2).Type = 0
        Upgrades(2).Uses = 1
        Upgrades(2).Material = 0
        Upgrades(2).Material_ = 0
        Upgrades(2).Image = New Rectangle(684, 332, 29, 29)
        Upgrades(3).Name = "InterGalactic Engine"
        Upgrades(3).Description = "Allows for FTL travel to other Galaxies"
        Upgrades(3).Consumption = 1.0!
        Upgrades(3).FuelMax = 1.0!
        ' Entry 3 is the only upgrade with Cost 0.
        Upgrades(3).Cost = 0
        Upgrades(3).FuelType = 4
        Upgrades(3).Type = 0
        Upgrades(3).Uses = 1
        Upgrades(3).Material = 0
        Upgrades(3).Material_ = 0
        Upgrades(3).Image = New Rectangle(714, 332, 29, 29)
        Upgrades(4).Name = "Li-ion Battery"
        Upgrades(4).Description = "-20% Consumption +30% Fuel Maximum"
        Upgrades(4).Consumption = 0.8!
        Upgrades(4).FuelMax = 1.3!
        Upgrades(4).Cost = 52000
        Upgrades(4).Material = 10
        Upgrades(4).Material_ = 35
        ' Only entries 4 to 7 set EngineReq: 2 for the Li-ion battery, 1 for the lead battery and
        ' 0 for the wiring and ASIC parts.
        Upgrades(4).EngineReq = 2
        Upgrades(4).Uses = 1
        Upgrades(4).Image = New Rectangle(504, 332, 29, 29)
        Upgrades(5).Name = "Lead Based Battery"
        Upgrades(5).Description = "+50% Fuel Maximum"
        Upgrades(5).Consumption = 1.0!
        Upgrades(5).FuelMax = 1.5!
        Upgrades(5).Cost = 49000
        Upgrades(5).Material = 13
        Upgrades(5).Material_ = 60
        Upgrades(5).EngineReq = 1
        Upgrades(5).Uses = 1
        Upgrades(5).Image = New Rectangle(534, 332, 29, 29)
        Upgrades(6).Name = "Gold Wiring"
        Upgrades(6).Description = "-1% Fuel Consumption"
        ' A Consumption of 0.99 is the description's -1%. Entry 7's value of 0.5 below is -50%.
        Upgrades(6).Consumption = 0.99!
        Upgrades(6).FuelMax = 1.0!
        Upgrades(6).Cost = 12000
        Upgrades(6).Material = 16
        Upgrades(6).Material_ = 80
        Upgrades(6).EngineReq = 0
        Upgrades(6).Uses = 1
        Upgrades(6).Image = New Rectangle(564, 332, 29, 29)
        Upgrades(7).Name = "Custom ASICs"
        Upgrades(7).Description = "-50% Fuel Consumption"
        Upgrades(7).Consumption = 0.5!
        Upgrades(7).FuelMax = 1.0!
        Upgrades(7).Cost = 230000
        Upgrades(7).Material = 18
        Upgrades(7).Material_ = 20
        Upgrades(7).EngineReq = 0
        Upgrades(7).Uses = 1
        Upgrades(7).Image = New Rectangle(594, 332, 29, 29)
        Upgrades(8).Name = "Reinforcement"
        Upgrades(8).Description = "+20% Parachute Drag"
        ' Drag upgrades keep their factor in Speed. The F suffix marks a Single, and 1.2
        ' corresponds to +20%.
        Upgrades(8).Speed = 1.2F
        Upgrades(8).Cost = 3000
        Upgrades(8).Material = 2
        Upgrades(8).Material_ = 12
        ' Entry 8 is the only upgrade with Uses set to 5.
        Upgrades(8).Uses = 5
        Upgrades(8).Image = New Rectangle(504, 362, 29, 29)
        Upgrades(9).Name = "Heat Shield"
        Upgrades(9).Description = "+10% Drag"
        Upgrades(9).Speed = 1.1F
        Upgrades(9).Cost = 8000
        Upgrades(9).Material = 6
        Upgrades(9).Material_ = 10
        Upgrades(9).Uses = 1
        Upgrades(9).Image = New Rectangle(534, 362, 29, 29)
        Upgrades(10).Name = "Advanced Heat Shield"
        Upgrades(10).Description = "+210% Drag"
        ' Across the drag group (entries 9 to 12), Speed climbs 1.1, 2.1, 7.2 and 10.4 while Cost
        ' climbs from 8000 to 150000.
        Upgrades(10).Speed = 2.1F
        Upgrades(10).Cost = 40000
        Upgrades(10).Material = 12
        Upgrades(10).Material_ = 11
        Upgrades(10).Uses = 1
        Upgrades(10).Image = New Rectangle(564, 362, 29, 29)
        Upgrades(11).Name = "Premium Heat Shield"
        Upgrades(11).Description = "+720% Drag"
        Upgrades(11).Speed = 7.2F
        Upgrades(11).Cost = 80000
        Upgrades(11).Material = 15
        Upgrades(11).Material_ = 10
        Upgrades(11).Uses = 1
        Upgrades(11).Image = New Rectangle(594, 362, 29, 29)
        Upgrades(12).Name = "Advanced Deployment System"
        Upgrades(12).Description = "10.4x Drag"
        Upgrades(12).Speed = 10.4F
        Upgrades(12).Cost = 150000
        Upgrades(12).Material = 18
        Upgrades(12).Material_ = 4
        Upgrades(12).Uses = 1
        Upgrades(12).Image = New Rectangle(624, 362, 29, 29)
        Upgrades(13).Name = "Iron Drill"
        Upgrades(13).Description = "+40% Ore Gains +10% Drill Power Usage"
        ' Drills carry two multipliers. Gainz scales ore gains, so 1.4 matches +40%. Power scales
        ' drill power use, so 1.1 matches +10%.
        Upgrades(13).Gainz = 1.4F
        Upgrades(13).Power = 1.1F
        Upgrades(13).Cost = 2000
        Upgrades(13).Material = 1
        Upgrades(13).Material_ = 5
        Upgrades(13).Uses = 1
        Upgrades(13).Image = New Rectangle(654, 362, 29, 29)
        Upgrades(14).Name = "Electrical Shielding"
        Upgrades(14).Description = "-10% Drill Power Usage"
        ' A Gainz of 1.0 leaves ore gains unchanged. This entry only lowers power use, through
        ' Power 0.9, which is -10%.
        Upgrades(14).Gainz = 1.0F
        Upgrades(14).Power = 0.9F
        Upgrades(14).Cost = 5000
        Upgrades(14).Material = 3
        Upgrades(14).Material_ = 3
        Upgrades(14).Uses = 1
        Upgrades(14).Image = New Rectangle(684, 362, 29, 29)
        Upgrades(15).Name = "Nickel Plating"
        Upgrades(15).Description = "+240% Ore Gains"
        Upgrades(15).Gainz = 2.4F
        Upgrades(15).Power = 1.0F
        Upgrades(15).Cost = 10000
        Upgrades(15).Material = 7
        Upgrades(15).Material_ = 5
        Upgrades(15).Uses = 1
        Upgrades(15).Image = New Rectangle(714, 362, 29, 29)
        Upgrades(16).Name = "Magnesium Alloy Drill"
        Upgrades(16).Description = "+330% Ore Gains -30% Drill Power Usage"
        Upgrades(16).Gainz = 3.3F
        Upgrades(16).Power = 0.7F
        Upgrades(16).Cost = 20000
        Upgrades(16).Material = 11
        Upgrades(16).Material_ = 5
        Upgrades(16).Uses = 1
        Upgrades(16).Image = New Rectangle(504, 392, 29, 29)
        Upgrades(17).Name = "Titanium Drill"
        Upgrades(17).Description = "+500% Ore Gains -20% Drill Power Usage"
        ' Titanium's Gainz of 5.0 is the largest in the drill group. Its Power of 0.8 gives -20%
        ' power use.
        Upgrades(17).Gainz = 5.0F
        Upgrades(17).Power = 0.8F
        Upgrades(17).Cost = 45000
        Upgrades(17).Material = 15
        Upgrades(17).Material_ = 5
        Upgrades(17).Uses = 1
        Upgrades(17).Image = New Rectangle(534, 392, 29, 29)
        Upgrades(18).Name = "Cobalt Alloy Drill"
        Upgrades(18).Description = "+50% Ore Gains -10% Drill Power Usage"
        Upgrades(18).Gainz = 1.5F
        Upgrades(18).Power = 0.9F
        Upgrades(18).Cost = 90000
        Upgrades(18).Material = 17
        Upgrades(18).Material_ = 5
        Upgrades(18).Uses = 1
        Upgrades(18).Image = New Rectangle(564, 392, 29, 29)
        Upgrades(19).Name = "Missiles (x5)"
        Upgrades(19).Description = "Destroys Asteroids"
        Upgrades(19).Cost = 5000
        ' Missiles are the only upgrade with a negative Uses value (-1). They also set no
        ' multiplier or Damage.
        Upgrades(19).Uses = -1
        Upgrades(19).Image = New Rectangle(594, 392, 29, 29)
        Upgrades(20).Name = "Basic Gun"
        Upgrades(20).Description = "2 Damage"
        Upgrades(20).Cost = 1000
        Upgrades(20).Uses = 1
        ' The weapons double Damage at each tier (2, 4, 8, 16) while Cost rises tenfold (1000,
        ' 10000, 100000, 1000000).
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
        ' After this entry, index 24 keeps only the defaults from the first loop.
        Upgrades(23).Image = New Rectangle(714, 392, 29, 29)

    End Sub
    ''' <summary>
    ''' Gives each of the 25 slots a new Inxedi and its symbol, then sets names, colours and
    ''' placements for indices 0 to 23. Buy value is then derived from Placement, and sell value
    ''' from buy value. The three value steps must run in that order: Value from Placement, the
    ''' fixed Rock value, then SValue from Value.
    ''' </summary>
    Public Shared Sub ORESLOAD()
        'This procedure processes and loads the values for the ores used in game.

        'Load symbols and names first
        Dim Symbols() As String = {"Ro", "Fe", "Al", "Sn", "S", "K", "Cu", "Ni", _
                                   "Ag", "P", "Li", "Mg", "Cr", "Pb", "Pt", "Au", _
                                   "Co", "Si", "U", "Ou", "Zn", "Ga", "Cs", "Hg", "Sl", ""}
        ' This loop reads Symbols 0 to 24 by position, so the Symbols list must stay in the same
        ' order as the names below. Index 24 receives "Sl".
        For i As Int32 = 0 To OresINDEX.Length - 1
            OresINDEX(i) = New Inxedi
            OresINDEX(i).Symbol = Symbols(i)
        Next
        ' Names are assigned only for indices 0 to 23.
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
        ' Each colour is built from three integer channels in the 0 to 255 range.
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
        'Set Placement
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
        ' Uranium and Ouranosium (indices 18 and 19) are given placements 22 and 23. Zinc through
        ' Mercury (indices 20 to 23) move down to placements 18 to 21. Price rank therefore
        ' follows Placement, not array index.
        OresINDEX(18).Placement = 22
        OresINDEX(19).Placement = 23
        OresINDEX(20).Placement = 18
        OresINDEX(21).Placement = 19
        OresINDEX(22).Placement = 20
        OresINDEX(23).Placement = 21
        'Now to set value.
        For i As Int32 = 1 To OresINDEX.Length - 1
            ' Value is Placement raised to the power 2.4, plus 15. For Iron (placement 1) that
            ' gives 1 + 15 = 16. Placement 2 gives about 5.28 + 15 = 20.28, placement 10 about
            ' 251.2 + 15 = 266.2, and placement 23 (Ouranosium) about 1854 + 15 = 1869. The loop
            ' starts at 1, so Rock is left for the line below.
            OresINDEX(i).Value = (OresINDEX(i).Placement ^ 2.4) + 15
        Next
        ' Rock's value is fixed at 1 instead of coming from the formula, where placement 0 would
        ' give 15.
        OresINDEX(0).Value = 1
        'Define Sold Values
        For i As Int32 = 0 To OresINDEX.Length - 1
            ' This runs after every Value is final, including Rock's. Each sell value is 90% of
            ' the buy value, so Iron sells at 16 × 0.9 = 14.4 and Rock at 0.9.
            OresINDEX(i).SValue = OresINDEX(i).Value * 0.9
        Next


    End Sub
    ''' <summary>
    ''' First sets up all 5001 entries as randomised asteroids with rock colours, physics defaults
    ''' and ore amounts. It then overwrites index 0 as the star, 1 to 9 as planets, 10 to 90 as
    ''' moons and 91 as Ceres. Each moon is stored in its planet's Sattelites slot and given that
    ''' planet's index as parint. A named body keeps any asteroid default it does not override, such
    ''' as Type, landable, orbit or ores.
    ''' </summary>
    Public Shared Sub LOAD_SunSS()
        'This procedure loads all celestial bodies and moons orbiting the sun.
        Dim gwna As Int32 = 0 'Counter
        'Asteroids
        Dim Rng As New Random(PCInfo.Seed) 'This is used for ore distribution on a local level
        ' This loop covers every index, including 0 to 91. That is what gives the named bodies
        ' their asteroid defaults before the later blocks overwrite them.
        For i As Int32 = 0 To CB_SunSS.Length - 1
            CB_SunSS(i) = New SolarBody
            CB_SunSS(i).Parent = New Point(640, 360)
            ' Speed is a random draw divided by 100000, so a draw of 500 gives 0.005.
            ' RotationSpeed below divides by 10000, so a draw of 50 also gives 0.005.
            CB_SunSS(i).Speed = (Randomz.GetRandom(1, 1000)) / 100000
            CB_SunSS(i).StartPOS = New Point(640, 360)
            CB_SunSS(i).Colour = New Color(107, 93, 84)
            CB_SunSS(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
            CB_SunSS(i).RotationSpeed = (Randomz.GetRandom(1, 100) / 10000)
            CB_SunSS(i).orbit = Randomz.GetRandom(0, 1000)
            ' gwna is never changed in this procedure. The asteroid band is therefore 200 to 270,
            ' and the +gwna terms on the outer planets add nothing.
            CB_SunSS(i).Dist = Randomz.GetRandom(200, 270 + gwna)
            CB_SunSS(i).LandValue = Randomz.GetRandom(1, 3)
            ' Only indices above 10 can get a reversed spin. VB's And evaluates both sides, so the
            ' random draw still happens for indices 0 to 10 and still advances Randomz.
            If Randomz.GetRandom(0, 100) > 45 And i > 10 Then CB_SunSS(i).RotationSpeed *= -1
            CB_SunSS(i).Name = "Asteroid " & i
            CB_SunSS(i).Info = "An Asteroid orbiting 'Sun'"
            'Set all other values to 0 IMPORTANT
            For ii As Int32 = 0 To 10
                ' Colous needs at least 11 entries. All 11 are zeroed first. Then 0 and 1 are set
                ' to black, and 2 to 10 get the rock palette that the colour shift below adjusts.
                CB_SunSS(i).Colous(ii) = New Color(0, 0, 0)
            Next
            CB_SunSS(i).satts = 0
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
            ' Indices 0 to 9, which later become the star and planets, get 100 placeholder
            ' satellites named "NAN". Sattelites must therefore hold at least 100 entries, and the
            ' moon loops below replace the low slots.
            If i < 10 Then CB_SunSS(i).hassatt = True
            If CB_SunSS(i).hassatt = True Then
                For ii As Int32 = 0 To 99
                    CB_SunSS(i).Sattelites(ii) = New SolarBody
                    CB_SunSS(i).Sattelites(ii).Name = "NAN"
                Next
            End If
            ' These physics defaults stay on every moon that does not set its own. For example,
            ' Mars's and Jupiter's moons keep Gravity 0.03 and timescale 0.001.
            CB_SunSS(i).Gravity = 0.03
            CB_SunSS(i).AirFriction = 0.0
            CB_SunSS(i).timescale = 0.001
            CB_SunSS(i).heit = 3000
            CB_SunSS(i).atmosphere = False
            'Also need to set ores in asteroids
            Dim ChangeZ As New Color(Randomz.GetRandom(-7, 7), Randomz.GetRandom(-7, 7), Randomz.GetRandom(-7, 13))
            Dim SharedChangeZ As Int32 = Randomz.GetRandom(-20, 20)
            ' The channels are Bytes, so the sum must stay within 0 to 255, or VB's checked
            ' conversion throws. Starting from (107, 93, 84), R ends between 87 and 134. With
            ' ChangeZ (0, 5, 10) and a shared shift of -20, the colour becomes (87, 78, 74).
            CB_SunSS(i).Colour.R += ChangeZ.R + SharedChangeZ
            CB_SunSS(i).Colour.G += ChangeZ.G + SharedChangeZ
            CB_SunSS(i).Colour.B += ChangeZ.B + SharedChangeZ
            ' The shift starts at index 2, so the black entries 0 and 1 stay at zero. Adding a
            ' negative SharedChangeZ to a zero channel would fall below the Byte range.
            For ii As Int32 = 2 To 10
                CB_SunSS(i).Colous(ii).R += ChangeZ.R + SharedChangeZ
                CB_SunSS(i).Colous(ii).G += ChangeZ.G + SharedChangeZ
                CB_SunSS(i).Colous(ii).B += ChangeZ.B + SharedChangeZ
            Next
            ' For ore index ii, the draw range grows with ii, so a zero becomes less likely for
            ' higher indices. Low-index ores are found in most bodies, and later ones in fewer.
            ' The amounts come from Rng, the generator seeded with PCInfo.Seed, not from Randomz.
            For ii As Int32 = 0 To CB_SunSS(i).Ores.Length - 1
                If Randomz.GetRandom(0, ii + 1) = 0 Then 'Makes it so that ALL planets/asteroids have abundant amounts of the standard Rock/Iron ores while rarer ores are on average rarer than common ores
                    ' Random.Next excludes its upper bound, so this gives 1 to 1999. Dividing by
                    ' 1000 gives an amount between 0.001 and 1.999.
                    CB_SunSS(i).Ores(ii) = Rng.Next(1, 2000) / 1000
                Else
                    ' Ores that fail the draw are left at a small non-zero trace of 0.0001, not at
                    ' 0.
                    CB_SunSS(i).Ores(ii) = 0.0001
                End If
            Next
            ' Whatever the loop drew, ore 0 is set to 1.0 on every body.
            CB_SunSS(i).Ores(0) = 1.0!
            ' By default life fields are zero, and the animal string is seven zero characters.
            ' Earth later sets "1111111", a string of the same length.
            CB_SunSS(i).Aminaltypes = "0000000"
            CB_SunSS(i).AminCD = 0
            CB_SunSS(i).Amincommon = 0
            CB_SunSS(i).Life = 0
            CB_SunSS(i).Qst = False
        Next
        'Star
        CB_SunSS(0).StartPOS = New Point(640, 360)
        CB_SunSS(0).Size = New Point(50, 50)
        CB_SunSS(0).Speed = 0
        CB_SunSS(0).RotationSpeed = 1000
        CB_SunSS(0).Parent = New Point(640, 360)
        CB_SunSS(0).Colour = Color.Yellow
        CB_SunSS(0).Dist = 1
        CB_SunSS(0).Name = "Sun"
        ' Type 0 marks the star. Asteroids, Mercury and Ceres keep Type 1 from the first pass, and
        ' moons are set to Type 3 below.
        CB_SunSS(0).Type = 0
        CB_SunSS(0).Info = "Home Star of Humans, containing ten major celestial bodies."

        'Celectial Bodies
        'Mercury
        CB_SunSS(1).StartPOS = New Point(640, 360)
        ' Mercury leaves many asteroid-pass values in place, including Type 1, landable True, a
        ' random orbit and the random ore amounts. It sets only size, motion, palette and physics.
        CB_SunSS(1).Size = New Point(5, 5)
        CB_SunSS(1).Speed = 0.1
        CB_SunSS(1).RotationSpeed = 0.00001
        CB_SunSS(1).Parent = New Point(640, 360)
        CB_SunSS(1).Colour = New Color(128, 128, 128)
        CB_SunSS(1).Dist = 50
        CB_SunSS(1).Name = "Mercury"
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
        CB_SunSS(1).Gravity = 0.038
        CB_SunSS(1).AirFriction = 0.0
        CB_SunSS(1).timescale = 0.0172
        CB_SunSS(1).heit = 18000
        CB_SunSS(1).LandValue = 10
        CB_SunSS(1).satts = 0
        'Venus
        CB_SunSS(2).StartPOS = New Point(640, 360)
        CB_SunSS(2).Size = New Point(9, 9)
        CB_SunSS(2).Speed = 0.01
        CB_SunSS(2).RotationSpeed = 0.0001
        CB_SunSS(2).Parent = New Point(640, 360)
        CB_SunSS(2).Colour = New Color(175, 102, 0)
        CB_SunSS(2).Dist = 90
        CB_SunSS(2).Name = "Venus"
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
        CB_SunSS(2).Gravity = 0.084
        CB_SunSS(2).AirFriction = 0.042
        CB_SunSS(2).timescale = 0.0086
        CB_SunSS(2).heit = 25000
        ' Setting atmosphere to True overrides the False given to every body in the asteroid pass.
        CB_SunSS(2).atmosphere = True
        CB_SunSS(2).LandValue = 12
        CB_SunSS(2).Info = "Satellite #2 of Star 'Sun', it has 0 satellites."
        'Earth
        CB_SunSS(3).StartPOS = New Point(640, 360)
        CB_SunSS(3).Size = New Point(11, 11)
        CB_SunSS(3).Speed = 0.001
        CB_SunSS(3).RotationSpeed = 0.001
        CB_SunSS(3).Parent = New Point(640, 360)
        CB_SunSS(3).Colour = New Color(0, 32, 219)
        CB_SunSS(3).Dist = 130
        CB_SunSS(3).Name = "Earth"
        ' This new body in slot 0 is replaced when the Moon entry is stored in the same slot
        ' further down.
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
        CB_SunSS(3).Gravity = 0.098
        CB_SunSS(3).AirFriction = 0.012
        CB_SunSS(3).timescale = 1
        CB_SunSS(3).heit = 30000
        CB_SunSS(3).atmosphere = True
        CB_SunSS(3).LandValue = 1
        CB_SunSS(3).hasocean = True
        CB_SunSS(3).Life = 8
        ' Plants holds nine characters and PlantData nine numbers, so the two line up one to one.
        ' Titan later gets a nine-character Plants string of zeros.
        CB_SunSS(3).Plants = "442222411"
        CB_SunSS(3).PlantData = {14, 13, 18, 46, 6, 90, 7, 6, 24}
        CB_SunSS(3).Aminaltypes = "1111111"
        CB_SunSS(3).AminCD = 200
        CB_SunSS(3).Amincommon = 18
        'Mars
        CB_SunSS(4).StartPOS = New Point(640, 360)
        CB_SunSS(4).Size = New Point(9, 9)
        CB_SunSS(4).Speed = 0.0005
        CB_SunSS(4).RotationSpeed = 0.0001
        CB_SunSS(4).Parent = New Point(640, 360)
        CB_SunSS(4).Colour = New Color(153, 104, 76)
        CB_SunSS(4).Dist = 170
        CB_SunSS(4).Name = "Mars"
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
        CB_SunSS(4).Gravity = 0.076
        CB_SunSS(4).AirFriction = 0.0035
        CB_SunSS(4).timescale = 0.996
        CB_SunSS(4).heit = 27000
        CB_SunSS(4).atmosphere = True
        CB_SunSS(4).LandValue = 17
        ' The shared gas-giant physics for indices 5 to 8 is set before the per-planet blocks.
        ' Those blocks then set size, motion, satts, landable False and only Colous(0).
        For i As Int32 = 5 To 8 'Gas Giants
            CB_SunSS(i).Gravity = 100
            CB_SunSS(i).AirFriction = 0.1
            CB_SunSS(i).timescale = 0.001
            CB_SunSS(i).heit = 50000
            CB_SunSS(i).atmosphere = True
        Next
        'Jupiter
        CB_SunSS(5).StartPOS = New Point(640, 360)
        CB_SunSS(5).Size = New Point(15, 15)
        CB_SunSS(5).Speed = 0.0001
        CB_SunSS(5).RotationSpeed = 0.0001
        CB_SunSS(5).Parent = New Point(640, 360)
        CB_SunSS(5).Colour = New Color(150, 136, 126)
        ' Because gwna stays 0, the outer planets sit at fixed distances of 310, 400, 480, 540 and
        ' 590.
        CB_SunSS(5).Dist = 310 + gwna
        CB_SunSS(5).Name = "Jupiter"
        CB_SunSS(5).satts = 79
        CB_SunSS(5).landable = False
        CB_SunSS(5).Colous(0) = New Color(150, 136, 126)
        'Saturn
        CB_SunSS(6).StartPOS = New Point(640, 360)
        CB_SunSS(6).Size = New Point(29, 15)
        CB_SunSS(6).Speed = 0.00005
        CB_SunSS(6).RotationSpeed = 0.0001
        CB_SunSS(6).Parent = New Point(640, 360)
        CB_SunSS(6).Colour = New Color(220, 213, 175)
        CB_SunSS(6).Dist = 400 + gwna
        CB_SunSS(6).Name = "Saturn"
        CB_SunSS(6).satts = 24
        CB_SunSS(6).landable = False
        CB_SunSS(6).Colous(0) = New Color(220, 213, 175)
        'Uranus
        CB_SunSS(7).StartPOS = New Point(640, 360)
        CB_SunSS(7).Size = New Point(12, 13)
        CB_SunSS(7).Speed = 0.00001
        CB_SunSS(7).RotationSpeed = 0.0001
        CB_SunSS(7).Parent = New Point(640, 360)
        CB_SunSS(7).Colour = New Color(152, 221, 242)
        CB_SunSS(7).Dist = 480 + gwna
        CB_SunSS(7).Name = "Uranus"
        CB_SunSS(7).satts = 28
        CB_SunSS(7).landable = False
        CB_SunSS(7).Colous(0) = New Color(152, 221, 242)
        'Neptune
        CB_SunSS(8).StartPOS = New Point(640, 360)
        CB_SunSS(8).Size = New Point(13, 13)
        CB_SunSS(8).Speed = 0.000005
        CB_SunSS(8).RotationSpeed = 0.0001
        CB_SunSS(8).Parent = New Point(640, 360)
        CB_SunSS(8).Colour = New Color(52, 71, 181)
        CB_SunSS(8).Dist = 540 + gwna
        CB_SunSS(8).Name = "Neptune"
        CB_SunSS(8).satts = 15
        CB_SunSS(8).landable = False
        CB_SunSS(8).Colous(0) = New Color(52, 71, 181)
        'Pluto
        CB_SunSS(9).StartPOS = New Point(640, 360)
        CB_SunSS(9).Size = New Point(4, 4)
        CB_SunSS(9).Speed = 0.000001
        CB_SunSS(9).RotationSpeed = 0.0001
        CB_SunSS(9).Parent = New Point(640, 360)
        CB_SunSS(9).Colour = New Color(205, 158, 111)
        CB_SunSS(9).Dist = 590 + gwna
        CB_SunSS(9).Name = "Pluto"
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
        ' Pluto's slot 0 gets a new body here, which is then replaced by Charon (index 90).
        CB_SunSS(9).Sattelites(0) = New SolarBody
        CB_SunSS(9).satts = 1
        CB_SunSS(9).Gravity = 0.021
        CB_SunSS(9).AirFriction = 0.0
        CB_SunSS(9).timescale = 0.001
        CB_SunSS(9).heit = 13000
        CB_SunSS(9).atmosphere = False
        CB_SunSS(9).LandValue = 29
        'MOONS
        'Luna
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
        ' The Moon entry fills Earth's satellite slot 0. Its parint of 3 below points back to
        ' Earth's index.
        CB_SunSS(3).Sattelites(0) = CB_SunSS(10)
        CB_SunSS(10).Type = 3
        CB_SunSS(10).Gravity = 0.03
        CB_SunSS(10).AirFriction = 0.0
        CB_SunSS(10).timescale = 0.02
        CB_SunSS(10).heit = 6000
        CB_SunSS(10).atmosphere = False
        CB_SunSS(10).parint = 3
        'Mars Moons
        For i As Int32 = 11 To 12
            ' Speed is a small integer draw divided by 10, so a draw of 3 gives 0.3. Both moons
            ' get parint 4, Mars's index, and fill Mars slots 0 and 1 just below.
            CB_SunSS(i).Size = New Point(2, 2)
            CB_SunSS(i).Speed = Randomz.GetRandom(1, 4) / 10
            CB_SunSS(i).Dist = Randomz.GetRandom(15, 19)
            CB_SunSS(i).Colour = New Color(158, 99, 60)
            CB_SunSS(i).Type = 3
            CB_SunSS(i).parint = 4
        Next
        CB_SunSS(11).Name = "Phoebos"
        CB_SunSS(12).Name = "Deimos"
        CB_SunSS(4).Sattelites(0) = CB_SunSS(11)
        CB_SunSS(4).Sattelites(1) = CB_SunSS(12)

        'Jupiter Moons
        Dim Iterate As Int32 = 13
        ' The loop stops when Iterate reaches 22, so it runs for indices 13 to 21. That is nine
        ' moons, stored in Jupiter slots 0 to 8 (Iterate - 13). Only Jupiter's moons are given
        ' manual = True.
        Do Until Iterate = 21 + 1
            CB_SunSS(5).Sattelites(Iterate - 13) = New SolarBody
            CB_SunSS(Iterate).Size = New Point(Randomz.GetRandom(1, 3), Randomz.GetRandom(1, 3))
            ' Indices 14 and 18 to 21 are fixed at 3 by 3 instead of the random size drawn on the
            ' line above.
            If Iterate = 14 Or Iterate = 18 Or Iterate = 19 Or Iterate = 20 Or Iterate = 21 Then CB_SunSS(Iterate).Size = New Point(3, 3)
            CB_SunSS(Iterate).Speed = Randomz.GetRandom(1, 20) / 100
            CB_SunSS(Iterate).Dist = Randomz.GetRandom(16, 21)
            CB_SunSS(Iterate).manual = True
            CB_SunSS(5).Sattelites(Iterate - 13) = CB_SunSS(Iterate)
            CB_SunSS(Iterate).Type = 3
            CB_SunSS(Iterate).parint = 5
            ' Each channel moves by up to ±5 from the asteroid colour, which is already shifted.
            ' The channels stay within the Byte range, for example R between 82 and 139.
            CB_SunSS(Iterate).Colour.R += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.G += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.B += Randomz.GetRandom(-5, 5)
            Iterate += 1
        Loop
        'Io
        CB_SunSS(14).Colour = Color.Gold
        ' Copying Y into X makes Io square.
        CB_SunSS(14).Size.X = CB_SunSS(14).Size.Y
        CB_SunSS(14).Name = "Io"
        ' For Io, each palette entry from index 2 takes its red value as green and keeps a tenth
        ' of its blue. The unshifted rock entry (144, 127, 116) becomes (144, 144, 12). Dividing
        ' with / gives 11.6, which is rounded when stored back into the Byte.
        For i As Int32 = 2 To CB_SunSS(14).Colous.Length - 1
            CB_SunSS(14).Colous(i).G = CB_SunSS(14).Colous(i).R
            CB_SunSS(14).Colous(i).B /= 10
        Next
        CB_SunSS(5).Sattelites(0).Name = "Metis"
        ' Metis is named both through Jupiter slot 0 and on index 13, the entry stored in that
        ' slot.
        CB_SunSS(13).Name = "Metis"
        ' Io was named above before this store, so slot 1 ends up holding the named entry.
        CB_SunSS(5).Sattelites(1) = CB_SunSS(14)
        CB_SunSS(5).Sattelites(2).Name = "Adrastea"
        CB_SunSS(5).Sattelites(3).Name = "Amalthea"
        CB_SunSS(5).Sattelites(4).Name = "Thebe"
        CB_SunSS(5).Sattelites(5).Name = "Europa"
        CB_SunSS(5).Sattelites(6).Name = "Ganymede"
        CB_SunSS(5).Sattelites(7).Name = "Callisto"
        ' Slot 8 (index 21) is the only Jupiter moon given its own colour, Reward and LandValue.
        CB_SunSS(5).Sattelites(8).Name = "April"
        CB_SunSS(5).Sattelites(8).Colour = New Color(158, 143, 134)
        CB_SunSS(5).Sattelites(8).Reward = 2011
        CB_SunSS(5).Sattelites(8).LandValue = 40
        ' Slot 9 lies beyond the linked moons in slots 0 to 8. This line renames one of the "NAN"
        ' placeholders created in the first pass.
        CB_SunSS(5).Sattelites(9).Name = "Valetudo"

        'Saturn Moons
        Iterate = 22
        ' The loop runs for indices 22 to 46, which is 25 moons. They fill Saturn slots 0 to 24
        ' (Iterate - 22), with random sizes up to 4.
        Do Until Iterate = 46 + 1
            CB_SunSS(6).Sattelites(Iterate - 22) = New SolarBody
            CB_SunSS(Iterate).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
            If Iterate = 30 Or Iterate = 34 Or Iterate = 35 Or Iterate = 38 Or Iterate = 41 Then CB_SunSS(Iterate).Size = New Point(3, 3)
            ' Index 42, which becomes Titan, is the only moon set to 4 by 4, the largest moon size
            ' in this system.
            If Iterate = 42 Then CB_SunSS(Iterate).Size = New Point(4, 4)
            CB_SunSS(Iterate).Speed = Randomz.GetRandom(1, 20) / 100
            CB_SunSS(Iterate).Dist = Randomz.GetRandom(16, 26)
            CB_SunSS(6).Sattelites(Iterate - 22) = CB_SunSS(Iterate)
            CB_SunSS(Iterate).Type = 3
            CB_SunSS(Iterate).parint = 6
            CB_SunSS(Iterate).Colour.R += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.G += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.B += Randomz.GetRandom(-5, 5)
            Iterate += 1
        Loop
        'Titan
        CB_SunSS(42).Colous(0) = New Color(242, 201, 119)
        ' Titan is the only moon here given non-black palette entries 0 and 1. Among the planets,
        ' Venus, Earth and Mars, which have atmospheres, also have that.
        CB_SunSS(42).Colous(1) = New Color(127, 104, 58)
        For i As Int32 = 2 To CB_SunSS(42).Colous.Length - 1
            CB_SunSS(42).Colous(i).G = CB_SunSS(42).Colous(i).R
            ' Green is copied from red and then lowered by 15. Channels below 15 are set to 0
            ' instead, because subtracting would leave the Byte range. For the rock entry (144,
            ' 127, 116), the result is (144, 129, 12).
            If CB_SunSS(42).Colous(i).G >= 15 Then CB_SunSS(42).Colous(i).G -= 15 Else CB_SunSS(42).Colous(i).G = 0
            CB_SunSS(42).Colous(i).B /= 10
        Next
        ' Like Earth, Titan is given an ocean and an atmosphere.
        CB_SunSS(42).hasocean = True
        CB_SunSS(42).atmosphere = True
        CB_SunSS(42).Name = "Titan"
        CB_SunSS(42).Plants = "000000000"


        ' Saturn slot n holds index 22 + n, so slot 0 is index 22 and slot 24 is index 46.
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
        CB_SunSS(6).Sattelites(20).Name = "Titan"
        ' Slot 20 is index 42, which was already named Titan above. Re-storing it here leaves the
        ' slot holding the fully configured Titan entry.
        CB_SunSS(6).Sattelites(20) = CB_SunSS(42) 'Titan
        CB_SunSS(6).Sattelites(21).Name = "Hyperion"
        CB_SunSS(6).Sattelites(22).Name = "Lapetus"
        CB_SunSS(6).Sattelites(23).Name = "Phoebe"
        CB_SunSS(6).Sattelites(24).Name = "Tarvos"

        'Uranus Moons
        Iterate = 47
        ' The loop runs for indices 47 to 74, which is 28 moons. They fill Uranus slots 0 to 27
        ' (Iterate - 47).
        Do Until Iterate = 74 + 1
            CB_SunSS(7).Sattelites(Iterate - 47) = New SolarBody
            CB_SunSS(Iterate).Size = New Point(Randomz.GetRandom(1, 3), Randomz.GetRandom(1, 3))
            ' Indices 60 to 64 and 74 are fixed at 3 by 3 instead of the random size drawn above.
            If Iterate = 60 Or Iterate = 61 Or Iterate = 62 Or Iterate = 63 Or Iterate = 64 Or Iterate = 74 Then CB_SunSS(Iterate).Size = New Point(3, 3)
            CB_SunSS(Iterate).Speed = Randomz.GetRandom(1, 20) / 100
            CB_SunSS(Iterate).Dist = Randomz.GetRandom(15, 27)
            CB_SunSS(7).Sattelites(Iterate - 47) = CB_SunSS(Iterate)
            CB_SunSS(Iterate).Type = 3
            CB_SunSS(Iterate).parint = 7
            CB_SunSS(Iterate).Colour.R += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.G += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.B += Randomz.GetRandom(-5, 5)
            Iterate += 1
        Loop
        ' Uranus slot n holds index 47 + n.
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
        CB_SunSS(7).Sattelites(27).Name = "Saber"
        ' Slot 27 (index 74) is the only Uranus moon given its own colour, Reward and LandValue.
        CB_SunSS(7).Sattelites(27).Colour = New Color(68, 68, 68)
        CB_SunSS(7).Sattelites(27).Reward = 2015
        CB_SunSS(7).Sattelites(27).LandValue = 40
        'Neptune Moons
        Iterate = 75
        ' The loop runs for indices 75 to 89, which is 15 moons. They fill Neptune slots 0 to 14
        ' (Iterate - 75).
        Do Until Iterate = 89 + 1
            CB_SunSS(8).Sattelites(Iterate - 75) = New SolarBody
            CB_SunSS(Iterate).Size = New Point(Randomz.GetRandom(1, 3), Randomz.GetRandom(1, 3))
            If Iterate = 80 Or Iterate = 82 Then CB_SunSS(Iterate).Size = New Point(3, 3)
            CB_SunSS(Iterate).Speed = Randomz.GetRandom(1, 20) / 100
            CB_SunSS(Iterate).Dist = Randomz.GetRandom(15, 27)
            CB_SunSS(8).Sattelites(Iterate - 75) = CB_SunSS(Iterate)
            CB_SunSS(Iterate).Type = 3
            CB_SunSS(Iterate).parint = 8
            CB_SunSS(Iterate).Colour.R += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.G += Randomz.GetRandom(-5, 5)
            CB_SunSS(Iterate).Colour.B += Randomz.GetRandom(-5, 5)
            Iterate += 1
        Loop
        CB_SunSS(8).Sattelites(0).Name = "Naiad"
        CB_SunSS(8).Sattelites(1).Name = "Thalassa"
        CB_SunSS(8).Sattelites(2).Name = "Despina"
        CB_SunSS(8).Sattelites(3).Name = "Galatea"
        CB_SunSS(8).Sattelites(4).Name = "Larissa"
        CB_SunSS(8).Sattelites(5).Name = "Angelo"
        ' Slot 5 (index 80) gets its own colour, Reward and LandValue. Slot 14 does the same
        ' further down.
        CB_SunSS(8).Sattelites(5).Colour = New Color(136, 68, 68)
        CB_SunSS(8).Sattelites(5).Reward = 2013
        CB_SunSS(8).Sattelites(5).LandValue = 32
        CB_SunSS(8).Sattelites(6).Name = "Proteus"
        CB_SunSS(8).Sattelites(7).Name = "Triton"
        ' Triton is slot 7 (index 82). Because that index is above 10, the asteroid pass may
        ' already have reversed its spin, and this line flips whatever sign it has.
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

        'Pluto Moons
        CB_SunSS(90).Size = New Point(3, 3)
        ' Charon (index 90) sits at distance 7, closer than any other moon. It fills Pluto slot 0
        ' with parint 9.
        CB_SunSS(90).Speed = 0.1
        CB_SunSS(90).Dist = 7
        CB_SunSS(90).Name = "Charon"
        CB_SunSS(9).Sattelites(0) = CB_SunSS(90)
        CB_SunSS(90).Type = 3
        CB_SunSS(90).parint = 9

        'Ceres
        CB_SunSS(91).Dist = 230
        ' Ceres is not stored in any planet's satellite list and gets no parint. It keeps Type 1
        ' and landable from the asteroid pass, and its distance of 230 lies inside the 200 to 270
        ' asteroid band.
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
        CB_SunSS(91).Gravity = 0.017
        CB_SunSS(91).AirFriction = 0.0
        CB_SunSS(91).timescale = 0.001
        CB_SunSS(91).heit = 4000
    End Sub
    ''' <summary>
    ''' Fills all 201 entries with asteroids that have random motion, size and distance and the rock
    ''' palette. Unlike the Sun system, this pass sets no ores, colour shift or physics defaults, so
    ''' those fields keep the SolarBody defaults. Index 0 then becomes the star, 1 a non-landable
    ''' body with one satellite, and 2 its moon. Finally the whole array is copied into
    ''' CB_StarModule.
    ''' </summary>
    Public Shared Sub Load__αCentauriASS()
        'This is a list of all celestial bodies in the star system of Alpha Centauri A.
        Dim gwna As Int32 = 0 'Counter
        For i As Int32 = 0 To CB_αCentauriASS.Length - 1
            CB_αCentauriASS(i) = New SolarBody
            CB_αCentauriASS(i) = New SolarBody
            CB_αCentauriASS(i).Parent = New Point(640, 360)
            CB_αCentauriASS(i).Speed = (Randomz.GetRandom(1, 1000)) / 100000
            CB_αCentauriASS(i).StartPOS = New Point(640, 360)
            CB_αCentauriASS(i).Colour = New Color(107, 93, 84)
            CB_αCentauriASS(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
            CB_αCentauriASS(i).RotationSpeed = (Randomz.GetRandom(1, 100) / 10000)
            CB_αCentauriASS(i).orbit = Randomz.GetRandom(0, 1000)
            ' gwna stays 0 here too, so the band is 200 to 270, the same as in the Sun system.
            CB_αCentauriASS(i).Dist = Randomz.GetRandom(200, 270 + gwna)
            If Randomz.GetRandom(0, 100) > 45 And i > 10 Then CB_αCentauriASS(i).RotationSpeed *= -1
            CB_αCentauriASS(i).Name = "Asteroid " & i
            'Set all other values to 0 IMPORTANT
            For ii As Int32 = 0 To 10
                CB_αCentauriASS(i).Colous(ii) = New Color(0, 0, 0)
            Next
            CB_αCentauriASS(i).landable = True
            CB_αCentauriASS(i).Type = 1
            CB_αCentauriASS(i).Colous(0) = New Color(0, 0, 0)
            CB_αCentauriASS(i).Colous(1) = New Color(0, 0, 0)
            CB_αCentauriASS(i).Colous(2) = New Color(151, 135, 125)
            CB_αCentauriASS(i).Colous(3) = New Color(147, 133, 121)
            CB_αCentauriASS(i).Colous(4) = New Color(144, 127, 116)
            CB_αCentauriASS(i).Colous(5) = New Color(140, 124, 114)
            CB_αCentauriASS(i).Colous(6) = New Color(136, 120, 110)
            CB_αCentauriASS(i).Colous(7) = New Color(132, 118, 106)
            CB_αCentauriASS(i).Colous(8) = New Color(129, 112, 101)
            CB_αCentauriASS(i).Colous(9) = New Color(123, 105, 93)
            CB_αCentauriASS(i).Colous(10) = New Color(120, 102, 90)
            ' As in the Sun system, indices 0 to 9 get 100 placeholder satellites named "NAN",
            ' which requires at least 100 Sattelites slots.
            If i < 10 Then CB_αCentauriASS(i).hassatt = True
            If CB_αCentauriASS(i).hassatt = True Then
                For ii As Int32 = 0 To 99
                    CB_αCentauriASS(i).Sattelites(ii) = New SolarBody
                    CB_αCentauriASS(i).Sattelites(ii).Name = "NAN"
                Next
            End If
        Next
        'Star
        CB_αCentauriASS(0).StartPOS = New Point(640, 360)
        CB_αCentauriASS(0).Size = New Point(50, 50)
        CB_αCentauriASS(0).Speed = 0
        CB_αCentauriASS(0).RotationSpeed = 1000
        CB_αCentauriASS(0).Parent = New Point(640, 360)
        CB_αCentauriASS(0).Colour = Color.Yellow
        CB_αCentauriASS(0).Dist = 1
        CB_αCentauriASS(0).Name = "Alpha Centauri A"
        CB_αCentauriASS(0).Type = 0
        CB_αCentauriASS(0).Info = "Home Star of Na'vi, containing two major celestial bodies."

        'Celectial Bodies
        'Polyphemus
        CB_αCentauriASS(1).StartPOS = New Point(640, 360)
        CB_αCentauriASS(1).Size = New Point(21, 21)
        CB_αCentauriASS(1).Speed = 0.001
        CB_αCentauriASS(1).RotationSpeed = 0.00001
        CB_αCentauriASS(1).Parent = New Point(640, 360)
        CB_αCentauriASS(1).Colour = New Color(82, 138, 212)
        CB_αCentauriASS(1).Dist = 120
        CB_αCentauriASS(1).Name = "Polyphemus"
        CB_αCentauriASS(1).Info = "First celectial body of Star 'αCentauriA', a massive gas giant with one moon containing civilization."

        ' Index 1 is marked non-landable with one satellite, and the satellite is filled by index
        ' 2 below.
        CB_αCentauriASS(1).landable = False
        CB_αCentauriASS(1).satts = 1
        'pandora
        CB_αCentauriASS(2).StartPOS = New Point(640, 360)
        CB_αCentauriASS(2).Size = New Point(12, 12)
        CB_αCentauriASS(2).Speed = 0.1
        CB_αCentauriASS(2).RotationSpeed = 0.0001
        CB_αCentauriASS(2).Parent = New Point(640, 360)
        CB_αCentauriASS(2).Colour = New Color(0, 158, 15)
        ' Index 2 is given moon-like motion (distance 25, speed 0.1) and the same palette entries
        ' as Venus in the Sun system.
        CB_αCentauriASS(2).Dist = 25
        CB_αCentauriASS(2).Name = "Pandora"
        CB_αCentauriASS(2).Colous(0) = New Color(255, 167, 0)
        CB_αCentauriASS(2).Colous(1) = New Color(0, 0, 0)
        CB_αCentauriASS(2).Colous(2) = New Color(138, 87, 15)
        CB_αCentauriASS(2).Colous(3) = New Color(145, 94, 23)
        CB_αCentauriASS(2).Colous(4) = New Color(152, 101, 29)
        CB_αCentauriASS(2).Colous(5) = New Color(159, 108, 36)
        CB_αCentauriASS(2).Colous(6) = New Color(166, 115, 43)
        CB_αCentauriASS(2).Colous(7) = New Color(172, 122, 50)
        CB_αCentauriASS(2).Colous(8) = New Color(179, 128, 57)
        CB_αCentauriASS(2).Colous(9) = New Color(131, 80, 9)
        CB_αCentauriASS(2).Colous(10) = New Color(126, 75, 4)
        ' Index 2 fills slot 0 of index 1, and Type 3 marks it as a moon. No parint is set, unlike
        ' the Sun system's moons.
        CB_αCentauriASS(1).Sattelites(0) = CB_αCentauriASS(2)
        CB_αCentauriASS(2).Type = 3
        ' Copies entries 0 to 200 into the same positions of CB_StarModule, which must hold at
        ' least 201 slots. This must run last, after all named bodies are configured.
        For i As Int32 = 0 To CB_αCentauriASS.Length - 1 'Nominal
            CB_StarModule(i) = CB_αCentauriASS(i)
        Next
    End Sub
    ''' <summary>
    ''' Fills all 51 entries with asteroids in the same way as the other systems, then makes index 0
    ''' a red star. No other named bodies are set, and nothing is copied into CB_StarModule.
    ''' </summary>
    Public Shared Sub Load__ProximaCentauriSS()
        'This is a list of all celestial bodies in the star system of Proxima Centauri.
        Dim gwna As Int32 = 0 'Counter
        For i As Int32 = 0 To CB_ProximaCentauriSS.Length - 1
            CB_ProximaCentauriSS(i) = New SolarBody
            CB_ProximaCentauriSS(i).Parent = New Point(640, 360)
            CB_ProximaCentauriSS(i).Speed = (Randomz.GetRandom(1, 1000)) / 100000
            CB_ProximaCentauriSS(i).StartPOS = New Point(640, 360)
            CB_ProximaCentauriSS(i).Colour = New Color(107, 93, 84)
            CB_ProximaCentauriSS(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
            CB_ProximaCentauriSS(i).RotationSpeed = (Randomz.GetRandom(1, 100) / 10000)
            CB_ProximaCentauriSS(i).orbit = Randomz.GetRandom(0, 1000)
            ' This system uses a fixed band of 150 to 210, closer in than the other two systems'
            ' 200 to 270.
            CB_ProximaCentauriSS(i).Dist = Randomz.GetRandom(150, 210)
            If Randomz.GetRandom(0, 100) > 45 And i > 10 Then CB_ProximaCentauriSS(i).RotationSpeed *= -1
            CB_ProximaCentauriSS(i).Name = "Asteroid " & i
            'Set all other values to 0 IMPORTANT
            For ii As Int32 = 0 To 10
                CB_ProximaCentauriSS(i).Colous(ii) = New Color(0, 0, 0)
            Next
            CB_ProximaCentauriSS(i).landable = True
            CB_ProximaCentauriSS(i).Type = 1
            CB_ProximaCentauriSS(i).Colous(0) = New Color(0, 0, 0)
            CB_ProximaCentauriSS(i).Colous(1) = New Color(0, 0, 0)
            CB_ProximaCentauriSS(i).Colous(2) = New Color(151, 135, 125)
            CB_ProximaCentauriSS(i).Colous(3) = New Color(147, 133, 121)
            CB_ProximaCentauriSS(i).Colous(4) = New Color(144, 127, 116)
            CB_ProximaCentauriSS(i).Colous(5) = New Color(140, 124, 114)
            CB_ProximaCentauriSS(i).Colous(6) = New Color(136, 120, 110)
            CB_ProximaCentauriSS(i).Colous(7) = New Color(132, 118, 106)
            CB_ProximaCentauriSS(i).Colous(8) = New Color(129, 112, 101)
            CB_ProximaCentauriSS(i).Colous(9) = New Color(123, 105, 93)
            CB_ProximaCentauriSS(i).Colous(10) = New Color(120, 102, 90)
            ' Nothing in this procedure sets hassatt. The placeholder satellite block runs only
            ' for bodies whose SolarBody default already has hassatt True.
            If CB_ProximaCentauriSS(i).hassatt = True Then
                For ii As Int32 = 0 To 99
                    CB_ProximaCentauriSS(i).Sattelites(ii) = New SolarBody
                    CB_ProximaCentauriSS(i).Sattelites(ii).Name = "NAN"
                Next
            End If
        Next
        'Star
        CB_ProximaCentauriSS(0).StartPOS = New Point(640, 360)
        CB_ProximaCentauriSS(0).Size = New Point(50, 50)
        CB_ProximaCentauriSS(0).Speed = 0
        CB_ProximaCentauriSS(0).RotationSpeed = 1000
        CB_ProximaCentauriSS(0).Parent = New Point(640, 360)
        ' This is the only star in this class given Color.Red; the other two use Color.Yellow.
        CB_ProximaCentauriSS(0).Colour = Color.Red
        CB_ProximaCentauriSS(0).Dist = 1
        CB_ProximaCentauriSS(0).Name = "Proxima Centauri"
        CB_ProximaCentauriSS(0).Type = 0
        CB_ProximaCentauriSS(0).Info = "A Red Dwarf tied into the binary star system Alpha Centauri A&B"
    End Sub
End Class
End Namespace

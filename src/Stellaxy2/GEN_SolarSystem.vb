' Builds one star system's bodies in the shared DataBase.CB_StarModule array from a seed, then
' passes the star's name to LoadPlanets. ProceduralGen2 seeds the fixed random generator and gives
' every array entry asteroid defaults. It turns entries 1 to the star's planet count into planets,
' taking colour and life from the Star record and adding textures, names and aliens. Moons go both
' into each planet's Sattelites and into top-level copies. Layout passes may then rewrite every
' Dist, and entry 0 becomes the star last. ProceduralGen3 rolls a dim Star and sets
' PCInfo.StarName before calling ProceduralGen2, which reads that name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Imports Stellaxy2.EasterEggs
Imports Stellaxy2.GlobalProcGen
Imports Stellaxy2.PlanetMaker
Namespace Stellaxy2
Public Class GEN_SolarSystem
    ''' <summary>
    ''' Three copies of a to z give 78 letters, so moon index q can reach 77 before Substring runs
    ''' out; q = 26 gives "A" again.
    ''' </summary>
    Public Shared alphabet As String = "abcdefghijklmnopqrstuvwxyzabcdefghijklmnopqrstuvwxyzabcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Fills DataBase.CB_StarModule for one system. Entry 0 is the star, entries 1 to the planet
    ''' count are planets, the other low entries are asteroids, and moon copies go from the planet
    ''' count plus 100 upward. sys is the system's star, Stars.Locations(seed) unless one is
    ''' given. It always returns 0.
    ''' </summary>
    Public Shared Function ProceduralGen2(seed As Integer, Optional sys As Star = Nothing)
        ' The seed goes in before any draw, and every RNG.Fixed call below runs in a set order.
        ' Adding, removing or moving a draw early in the loop changes the values every later body
        ' gets for the same seed.
        RNG.Fixed(0, 0, seed, True)
        If sys Is Nothing Then sys = Stars.Locations(seed)
        Dim aliens As Integer = sys.Planets
        Dim distance As Integer = RNG.Fixed(50, 80)
        ' Index at which the running distance jumps by 120. Asteroids after it are gathered just
        ' beyond this entry's Dist.
        Dim PlanetLife As Integer = RNG.Fixed(0, aliens)
        ' First top-level slot for moon copies. The second loop advances it by one for each moon.
        Dim PlanetLifeLoc As Integer = aliens + 100
        Dim PLL As Integer = 0
        ' With aliens at 0, no entry takes the planet branch or the moon loop, and the star's
        ' satts becomes 0. PlanetLife was already drawn from the real count.
        If sys.Size = 50 Then aliens = 0
        For i = 0 To DataBase.CB_StarModule.Length - 1
            DataBase.CB_StarModule(i) = New SolarBody
            DataBase.CB_StarModule(i).Parent = New Point(640, 360)
            ' Gives 0.00001 to 0.01. Planets replace it with a distance-based speed.
            DataBase.CB_StarModule(i).Speed = RNG.Fixed(1, 1000) / 100000
            DataBase.CB_StarModule(i).StartPOS = New Point(640, 360)
            DataBase.CB_StarModule(i).Colour = New Color(107, 93, 84)
            DataBase.CB_StarModule(i).Size = New Point(RNG.Fixed(1, 4), RNG.Fixed(1, 4))
            DataBase.CB_StarModule(i).RotationSpeed = RNG.Fixed(1, 100) / 10000
            DataBase.CB_StarModule(i).orbit = RNG.Free(0, 1000)
            ' Dist takes the running distance before any bump below, so the 120 gap opens after
            ' the PlanetLife entry.
            DataBase.CB_StarModule(i).Dist = distance
            DataBase.CB_StarModule(i).Aminaltypes = "0000000"
            DataBase.CB_StarModule(i).AminCD = 50
            DataBase.CB_StarModule(i).Amincommon = 10
            If i = PlanetLife Then 'if this is going to be the planet with life, save the distance before increasing it
                PLL = distance
                distance += 120 'by increasing the distance by (maximum) 120 pixels the next planet will be at the expense, i should refactor this into a variable for modders. oh boy modders
            End If
            DataBase.CB_StarModule(i).LandValue = RNG.Fixed(1, 50)
            ' VB's And evaluates both sides, so this draw is taken for every entry, including i <=
            ' 10. That keeps later draws in the same places.
            If RNG.Fixed(0, 100) > 45 And i > 10 Then
                DataBase.CB_StarModule(i).RotationSpeed *= -1
            End If
            ' A provisional name. Planets get a generated name further down, and the "66" test
            ' near the end reads this one for asteroids.
            DataBase.CB_StarModule(i).Name = i & " " & GrabData("Planet Name")
            ' Planets clear this Info again. The Asteroid check near the loop's end uses it to
            ' tell the two apart.
            If i > 0 Then 'this is an asteroid 
                DataBase.CB_StarModule(i).Info = "Asteroid " & i
            End If
            For Q = 0 To 10
                DataBase.CB_StarModule(i).Colous(Q) = New Color(0, 0, 0)
            Next
            DataBase.CB_StarModule(i).landable = True
            DataBase.CB_StarModule(i).Type = 1
            DataBase.CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
            DataBase.CB_StarModule(i).Colous(1) = New Color(0, 0, 0)
            DataBase.CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
            DataBase.CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
            DataBase.CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
            DataBase.CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
            DataBase.CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
            DataBase.CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
            DataBase.CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
            DataBase.CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
            DataBase.CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
            DataBase.CB_StarModule(i).Gravity = 0.03
            DataBase.CB_StarModule(i).AirFriction = 0.0F
            DataBase.CB_StarModule(i).timescale = 0.01
            DataBase.CB_StarModule(i).heit = 3000
            DataBase.CB_StarModule(i).atmosphere = False
            ' A small tint plus a shared shift PC moves all three channels together. Example: base
            ' (107,93,84), tint (3,0,5), PC = -10 gives (100,83,79). Stone shades 2 to 10 start
            ' between 120 and 151, so they stay inside a byte.
            Dim PlanetColour As Color = New Color(RNG.Fixed(-7, 7), RNG.Fixed(-7, 7), RNG.Fixed(-7, 13))
            Dim PC As Integer = RNG.Fixed(-20, 20)
            DataBase.CB_StarModule(i).Colour.R += PlanetColour.R + PC
            DataBase.CB_StarModule(i).Colour.G += PlanetColour.G + PC
            DataBase.CB_StarModule(i).Colour.B += PlanetColour.B + PC
            For Q = 2 To 10
                DataBase.CB_StarModule(i).Colous(Q).R += PlanetColour.R + PC
                DataBase.CB_StarModule(i).Colous(Q).G += PlanetColour.G + PC
                DataBase.CB_StarModule(i).Colous(Q).B += PlanetColour.B + PC
            Next
            ' Planets only: entries 1 to aliens. Entry 0 and higher entries stay asteroids.
            If i <= aliens And i <> 0 And aliens <> 0 Then
                DataBase.CB_StarModule(i).Info = ""
                DataBase.CB_StarModule(i).showme = True
                ' Nearer planets move faster. Example: distance 200 gives 800 / (40000 * 10) =
                ' 0.002.
                DataBase.CB_StarModule(i).Speed = (1000 - distance) / ((distance ^ 2) * 10)
                DataBase.CB_StarModule(i).Size.X = RNG.Fixed(4, 15)
                DataBase.CB_StarModule(i).Size.Y = DataBase.CB_StarModule(i).Size.X
                DataBase.CB_StarModule(i).Colour = sys.PlanetData(i)
                DataBase.CB_StarModule(i).Life = sys.PlanetDataL(i)
                ' Life planets are capped at 11 so they stay under the 12 threshold that makes a
                ' gas giant.
                If DataBase.CB_StarModule(i).Life > 0 And DataBase.CB_StarModule(i).Size.X >= 12 Then DataBase.CB_StarModule(i).Size = New Point(11, 11)
                ' The 0 to 2 draw becomes a Boolean, so any non-zero roll means an atmosphere.
                DataBase.CB_StarModule(i).atmosphere = RNG.Fixed(0, 2)
                If DataBase.CB_StarModule(i).Life > 0 Then DataBase.CB_StarModule(i).atmosphere = True
                ' Colous(0) holds the atmosphere colour, black when there is none.
                If DataBase.CB_StarModule(i).atmosphere = False Then
                    DataBase.CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                Else
                    DataBase.CB_StarModule(i).Colous(0) = New Color(RNG.Fixed(50, 255), RNG.Fixed(50, 255), RNG.Fixed(50, 255))
                End If
                DataBase.CB_StarModule(i).hasocean = RNG.Fixed(0, 2)

                ' Planets reset the animal fields from the asteroid values. Only life planets fill
                ' them below.
                DataBase.CB_StarModule(i).Aminaltypes = "0000000"
                DataBase.CB_StarModule(i).AminCD = 0
                DataBase.CB_StarModule(i).Amincommon = 1
                If DataBase.CB_StarModule(i).Life > 0 Then DataBase.CB_StarModule(i).hasocean = True
                If DataBase.CB_StarModule(i).Life > 0 Then 'insert aliens here 

                    ' QQ is read from Stars.Locations(seed), not from sys. Destination is matched
                    ' against the provisional name, because the generated name is set further
                    ' down.
                    If Stars.Locations(seed).QQ = True Then DataBase.CB_StarModule(i).Qst = True
                    For I2 = 0 To Quest_Menu.Items.Count - 1
                        If Quest_Menu.Items(I2).Destination.Contains(DataBase.CB_StarModule(i).Name) = True Then DataBase.CB_StarModule(i).Qst = True
                    Next

                    ' No draw is taken here. The last enabled index from 1 to ALingame wins, and
                    ' 18 and 20 to 23 map to 16. The species depends on the galaxy's AlConfig, not
                    ' on the seed.
                    DataBase.CB_StarModule(i).Species = -1
                    Do
                        For I2 = 1 To DataBase.ALingame
                            If Galaxies.GA(PCInfo.Galaxy).AlConfig(I2) = True Then
                                If I2 = 18 Or I2 = 20 Or I2 = 21 Or I2 = 22 Or I2 = 23 Then 'must be a non custom
                                    DataBase.CB_StarModule(i).Species = 16
                                Else
                                    DataBase.CB_StarModule(i).Species = I2
                                End If
                            End If
                        Next
                    Loop Until DataBase.CB_StarModule(i).Species > -1

                    DataBase.CB_StarModule(i).Amincommon = RNG.Fixed(1, 20)
                    DataBase.CB_StarModule(i).AminCD = RNG.Fixed(30, 400)
                    ' Builds the same 7-character layout as the default "0000000": a leading 1,
                    ' four random 0/1 digits, then two zeros, for example "1101100".
                    DataBase.CB_StarModule(i).Aminaltypes = "1"
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += "0"
                    DataBase.CB_StarModule(i).Aminaltypes += "0"
                End If

                ' Colous(1) is the ocean colour. Life planets get a lower oceanH range, 0 to 400
                ' instead of 0 to 710.
                If DataBase.CB_StarModule(i).hasocean = False Then
                    DataBase.CB_StarModule(i).Colous(1) = New Color(0, 0, 0)
                Else
                    DataBase.CB_StarModule(i).Colous(1) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
                    DataBase.CB_StarModule(i).oceanH = RNG.Fixed(0, 710)
                    If DataBase.CB_StarModule(i).Life > 0 Then DataBase.CB_StarModule(i).oceanH = RNG.Fixed(0, 400)
                End If
                'generate the grid
                DataBase.CB_StarModule(i).Colous(2) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
                DataBase.CB_StarModule(i).Colous(3) = DataBase.CB_StarModule(i).Colour
                ' Random walk from the base colour for shades 4 to 8. Channels below 5 only rise
                ' and channels above 250 only fall, so each step of up to 5 stays within 0 to 255.
                ' Example: R = 252 moves to 247 to 251, and R = 250 can reach at most 255.
                Dim ColTemp As Color = DataBase.CB_StarModule(i).Colour
                For Q = 4 To 8
                    If ColTemp.R < 5 Then
                        ColTemp.R = ColTemp.R + RNG.Fixed(1, 5)
                    Else
                        If ColTemp.R > 250 Then
                            ColTemp.R = ColTemp.R + RNG.Fixed(-5, -1)
                        Else
                            ColTemp.R = ColTemp.R + RNG.Fixed(-5, 5)
                        End If
                    End If
                    If ColTemp.G < 5 Then
                        ColTemp.G = ColTemp.G + RNG.Fixed(1, 5)
                    Else
                        If ColTemp.G > 250 Then
                            ColTemp.G = ColTemp.G + RNG.Fixed(-5, -1)
                        Else
                            ColTemp.G = ColTemp.G + RNG.Fixed(-5, 5)
                        End If
                    End If
                    If ColTemp.B < 5 Then
                        ColTemp.B = ColTemp.B + RNG.Fixed(1, 5)
                    Else
                        If ColTemp.B > 250 Then
                            ColTemp.B = ColTemp.B + RNG.Fixed(-5, -1)
                        Else
                            ColTemp.B = ColTemp.B + RNG.Fixed(-5, 5)
                        End If
                    End If
                    DataBase.CB_StarModule(i).Colous(Q) = ColTemp

                Next

                DataBase.CB_StarModule(i).Colous(9) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
                DataBase.CB_StarModule(i).Colous(10) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
                ' Size 12 to 15 marks a gas giant: it cannot be landed on, gets a gas type and
                ' loses its ocean. Colous(1) keeps the ocean colour it was already given.
                If DataBase.CB_StarModule(i).Size.X >= 12 Then
                    DataBase.CB_StarModule(i).Gravity = 100
                    DataBase.CB_StarModule(i).landable = False 'gas giant. you cannot land on this
                    DataBase.CB_StarModule(i).gastype = RNG.Fixed(0, 5)
                    DataBase.CB_StarModule(i).hasocean = False
                End If

                If DataBase.CB_StarModule(i).Size.X < 12 Then
                    DataBase.Photigropho(i) = New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
                Else
                    DataBase.Photigropho(i) = New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
                End If

                ' The texture seed mixes the system seed, the save's PCInfo.Seed and the index, so
                ' each planet differs across saves and within the system.
                DataBase.Photigropho(i) = createplanet(i, seed + PCInfo.Seed + i, DataBase.CB_StarModule(i).Size.X)

                DataBase.CB_StarModule(i).Name = NameP.Create(i + seed + PCInfo.Seed, 1)
                ' AirFriction ranges from 0.01 to 10 with an atmosphere and is 0 without one.
                If DataBase.CB_StarModule(i).atmosphere = True Then DataBase.CB_StarModule(i).AirFriction = RNG.Fixed(1, 1000) / 100
                ' Gravity grows with size. Example: size 10 gives 0.03 + 0.04 = 0.07, and size 15
                ' gives 0.09.
                DataBase.CB_StarModule(i).Gravity = 0.03 + 0.004 * DataBase.CB_StarModule(i).Size.X
                If DataBase.CB_StarModule(i).atmosphere = False Then DataBase.CB_StarModule(i).AirFriction = 0.0F
                DataBase.CB_StarModule(i).timescale = RNG.Fixed(100, 2000) / 1000
                ' Example: size 8 gives 22400 to 25600.
                DataBase.CB_StarModule(i).heit = DataBase.CB_StarModule(i).Size.X * RNG.Fixed(2800, 3200)
            End If
            ' Only planets draw hassatt. Asteroids keep whatever the new SolarBody holds.
            If i <= aliens And i <> 0 Then DataBase.CB_StarModule(i).hassatt = RNG.Fixed(0, 2)
            If DataBase.CB_StarModule(i).hassatt = True Then
                ' The cap grows with size, roughly 6.9 for size 5 and 15.8 for size 10. The loop
                ' below runs from 0 to satts inclusive, so it makes satts + 1 moons.
                DataBase.CB_StarModule(i).satts = RNG.Fixed(0, (DataBase.CB_StarModule(i).Size.X ^ 1.2))
                For Q = 0 To DataBase.CB_StarModule(i).satts
                    DataBase.CB_StarModule(i).Sattelites(Q) = New SolarBody
                    ' Placeholder moons. The second loop rebuilds every one of them after all
                    ' planets have their final names.
                    DataBase.CB_StarModule(i).Sattelites(Q).Name = "NAME"
                Next
            Else
                ' Leaves a single entry when there are no moons.
                ReDim DataBase.CB_StarModule(i).Sattelites(0)
            End If


            ' Asteroids after PlanetLife are placed 30 to 100 beyond that entry's Dist, which was
            ' set on an earlier pass. Planets and earlier asteroids instead push the running
            ' distance out by 30 to 50.
            If DataBase.CB_StarModule(i).Info.Contains("Asteroid") = True And i > PlanetLife Then
                DataBase.CB_StarModule(i).Dist = DataBase.CB_StarModule(PlanetLife).Dist + RNG.Fixed(30, 100)
                ' An asteroid whose provisional name contains 66, such as index 66 or 166, is
                ' flagged for a quest and darkened to a tenth. Example: (100,80,70) becomes
                ' (10,8,7).
                If DataBase.CB_StarModule(i).Name.Contains("66") = True Then
                    DataBase.CB_StarModule(i).Qst = True
                    DataBase.CB_StarModule(i).Colour.R /= 10
                    DataBase.CB_StarModule(i).Colour.G /= 10
                    DataBase.CB_StarModule(i).Colour.B /= 10
                End If
            Else
                distance += RNG.Fixed(30, 50)
            End If
            ' Ore Q is rolled only when the first draw hits 0, so higher ores are rarer. Ore 0 is
            ' always forced to 1 below.
            For Q = 0 To DataBase.CB_StarModule(i).Ores.Length - 1
                If RNG.Fixed(0, Q + 1) = 0 Then
                    DataBase.CB_StarModule(i).Ores(Q) = RNG.Fixed(0, 2)
                End If
            Next
            DataBase.CB_StarModule(i).Ores(0) = 1
            ' Only planets can reach this branch, because asteroids had atmosphere set to False.
            ' It gives 11 plant digits from 0 to 5, 11 plant values and 4 plant colours.
            If DataBase.CB_StarModule(i).atmosphere = True Then
                DataBase.CB_StarModule(i).Plants = ""
                For Z = 0 To 10
                    DataBase.CB_StarModule(i).Plants += RNG.Fixed(0, 5).ToString
                Next
                For Z = 0 To 10
                    DataBase.CB_StarModule(i).PlantData(Z) = RNG.Fixed(-100000000, 100000000)
                Next
                For Z = 0 To 3
                    DataBase.CB_StarModule(i).plantcolor(Z) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
                Next

            End If

        Next
        ' Runs after the main loop, so parent names and sizes are final. Each moon goes into its
        ' planet's Sattelites and into a top-level copy at PlanetLifeLoc, with parint pointing
        ' back to the planet index.
        For i = 1 To aliens
            If DataBase.CB_StarModule(i).hassatt = True Then
                For q = 0 To DataBase.CB_StarModule(i).satts
                    DataBase.CB_StarModule(i).Sattelites(q) = New SolarBody
                    ' Example: planet "Oro" with q = 2 gives the moon "Oro C".
                    DataBase.CB_StarModule(i).Sattelites(q).Name = DataBase.CB_StarModule(i).Name & " " & alphabet.Substring(q, 1).ToUpper
                    DataBase.CB_StarModule(i).Sattelites(q).Size = New Point(RNG.Fixed(1, 3), RNG.Fixed(1, 3))
                    If DataBase.CB_StarModule(i).Sattelites(q).Size.X > 2 Then
                        DataBase.CB_StarModule(i).Sattelites(q).Size.Y = DataBase.CB_StarModule(i).Sattelites(q).Size.X
                    End If
                    DataBase.CB_StarModule(i).Sattelites(q).Speed = RNG.Fixed(1, 20) / 100
                    ' The orbit distance scales with the parent. Example: parent size 10 gives 15
                    ' to 25.
                    DataBase.CB_StarModule(i).Sattelites(q).Dist = RNG.Fixed(DataBase.CB_StarModule(i).Size.X + 5, (DataBase.CB_StarModule(i).Size.X * 2) + 5)
                    DataBase.CB_StarModule(i).Sattelites(q).Type = 3
                    DataBase.CB_StarModule(PlanetLifeLoc).Name = DataBase.CB_StarModule(i).Sattelites(q).Name
                    ' Point is a structure, so the copy gets its own Size value.
                    DataBase.CB_StarModule(PlanetLifeLoc).Size = DataBase.CB_StarModule(i).Sattelites(q).Size
                    DataBase.CB_StarModule(PlanetLifeLoc).Speed = DataBase.CB_StarModule(i).Sattelites(q).Speed
                    DataBase.CB_StarModule(PlanetLifeLoc).Dist = DataBase.CB_StarModule(i).Sattelites(q).Dist
                    DataBase.CB_StarModule(PlanetLifeLoc).Type = 3
                    DataBase.CB_StarModule(PlanetLifeLoc).parint = i
                    ' Only moons of size 3 get their own texture, and only those copies are marked
                    ' manual.
                    If DataBase.CB_StarModule(PlanetLifeLoc).Size.X > 2 Then
                        DataBase.Photigropho(PlanetLifeLoc) = createmoon(PlanetLifeLoc, seed + PCInfo.Seed + PlanetLifeLoc, DataBase.CB_StarModule(PlanetLifeLoc).Size.X)
                        If PlanetLifeLoc <= DataBase.CB_StarModule.Length - 1 Then DataBase.CB_StarModule(PlanetLifeLoc).manual = True
                    End If
                    PlanetLifeLoc += 1
                Next
            Else
                ReDim DataBase.CB_StarModule(i).Sattelites(0)
            End If
        Next
        ' Roughly one chance in ten scatters every entry, moon copies included, between 100 and
        ' 10000. The star entry's Dist is reset to 1 further down.
        If sys.Handmade = False Then 'ability for planets to possibly spread across the centre
            If RNG.Fixed(1, 100) < 10 Then
                For i = 0 To DataBase.CB_StarModule.Length - 1
                    DataBase.CB_StarModule(i).Dist = RNG.Free(100, 10000)
                Next
            End If
        End If
        ' An independent roll. When it fires, it replaces the scatter above and puts bodies on
        ' rings 100 apart with jitter. A fresh modulus is drawn for each entry. Example: i = 7
        ' with modulus 3 gives 100 + 100 ± 20.
        If sys.Handmade = False Then 'ability for planets to possibly spread across the centre
            If RNG.Fixed(1, 100) < 10 Then
                For i = 0 To DataBase.CB_StarModule.Length - 1
                    DataBase.CB_StarModule(i).Dist = 100 + ((i Mod RNG.Fixed(2, 8)) * 100) + RNG.Free(-20, 20)
                Next
            End If
        End If
        ' Any non-zero star Type sends every body to 1000000. Only the star is brought back to
        ' Dist 1 below.
        If sys.Type <> 0 Then 'Additional launch point.
            For i = 0 To DataBase.CB_StarModule.Length - 1
                DataBase.CB_StarModule(i).Dist = 1000000
            Next
            Console.WriteLine(sys.Type)
        End If
        ' On the star entry, satts holds the planet count.
        DataBase.CB_StarModule(0).satts = aliens
        If sys.Handmade = False Then
            DataBase.CB_StarModule(0).Colour = sys.colour
            DataBase.CB_StarModule(0).StartPOS = New Point(640, 360)
            ' Handmade stars still draw a size they do not use, so the same number of draws runs
            ' on both branches.
            Dim Size As Integer = RNG.Fixed(25, 100)
            DataBase.CB_StarModule(0).Size = New Point(Size, Size)
            DataBase.CB_StarModule(0).Speed = 0
            DataBase.CB_StarModule(0).RotationSpeed = 1000
            DataBase.CB_StarModule(0).Parent = New Point(640, 360)
            DataBase.CB_StarModule(0).Dist = 1
            DataBase.CB_StarModule(0).Name = PCInfo.StarName
            DataBase.CB_StarModule(0).Type = 0
            DataBase.CB_StarModule(0).Stype = sys.Type
            DataBase.CB_StarModule(0).showme = True
            ' AirFriction on the star carries PLL, the distance recorded for the PlanetLife entry.
            DataBase.CB_StarModule(0).AirFriction = PLL
        Else
            DataBase.CB_StarModule(0).Colour = sys.colour
            DataBase.CB_StarModule(0).StartPOS = New Point(640, 360)
            Dim Size As Integer = RNG.Fixed(25, 100)
            DataBase.CB_StarModule(0).Size = New Point(sys.Size, sys.Size)
            DataBase.CB_StarModule(0).Speed = 0
            DataBase.CB_StarModule(0).RotationSpeed = 1000
            DataBase.CB_StarModule(0).Parent = New Point(640, 360)
            DataBase.CB_StarModule(0).Dist = 1
            DataBase.CB_StarModule(0).Name = sys.Name
            DataBase.CB_StarModule(0).Type = 0
            DataBase.CB_StarModule(0).Stype = sys.Type
            DataBase.CB_StarModule(0).showme = True
            DataBase.CB_StarModule(0).AirFriction = PLL
        End If

        ' Called only once every entry is filled, with the star's final name.
        LoadPlanets(DataBase.CB_StarModule(0).Name)


        Return 0
    End Function
    ''' <summary>
    ''' Fills DataBase.CB_StarModule for the system behind a warp gate. That system has no entry
    ''' in Stars.Locations, so its star is rolled here from the seed and ProceduralGen2 lays the
    ''' bodies out around it under the star's name, which PCInfo.StarName takes. It always
    ''' returns 0.
    ''' </summary>
    Public Shared Function ProceduralGen3(seed As Integer)
        ' DarkStarModule counts the seed down from Integer.MaxValue. ProceduralGen2 adds the save
        ' seed and the body index to it for the planet textures, so it is brought below 10^9 first.
        seed = seed Mod 1000000000
        ' ProceduralGen2 calls RNG.Fixed with this same seed and True again at its start.
        RNG.Fixed(0, 0, seed, True)
        Dim dark As New Star
        ' At least one planet, with no life on any of them, around a dim star.
        dark.Planets = RNG.Fixed(1, 13)
        ' Colours are set for 0 to Planets inclusive. ProceduralGen2 reads entries 1 to Planets as
        ' the planets' colours.
        For P = 0 To dark.Planets
            dark.PlanetData(P) = New Color(RNG.Fixed(0, 255), RNG.Fixed(0, 255), RNG.Fixed(0, 255))
        Next
        ' Each channel is at most 80, which keeps the star dim.
        dark.colour = New Color(RNG.Fixed(0, 80), RNG.Fixed(0, 80), RNG.Fixed(0, 80))
        dark.Name = NameP.Create(seed, 1)
        ' Must come before ProceduralGen2, whose non-handmade branch names the star from
        ' PCInfo.StarName.
        PCInfo.StarName = dark.Name
        ProceduralGen2(seed, dark)
        Return 0
    End Function
End Class
End Namespace

' Fills the shared DataBase.CB_StarModule array with one star system for the given seed: every
' entry first gets asteroid defaults, entries 1 to the location's planet count are then made into
' planets, and entry 0 becomes the star. The single ProceduralGen2 call walks the array once,
' pushing an orbit distance curdist outward as it goes and leaving a wider gap at the home index.
' A second pass then copies each planet's moons into entries from slot onward, with parint
' pointing back at the planet. Planet and moon textures go into DataBase.Photigropho at the same
' index as their body. RNG is seeded first, and the star is filled after the rest of its system.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
Public Class GEN_SolarSystem
    ''' <summary>
    ''' Moon names take one letter from here per moon index, so a planet's moons are lettered A, B,
    ''' C and so on.
    ''' </summary>
    Public Shared alphabet As String = "abcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Returns 0 in every case; the system itself is left in DataBase.CB_StarModule and
    ''' DataBase.Photigropho.
    ''' </summary>
    Public Shared Function ProceduralGen2(ByVal seed As Integer)
        ' Seeds RNG with the seed before any other draw in this method.
        RNG.Fixed(0, 0, seed, True)

        ' The planet count uses seed as the index into Stars.Locations, while the star-size check
        ' and the star fields below index by PCInfo.StarNo.
        Dim maxbodies As Integer = Stars.Locations(seed).Planets
        Dim curdist As Integer = RNG.Fixed(50, 80, 0)
        ' homeloc picks the entry that gets a 120-unit gap after its orbit and that later
        ' asteroids cluster around. It and slot are fixed before the size check below, so both
        ' still use the full planet count.
        Dim homeloc As Integer = RNG.Fixed(0, maxbodies, 0)
        ' First entry used for moon copies, 100 past the planet count, so moons sit after the
        ' planet range; it advances by one per moon across all planets.
        Dim slot As Integer = maxbodies + 100
        Dim homedist As Integer = 0
        ' A star of size 50 gets no planets: with maxbodies at 0 the planet branches, the moon
        ' pass and the alien pick all skip, and every entry past 0 stays an asteroid.
        If Stars.Locations(PCInfo.StarNo).Size = 50 Then
            maxbodies = 0
        End If
        For i = 0 To DataBase.CB_StarModule.Length - 1
            ' Each entry is rebuilt from scratch with asteroid defaults; the planet branch below
            ' overwrites most of them for indices 1 to maxbodies.
            DataBase.CB_StarModule(i) = New IxdaRio.SolarBody
            DataBase.CB_StarModule(i).Parent = New Point(640, 360)
            ' Asteroid speed of 0.00001 to 0.01; planets replace it with a value based on
            ' distance.
            DataBase.CB_StarModule(i).Speed = RNG.Fixed(1, 1000, 0) / 100000
            DataBase.CB_StarModule(i).StartPOS = New Point(640, 360)
            DataBase.CB_StarModule(i).Colour = New Color(107, 93, 84)
            DataBase.CB_StarModule(i).Size = New Point(RNG.Fixed(1, 4, 0), RNG.Fixed(1, 4, 0))
            DataBase.CB_StarModule(i).RotationSpeed = RNG.Fixed(1, 100, 0) / 10000
            ' orbit is the only field here drawn from RNG.Free rather than RNG.Fixed.
            DataBase.CB_StarModule(i).orbit = RNG.Free(0, 1000)
            ' Dist takes curdist before the home gap is added, so the home entry keeps the
            ' distance saved in homedist.
            DataBase.CB_StarModule(i).Dist = curdist
            DataBase.CB_StarModule(i).Aminaltypes = "0000000"
            DataBase.CB_StarModule(i).AminCD = 50
            DataBase.CB_StarModule(i).Amincommon = 10
            ' At the home index the distance is saved and curdist jumps 120; with the 30 to 50
            ' added further down, a home distance of 75 puts the next entry at 225 to 245.
            If i = homeloc Then
                homedist = curdist
                curdist = curdist + 120
            End If
            DataBase.CB_StarModule(i).LandValue = IxdaRio.RNG.Fixed(1, 50, 0)
            ' Only entries past index 10 can spin backwards, with the sign flipped on draws above
            ' 45.
            If IxdaRio.RNG.Fixed(0, 100, 0) > 45 And i > 10 Then
                DataBase.CB_StarModule(i).RotationSpeed *= -1
            End If
            DataBase.CB_StarModule(i).Name = "Asteroid " & CStr(i)

            ' All eleven shade slots are cleared first; asteroids keep 0 and 1 black and fill 2 to
            ' 10 with a brown gradient.
            For j = 0 To 10
                DataBase.CB_StarModule(i).Colous(j) = New Color(0, 0, 0)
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
            DataBase.CB_StarModule(i).AirFriction = 0
            DataBase.CB_StarModule(i).timescale = 0.01
            DataBase.CB_StarModule(i).heit = 3000


            DataBase.CB_StarModule(i).atmosphere = False
            ' tint and RB are drawn once per entry and added to the base colour and to shades 2 to
            ' 10 alike, so an asteroid's whole gradient shifts by the same amount.
            Dim tint As Color = New Color(RNG.Fixed(-7, 7, 0), RNG.Fixed(-7, 7, 0), RNG.Fixed(-7, 13, 0))
            Dim RB As Integer = RNG.Fixed(-20, 20, 0)
            DataBase.CB_StarModule(i).Colour.R += (tint.R + RB)
            DataBase.CB_StarModule(i).Colour.G += (tint.G + RB)
            DataBase.CB_StarModule(i).Colour.B += (tint.B + RB)
            For e = 2 To 10
                DataBase.CB_StarModule(i).Colous(e).R += (tint.R + RB)
                DataBase.CB_StarModule(i).Colous(e).G += (tint.G + RB)
                DataBase.CB_StarModule(i).Colous(e).B += (tint.B + RB)
            Next e
            ' Entries 1 to maxbodies become planets; entry 0 is left for the star.
            If i <= maxbodies And i <> 0 Then
                DataBase.CB_StarModule(i).showme = True

                ' Orbital speed falls with distance: curdist 100 gives 900 / 100000 = 0.009, and
                ' curdist 300 gives 700 / 900000, about 0.00078.
                DataBase.CB_StarModule(i).Speed = (1000 - curdist) / ((curdist ^ 2) * 10)

                DataBase.CB_StarModule(i).Size.X = RNG.Fixed(4, 15, 0)
                DataBase.CB_StarModule(i).Size.Y = DataBase.CB_StarModule(i).Size.X
                DataBase.CB_StarModule(i).Colour = Stars.Locations(seed).PlanetData(i)
                DataBase.CB_StarModule(i).Life = Stars.Locations(seed).PlanetDataL(i)
                ' Worlds with life are held to size 11, so they never reach the size 12 branch
                ' below that makes a body unlandable.
                If DataBase.CB_StarModule(i).Life > 0 And DataBase.CB_StarModule(i).Size.X >= 12 Then
                    DataBase.CB_StarModule(i).Size = New Point(11, 11)
                End If
                DataBase.CB_StarModule(i).atmosphere = CBool(RNG.Fixed(0, 2, 0))
                ' Life forces an atmosphere, so such worlds always get a random atmosphere colour
                ' in Colous(0); lifeless ones keep the black set earlier.
                If DataBase.CB_StarModule(i).Life > 0 Then
                    DataBase.CB_StarModule(i).atmosphere = True
                    If DataBase.CB_StarModule(i).atmosphere = False Then
                        DataBase.CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    Else
                        DataBase.CB_StarModule(i).Colous(0) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                    End If


                End If
                ' Oceans are random but forced on for life. The animal fields are reset from the
                ' asteroid values to none before worlds with life get real ones.
                DataBase.CB_StarModule(i).hasocean = CBool(RNG.Fixed(0, 2, 0))
                DataBase.CB_StarModule(i).Aminaltypes = "0000000"
                DataBase.CB_StarModule(i).AminCD = 0
                DataBase.CB_StarModule(i).Amincommon = 1
                If DataBase.CB_StarModule(i).Life > 0 Then
                    DataBase.CB_StarModule(i).hasocean = True
                End If
                If DataBase.CB_StarModule(i).Life > 0 Then


                    If Stars.Locations(seed).QQ = True Then
                        DataBase.CB_StarModule(i).Qst = True
                    End If

                    DataBase.CB_StarModule(i).Species = -1
                    ' Each sweep gives every species enabled in the galaxy's AlConfig a chance to
                    ' overwrite Species, so the last winner of a sweep is kept. Sweeps repeat
                    ' until one wins, which needs at least one enabled entry or the loop does not
                    ' end.
                    Do
                        For Alins As Integer = 0 To DataBase.ALingame
                            If Galaxies.GA(PCInfo.Galaxy).AlConfig(Alins) Then
                                If RNG.Fixed(0, 100, 0) > 50 Then
                                    DataBase.CB_StarModule(i).Species = Alins
                                End If
                            End If
                        Next
                    Loop Until DataBase.CB_StarModule(i).Species > -1

                    DataBase.CB_StarModule(i).Amincommon = RNG.Fixed(1, 20, 0)
                    DataBase.CB_StarModule(i).AminCD = RNG.Fixed(30, 400, 0)
                    ' Builds a seven-character code, the same length as the default 0000000: a
                    ' leading 1, four drawn digits, then two zeros.
                    DataBase.CB_StarModule(i).Aminaltypes = "1"
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1, 0).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1, 0).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1, 0).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += RNG.Fixed(0, 1, 0).ToString
                    DataBase.CB_StarModule(i).Aminaltypes += "0"
                    DataBase.CB_StarModule(i).Aminaltypes += "0"
                End If
                If DataBase.CB_StarModule(i).hasocean = False Then
                    DataBase.CB_StarModule(i).Colous(1) = New Color(0, 0, 0)
                Else

                    DataBase.CB_StarModule(i).Colous(1) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                    ' Ocean height is drawn up to 710, or up to 400 on worlds with life.
                    DataBase.CB_StarModule(i).oceanH = RNG.Fixed(0, 710, 0)
                    If DataBase.CB_StarModule(i).Life > 0 Then
                        DataBase.CB_StarModule(i).oceanH = RNG.Fixed(0, 400, 0)
                    End If


                End If
                ' Shade 3 holds the planet's own colour, and shades 4 to 8 walk away from it step
                ' by step below.
                DataBase.CB_StarModule(i).Colous(2) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                DataBase.CB_StarModule(i).Colous(3) = DataBase.CB_StarModule(i).Colour
                Dim t As Color
                t = DataBase.CB_StarModule(i).Colour
                ' Each step nudges every channel by at most 5 and builds on the previous shade.
                ' Channels under 5 only rise and channels over 250 only fall, which keeps them
                ' inside 0 to 255; for example, an R of 252 becomes 247 to 251.
                For j = 4 To 8
                    If t.R < 5 Then
                        t.R += RNG.Fixed(1, 5, 0)
                    ElseIf t.R > 250 Then
                        t.R += RNG.Fixed(-5, -1, 0)
                    Else
                        t.R += RNG.Fixed(-5, 5, 0)
                    End If
                    If t.G < 5 Then
                        t.G += RNG.Fixed(1, 5, 0)
                    ElseIf t.G > 250 Then
                        t.G += RNG.Fixed(-5, -1, 0)
                    Else
                        t.G += RNG.Fixed(-5, 5, 0)
                    End If
                    If t.B < 5 Then
                        t.B += RNG.Fixed(1, 5, 0)
                    ElseIf t.B > 250 Then
                        t.B += RNG.Fixed(-5, -1, 0)
                    Else
                        t.B += RNG.Fixed(-5, 5, 0)
                    End If

                    DataBase.CB_StarModule(i).Colous(j) = t
                Next

                DataBase.CB_StarModule(i).Colous(9) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                DataBase.CB_StarModule(i).Colous(10) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                ' Size 12 or more marks a body that cannot be landed on and has no ocean, with a
                ' gas type drawn.
                If DataBase.CB_StarModule(i).Size.X >= 12 Then
                    DataBase.CB_StarModule(i).Gravity = 100
                    DataBase.CB_StarModule(i).landable = False
                    DataBase.CB_StarModule(i).gastype = RNG.Fixed(0, 5, 0)
                    DataBase.CB_StarModule(i).hasocean = False
                End If
                If DataBase.CB_StarModule(i).Size.X < 12 Then
                    DataBase.Photigropho(i) = New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
                Else
                    DataBase.Photigropho(i) = New Texture2D(Globals.Graphics.GraphicsDevice, 80, 80)
                End If

                ' The texture replaces the one just created and uses the same index as the body;
                ' its seed mixes the system seed, PCInfo.Seed and the index, as the name seed does
                ' on the next line.
                DataBase.Photigropho(i) = PlanetMaker.createplanet(i, seed + PCInfo.Seed + i, DataBase.CB_StarModule(i).Size.X)
                DataBase.CB_StarModule(i).Name = NameP.Create(i + PCInfo.StarNo + PCInfo.Seed, 1)
                If DataBase.CB_StarModule(i).atmosphere Then
                    ' Atmospheric friction of 0.01 to 10; airless planets get 0.
                    DataBase.CB_StarModule(i).AirFriction = RNG.Fixed(1, 1000, 0) / 100
                End If
                ' Gravity scales with size and replaces any value set above, e.g. size 10 gives
                ' 0.03 + 0.04 = 0.07.
                DataBase.CB_StarModule(i).Gravity = 0.03 + (0.004 * DataBase.CB_StarModule(i).Size.X)
                If DataBase.CB_StarModule(i).atmosphere = False Then DataBase.CB_StarModule(i).AirFriction = 0
                DataBase.CB_StarModule(i).timescale = RNG.Fixed(100, 2000, 0) / 1000
                ' Height grows with size, e.g. size 10 gives 28000 to 32000.
                DataBase.CB_StarModule(i).heit = DataBase.CB_StarModule(i).Size.X * RNG.Fixed(2800, 3200, 0)
            End If

            If i <= maxbodies And i <> 0 Then
                ' Only planets draw hassatt; asteroids keep whatever the new SolarBody holds.
                DataBase.CB_StarModule(i).hassatt = CBool(RNG.Fixed(0, 2, 0))
            End If

            If DataBase.CB_StarModule(i).hassatt Then
                ' The cap grows with size: size 4 gives CInt(5.28) = 5, and size 15 gives
                ' CInt(25.78) = 26, held to the last index that the moon letters allow.
                DataBase.CB_StarModule(i).satts = RNG.Fixed(0, System.Math.Min(CInt(DataBase.CB_StarModule(i).Size.X ^ 1.2), alphabet.Length - 1), 0)

                    ' satts is the highest moon index, so satts + 1 placeholders are made; the
                    ' moon pass below replaces each with a full body.
                    For j = 0 To DataBase.CB_StarModule(i).satts
                        DataBase.CB_StarModule(i).Sattelites(j) = New IxdaRio.SolarBody
                    DataBase.CB_StarModule(i).Sattelites(j).Name = "NAME"


                Next
            End If


            ' Entries still named as asteroids and past the home index form a band 30 to 100
            ' beyond the home entry's distance and do not advance curdist; every other entry
            ' pushes curdist out by 30 to 50.
            If DataBase.CB_StarModule(i).Name.Contains("Asteroid") And i > homeloc Then

                DataBase.CB_StarModule(i).Dist = DataBase.CB_StarModule(homeloc).Dist + RNG.Fixed(30, 100, 0)

                ' Names such as Asteroid 66 or Asteroid 166 mark a quest body and darken its
                ' colour to a tenth, e.g. R 110 becomes 11.
                If DataBase.CB_StarModule(i).Name.Contains("66") = True Then
                    DataBase.CB_StarModule(i).Qst = True
                    DataBase.CB_StarModule(i).Colour.R /= 10
                    DataBase.CB_StarModule(i).Colour.G /= 10
                    DataBase.CB_StarModule(i).Colour.B /= 10
                End If
            Else
                curdist = curdist + RNG.Fixed(30, 50, 0)

            End If

            ' An ore is set only when its draw hits 0, and the draw's range widens with j, so
            ' later ores are rarer; ore 0 is then always set to 1.
            For j = 0 To DataBase.CB_StarModule(i).Ores.Length - 1
                If RNG.Fixed(0, j + 1, 0) = 0 Then
                    DataBase.CB_StarModule(i).Ores(j) = RNG.Fixed(0, 2, 0)
                End If
            Next
            DataBase.CB_StarModule(i).Ores(0) = 1
            ' Only bodies with an atmosphere, which asteroids never have, get plant codes, plant
            ' data and four plant colours.
            If DataBase.CB_StarModule(i).atmosphere = True Then
                DataBase.CB_StarModule(i).Plants = ""
                For j = 0 To 8
                    DataBase.CB_StarModule(i).Plants += RNG.Fixed(0, 5, 0).ToString
                Next
                For j = 0 To 8
                    DataBase.CB_StarModule(i).PlantData(j) = RNG.Fixed(-100000000, 100000000, 0)
                Next
                For j = 0 To 3
                    DataBase.CB_StarModule(i).plantcolor(j) = New Color(RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0), RNG.Fixed(0, 255, 0))
                Next
            End If
        Next

        'Alien planet
        If Stars.Locations(seed).Aliens > 0 And maxbodies > 0 Then
            ' The maxbodies > 0 guard keeps the upper bound of this index draw from going below
            ' its lower bound of 1.
            DataBase.CB_StarModule(RNG.Fixed(1, maxbodies, 0)).Species = RNG.Fixed(0, 10, 0)
        End If
        ' The moon pass runs after all planets are named, so each moon name can start with its
        ' planet's name.
        For r = 1 To maxbodies
            If DataBase.CB_StarModule(r).hassatt = True Then
                For j = 0 To DataBase.CB_StarModule(r).satts

                    DataBase.CB_StarModule(r).Sattelites(j) = New IxdaRio.SolarBody
                    DataBase.CB_StarModule(r).Sattelites(j).Name = DataBase.CB_StarModule(r).Name & " " & alphabet.Substring(j, 1).ToUpper
                    ' Moons are square only when X exceeds 2; smaller ones may be uneven.
                    DataBase.CB_StarModule(r).Sattelites(j).Size = New Point(IxdaRio.RNG.Fixed(1, 3, 0), IxdaRio.RNG.Fixed(1, 3, 0))
                    If DataBase.CB_StarModule(r).Sattelites(j).Size.X > 2 Then
                        DataBase.CB_StarModule(r).Sattelites(j).Size.Y = DataBase.CB_StarModule(r).Sattelites(j).Size.X
                    End If
                    DataBase.CB_StarModule(r).Sattelites(j).Speed = IxdaRio.RNG.Fixed(1, 20, 0) / 100
                    ' Moons orbit between size + 5 and twice size + 5 from their planet, e.g. 15
                    ' to 25 for size 10.
                    DataBase.CB_StarModule(r).Sattelites(j).Dist = IxdaRio.RNG.Fixed(DataBase.CB_StarModule(r).Size.X + 5, (DataBase.CB_StarModule(r).Size.X * 2) + 5, 0)
                    DataBase.CB_StarModule(r).Sattelites(j).Type = 3
                    ' The moon is mirrored into the main array at slot, over an entry the first
                    ' loop filled as an asteroid. Only these fields and parint change, and parint
                    ' links it back to planet r.
                    DataBase.CB_StarModule(slot).Name = DataBase.CB_StarModule(r).Sattelites(j).Name
                    DataBase.CB_StarModule(slot).Size = DataBase.CB_StarModule(r).Sattelites(j).Size
                    DataBase.CB_StarModule(slot).Speed = DataBase.CB_StarModule(r).Sattelites(j).Speed
                    DataBase.CB_StarModule(slot).Dist = DataBase.CB_StarModule(r).Sattelites(j).Dist
                    DataBase.CB_StarModule(slot).Type = 3
                    DataBase.CB_StarModule(slot).parint = r

                    ' Only moons wider than 2 get their own texture and the manual flag.
                    If DataBase.CB_StarModule(slot).Size.X > 2 Then
                        DataBase.Photigropho(slot) = PlanetMaker.createmoon(slot, seed + PCInfo.Seed + slot, DataBase.CB_StarModule(slot).Size.X)
                        DataBase.CB_StarModule(slot).manual = True
                    End If
                    slot += 1
                Next
            End If
        Next

        'The main star.
        DataBase.CB_StarModule(0).satts = maxbodies
        ' The star's satts holds the planet count. Generated stars get a random size of 25 to 100
        ' and the name from PCInfo; handmade ones take size and name from their location entry.
        If Not Stars.Locations(PCInfo.StarNo).Handmade Then


            DataBase.CB_StarModule(0).Colour = Stars.Locations(PCInfo.StarNo).colour
            DataBase.CB_StarModule(0).StartPOS = New Point(640, 360)
            Dim starSize As Integer = RNG.Fixed(25, 100, 0)
            DataBase.CB_StarModule(0).Size = New Point(starSize, starSize)
            DataBase.CB_StarModule(0).Speed = 0
            DataBase.CB_StarModule(0).RotationSpeed = 1000
            DataBase.CB_StarModule(0).Parent = New Point(640, 360)
            DataBase.CB_StarModule(0).Dist = 1
            DataBase.CB_StarModule(0).Name = PCInfo.StarName
            DataBase.CB_StarModule(0).Type = 0
            DataBase.CB_StarModule(0).showme = True
            ' The star's AirFriction carries homedist, the distance saved at the home index, or 0
            ' if the loop never reached it.
            DataBase.CB_StarModule(0).AirFriction = homedist

        Else

            DataBase.CB_StarModule(0).Colour = Stars.Locations(PCInfo.StarNo).colour
            DataBase.CB_StarModule(0).StartPOS = New Point(640, 360)
            Dim starSize As Integer = RNG.Fixed(25, 100, 0)
            DataBase.CB_StarModule(0).Size = New Point(Stars.Locations(PCInfo.StarNo).Size, Stars.Locations(PCInfo.StarNo).Size)
            DataBase.CB_StarModule(0).Speed = 0
            DataBase.CB_StarModule(0).RotationSpeed = 1000
            DataBase.CB_StarModule(0).Parent = New Point(640, 360)
            DataBase.CB_StarModule(0).Dist = 1
            DataBase.CB_StarModule(0).Name = Stars.Locations(PCInfo.StarNo).Name
            DataBase.CB_StarModule(0).Type = 0
            DataBase.CB_StarModule(0).showme = True
            DataBase.CB_StarModule(0).AirFriction = homedist
        End If


        ' Runs last, so it sees the star's final name.
        EasterEggs.LoadPlanets(DataBase.CB_StarModule(0).Name)
        Return 0
    End Function


End Class
End Namespace

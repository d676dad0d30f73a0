' Builds a shared table of 10001 stars that other code reads by index. LoadDefaults first fills
' every slot with an offscreen placeholder whose planet colours and alien counts come from
' RNG.Fixed. It then overwrites slots 0 to mas with handmade stars and gives each later slot a
' procedural colour, position, name and size. GalaxyModule repeats the placeholder and procedural
' passes with a galaxy-dependent seed and adds only Bramenia and, for galaxy 1, Sivik. Both
' methods create a new Star for every slot, so references taken before a call no longer reflect
' the table. Each procedural star has its own seeded Random, so the same index and PCInfo.Seed
' rebuild the same star.
Imports Microsoft.Xna.Framework
Namespace IxdaRio
Public Class Stars
    ''' <summary>
    ''' An upper bound of 10000 gives 10001 slots, indexes 0 to 10000; every loop runs to Length -
    ''' 1, so resizing here changes the star count throughout this class.
    ''' </summary>
    Public Shared Locations(10000) As Star
    ''' <summary>
    ''' Highest handmade index: LoadDefaults flags slots 0 to mas as handmade, and both methods
    ''' start procedural generation at mas + 1, so a handmade star added past slot 38 needs this
    ''' raised. mas + 1 must stay at least 20, because for a smaller i, i * 10 drops below 200 and
    ''' Random.Next(200, i * 10) throws when its minimum exceeds its maximum.
    ''' </summary>
    Public Shared mas As Integer = 38
    Public Shared Sub LoadDefaults()
        ' Placeholder pass: each slot gets a fresh Star parked at (10000, 10000), named NAN, with
        ' size 0, and its planet data is rolled with RNG.Fixed using the slot index, so later
        ' passes only overwrite the fields they set.
        For i = 0 To Locations.Length - 1
            Locations(i) = New Star
            Locations(i).loca = New Vector2(10000, 10000)
            Locations(i).colour = New Color(255, 255, 255)
            Locations(i).Name = "NAN"
            Locations(i).Size = 0
            Locations(i).Handmade = False
            Locations(i).Planets = RNG.Fixed(-10, 13, i, True)
            If Locations(i).Planets < 0 Then Locations(i).Planets = 0 ' Less than 0 isnt needed 
            ' Planet colours fill indexes 0 to Planets - 1, and the loop is skipped when Planets
            ' is 0. Index 0 never gets an alien value. Every later planet with a positive roll
            ' sets QQ and overwrites Aliens, so the last such planet decides Aliens.
            For o = 0 To Locations(i).Planets - 1
                Locations(i).PlanetData(o) = New Color(RNG.Fixed(0, 255, i, False), RNG.Fixed(0, 255, i, False), RNG.Fixed(0, 255, i, False))
                If o > 0 Then
                    Locations(i).PlanetDataL(o) = RNG.Fixed(-400, 3, i, False)
                    If Locations(i).PlanetDataL(o) <= 0 Then Locations(i).PlanetDataL(o) = 0
                    ' In a single-line If, both statements after Then run only when the condition
                    ' holds, so QQ and Aliens are always set together.
                    If Locations(i).PlanetDataL(o) > 0 Then Locations(i).QQ = True : Locations(i).Aliens = Locations(i).PlanetDataL(o)
                Else
                    Locations(i).PlanetDataL(o) = 0
                End If


            Next
        Next
        ' Slot 37 is marked handmade even when Bramenia is skipped below.
        For i = 0 To mas
            Locations(i).Handmade = True
        Next
        ' Handmade entries overwrite only the fields they name. Anything else, such as Planets for
        ' slot 2 or the PlanetDataL and QQ values, keeps what the placeholder pass rolled.
        Locations(0).loca = New Vector2(0, 0)
        Locations(0).colour = New Color(255, 255, 0)
        Locations(0).Name = "Sun"
        Locations(0).Size = 10
        Locations(0).Planets = 9
        ' The Sun's nine planet colours are copied from DataBase.CB_SunSS indexes 1 to 9, so
        ' PlanetData index 0 is left as the placeholder pass left it.
        For i = 1 To 9
            Locations(0).PlanetData(i) = DataBase.CB_SunSS(i).Colour
        Next
        Locations(0).Aliens = 8
        Locations(0).QQ = True


        Locations(1).loca = New Vector2(21, -13)
        Locations(1).colour = New Color(255, 255, 0)
        Locations(1).Name = "Alpha Centauri A"
        Locations(1).Size = 10
        Locations(1).Planets = 1
        Locations(1).PlanetData(1) = New Color(82, 138, 212)
        Locations(2).loca = New Vector2(36, 0)
        Locations(2).colour = New Color(255, 97, 0)
        Locations(2).Name = "Alpha Centauri B"
        Locations(2).Size = 10
        Locations(3).loca = New Vector2(45, -16)
        Locations(3).colour = New Color(255, 0, 0)
        Locations(3).Name = "Proxima Centauri"
        Locations(3).Size = 7
        Locations(3).Planets = 1
        Locations(3).PlanetData(1) = New Color(153, 121, 99)

        Locations(3).Aliens = 4
        Locations(4).loca = New Vector2(-27, -40)
        Locations(4).colour = New Color(255, 0, 0)
        Locations(4).Name = "Bernard's Star"
        Locations(4).Size = 7

        Locations(5).loca = New Vector2(2, 44)
        Locations(5).colour = New Color(255, 0, 0)
        Locations(5).Name = "Wolf 359"
        Locations(5).Size = 7

        Locations(6).loca = New Vector2(58, -56)
        Locations(6).colour = New Color(255, 0, 0)
        Locations(6).Name = "Lalande 21185"
        Locations(6).Size = 7

        Locations(7).loca = New Vector2(-48, 16)
        Locations(7).colour = New Color(221, 225, 225)
        Locations(7).Name = "Sirius A"
        Locations(7).Size = 8

        Locations(8).loca = New Vector2(-35, 27)
        Locations(8).colour = New Color(255, 255, 255)
        Locations(8).Name = "Sirius B"
        Locations(8).Size = 7

        Locations(9).loca = New Vector2(10, -81)
        Locations(9).colour = New Color(255, 0, 0)
        Locations(9).Name = "Lyuten 726-8 A"
        Locations(9).Size = 7

        Locations(10).loca = New Vector2(20, -71)
        Locations(10).colour = New Color(255, 0, 0)
        Locations(10).Name = "Lyuten 726-8 B"
        Locations(10).Size = 7
        Locations(11).loca = New Vector2(118, -21)
        Locations(11).colour = New Color(255, 0, 0)
        Locations(11).Name = "Ross 154"
        Locations(11).Size = 7

        Locations(12).loca = New Vector2(-83, -36)
        Locations(12).colour = New Color(255, 0, 0)
        Locations(12).Name = "Ross 248"
        Locations(12).Size = 7

        Locations(13).loca = New Vector2(76, -96)
        Locations(13).colour = New Color(255, 147, 0)
        Locations(13).Name = "Epsilon Eridani"
        Locations(13).Size = 10

        Locations(14).loca = New Vector2(26, 96)
        Locations(14).colour = New Color(255, 0, 0)
        Locations(14).Name = "Lacaille 9352"
        Locations(14).Size = 7

        Locations(15).loca = New Vector2(-43, -80)
        Locations(15).colour = New Color(255, 0, 0)
        Locations(15).Name = "Ross 128"
        Locations(15).Size = 7
        Locations(16).loca = New Vector2(121, 72)
        Locations(16).colour = New Color(255, 0, 0)
        Locations(16).Name = "EZ Aquarii A"
        Locations(16).Size = 7
        Locations(17).loca = New Vector2(131, 82)
        Locations(17).colour = New Color(255, 0, 0)
        Locations(17).Name = "EZ Aquarii B"
        Locations(17).Size = 7
        Locations(18).loca = New Vector2(141, 75)
        Locations(18).colour = New Color(255, 0, 0)
        Locations(18).Name = "EZ Aquarii C"
        Locations(18).Size = 7

        Locations(19).loca = New Vector2(97, 112)
        Locations(19).colour = New Color(255, 255, 178)
        Locations(19).Name = "Procyon A"
        Locations(19).Size = 7
        Locations(20).loca = New Vector2(87, 95)
        Locations(20).colour = New Color(255, 255, 255)
        Locations(20).Name = "Procyon B"
        Locations(20).Size = 7
        Locations(21).loca = New Vector2(-75, -109)
        Locations(21).colour = New Color(255, 120, 0)
        Locations(21).Name = "61 Cygni A"
        Locations(21).Size = 10
        Locations(22).loca = New Vector2(-97, -100)
        Locations(22).colour = New Color(255, 120, 0)
        Locations(22).Name = "61 Cygni B"
        Locations(22).Size = 10
        Locations(23).loca = New Vector2(3, -134)
        Locations(23).colour = New Color(255, 0, 0)
        Locations(23).Name = "Struve 2398 A"
        Locations(23).Size = 7
        Locations(24).loca = New Vector2(-5, -140)
        Locations(24).colour = New Color(255, 0, 0)
        Locations(24).Name = "Struve 2398 B"
        Locations(24).Size = 7
        Locations(25).loca = New Vector2(147, -103)
        Locations(25).colour = New Color(255, 0, 0)
        Locations(25).Name = "Groombridge 43 A "
        Locations(25).Size = 7
        Locations(26).loca = New Vector2(-145, -48)
        Locations(26).colour = New Color(255, 106, 0)
        Locations(26).Name = "Epsilon Indi A"
        Locations(26).Size = 10
        Locations(27).loca = New Vector2(194, 104)
        Locations(27).colour = New Color(255, 0, 0)
        Locations(27).Name = "DX Cancri"
        Locations(27).Size = 7

        Locations(28).loca = New Vector2(-169, 50)
        Locations(28).colour = New Color(255, 201, 0)
        Locations(28).Name = "Tau Ceti"
        Locations(28).Size = 10

        Locations(29).loca = New Vector2(93, -164)
        Locations(29).colour = New Color(255, 0, 0)
        Locations(29).Name = "GJ 1061"
        Locations(29).Size = 7

        Locations(30).loca = New Vector2(-255, 160)
        Locations(30).colour = New Color(135, 91, 62)
        Locations(30).Name = "Autnagrag"
        Locations(30).Size = 5
        Locations(30).Planets = 1
        Locations(30).PlanetData(0) = New Color(210, 216, 220)
        Locations(31).loca = New Vector2(-151, 127)
        Locations(31).colour = New Color(56, 178, 247)
        Locations(31).Name = "Bellatrix"
        Locations(31).Size = 12
        Locations(31).Planets = 1
        Locations(31).PlanetData(1) = New Color(81, 125, 153)
        Locations(31).Aliens = 3
        Locations(32).loca = New Vector2(55, 144)
        Locations(32).colour = New Color(255, 255, 0)
        Locations(32).Name = "Kerbol"
        Locations(32).Size = 7

        Locations(32).Planets = 7
        Locations(32).PlanetData(1) = New Color(156, 132, 115)
        Locations(32).PlanetData(2) = New Color(83, 60, 99)
        Locations(32).PlanetData(3) = New Color(0, 83, 142)
        Locations(32).PlanetData(4) = New Color(203, 51, 6)
        Locations(32).PlanetData(5) = New Color(95, 88, 86)
        Locations(32).PlanetData(6) = New Color(67, 190, 57)
        Locations(32).PlanetData(7) = New Color(226, 226, 226)
        Locations(32).Aliens = 9

        Locations(33).loca = New Vector2(-300, -300)
        Locations(33).colour = New Color(100, 100, 100)
        Locations(33).Name = "Thanatos"
        Locations(33).Size = 13
        ' Only planet 4 gets a fixed colour; the other indexes up to Planets keep whatever the
        ' placeholder pass stored, and the same holds for the next three stars.
        Locations(33).Planets = 9
        Locations(33).PlanetData(4) = New Color(218, 65, 12)

        Locations(34).loca = New Vector2(400, 100)
        Locations(34).colour = New Color(58, 173, 255)
        Locations(34).Name = "Kalamari"
        Locations(34).Size = 9
        Locations(34).Planets = 7
        Locations(34).PlanetData(3) = New Color(64, 145, 182)

        Locations(35).loca = New Vector2(-200, 500)
        Locations(35).colour = New Color(0, 110, 20)
        Locations(35).Name = "Proletaria"
        Locations(35).Size = 7
        Locations(35).Planets = 3
        Locations(35).PlanetData(1) = New Color(159, 120, 120)

        Locations(36).loca = New Vector2(100, -350)
        Locations(36).colour = New Color(150, 0, 255)
        Locations(36).Name = "Blob"
        Locations(36).Size = 5
        Locations(36).Planets = 12
        Locations(36).Aliens = 13
        Locations(36).PlanetData(7) = New Color(192, 49, 255)
        ' When galaxy 0's Defeated is not 0, slot 37 keeps its placeholder position at (10000,
        ' 10000), the name NAN and size 0.
        If Galaxies.GA(0).Defeated = 0 Then
            Locations(37).loca = New Vector2(1337, 1337)
            Locations(37).colour = New Color(255, 0, 0)
            Locations(37).Name = "Bramenia"
            Locations(37).Size = 17
            Locations(37).Planets = 1
            Locations(37).Aliens = 13
            Locations(37).PlanetData(1) = New Color(130, 120, 95)
        End If
        ' Slot 38 equals mas, the last handmade slot, so the procedural loop, which starts at mas
        ' + 1, leaves it untouched.
        Locations(38).loca = New Vector2(-3000, -1963)
        Locations(38).colour = New Color(255, 255, 255)
        Locations(38).Name = "Kasterborous"
        Locations(38).Size = 8
        Locations(38).Planets = 1
        Locations(38).Aliens = 15
        Locations(38).PlanetData(1) = New Color(215, 85, 45)

        ' Procedural pass: each star gets its own Random seeded with i + PCInfo.Seed, so its
        ' attributes depend only on its index and the seed, not on other stars. Draw order
        ' matters: adding, removing or moving an RT.Next call shifts every later attribute of that
        ' star.
        For i = mas + 1 To Locations.Length - 1
            Dim RT As New Random(i + PCInfo.Seed)
            ' Random.Next excludes its upper bound, so each colour channel falls in 0 to 254.
            Locations(i).colour = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))

            ' Each > 50 test on Next(0, 100) passes for 51 to 99, 49 times in 100. The branches
            ' put the star in a band at least 200 units out on one axis: X from -10i to -201, Y
            ' from -10i to -201, or X or Y from 200 to 10i - 1, with the other coordinate within
            ' about ±10i. One branch draws Y from -1000 instead. For i = 100, a negative-X band
            ' spans -1000 to -201.
            If RT.Next(0, 100) > 50 Then
                If RT.Next(0, 100) > 50 Then
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, -200), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(-i * 10, -200))
                    End If
                Else
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, -200), RT.Next(-1000, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(200, i * 10))
                    End If
                End If
            Else
                If RT.Next(0, 100) > 50 Then
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(200, i * 10), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(-i * 10, -200))
                    End If
                Else
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(200, i * 10), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(200, i * 10))
                    End If
                End If
            End If
            ' lal falls in 0 to 4, so the digit loop below appends 1 to 5 digits when it runs.
            Dim lal = RT.Next(0, 5)
            ' Next(1, 2) always returns 1, but it still uses up one draw from RT.
            Locations(i).Name = NameP.Create(i + PCInfo.Seed, RT.Next(1, 2))
            ' Names under five characters get lal + 1 appended digits, each from 0 to 8; for
            ' example, a four-letter name with lal = 2 gains three digits.
            If Locations(i).Name.Count < 5 Then
                For t = 0 To lal
                    Locations(i).Name &= RT.Next(0, 9).ToString
                Next
            End If
            ' Size is 4 to 14 unless the supernova check below replaces it with 50.
            Locations(i).Size = RT.Next(4, 15)
            ' A supernova needs a roll of 991 to 999 (9 in 1000) and |X + Y| above 2000. The test
            ' uses the sum, not the distance: X = -1500, Y = -800 gives |-2300| and qualifies,
            ' while X = 1500, Y = -1500 gives 0 and does not. colour2 and colour3 are set only for
            ' supernovae.
            If RT.Next(0, 1000) > 990 And Math.Abs(Locations(i).loca.X + Locations(i).loca.Y) > 2000 Then
                Locations(i).Size = 50
                Locations(i).colour2 = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))
                Locations(i).colour3 = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))
                Locations(i).Name &= " Supernova"
            End If
            ' Only rolls of 98 and 99 set Slave, 2 in 100.
            If RT.Next(0, 100) > 97 Then Locations(i).Slave = True
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the whole table for another galaxy. Slots 0 to mas stay placeholders, apart from
    ''' Bramenia and, in galaxy 1, slot 1.
    ''' </summary>
    Public Shared Sub GalaxyModule(galaxy As Integer)
        Dim lll = RNG.Fixed(-10, 13, galaxy, True)
        ' Same placeholder pass as LoadDefaults; no loop marks slots 0 to mas as handmade, so only
        ' the assignments after the procedural loop set Handmade.
        For i = 0 To Locations.Length - 1
            Locations(i) = New Star
            Locations(i).loca = New Vector2(10000, 10000)
            Locations(i).colour = New Color(255, 255, 255)
            Locations(i).Name = "NAN"
            Locations(i).Size = 0
            Locations(i).Handmade = False
            Locations(i).Planets = RNG.Fixed(-10, 13, 0, False)
            If Locations(i).Planets < 0 Then Locations(i).Planets = 0 ' Less than 0 isnt needed 
            For o = 0 To Locations(i).Planets - 1
                Locations(i).PlanetData(o) = New Color(RNG.Fixed(0, 255, i, False), RNG.Fixed(0, 255, i, False), RNG.Fixed(0, 255, i, False))
                If o > 0 Then
                    Locations(i).PlanetDataL(o) = RNG.Fixed(-400, 3, i, False)
                    If Locations(i).PlanetDataL(o) <= 0 Then Locations(i).PlanetDataL(o) = 0
                    If Locations(i).PlanetDataL(o) > 0 Then Locations(i).QQ = True : Locations(i).Aliens = Locations(i).PlanetDataL(o)
                Else
                    Locations(i).PlanetDataL(o) = 0
                End If
            Next
        Next
        ' The seed is (galaxy + 1) * i + PCInfo.Seed. Galaxy 0 gives i + Seed, the seed
        ' LoadDefaults uses, while galaxy 2, star 100 gives 300 + Seed. The draws below run in the
        ' same order as in LoadDefaults, so with the same PCInfo.Seed, galaxy 0 reproduces its
        ' colours, positions, names and sizes; only the Slave threshold differs.
        For i = mas + 1 To Locations.Length - 1
            Dim RT As New Random((galaxy + 1) * i + PCInfo.Seed)
            Locations(i).colour = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))

            If RT.Next(0, 100) > 50 Then
                If RT.Next(0, 100) > 50 Then
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, -200), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(-i * 10, -200))
                    End If
                Else
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, -200), RT.Next(-1000, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(200, i * 10))
                    End If
                End If
            Else
                If RT.Next(0, 100) > 50 Then
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(200, i * 10), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(-i * 10, -200))
                    End If
                Else
                    If RT.Next(0, 100) > 50 Then
                        Locations(i).loca = New Vector2(RT.Next(200, i * 10), RT.Next(-i * 10, i * 10))
                    Else
                        Locations(i).loca = New Vector2(RT.Next(-i * 10, i * 10), RT.Next(200, i * 10))
                    End If
                End If
            End If
            Dim lal = RT.Next(0, 5)
            ' Name seed example: galaxy 2, star 100 gives 200 + PCInfo.Seed. Galaxy 0 counts as 1,
            ' the seed LoadDefaults names its stars with.
            Locations(i).Name = NameP.Create(Math.Max(galaxy, 1) * i + PCInfo.Seed, RT.Next(1, 2))
            ' Same suffix rule as LoadDefaults: names shorter than five characters gain 1 to 5
            ' digits.
            If Locations(i).Name.Count < 5 Then
                For t = 0 To lal
                    Locations(i).Name &= RT.Next(0, 9).ToString
                Next
            End If
            Locations(i).Size = RT.Next(4, 15)

            ' Same supernova test as LoadDefaults: 9 in 1000 rolls, and only when |X + Y| exceeds
            ' 2000.
            If RT.Next(0, 1000) > 990 And Math.Abs(Locations(i).loca.X + Locations(i).loca.Y) > 2000 Then
                Locations(i).Size = 50
                Locations(i).colour2 = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))
                Locations(i).colour3 = New Color(RT.Next(0, 255), RT.Next(0, 255), RT.Next(0, 255))
                Locations(i).Name &= " Supernova"
            End If

            ' Rolls of 96 to 99 set Slave, 4 in 100, twice the rate LoadDefaults uses.
            If RT.Next(0, 100) > 95 Then Locations(i).Slave = True
        Next
        ' Slot 37 lies within 0 to mas, so the procedural loop never touched it, and Handmade must
        ' be set explicitly here. When this galaxy's Defeated is not 0, slot 37 stays a
        ' placeholder.
        If Galaxies.GA(galaxy).Defeated = 0 Then
            Locations(37).colour = New Color(255, 0, 0)
            Locations(37).Name = "Bramenia"
            Locations(37).Size = 17
            Locations(37).Planets = 1
            Locations(37).Aliens = 13
            Locations(37).PlanetData(1) = New Color(130, 120, 95)
            Locations(37).Handmade = True
            Locations(37).loca = New Vector2(1337, 1337)
        End If
        ' Only galaxy 1 gets Sivik in slot 1. With Planets = 1, its single colour goes at index 0,
        ' matching the indexing of the placeholder pass; fields not set here keep the placeholder
        ' rolls.
        If galaxy = 1 Then
            Locations(1).Handmade = True
            Locations(1).loca = New Vector2(1995, 1996)
            Locations(1).colour = New Color(255, 255, 0)
            Locations(1).Name = "Sivik"
            Locations(1).Size = 10
            Locations(1).Planets = 1
            Locations(1).Aliens = 10
            Locations(1).PlanetData(0) = New Color(10, 175, 128)
        End If
    End Sub

End Class
End Namespace

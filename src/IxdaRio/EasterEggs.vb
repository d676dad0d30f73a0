' Applies hand-authored overrides to the shared DataBase.CB_StarModule table for a set of named
' stars, and gives fixed city names for some societies. LoadPlanets picks one branch by star name.
' Each branch reads the table as it stands, so it must run after the table is filled. Entry 0's
' satts is the upper bound, inclusive, for the loops that refill DataBase.Photigropho through
' PlanetMaker.createplanet. Some branches first rebuild every later entry as a generic asteroid.
' Others first free bodies whose parint points at the index they reuse. Then each branch writes
' named bodies and links moons through Sattelites and parint.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
''' <summary>
''' Every member is Shared, so the class holds no instance state. Everything LoadPlanets does is
''' written into DataBase.CB_StarModule and DataBase.Photigropho. CityNames only returns a value.
''' </summary>
Public Class EasterEggs
    ''' <summary>
    ''' Ten entries, indices 0 to 9. Human(2) and Human(3) hold the same text as the two literals
    ''' CityNames can return for "Human". CityNames writes those literals out rather than reading
    ''' this array, so editing or reordering the array does not change its result.
    ''' </summary>
    Public Shared Human() As String = {"New York", "Los Angeles", "Miami", "Las Vegas", "Moscow", "Thessaloniki", "Bejing", "London", "Paris", "Berlin"}
    ''' <summary>
    ''' Ourti(0) has the same text as CityNames' fixed answer for "Ourti". That answer is a literal,
    ''' so the two can drift apart if only one is edited.
    ''' </summary>
    Public Shared Ourti() As String = {"Lithogra", "Teuthida", "Cephalos", "Coleodea", "Myopsina", "Oegopsina"}
    ''' <summary>
    ''' Djelv(4) has the same text as the literal CityNames returns for "Djelv". The array itself is
    ''' not read by either method here.
    ''' </summary>
    Public Shared Djelv() As String = {"Novosibirsk", "Nizhny", "Novgorod", "Rostov", "Samara", "Krasnoyarsk"}
    ''' <summary>
    ''' Ryz(0) has the same text as the literal CityNames returns for "Ryz". Changing this array
    ''' does not change what CityNames gives back.
    ''' </summary>
    Public Shared Ryz() As String = {"Hendo", "Doje", "Toiote", "Oudi", "Nazta", "Nizam"}
    ''' <summary>
    ''' Overwrites chosen CB_StarModule entries in place and returns nothing. The chosen branch
    ''' indexes fixed slots: up to 16 for "Kerbol", and the last 13 entries for "Thanatos". The
    ''' table must therefore already hold that many non-null entries, each with a Colous array of at
    ''' least 11 colours. A name that matches no Case leaves the table and Photigropho untouched.
    ''' </summary>
    Public Shared Sub LoadPlanets(ByVal starname As String)
        ' The branches do not share code. Each one repeats its own field assignments, so a change
        ' to a shared constant, such as the asteroid palette, must be made in every branch that
        ' uses it.
        Select Case starname
            Case "Bellatrix"
                ' Only raises entry 0's count to 1 when it is lower; a larger existing count is
                ' kept. Unlike "Autnagrag", this branch does not regenerate Photigropho after
                ' raising it, so the stored planet images stay as they were.
                If DataBase.CB_StarModule(0).satts < 1 Then DataBase.CB_StarModule(0).satts = 1
                ' Only the fields listed here change on entry 1. Everything else, including Size,
                ' Dist and Speed, keeps whatever the normal generator gave it, because the entry
                ' is not replaced with a New SolarBody.
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Name = "Ekzerra"
                ' Every hand-defined body in this method sets manual to True. The generic asteroid
                ' loops never set it and leave it at the constructor's value.
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).oceanH = 600
                DataBase.CB_StarModule(1).atmosphere = True
                ' Colour is written separately from the eleven Colous entries (indices 0 to 10).
                ' This branch fills all eleven, so none of the generated palette survives.
                DataBase.CB_StarModule(1).Colour = New Color(81, 125, 153)
                DataBase.CB_StarModule(1).Colous(0) = New Color(30, 106, 153)
                DataBase.CB_StarModule(1).Colous(1) = New Color(103, 128, 142)
                DataBase.CB_StarModule(1).Colous(2) = New Color(162, 133, 91)
                DataBase.CB_StarModule(1).Colous(3) = New Color(97, 109, 86)
                DataBase.CB_StarModule(1).Colous(4) = New Color(97, 109, 86)
                DataBase.CB_StarModule(1).Colous(5) = New Color(93, 104, 83)
                DataBase.CB_StarModule(1).Colous(6) = New Color(87, 97, 77)
                DataBase.CB_StarModule(1).Colous(7) = New Color(204, 204, 204)
                DataBase.CB_StarModule(1).Colous(8) = New Color(229, 229, 229)
                DataBase.CB_StarModule(1).Colous(9) = New Color(156, 126, 85)
                DataBase.CB_StarModule(1).Colous(10) = New Color(132, 106, 72)
                DataBase.CB_StarModule(1).landable = True
                ' Life, Aminaltypes, AminCD and Amincommon are set together in most inhabited
                ' branches. Aminaltypes is a string of '0' and '1' characters, and most branches
                ' use seven characters.
                DataBase.CB_StarModule(1).Life = 6
                DataBase.CB_StarModule(1).hasocean = True
                DataBase.CB_StarModule(1).Aminaltypes = "1111000"
                DataBase.CB_StarModule(1).AminCD = 5
                DataBase.CB_StarModule(1).Amincommon = 50
            ' Same guard on entry 0's count as "Bellatrix", with no Photigropho regeneration.
            ' Unlike "Bellatrix", this branch also fixes Size at 10 by 10 instead of keeping the
            ' generated size.
            Case "Sivik"
                If DataBase.CB_StarModule(0).satts < 1 Then DataBase.CB_StarModule(0).satts = 1
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Name = "Donk"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).oceanH = 600
                DataBase.CB_StarModule(1).atmosphere = True
                DataBase.CB_StarModule(1).hasocean = True
                ' Size is a Point whose X and Y are set independently. Here both are 10; other
                ' branches use unequal values, such as 2 by 3 or 1 by 2.
                DataBase.CB_StarModule(1).Size = New Point(10, 10)
                DataBase.CB_StarModule(1).Colour = New Color(10, 175, 128)
                DataBase.CB_StarModule(1).Colous(0) = New Color(85, 198, 166)
                DataBase.CB_StarModule(1).Colous(1) = New Color(10, 187, 137)
                DataBase.CB_StarModule(1).Colous(2) = New Color(255, 255, 255)
                DataBase.CB_StarModule(1).Colous(3) = New Color(130, 81, 49)
                DataBase.CB_StarModule(1).Colous(4) = New Color(58, 23, 0)
                DataBase.CB_StarModule(1).Colous(5) = New Color(71, 35, 12)
                DataBase.CB_StarModule(1).Colous(6) = New Color(83, 48, 24)
                DataBase.CB_StarModule(1).Colous(7) = New Color(95, 60, 36)
                DataBase.CB_StarModule(1).Colous(8) = New Color(255, 255, 255)
                DataBase.CB_StarModule(1).Colous(9) = New Color(58, 43, 34)
                DataBase.CB_StarModule(1).Colous(10) = New Color(38, 14, 0)
                DataBase.CB_StarModule(1).landable = True
                ' Life differs per branch: 6 for "Bellatrix", 10 here, up to 13 for "Eimaj" and
                ' "Kasterborous". Only the number is set here; nothing in this method reads it
                ' back.
                DataBase.CB_StarModule(1).Life = 10
                DataBase.CB_StarModule(1).Aminaltypes = "1111000"
                DataBase.CB_StarModule(1).AminCD = 5
                DataBase.CB_StarModule(1).Amincommon = 50
            ' Rebuilds the whole table from index 1 up as asteroids, then turns indices 1 and 2
            ' into a planet and its moon. Nothing generated earlier for those indices survives,
            ' links included.
            Case "Alpha Centauri A"
                For Moddd = 1 To DataBase.CB_StarModule.Length - 1
                    ' New SolarBody() replaces the entry outright. Earlier fields, Sattelites
                    ' links and parint values on every index from 1 up are therefore dropped, not
                    ' merely overwritten.
                    DataBase.CB_StarModule(Moddd) = New SolarBody()
                    DataBase.CB_StarModule(Moddd).Parent = New Point(640, 360)
                    ' "/" in Visual Basic is floating division, so the integer draw is scaled
                    ' down, not truncated. A draw of 500 gives Speed 500 / 100000 = 0.005.
                    DataBase.CB_StarModule(Moddd).Speed = Randomz.GetRandom(1, 1000) / 100000
                    DataBase.CB_StarModule(Moddd).StartPOS = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Colour = New Color(107, 93, 84)
                    ' Width and height are drawn separately. For example, draws of 2 and 4 give a
                    ' 2 by 4 body, so asteroids are usually not square.
                    DataBase.CB_StarModule(Moddd).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
                    DataBase.CB_StarModule(Moddd).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    DataBase.CB_StarModule(Moddd).orbit = Randomz.GetRandom(0, 1000)
                    ' Dist is a separate draw between 230 and 300 for each entry. All generic
                    ' asteroids therefore sit in one band around the centre point 640, 360 set as
                    ' Parent and StartPOS.
                    DataBase.CB_StarModule(Moddd).Dist = Randomz.GetRandom(230, 300)
                    ' Scales the draw by 1000. A draw of 2500 gives LandValue 2.5.
                    DataBase.CB_StarModule(Moddd).LandValue = Randomz.GetRandom(10, 10000) / 1000
                    ' VB's And evaluates both sides, so GetRandom is called on every pass, even
                    ' for indices 10 and below, and the random sequence advances the same way
                    ' regardless. At index 12 a draw of 46 makes RotationSpeed negative; a draw of
                    ' 45 does not.
                    If Randomz.GetRandom(0, 100) > 45 And Moddd > 10 Then DataBase.CB_StarModule(Moddd).RotationSpeed *= -1
                    DataBase.CB_StarModule(Moddd).Name = "Asteroid " & Moddd
                    ' Clears all eleven colour slots first. Slots 0 and 1 stay black, and 2 to 10
                    ' get the shared brown-grey ramp below.
                    For iia = 0 To 10 : DataBase.CB_StarModule(Moddd).Colous(iia) = New Color(0, 0, 0) : Next
                    DataBase.CB_StarModule(Moddd).landable = True
                    DataBase.CB_StarModule(Moddd).Type = 1
                    DataBase.CB_StarModule(Moddd).Colous(0) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(1) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(2) = New Color(151, 135, 125)
                    DataBase.CB_StarModule(Moddd).Colous(3) = New Color(147, 133, 121)
                    DataBase.CB_StarModule(Moddd).Colous(4) = New Color(144, 127, 116)
                    DataBase.CB_StarModule(Moddd).Colous(5) = New Color(140, 124, 114)
                    DataBase.CB_StarModule(Moddd).Colous(6) = New Color(136, 120, 110)
                    DataBase.CB_StarModule(Moddd).Colous(7) = New Color(132, 118, 106)
                    DataBase.CB_StarModule(Moddd).Colous(8) = New Color(129, 112, 101)
                    DataBase.CB_StarModule(Moddd).Colous(9) = New Color(123, 105, 93)
                    DataBase.CB_StarModule(Moddd).Colous(10) = New Color(120, 102, 90)
                    ' Only indices 1 to 9 get hassatt set here. Each of them is given 100 fresh
                    ' SolarBody placeholders named "NAN" in Sattelites(0) to (99). Index 10 and up
                    ' keep the constructor's hassatt and get no placeholders from this loop.
                    If Moddd < 10 Then DataBase.CB_StarModule(Moddd).hassatt = True
                    If DataBase.CB_StarModule(Moddd).hassatt = True Then
                        For iii = 0 To 99
                            DataBase.CB_StarModule(Moddd).Sattelites(iii) = New SolarBody
                            DataBase.CB_StarModule(Moddd).Sattelites(iii).Name = "NAN"
                        Next
                    End If
                    ' These four values, together with atmosphere False, are the same for every
                    ' generic asteroid. Named bodies below replace Gravity and heit but usually
                    ' leave AirFriction at 0.
                    DataBase.CB_StarModule(Moddd).Gravity = 0.007
                    DataBase.CB_StarModule(Moddd).AirFriction = 0
                    DataBase.CB_StarModule(Moddd).timescale = 0.001
                    DataBase.CB_StarModule(Moddd).heit = 3000
                    DataBase.CB_StarModule(Moddd).atmosphere = False
                Next
                ' Entry 0's count becomes exactly 2, whatever it was before. That matches the two
                ' named bodies set next at indices 1 and 2.
                DataBase.CB_StarModule(0).satts = 2
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).Size = New Point(21, 21)
                DataBase.CB_StarModule(1).Speed = 0.001
                DataBase.CB_StarModule(1).RotationSpeed = 0.00001
                DataBase.CB_StarModule(1).Colour = New Color(82, 138, 212)
                DataBase.CB_StarModule(1).Dist = 160
                DataBase.CB_StarModule(1).Name = "Polyphemus"
                DataBase.CB_StarModule(1).landable = False
                ' satts 1 matches the single moon stored in Sattelites(0). hassatt True also
                ' replaces the loop's random state for index 1, which had already been True
                ' because 1 < 10.
                DataBase.CB_StarModule(1).satts = 1
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).hassatt = True
                DataBase.CB_StarModule(1).Sattelites(0) = New SolarBody
                DataBase.CB_StarModule(1).Sattelites(0) = DataBase.CB_StarModule(2)
                DataBase.CB_StarModule(1).landable = False

                ' Pandora keeps the asteroid loop's Parent, StartPOS and orbit draw. The lines
                ' below replace the rest, including timescale (1 instead of 0.001) and Gravity
                ' (0.083 instead of 0.007).
                DataBase.CB_StarModule(2).Size = New Point(12, 12)
                DataBase.CB_StarModule(2).Speed = 0.1
                DataBase.CB_StarModule(2).RotationSpeed = 0.0001
                DataBase.CB_StarModule(2).timescale = 1
                DataBase.CB_StarModule(2).manual = True
                DataBase.CB_StarModule(2).satts = 0
                DataBase.CB_StarModule(2).hassatt = False
                DataBase.CB_StarModule(2).hasocean = True
                DataBase.CB_StarModule(2).oceanH = 560
                DataBase.CB_StarModule(2).Colour = New Color(0, 158, 15)
                ' Dist 25 is far smaller than Polyphemus' 160. Moons in this method consistently
                ' use small Dist values, 20 to 70, together with a parint.
                DataBase.CB_StarModule(2).Dist = 25
                DataBase.CB_StarModule(2).Gravity = 0.083
                DataBase.CB_StarModule(2).heit = 28000
                DataBase.CB_StarModule(2).Name = "Pandora"
                DataBase.CB_StarModule(2).Colous(0) = New Color(15, 130, 161)
                DataBase.CB_StarModule(2).Colous(1) = New Color(0, 107, 183)
                DataBase.CB_StarModule(2).Colous(2) = New Color(150, 119, 99)
                DataBase.CB_StarModule(2).Colous(3) = New Color(0, 188, 18)
                DataBase.CB_StarModule(2).Colous(4) = New Color(0, 150, 15)
                DataBase.CB_StarModule(2).Colous(5) = New Color(0, 122, 12)
                DataBase.CB_StarModule(2).Colous(6) = New Color(0, 96, 9)
                DataBase.CB_StarModule(2).Colous(7) = New Color(0, 63, 6)
                DataBase.CB_StarModule(2).Colous(8) = New Color(91, 73, 60)
                DataBase.CB_StarModule(2).Colous(9) = New Color(114, 91, 75)
                DataBase.CB_StarModule(2).Colous(10) = New Color(91, 73, 60)
                ' parint holds the table index of the parent body. The detach loops in "Thanatos",
                ' "Kalamari", "Proletaria" and "Blob" search the table by this value.
                DataBase.CB_StarModule(2).parint = 1
                DataBase.CB_StarModule(2).landable = True
                DataBase.CB_StarModule(2).atmosphere = True
                DataBase.CB_StarModule(2).Life = 4
                DataBase.CB_StarModule(2).Aminaltypes = "1111111"
                DataBase.CB_StarModule(2).AminCD = 50
                DataBase.CB_StarModule(2).Amincommon = 20
                ' Species is written as -1 here and as 11 for Kerbin. No other branch assigns
                ' Species.
                DataBase.CB_StarModule(2).Species = -1
            ' Rebuilds the table as asteroids, then turns indices 1 to 16 into named bodies with
            ' moon links. The asteroid loop below matches "Alpha Centauri A" line for line.
            Case "Kerbol"
                For Moddd = 1 To DataBase.CB_StarModule.Length - 1
                    ' Replacing the entry drops any earlier satellites and parint. This is why
                    ' every moon link for this system is rebuilt by hand below.
                    DataBase.CB_StarModule(Moddd) = New SolarBody()
                    DataBase.CB_StarModule(Moddd).Parent = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Speed = Randomz.GetRandom(1, 1000) / 100000
                    DataBase.CB_StarModule(Moddd).StartPOS = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Colour = New Color(107, 93, 84)
                    DataBase.CB_StarModule(Moddd).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
                    DataBase.CB_StarModule(Moddd).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    DataBase.CB_StarModule(Moddd).orbit = Randomz.GetRandom(0, 1000)
                    DataBase.CB_StarModule(Moddd).Dist = Randomz.GetRandom(230, 300)
                    DataBase.CB_StarModule(Moddd).LandValue = Randomz.GetRandom(10, 10000) / 1000
                    If Randomz.GetRandom(0, 100) > 45 And Moddd > 10 Then DataBase.CB_StarModule(Moddd).RotationSpeed *= -1
                    DataBase.CB_StarModule(Moddd).Name = "Asteroid " & Moddd
                    For iia = 0 To 10 : DataBase.CB_StarModule(Moddd).Colous(iia) = New Color(0, 0, 0) : Next
                    DataBase.CB_StarModule(Moddd).landable = True
                    DataBase.CB_StarModule(Moddd).Type = 1
                    DataBase.CB_StarModule(Moddd).Colous(0) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(1) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(2) = New Color(151, 135, 125)
                    DataBase.CB_StarModule(Moddd).Colous(3) = New Color(147, 133, 121)
                    DataBase.CB_StarModule(Moddd).Colous(4) = New Color(144, 127, 116)
                    DataBase.CB_StarModule(Moddd).Colous(5) = New Color(140, 124, 114)
                    DataBase.CB_StarModule(Moddd).Colous(6) = New Color(136, 120, 110)
                    DataBase.CB_StarModule(Moddd).Colous(7) = New Color(132, 118, 106)
                    DataBase.CB_StarModule(Moddd).Colous(8) = New Color(129, 112, 101)
                    DataBase.CB_StarModule(Moddd).Colous(9) = New Color(123, 105, 93)
                    DataBase.CB_StarModule(Moddd).Colous(10) = New Color(120, 102, 90)
                    ' Again only indices 1 to 9 get the 100 "NAN" placeholders. Jool at index 10
                    ' is not one of them, but it still receives moons in its Sattelites slots 0 to
                    ' 4 further down.
                    If Moddd < 10 Then DataBase.CB_StarModule(Moddd).hassatt = True
                    If DataBase.CB_StarModule(Moddd).hassatt = True Then
                        For iii = 0 To 99
                            DataBase.CB_StarModule(Moddd).Sattelites(iii) = New SolarBody
                            DataBase.CB_StarModule(Moddd).Sattelites(iii).Name = "NAN"
                        Next
                    End If
                    DataBase.CB_StarModule(Moddd).Gravity = 0.007
                    DataBase.CB_StarModule(Moddd).AirFriction = 0
                    DataBase.CB_StarModule(Moddd).timescale = 0.001
                    DataBase.CB_StarModule(Moddd).heit = 3000
                    DataBase.CB_StarModule(Moddd).atmosphere = False
                Next
                DataBase.CB_StarModule(0).satts = 16
                'MOHO
                DataBase.CB_StarModule(1).hassatt = False
                ' Moho orbits the centre directly: it gets no parint, and its Dist of 50 is the
                ' smallest among the bodies here that have no parent.
                DataBase.CB_StarModule(1).Name = "Moho"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).Colour = New Color(156, 132, 115)
                DataBase.CB_StarModule(1).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(1).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(1).Colous(2) = New Color(201, 178, 163)
                DataBase.CB_StarModule(1).Colous(3) = New Color(188, 159, 139)
                DataBase.CB_StarModule(1).Colous(4) = New Color(142, 124, 112)
                DataBase.CB_StarModule(1).Colous(5) = New Color(156, 132, 115)
                DataBase.CB_StarModule(1).Colous(6) = New Color(137, 116, 101)
                DataBase.CB_StarModule(1).Colous(7) = New Color(119, 101, 88)
                DataBase.CB_StarModule(1).Colous(8) = New Color(107, 93, 84)
                DataBase.CB_StarModule(1).Colous(9) = New Color(61, 53, 48)
                DataBase.CB_StarModule(1).Colous(10) = New Color(83, 72, 65)
                DataBase.CB_StarModule(1).Dist = 50
                DataBase.CB_StarModule(1).Size = New Point(5, 5)
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).heit = 8000
                DataBase.CB_StarModule(1).Gravity = 0.038
                DataBase.CB_StarModule(1).landable = True
                DataBase.CB_StarModule(1).hasocean = False
                'EVE
                DataBase.CB_StarModule(2).hassatt = True
                DataBase.CB_StarModule(2).Name = "Eve"
                DataBase.CB_StarModule(2).manual = True
                DataBase.CB_StarModule(2).satts = 1
                DataBase.CB_StarModule(2).Colour = New Color(83, 60, 99)
                DataBase.CB_StarModule(2).Colous(0) = New Color(92, 66, 182)
                DataBase.CB_StarModule(2).Colous(1) = New Color(139, 120, 153)
                DataBase.CB_StarModule(2).Colous(2) = New Color(101, 73, 120)
                DataBase.CB_StarModule(2).Colous(3) = New Color(92, 66, 110)
                DataBase.CB_StarModule(2).Colous(4) = New Color(83, 60, 99)
                DataBase.CB_StarModule(2).Colous(5) = New Color(74, 52, 88)
                DataBase.CB_StarModule(2).Colous(6) = New Color(62, 44, 73)
                DataBase.CB_StarModule(2).Colous(7) = New Color(120, 102, 135)
                DataBase.CB_StarModule(2).Colous(8) = New Color(127, 108, 141)
                DataBase.CB_StarModule(2).Colous(9) = New Color(98, 85, 107)
                DataBase.CB_StarModule(2).Colous(10) = New Color(92, 66, 110)
                DataBase.CB_StarModule(2).Dist = 110
                DataBase.CB_StarModule(2).Size = New Point(9, 9)
                DataBase.CB_StarModule(2).showme = True
                DataBase.CB_StarModule(2).oceanH = 630
                DataBase.CB_StarModule(2).Gravity = 0.084
                DataBase.CB_StarModule(2).atmosphere = True
                DataBase.CB_StarModule(2).hasocean = True
                DataBase.CB_StarModule(2).heit = 15000
                DataBase.CB_StarModule(2).landable = True
                'GILLY
                DataBase.CB_StarModule(3).hassatt = False
                ' Gilly sets no Colour or Colous, so it keeps the asteroid palette and the brown
                ' Colour 107, 93, 84 from the rebuild loop.
                DataBase.CB_StarModule(3).Name = "Gilly"
                DataBase.CB_StarModule(3).manual = True
                DataBase.CB_StarModule(3).satts = 0
                DataBase.CB_StarModule(3).Dist = 20
                DataBase.CB_StarModule(3).parint = 2
                DataBase.CB_StarModule(3).Size = New Point(2, 3)
                DataBase.CB_StarModule(3).Gravity = 0.038
                DataBase.CB_StarModule(3).landable = True
                ' Runs after every Gilly field above has been assigned, so the satellite slot is
                ' filled with Gilly in its final state.
                DataBase.CB_StarModule(2).Sattelites(0) = DataBase.CB_StarModule(3)
                'KERBIN
                DataBase.CB_StarModule(4).hassatt = True
                DataBase.CB_StarModule(4).Name = "Kerbin"
                DataBase.CB_StarModule(4).manual = True
                DataBase.CB_StarModule(4).satts = 2
                DataBase.CB_StarModule(4).Colour = New Color(0, 83, 142)
                DataBase.CB_StarModule(4).Colous(0) = New Color(30, 145, 181)
                DataBase.CB_StarModule(4).Colous(1) = New Color(0, 107, 183)
                DataBase.CB_StarModule(4).Colous(2) = New Color(150, 119, 99)
                DataBase.CB_StarModule(4).Colous(3) = New Color(0, 188, 18)
                DataBase.CB_StarModule(4).Colous(4) = New Color(0, 150, 15)
                DataBase.CB_StarModule(4).Colous(5) = New Color(0, 122, 12)
                DataBase.CB_StarModule(4).Colous(6) = New Color(0, 96, 9)
                DataBase.CB_StarModule(4).Colous(7) = New Color(0, 63, 6)
                DataBase.CB_StarModule(4).Colous(8) = New Color(91, 73, 60)
                DataBase.CB_StarModule(4).Colous(9) = New Color(114, 91, 75)
                DataBase.CB_StarModule(4).Colous(10) = New Color(91, 73, 60)
                DataBase.CB_StarModule(4).Dist = 190
                DataBase.CB_StarModule(4).Size = New Point(11, 11)
                DataBase.CB_StarModule(4).showme = True
                DataBase.CB_StarModule(4).oceanH = 605
                DataBase.CB_StarModule(4).atmosphere = True
                DataBase.CB_StarModule(4).hasocean = True
                DataBase.CB_StarModule(4).Gravity = 0.091
                DataBase.CB_StarModule(4).heit = 27000
                DataBase.CB_StarModule(4).landable = True
                DataBase.CB_StarModule(4).Life = 9
                DataBase.CB_StarModule(4).Aminaltypes = "1100000"
                DataBase.CB_StarModule(4).AminCD = 400
                DataBase.CB_StarModule(4).Amincommon = 8
                ' Kerbin is the only body in this branch with Life, animal settings and a Species.
                ' The other fifteen named bodies keep the constructor's values for those fields.
                DataBase.CB_StarModule(4).Species = 11
                'MUN
                DataBase.CB_StarModule(5).hassatt = False
                DataBase.CB_StarModule(5).Name = "Mun"
                DataBase.CB_StarModule(5).manual = True
                DataBase.CB_StarModule(5).satts = 0
                DataBase.CB_StarModule(5).Colour = New Color(124, 124, 124)
                DataBase.CB_StarModule(5).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(5).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(5).Colous(2) = New Color(166, 166, 166)
                DataBase.CB_StarModule(5).Colous(3) = New Color(145, 145, 145)
                DataBase.CB_StarModule(5).Colous(4) = New Color(131, 131, 131)
                DataBase.CB_StarModule(5).Colous(5) = New Color(124, 124, 124)
                DataBase.CB_StarModule(5).Colous(6) = New Color(110, 110, 110)
                DataBase.CB_StarModule(5).Colous(7) = New Color(100, 100, 100)
                DataBase.CB_StarModule(5).Colous(8) = New Color(90, 90, 90)
                DataBase.CB_StarModule(5).Colous(9) = New Color(76, 76, 76)
                DataBase.CB_StarModule(5).Colous(10) = New Color(65, 65, 65)
                DataBase.CB_StarModule(5).Dist = 20
                ' Mun and Minmas both point at index 4. issatt True is set on the moons in this
                ' branch, and Duna, Dres and Eeloo set it False explicitly.
                DataBase.CB_StarModule(5).parint = 4
                DataBase.CB_StarModule(5).Size = New Point(3, 3)
                DataBase.CB_StarModule(5).atmosphere = False
                DataBase.CB_StarModule(5).hasocean = False
                DataBase.CB_StarModule(5).Gravity = 0.03
                DataBase.CB_StarModule(5).issatt = True
                DataBase.CB_StarModule(5).heit = 4000
                DataBase.CB_StarModule(5).landable = True
                'MINMAS
                DataBase.CB_StarModule(6).hassatt = False
                DataBase.CB_StarModule(6).Name = "Minmas"
                DataBase.CB_StarModule(6).manual = True
                DataBase.CB_StarModule(6).satts = 0
                DataBase.CB_StarModule(6).Colour = New Color(148, 204, 194)
                DataBase.CB_StarModule(6).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(6).Colous(1) = New Color(133, 202, 204)
                DataBase.CB_StarModule(6).Colous(2) = New Color(128, 197, 199)
                DataBase.CB_StarModule(6).Colous(3) = New Color(118, 187, 189)
                DataBase.CB_StarModule(6).Colous(4) = New Color(112, 180, 184)
                DataBase.CB_StarModule(6).Colous(5) = New Color(108, 177, 180)
                DataBase.CB_StarModule(6).Colous(6) = New Color(106, 175, 178)
                DataBase.CB_StarModule(6).Colous(7) = New Color(100, 166, 168)
                DataBase.CB_StarModule(6).Colous(8) = New Color(94, 155, 158)
                DataBase.CB_StarModule(6).Colous(9) = New Color(84, 138, 140)
                DataBase.CB_StarModule(6).Colous(10) = New Color(79, 130, 132)
                DataBase.CB_StarModule(6).Dist = 25
                DataBase.CB_StarModule(6).parint = 4
                DataBase.CB_StarModule(6).Size = New Point(2, 2)
                DataBase.CB_StarModule(6).atmosphere = False
                DataBase.CB_StarModule(6).hasocean = False
                DataBase.CB_StarModule(6).Gravity = 0.03
                DataBase.CB_StarModule(6).issatt = True
                DataBase.CB_StarModule(6).heit = 2000
                DataBase.CB_StarModule(6).landable = True

                ' These two links run only after both moons are fully set. Slot order, Mun first
                ' and then Minmas, follows the index order.
                DataBase.CB_StarModule(4).Sattelites(0) = DataBase.CB_StarModule(5)
                DataBase.CB_StarModule(4).Sattelites(1) = DataBase.CB_StarModule(6)

                'DUNA 
                DataBase.CB_StarModule(7).hassatt = True
                DataBase.CB_StarModule(7).Name = "Duna"
                DataBase.CB_StarModule(7).manual = True
                DataBase.CB_StarModule(7).satts = 0
                DataBase.CB_StarModule(7).Colour = New Color(203, 51, 6)
                DataBase.CB_StarModule(7).Colous(0) = New Color(137, 93, 63)
                DataBase.CB_StarModule(7).Colous(1) = New Color(132, 17, 0)
                DataBase.CB_StarModule(7).Colous(2) = New Color(194, 30, 3)
                DataBase.CB_StarModule(7).Colous(3) = New Color(215, 46, 5)
                DataBase.CB_StarModule(7).Colous(4) = New Color(203, 51, 6)
                DataBase.CB_StarModule(7).Colous(5) = New Color(211, 70, 10)
                DataBase.CB_StarModule(7).Colous(6) = New Color(215, 100, 13)
                DataBase.CB_StarModule(7).Colous(7) = New Color(193, 193, 193)
                DataBase.CB_StarModule(7).Colous(8) = New Color(206, 206, 206)
                DataBase.CB_StarModule(7).Colous(9) = New Color(175, 20, 0)
                DataBase.CB_StarModule(7).Colous(10) = New Color(132, 17, 0)
                ' Duna's Dist 365 places it between Kerbin (190) and Dres (420). The bodies
                ' without a parent grow outward from the centre in index order.
                DataBase.CB_StarModule(7).Dist = 365
                DataBase.CB_StarModule(7).satts = 1
                DataBase.CB_StarModule(7).Size = New Point(9, 9)
                DataBase.CB_StarModule(7).showme = True
                DataBase.CB_StarModule(7).heit = 20000
                DataBase.CB_StarModule(7).atmosphere = False
                DataBase.CB_StarModule(7).hasocean = False
                DataBase.CB_StarModule(7).Gravity = 0.076
                DataBase.CB_StarModule(7).issatt = False
                DataBase.CB_StarModule(7).landable = True
                'IKE
                DataBase.CB_StarModule(8).hassatt = False
                DataBase.CB_StarModule(8).Name = "Ike"
                DataBase.CB_StarModule(8).manual = True
                DataBase.CB_StarModule(8).satts = 0
                DataBase.CB_StarModule(8).Colour = New Color(122, 122, 122)
                DataBase.CB_StarModule(8).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(8).Colous(1) = New Color(87, 87, 87)
                DataBase.CB_StarModule(8).Colous(2) = New Color(95, 95, 95)
                DataBase.CB_StarModule(8).Colous(3) = New Color(102, 102, 102)
                DataBase.CB_StarModule(8).Colous(4) = New Color(115, 115, 115)
                DataBase.CB_StarModule(8).Colous(5) = New Color(122, 122, 122)
                DataBase.CB_StarModule(8).Colous(6) = New Color(129, 129, 129)
                DataBase.CB_StarModule(8).Colous(7) = New Color(135, 135, 135)
                DataBase.CB_StarModule(8).Colous(8) = New Color(145, 145, 145)
                DataBase.CB_StarModule(8).Colous(9) = New Color(160, 160, 160)
                DataBase.CB_StarModule(8).Colous(10) = New Color(152, 152, 152)
                DataBase.CB_StarModule(8).Dist = 20
                DataBase.CB_StarModule(8).parint = 7
                DataBase.CB_StarModule(8).Size = New Point(4, 4)
                DataBase.CB_StarModule(8).atmosphere = False
                DataBase.CB_StarModule(8).hasocean = False
                DataBase.CB_StarModule(8).Gravity = 0.03
                DataBase.CB_StarModule(8).issatt = True
                DataBase.CB_StarModule(8).landable = True
                DataBase.CB_StarModule(7).Sattelites(0) = DataBase.CB_StarModule(8)
                'DRES
                DataBase.CB_StarModule(9).hassatt = False
                DataBase.CB_StarModule(9).Name = "Dres"
                DataBase.CB_StarModule(9).manual = True
                DataBase.CB_StarModule(9).satts = 0
                DataBase.CB_StarModule(9).Colour = New Color(95, 88, 86)
                DataBase.CB_StarModule(9).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(9).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(9).Colous(2) = New Color(167, 162, 157)
                DataBase.CB_StarModule(9).Colous(3) = New Color(135, 125, 122)
                DataBase.CB_StarModule(9).Colous(4) = New Color(173, 161, 157)
                DataBase.CB_StarModule(9).Colous(5) = New Color(135, 125, 122)
                DataBase.CB_StarModule(9).Colous(6) = New Color(95, 88, 86)
                DataBase.CB_StarModule(9).Colous(7) = New Color(188, 183, 179)
                DataBase.CB_StarModule(9).Colous(8) = New Color(167, 162, 157)
                DataBase.CB_StarModule(9).Colous(9) = New Color(56, 52, 51)
                DataBase.CB_StarModule(9).Colous(10) = New Color(127, 124, 121)
                DataBase.CB_StarModule(9).Dist = 420
                DataBase.CB_StarModule(9).Size = New Point(5, 5)
                DataBase.CB_StarModule(9).showme = True
                DataBase.CB_StarModule(9).heit = 10000
                DataBase.CB_StarModule(9).atmosphere = False
                DataBase.CB_StarModule(9).hasocean = False
                DataBase.CB_StarModule(9).Gravity = 0.05
                DataBase.CB_StarModule(9).issatt = False
                DataBase.CB_StarModule(9).landable = True
                'JOOL
                DataBase.CB_StarModule(10).hassatt = True
                DataBase.CB_StarModule(10).Name = "Jool"
                DataBase.CB_StarModule(10).manual = True
                DataBase.CB_StarModule(10).satts = 0
                DataBase.CB_StarModule(10).Colour = New Color(67, 190, 57)
                DataBase.CB_StarModule(10).Colous(0) = New Color(30, 106, 153)
                DataBase.CB_StarModule(10).Colous(1) = New Color(103, 128, 142)
                DataBase.CB_StarModule(10).Colous(2) = New Color(162, 133, 91)
                DataBase.CB_StarModule(10).Colous(3) = New Color(97, 109, 86)
                DataBase.CB_StarModule(10).Colous(4) = New Color(97, 109, 86)
                DataBase.CB_StarModule(10).Colous(5) = New Color(93, 104, 83)
                DataBase.CB_StarModule(10).Colous(6) = New Color(87, 97, 77)
                DataBase.CB_StarModule(10).Colous(7) = New Color(204, 204, 204)
                DataBase.CB_StarModule(10).Colous(8) = New Color(229, 229, 229)
                DataBase.CB_StarModule(10).Colous(9) = New Color(156, 126, 85)
                DataBase.CB_StarModule(10).Colous(10) = New Color(132, 106, 72)
                DataBase.CB_StarModule(10).Dist = 580
                DataBase.CB_StarModule(10).satts = 5
                DataBase.CB_StarModule(10).Size = New Point(14, 14)
                DataBase.CB_StarModule(10).showme = True
                ' Jool is one of the two named bodies in this method with landable False; the
                ' other is Polyphemus.
                DataBase.CB_StarModule(10).landable = False
                'LAYTHE
                DataBase.CB_StarModule(11).hassatt = False
                DataBase.CB_StarModule(11).Name = "Laythe"
                DataBase.CB_StarModule(11).manual = True
                DataBase.CB_StarModule(11).satts = 0
                DataBase.CB_StarModule(11).Colour = New Color(46, 97, 144)
                DataBase.CB_StarModule(11).Colous(0) = New Color(60, 78, 158)
                DataBase.CB_StarModule(11).Colous(1) = New Color(47, 110, 168)
                DataBase.CB_StarModule(11).Colous(2) = New Color(112, 105, 100)
                DataBase.CB_StarModule(11).Colous(3) = New Color(112, 105, 100)
                DataBase.CB_StarModule(11).Colous(4) = New Color(110, 97, 89)
                DataBase.CB_StarModule(11).Colous(5) = New Color(108, 92, 81)
                DataBase.CB_StarModule(11).Colous(6) = New Color(105, 85, 72)
                DataBase.CB_StarModule(11).Colous(7) = New Color(101, 75, 58)
                DataBase.CB_StarModule(11).Colous(8) = New Color(86, 64, 50)
                DataBase.CB_StarModule(11).Colous(9) = New Color(114, 103, 96)
                DataBase.CB_StarModule(11).Colous(10) = New Color(114, 89, 73)
                DataBase.CB_StarModule(11).Dist = 30
                DataBase.CB_StarModule(11).parint = 10
                DataBase.CB_StarModule(11).Size = New Point(6, 6)
                DataBase.CB_StarModule(11).heit = 11000
                DataBase.CB_StarModule(11).atmosphere = True
                DataBase.CB_StarModule(11).hasocean = True
                DataBase.CB_StarModule(11).Gravity = 0.06
                DataBase.CB_StarModule(11).issatt = True
                ' Laythe's oceanH of 270 is far below the 600 to 630 used by most other ocean
                ' bodies here. heit is also lower, 11000.
                DataBase.CB_StarModule(11).oceanH = 270
                DataBase.CB_StarModule(11).landable = True
                DataBase.CB_StarModule(10).Sattelites(0) = DataBase.CB_StarModule(11)
                'VALL
                DataBase.CB_StarModule(12).hassatt = False
                DataBase.CB_StarModule(12).Name = "Vall"
                DataBase.CB_StarModule(12).manual = True
                DataBase.CB_StarModule(12).satts = 0
                DataBase.CB_StarModule(12).Colour = New Color(119, 181, 239)
                DataBase.CB_StarModule(12).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(12).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(12).Colous(2) = New Color(180, 215, 247)
                DataBase.CB_StarModule(12).Colous(3) = New Color(158, 188, 216)
                DataBase.CB_StarModule(12).Colous(4) = New Color(137, 164, 188)
                DataBase.CB_StarModule(12).Colous(5) = New Color(82, 125, 165)
                DataBase.CB_StarModule(12).Colous(6) = New Color(101, 155, 206)
                DataBase.CB_StarModule(12).Colous(7) = New Color(119, 181, 239)
                DataBase.CB_StarModule(12).Colous(8) = New Color(148, 210, 255)
                DataBase.CB_StarModule(12).Colous(9) = New Color(82, 125, 165)
                DataBase.CB_StarModule(12).Colous(10) = New Color(137, 164, 188)
                DataBase.CB_StarModule(12).Dist = 40
                DataBase.CB_StarModule(12).parint = 10
                DataBase.CB_StarModule(12).Size = New Point(6, 6)
                DataBase.CB_StarModule(12).heit = 9000
                DataBase.CB_StarModule(12).atmosphere = False
                DataBase.CB_StarModule(12).hasocean = False
                DataBase.CB_StarModule(12).Gravity = 0.059
                DataBase.CB_StarModule(12).issatt = True
                DataBase.CB_StarModule(12).landable = True
                DataBase.CB_StarModule(10).Sattelites(1) = DataBase.CB_StarModule(12)
                'TYLO
                DataBase.CB_StarModule(13).hassatt = False
                DataBase.CB_StarModule(13).Name = "Tylo"
                DataBase.CB_StarModule(13).manual = True
                DataBase.CB_StarModule(13).satts = 0
                DataBase.CB_StarModule(13).Colour = New Color(95, 88, 86)
                DataBase.CB_StarModule(13).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(13).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(13).Colous(2) = New Color(167, 162, 157)
                DataBase.CB_StarModule(13).Colous(3) = New Color(135, 125, 122)
                DataBase.CB_StarModule(13).Colous(4) = New Color(173, 161, 157)
                DataBase.CB_StarModule(13).Colous(5) = New Color(135, 125, 122)
                DataBase.CB_StarModule(13).Colous(6) = New Color(95, 88, 86)
                DataBase.CB_StarModule(13).Colous(7) = New Color(188, 183, 179)
                DataBase.CB_StarModule(13).Colous(8) = New Color(167, 162, 157)
                DataBase.CB_StarModule(13).Colous(9) = New Color(56, 52, 51)
                DataBase.CB_StarModule(13).Colous(10) = New Color(127, 124, 121)
                DataBase.CB_StarModule(13).Dist = 50
                DataBase.CB_StarModule(13).parint = 10
                DataBase.CB_StarModule(13).Size = New Point(6, 6)
                DataBase.CB_StarModule(13).heit = 10000
                DataBase.CB_StarModule(13).atmosphere = False
                DataBase.CB_StarModule(13).hasocean = False
                DataBase.CB_StarModule(13).Gravity = 0.056
                DataBase.CB_StarModule(13).issatt = True
                DataBase.CB_StarModule(13).landable = True
                DataBase.CB_StarModule(10).Sattelites(2) = DataBase.CB_StarModule(13)
                'POL
                DataBase.CB_StarModule(14).hassatt = False
                DataBase.CB_StarModule(14).Name = "Pol"
                DataBase.CB_StarModule(14).manual = True
                DataBase.CB_StarModule(14).satts = 0
                DataBase.CB_StarModule(14).Colour = New Color(0, 0, 0)
                DataBase.CB_StarModule(14).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(14).Colous(1) = New Color(103, 128, 142)
                DataBase.CB_StarModule(14).Colous(2) = New Color(191, 132, 93)
                DataBase.CB_StarModule(14).Colous(3) = New Color(212, 153, 114)
                DataBase.CB_StarModule(14).Colous(4) = New Color(234, 175, 136)
                DataBase.CB_StarModule(14).Colous(5) = New Color(234, 214, 131)
                DataBase.CB_StarModule(14).Colous(6) = New Color(234, 131, 131)
                ' The blue component passed here is 324.
                DataBase.CB_StarModule(14).Colous(7) = New Color(131, 146, 324)
                DataBase.CB_StarModule(14).Colous(8) = New Color(152, 255, 163)
                DataBase.CB_StarModule(14).Colous(9) = New Color(191, 132, 93)
                DataBase.CB_StarModule(14).Colous(10) = New Color(191, 89, 89)
                DataBase.CB_StarModule(14).Dist = 60
                DataBase.CB_StarModule(14).parint = 10
                DataBase.CB_StarModule(14).Size = New Point(3, 3)
                DataBase.CB_StarModule(14).heit = 3500
                DataBase.CB_StarModule(14).atmosphere = False
                DataBase.CB_StarModule(14).hasocean = False
                DataBase.CB_StarModule(14).Gravity = 0.03
                DataBase.CB_StarModule(14).issatt = True
                DataBase.CB_StarModule(14).landable = True
                DataBase.CB_StarModule(10).Sattelites(3) = DataBase.CB_StarModule(14)
                'BOP
                DataBase.CB_StarModule(15).hassatt = False
                DataBase.CB_StarModule(15).Name = "Bop"
                DataBase.CB_StarModule(15).manual = True
                DataBase.CB_StarModule(15).satts = 0
                DataBase.CB_StarModule(15).Dist = 70
                DataBase.CB_StarModule(15).parint = 10
                DataBase.CB_StarModule(15).Size = New Point(1, 2)
                DataBase.CB_StarModule(15).heit = 3100
                DataBase.CB_StarModule(15).atmosphere = False
                DataBase.CB_StarModule(15).hasocean = False
                DataBase.CB_StarModule(15).Gravity = 0.03
                DataBase.CB_StarModule(15).issatt = True
                DataBase.CB_StarModule(15).landable = True
                DataBase.CB_StarModule(10).Sattelites(4) = DataBase.CB_StarModule(15)
                'EELOO
                DataBase.CB_StarModule(16).hassatt = False
                DataBase.CB_StarModule(16).Name = "Eeloo"
                DataBase.CB_StarModule(16).manual = True
                DataBase.CB_StarModule(16).satts = 0
                DataBase.CB_StarModule(16).Colour = New Color(226, 226, 226)
                DataBase.CB_StarModule(16).Colous(0) = New Color(0, 0, 0)
                DataBase.CB_StarModule(16).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(16).Colous(2) = New Color(162, 133, 91)
                DataBase.CB_StarModule(16).Colous(3) = New Color(245, 245, 245)
                DataBase.CB_StarModule(16).Colous(4) = New Color(237, 237, 237)
                DataBase.CB_StarModule(16).Colous(5) = New Color(226, 226, 226)
                DataBase.CB_StarModule(16).Colous(6) = New Color(219, 219, 219)
                DataBase.CB_StarModule(16).Colous(7) = New Color(210, 210, 210)
                DataBase.CB_StarModule(16).Colous(8) = New Color(163, 130, 109)
                DataBase.CB_StarModule(16).Colous(9) = New Color(150, 125, 109)
                DataBase.CB_StarModule(16).Colous(10) = New Color(122, 102, 89)
                DataBase.CB_StarModule(16).Dist = 830
                DataBase.CB_StarModule(16).Size = New Point(5, 5)
                DataBase.CB_StarModule(16).showme = True
                DataBase.CB_StarModule(16).heit = 14000
                DataBase.CB_StarModule(16).atmosphere = False
                DataBase.CB_StarModule(16).hasocean = False
                DataBase.CB_StarModule(16).Gravity = 0.04
                DataBase.CB_StarModule(16).issatt = False
                DataBase.CB_StarModule(16).weather = 4
                DataBase.CB_StarModule(16).landable = True
                ' The final pass covers index 0 as well. Indices 0 to 16 get a new Speed; every
                ' later index, which is a leftover asteroid, gets a new Dist instead.
                For Themitha As Integer = 0 To DataBase.CB_StarModule.Length - 1
                    ' Single-line If with Else. For index 4, a draw of 50 gives Speed 1 / 10000 *
                    ' 50 = 0.005. For index 30, a draw of 300 moves that asteroid's Dist from its
                    ' earlier 230 to 300 band out to 300.
                    If Themitha <= 16 Then DataBase.CB_StarModule(Themitha).Speed = 1 / 10000 * Randomz.GetRandom(10, 100) Else DataBase.CB_StarModule(Themitha).Dist = Randomz.GetRandom(235, 320)
                Next
            ' Overrides only index 1. Before that, it makes sure entry 0's count covers index 1.
            Case "Autnagrag"
                ' The count is raised, and Photigropho regenerated, only when the count is below
                ' 1. With a count of 0, createplanet runs twice, for indices 0 and 1. With a count
                ' of 1 or more, nothing is regenerated.
                If DataBase.CB_StarModule(0).satts < 1 Then
                    DataBase.CB_StarModule(0).satts = 1
                    For satiawn = 0 To DataBase.CB_StarModule(0).satts
                        ' The same call form appears in every branch that regenerates. The first
                        ' argument is the loop index, and PCInfo.StarNo is read fresh on each
                        ' call.
                        DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)
                    Next
                End If
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Name = "Mann"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Colour = New Color(210, 216, 220)
                DataBase.CB_StarModule(1).Colous(0) = New Color(255, 255, 255)
                DataBase.CB_StarModule(1).Colous(1) = New Color(0, 0, 0)
                DataBase.CB_StarModule(1).Colous(2) = New Color(222, 228, 232)
                DataBase.CB_StarModule(1).Colous(3) = New Color(210, 216, 220)
                DataBase.CB_StarModule(1).Colous(4) = New Color(198, 203, 207)
                DataBase.CB_StarModule(1).Colous(5) = New Color(185, 191, 195)
                DataBase.CB_StarModule(1).Colous(6) = New Color(218, 224, 228)
                DataBase.CB_StarModule(1).Colous(7) = New Color(206, 212, 216)
                DataBase.CB_StarModule(1).Colous(8) = New Color(194, 199, 203)
                DataBase.CB_StarModule(1).Colous(9) = New Color(181, 187, 191)
                DataBase.CB_StarModule(1).Colous(10) = New Color(169, 175, 179)
                DataBase.CB_StarModule(1).Dist = 50
                DataBase.CB_StarModule(1).Size = New Point(10, 10)
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).atmosphere = True
                DataBase.CB_StarModule(1).hasocean = False
                DataBase.CB_StarModule(1).heit = 28000
                DataBase.CB_StarModule(1).Gravity = 0.081
                DataBase.CB_StarModule(1).landable = True
                ' Mann is the only body in this method that sets Plants. It is given nine '0'
                ' characters.
                DataBase.CB_StarModule(1).Plants = "000000000"
            ' Turns index 5 into Hel and moves the last 13 table entries into orbit around it.
            Case "Thanatos"
                ' Ensures the count covers index 9. A count of 4 becomes 9, and createplanet then
                ' runs ten times, for indices 0 through 9.
                If DataBase.CB_StarModule(0).satts < 9 Then
                    DataBase.CB_StarModule(0).satts = 9
                    For satiawn = 0 To DataBase.CB_StarModule(0).satts
                        DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)

                    Next
                End If
                ' Frees any body that already orbits index 5 before Hel takes that slot. Each such
                ' body gets parint 0, a generic name, and a Dist taken from entry 0's AirFriction.
                For ko = 0 To DataBase.CB_StarModule.Length - 1
                    If DataBase.CB_StarModule(ko).parint = 5 Then
                        DataBase.CB_StarModule(ko).parint = 0
                        DataBase.CB_StarModule(ko).Name = "Asteroid " & ko
                        ' CInt rounds half to even. An AirFriction of 2.5 gives Dist 2, 3.5 gives
                        ' 4, and 250.7 gives 251.
                        DataBase.CB_StarModule(ko).Dist = CInt(DataBase.CB_StarModule(0).AirFriction)
                    End If
                Next
                DataBase.CB_StarModule(5).hassatt = True
                DataBase.CB_StarModule(5).Type = 1
                DataBase.CB_StarModule(5).Name = "Hel"
                DataBase.CB_StarModule(5).manual = True
                ' satts 13 matches the 13 moons assigned in the loop below, i from 0 to 12.
                DataBase.CB_StarModule(5).satts = 13
                DataBase.CB_StarModule(5).Colour = New Color(218, 65, 12)
                DataBase.CB_StarModule(5).Colous(0) = New Color(255, 102, 49)
                DataBase.CB_StarModule(5).Colous(1) = New Color(218, 65, 12)
                DataBase.CB_StarModule(5).Colous(2) = New Color(128, 85, 85)
                DataBase.CB_StarModule(5).Colous(3) = New Color(128, 75, 75)
                DataBase.CB_StarModule(5).Colous(4) = New Color(128, 65, 65)
                DataBase.CB_StarModule(5).Colous(5) = New Color(128, 55, 55)
                DataBase.CB_StarModule(5).Colous(6) = New Color(92, 45, 45)
                DataBase.CB_StarModule(5).Colous(7) = New Color(80, 35, 35)
                DataBase.CB_StarModule(5).Colous(8) = New Color(70, 25, 25)
                DataBase.CB_StarModule(5).Colous(9) = New Color(206, 53, 0)
                DataBase.CB_StarModule(5).Colous(10) = New Color(193, 48, 0)
                DataBase.CB_StarModule(5).Size = New Point(10, 10)
                DataBase.CB_StarModule(5).showme = True
                DataBase.CB_StarModule(5).atmosphere = True
                DataBase.CB_StarModule(5).hasocean = True
                DataBase.CB_StarModule(5).oceanH = 666
                DataBase.CB_StarModule(5).heit = 40000
                DataBase.CB_StarModule(5).Gravity = 0.16
                DataBase.CB_StarModule(5).landable = True
                DataBase.CB_StarModule(5).Life = 11
                DataBase.CB_StarModule(5).Aminaltypes = "1000000"
                DataBase.CB_StarModule(5).AminCD = 5
                DataBase.CB_StarModule(5).Amincommon = 50
                ' Counts back from the end of the table. With 120 entries, i = 0 picks index 119
                ' and i = 12 picks index 107. The table needs more than 18 entries so that index 5
                ' is never one of the picks.
                For i = 0 To 12
                    DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i).parint = 5
                    ' A draw of 3 gives Speed 0.3. These moons move much faster than the generic
                    ' asteroid speeds, which reach about 0.01.
                    DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i).Speed = Randomz.GetRandom(1, 8) / 10
                    ' A separate Dist draw between 15 and 23 for each moon, overriding whatever
                    ' Dist the entry had.
                    DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i).Dist = Randomz.GetRandom(15, 23)
                    ' Moon slot i of Hel receives the entry just given parint 5, so the slot order
                    ' runs from the table's last entry down.
                    DataBase.CB_StarModule(5).Sattelites(i) = DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i)
                    ' Only the red channel is forced to 255. Green and blue keep their old values,
                    ' so a body with Colour 100, 90, 80 becomes 255, 90, 80. All eleven Colous
                    ' entries are tinted the same way.
                    DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i).Colour.R = 255
                    For a = 0 To 10
                        DataBase.CB_StarModule(DataBase.CB_StarModule.Length - 1 - i).Colous(a).R = 255
                    Next
                Next
            ' Reuses index 4 for Octopopoulos. It first ensures the count reaches 7, which means
            ' eight createplanet calls for indices 0 to 7 when it is raised.
            Case "Kalamari"
                If DataBase.CB_StarModule(0).satts < 7 Then
                    DataBase.CB_StarModule(0).satts = 7
                    For satiawn = 0 To DataBase.CB_StarModule(0).satts
                        DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)
                    Next
                End If
                ' Any body whose parint is 4 is freed before index 4 is redefined. Octopopoulos
                ' gets hassatt False and satts 0, so no moons remain attached to it.
                For ko = 0 To DataBase.CB_StarModule.Length - 1
                    If DataBase.CB_StarModule(ko).parint = 4 Then
                        DataBase.CB_StarModule(ko).parint = 0
                        DataBase.CB_StarModule(ko).Name = "Asteroid " & ko
                        DataBase.CB_StarModule(ko).Dist = CInt(DataBase.CB_StarModule(0).AirFriction)
                    End If
                Next
                DataBase.CB_StarModule(4).hassatt = False
                DataBase.CB_StarModule(4).Name = "Octopopoulos"
                DataBase.CB_StarModule(4).manual = True
                DataBase.CB_StarModule(4).satts = 0
                DataBase.CB_StarModule(4).Colour = New Color(64, 145, 182)
                DataBase.CB_StarModule(4).Colous(0) = New Color(143, 205, 247)
                DataBase.CB_StarModule(4).Colous(1) = New Color(94, 145, 182)
                DataBase.CB_StarModule(4).Colous(2) = New Color(48, 104, 53)
                DataBase.CB_StarModule(4).Colous(3) = New Color(48, 104, 53)
                DataBase.CB_StarModule(4).Colous(4) = New Color(35, 92, 41)
                DataBase.CB_StarModule(4).Colous(5) = New Color(35, 92, 41)
                DataBase.CB_StarModule(4).Colous(6) = New Color(23, 80, 29)
                DataBase.CB_StarModule(4).Colous(7) = New Color(23, 80, 29)
                DataBase.CB_StarModule(4).Colous(8) = New Color(11, 67, 16)
                DataBase.CB_StarModule(4).Colous(9) = New Color(11, 67, 16)
                DataBase.CB_StarModule(4).Colous(10) = New Color(10, 66, 15)
                DataBase.CB_StarModule(4).Size = New Point(8, 8)
                DataBase.CB_StarModule(4).showme = True
                DataBase.CB_StarModule(4).atmosphere = True
                DataBase.CB_StarModule(4).hasocean = True
                ' oceanH 54 is the lowest ocean height in the method.
                DataBase.CB_StarModule(4).oceanH = 54
                DataBase.CB_StarModule(4).heit = 24000
                DataBase.CB_StarModule(4).Gravity = 0.07
                DataBase.CB_StarModule(4).landable = True
                DataBase.CB_StarModule(4).Life = 11
                DataBase.CB_StarModule(4).Aminaltypes = "0100100"
                DataBase.CB_StarModule(4).AminCD = 5
                DataBase.CB_StarModule(4).Amincommon = 20
            ' Reuses index 2. If the count is below 3, it becomes 3, and Photigropho is
            ' regenerated for indices 0 to 3, four calls.
            Case "Proletaria"
                If DataBase.CB_StarModule(0).satts < 3 Then
                    DataBase.CB_StarModule(0).satts = 3
                    For satiawn = 0 To DataBase.CB_StarModule(0).satts
                        DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)
                    Next
                End If
                ' Same detach step as the other reuse branches, keyed on parint 2 this time.
                ' Bodies that orbited the old index 2 end up at the Dist taken from entry 0's
                ' AirFriction.
                For ko = 0 To DataBase.CB_StarModule.Length - 1
                    If DataBase.CB_StarModule(ko).parint = 2 Then
                        DataBase.CB_StarModule(ko).parint = 0
                        DataBase.CB_StarModule(ko).Name = "Asteroid " & ko
                        DataBase.CB_StarModule(ko).Dist = CInt(DataBase.CB_StarModule(0).AirFriction)
                    End If
                Next
                DataBase.CB_StarModule(2).hassatt = False
                DataBase.CB_StarModule(2).Name = "Sovyett"
                DataBase.CB_StarModule(2).manual = True
                DataBase.CB_StarModule(2).satts = 0
                DataBase.CB_StarModule(2).hassatt = False
                DataBase.CB_StarModule(2).Colour = New Color(159, 120, 120)
                DataBase.CB_StarModule(2).Colous(0) = New Color(80, 80, 80)
                DataBase.CB_StarModule(2).Colous(1) = New Color(204, 190, 117)
                DataBase.CB_StarModule(2).Colous(2) = New Color(159, 120, 120)
                DataBase.CB_StarModule(2).Colous(3) = New Color(147, 107, 107)
                DataBase.CB_StarModule(2).Colous(4) = New Color(135, 95, 95)
                DataBase.CB_StarModule(2).Colous(5) = New Color(122, 83, 83)
                DataBase.CB_StarModule(2).Colous(6) = New Color(110, 71, 71)
                DataBase.CB_StarModule(2).Colous(7) = New Color(140, 140, 140)
                DataBase.CB_StarModule(2).Colous(8) = New Color(128, 128, 128)
                DataBase.CB_StarModule(2).Colous(9) = New Color(115, 155, 155)
                DataBase.CB_StarModule(2).Colous(10) = New Color(103, 103, 103)
                DataBase.CB_StarModule(2).Size = New Point(9, 9)
                DataBase.CB_StarModule(2).showme = True
                DataBase.CB_StarModule(2).atmosphere = True
                DataBase.CB_StarModule(2).hasocean = True
                DataBase.CB_StarModule(2).oceanH = 610
                DataBase.CB_StarModule(2).Dist = 40
                DataBase.CB_StarModule(2).heit = 30000
                DataBase.CB_StarModule(2).Gravity = 0.11
                DataBase.CB_StarModule(2).landable = True
                DataBase.CB_StarModule(2).Life = 11
                DataBase.CB_StarModule(2).Amincommon = 10
                ' This Aminaltypes string has six characters, where most branches use seven.
                DataBase.CB_StarModule(2).Aminaltypes = "000000"
                ' Sets the first three ore slots to 1 and all the rest to 0, whatever the array
                ' length. With eight slots the result is 1, 1, 1, 0, 0, 0, 0, 0. With fewer than
                ' three slots, every slot is 1.
                For i = 0 To DataBase.CB_StarModule(2).Ores.Length - 1
                    If i < 3 Then
                        DataBase.CB_StarModule(2).Ores(i) = 1
                    Else
                        DataBase.CB_StarModule(2).Ores(i) = 0
                    End If
                Next
            ' Reuses index 8 and names it "Blob", the same text as the star name. It ensures a
            ' count of 12, which means thirteen createplanet calls, for indices 0 to 12, when it
            ' is raised.
            Case "Blob"
                If DataBase.CB_StarModule(0).satts < 12 Then
                    DataBase.CB_StarModule(0).satts = 12
                    For satiawn = 0 To DataBase.CB_StarModule(0).satts
                        DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)

                    Next
                End If
                ' Frees bodies whose parint is 8 before index 8 is redefined without moons.
                For ko = 0 To DataBase.CB_StarModule.Length - 1
                    If DataBase.CB_StarModule(ko).parint = 8 Then
                        DataBase.CB_StarModule(ko).parint = 0
                        DataBase.CB_StarModule(ko).Name = "Asteroid " & ko
                        DataBase.CB_StarModule(ko).Dist = CInt(DataBase.CB_StarModule(0).AirFriction)
                    End If
                Next
                DataBase.CB_StarModule(8).hassatt = False
                DataBase.CB_StarModule(8).Name = "Blob"
                DataBase.CB_StarModule(8).manual = True
                DataBase.CB_StarModule(8).satts = 0
                DataBase.CB_StarModule(8).hassatt = False
                DataBase.CB_StarModule(8).Colour = New Color(192, 49, 255)
                DataBase.CB_StarModule(8).Colous(0) = New Color(181, 125, 206)
                DataBase.CB_StarModule(8).Colous(1) = New Color(24, 160, 37)
                DataBase.CB_StarModule(8).Colous(2) = New Color(180, 36, 242)
                DataBase.CB_StarModule(8).Colous(3) = New Color(180, 36, 242)
                DataBase.CB_StarModule(8).Colous(4) = New Color(168, 24, 230)
                DataBase.CB_StarModule(8).Colous(5) = New Color(168, 24, 230)
                DataBase.CB_StarModule(8).Colous(6) = New Color(156, 12, 218)
                DataBase.CB_StarModule(8).Colous(7) = New Color(156, 12, 218)
                DataBase.CB_StarModule(8).Colous(8) = New Color(143, 0, 206)
                DataBase.CB_StarModule(8).Colous(9) = New Color(97, 0, 206)
                DataBase.CB_StarModule(8).Colous(10) = New Color(59, 0, 127)
                DataBase.CB_StarModule(8).Size = New Point(6, 6)
                DataBase.CB_StarModule(8).showme = True
                DataBase.CB_StarModule(8).atmosphere = True
                DataBase.CB_StarModule(8).hasocean = True
                DataBase.CB_StarModule(8).oceanH = 500
                DataBase.CB_StarModule(8).heit = 20000
                DataBase.CB_StarModule(8).Gravity = 0.065
                DataBase.CB_StarModule(8).landable = True
                DataBase.CB_StarModule(8).Life = 12
                DataBase.CB_StarModule(8).Aminaltypes = "0000000"
                DataBase.CB_StarModule(8).AminCD = 5
                DataBase.CB_StarModule(8).Amincommon = 50
            ' Unlike the reuse branches, this one sets the count to exactly 2, which can lower it.
            ' It then always regenerates Photigropho for indices 0, 1 and 2, three calls.
            Case "Eimaj"
                DataBase.CB_StarModule(0).satts = 2
                For satiawn = 0 To DataBase.CB_StarModule(0).satts
                    DataBase.Photigropho(satiawn) = PlanetMaker.createplanet(satiawn, PCInfo.StarNo, 10)

                Next
                ' Rewrites every entry from index 1 on in place, with no New SolarBody. Fields
                ' this loop does not touch, such as Speed, Size and any Sattelites, keep their
                ' earlier values. Indices 1 and 2 are then redefined below.
                For ko1 = 1 To DataBase.CB_StarModule.Length - 1
                    DataBase.CB_StarModule(ko1).parint = 0
                    DataBase.CB_StarModule(ko1).Name = "Dead Asteroid " & ko1
                    ' Dist is drawn between 270 and 1500, a much wider band than the 230 to 300
                    ' used in the asteroid rebuild loops.
                    DataBase.CB_StarModule(ko1).Dist = Randomz.GetRandom(270, 1500)
                    ' One shade value is shared by all three channels of the body, so every entry
                    ' here is grey. A colo of 30 gives Colour 30, 30, 30.
                    Dim colo As Integer = RNG.Free(20, 45)
                    DataBase.CB_StarModule(ko1).Colour = New Color(colo, colo, colo)
                    DataBase.CB_StarModule(ko1).Colous(0) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(ko1).Colous(1) = New Color(0, 0, 0)
                    ' Slots 0 and 1 stay black. Slots 2 to 10 get colo plus the slot number, so
                    ' with colo 30 they run from 32, 32, 32 up to 40, 40, 40.
                    For i = 2 To 10
                        DataBase.CB_StarModule(ko1).Colous(i) = New Color(colo + i, colo + i, colo + i)
                    Next
                    ' LandValue 0 for every entry, including indices 1 and 2, which the lines
                    ' below do not reset.
                    DataBase.CB_StarModule(ko1).LandValue = 0
                Next
                DataBase.CB_StarModule(1).hassatt = True
                DataBase.CB_StarModule(1).Name = "Home"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 1
                DataBase.CB_StarModule(1).Colour = New Color(130, 120, 95)
                DataBase.CB_StarModule(1).Colous(0) = New Color(150, 143, 126)
                DataBase.CB_StarModule(1).Colous(1) = New Color(93, 84, 59)
                DataBase.CB_StarModule(1).Colous(2) = New Color(180, 184, 61)
                DataBase.CB_StarModule(1).Colous(3) = New Color(168, 172, 49)
                DataBase.CB_StarModule(1).Colous(4) = New Color(156, 160, 37)
                DataBase.CB_StarModule(1).Colous(5) = New Color(143, 148, 25)
                DataBase.CB_StarModule(1).Colous(6) = New Color(131, 135, 12)
                DataBase.CB_StarModule(1).Colous(7) = New Color(114, 116, 112)
                DataBase.CB_StarModule(1).Colous(8) = New Color(139, 87, 87)
                DataBase.CB_StarModule(1).Colous(9) = New Color(77, 79, 75)
                DataBase.CB_StarModule(1).Colous(10) = New Color(89, 92, 88)
                DataBase.CB_StarModule(1).Size = New Point(11, 11)
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).atmosphere = True
                DataBase.CB_StarModule(1).hasocean = True
                DataBase.CB_StarModule(1).oceanH = 595
                DataBase.CB_StarModule(1).heit = 31000
                DataBase.CB_StarModule(1).Gravity = 0.099
                DataBase.CB_StarModule(1).landable = True
                DataBase.CB_StarModule(1).Dist = 130
                DataBase.CB_StarModule(1).Type = 1
                DataBase.CB_StarModule(1).Life = 13
                DataBase.CB_StarModule(1).Aminaltypes = "0000000"
                DataBase.CB_StarModule(1).AminCD = 5
                DataBase.CB_StarModule(1).Amincommon = 50

                ' Rock overrides the dead-asteroid values for index 2: Dist 20, parint 1 and a
                ' fixed Speed of 0.1.
                DataBase.CB_StarModule(2).Dist = 20
                DataBase.CB_StarModule(2).Name = "Rock"
                DataBase.CB_StarModule(2).Size = New Point(3, 3)
                DataBase.CB_StarModule(2).Colour = New Color(40, 40, 40)
                DataBase.CB_StarModule(2).showme = True
                For i = 0 To 10
                    ' A lighter grey ramp than the dead asteroids. Slot 0 is 40, 40, 40 and slot
                    ' 10 is 60, 60, 60, rising by 2 per slot.
                    DataBase.CB_StarModule(2).Colous(i) = New Color(40 + 2 * i, 40 + 2 * i, 40 + 2 * i)
                Next
                DataBase.CB_StarModule(2).parint = 1
                DataBase.CB_StarModule(2).manual = True
                DataBase.CB_StarModule(2).hassatt = False
                DataBase.CB_StarModule(2).satts = 0
                DataBase.CB_StarModule(2).Gravity = 0.038
                DataBase.CB_StarModule(2).Speed = 0.1

                DataBase.CB_StarModule(2).landable = True
                DataBase.CB_StarModule(1).Sattelites(0) = New SolarBody
                DataBase.CB_StarModule(1).Sattelites(0) = DataBase.CB_StarModule(2)
            ' Keeps the existing entry 1 object and rebuilds everything from index 2 on. Fields of
            ' index 1 that are not listed below, such as Life or Aminaltypes, keep their previous
            ' values.
            Case "Proxima Centauri"
                ' The count is set to exactly 1, with no Photigropho regeneration in this branch.
                DataBase.CB_StarModule(0).satts = 1
                For Moddd = 2 To DataBase.CB_StarModule.Length - 1
                    DataBase.CB_StarModule(Moddd) = New SolarBody()
                    DataBase.CB_StarModule(Moddd).Parent = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Speed = Randomz.GetRandom(1, 1000) / 100000
                    DataBase.CB_StarModule(Moddd).StartPOS = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Colour = New Color(107, 93, 84)
                    DataBase.CB_StarModule(Moddd).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
                    DataBase.CB_StarModule(Moddd).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    DataBase.CB_StarModule(Moddd).orbit = Randomz.GetRandom(0, 1000)
                    DataBase.CB_StarModule(Moddd).Dist = Randomz.GetRandom(230, 300)
                    DataBase.CB_StarModule(Moddd).LandValue = Randomz.GetRandom(10, 10000) / 1000
                    If Randomz.GetRandom(0, 100) > 45 And Moddd > 10 Then DataBase.CB_StarModule(Moddd).RotationSpeed *= -1
                    DataBase.CB_StarModule(Moddd).Name = "Asteroid " & Moddd
                    For iia = 0 To 10 : DataBase.CB_StarModule(Moddd).Colous(iia) = New Color(0, 0, 0) : Next
                    DataBase.CB_StarModule(Moddd).landable = True
                    DataBase.CB_StarModule(Moddd).Type = 1
                    DataBase.CB_StarModule(Moddd).Colous(0) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(1) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(2) = New Color(151, 135, 125)
                    DataBase.CB_StarModule(Moddd).Colous(3) = New Color(147, 133, 121)
                    DataBase.CB_StarModule(Moddd).Colous(4) = New Color(144, 127, 116)
                    DataBase.CB_StarModule(Moddd).Colous(5) = New Color(140, 124, 114)
                    DataBase.CB_StarModule(Moddd).Colous(6) = New Color(136, 120, 110)
                    DataBase.CB_StarModule(Moddd).Colous(7) = New Color(132, 118, 106)
                    DataBase.CB_StarModule(Moddd).Colous(8) = New Color(129, 112, 101)
                    DataBase.CB_StarModule(Moddd).Colous(9) = New Color(123, 105, 93)
                    DataBase.CB_StarModule(Moddd).Colous(10) = New Color(120, 102, 90)
                    If Moddd < 10 Then DataBase.CB_StarModule(Moddd).hassatt = True
                    If DataBase.CB_StarModule(Moddd).hassatt = True Then
                        For iii = 0 To 99
                            DataBase.CB_StarModule(Moddd).Sattelites(iii) = New SolarBody
                            DataBase.CB_StarModule(Moddd).Sattelites(iii).Name = "NAN"
                        Next
                    End If
                    DataBase.CB_StarModule(Moddd).Gravity = 0.007
                    DataBase.CB_StarModule(Moddd).AirFriction = 0
                    DataBase.CB_StarModule(Moddd).timescale = 0.001
                    DataBase.CB_StarModule(Moddd).heit = 3000
                    DataBase.CB_StarModule(Moddd).atmosphere = False
                Next
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Name = "Proxima Centauri b"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).Colour = New Color(153, 121, 99)
                DataBase.CB_StarModule(1).Colous(0) = New Color(114, 216, 216)
                DataBase.CB_StarModule(1).Colous(1) = New Color(184, 218, 218)
                DataBase.CB_StarModule(1).Colous(2) = New Color(153, 121, 99)
                DataBase.CB_StarModule(1).Colous(3) = New Color(141, 109, 87)
                DataBase.CB_StarModule(1).Colous(4) = New Color(129, 96, 75)
                DataBase.CB_StarModule(1).Colous(5) = New Color(110, 85, 67)
                DataBase.CB_StarModule(1).Colous(6) = New Color(206, 206, 206)
                DataBase.CB_StarModule(1).Colous(7) = New Color(218, 218, 218)
                DataBase.CB_StarModule(1).Colous(8) = New Color(255, 255, 255)
                DataBase.CB_StarModule(1).Colous(9) = New Color(86, 66, 52)
                DataBase.CB_StarModule(1).Colous(10) = New Color(68, 53, 41)
                DataBase.CB_StarModule(1).Size = New Point(10, 10)
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).atmosphere = True
                DataBase.CB_StarModule(1).hasocean = True
                DataBase.CB_StarModule(1).oceanH = 620
                DataBase.CB_StarModule(1).heit = 30700
                DataBase.CB_StarModule(1).Gravity = 0.099
                DataBase.CB_StarModule(1).landable = True
                DataBase.CB_StarModule(1).Dist = 130
                ' Type 1 is also given to every generic asteroid. Here it marks index 1 the same
                ' way.
                DataBase.CB_StarModule(1).Type = 1
            ' Same layout as "Proxima Centauri": index 1 is redefined in place and indices 2
            ' onward are rebuilt.
            Case "Kasterborous"
                DataBase.CB_StarModule(0).satts = 1
                For Moddd = 2 To DataBase.CB_StarModule.Length - 1
                    DataBase.CB_StarModule(Moddd) = New SolarBody()
                    DataBase.CB_StarModule(Moddd).Parent = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Speed = Randomz.GetRandom(1, 1000) / 100000
                    DataBase.CB_StarModule(Moddd).StartPOS = New Point(640, 360)
                    DataBase.CB_StarModule(Moddd).Colour = New Color(107, 93, 84)
                    DataBase.CB_StarModule(Moddd).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
                    DataBase.CB_StarModule(Moddd).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    DataBase.CB_StarModule(Moddd).orbit = Randomz.GetRandom(0, 1000)
                    ' Every asteroid gets the same fixed Dist of 5000000 instead of a random draw.
                    ' They are all placed at one distance far beyond any other Dist set in this
                    ' method.
                    DataBase.CB_StarModule(Moddd).Dist = 5000000
                    DataBase.CB_StarModule(Moddd).LandValue = Randomz.GetRandom(10, 10000) / 1000
                    If Randomz.GetRandom(0, 100) > 45 And Moddd > 10 Then DataBase.CB_StarModule(Moddd).RotationSpeed *= -1
                    DataBase.CB_StarModule(Moddd).Name = "Asteroid " & Moddd
                    For iia = 0 To 10 : DataBase.CB_StarModule(Moddd).Colous(iia) = New Color(0, 0, 0) : Next
                    DataBase.CB_StarModule(Moddd).landable = True
                    DataBase.CB_StarModule(Moddd).Type = 1
                    DataBase.CB_StarModule(Moddd).Colous(0) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(1) = New Color(0, 0, 0)
                    DataBase.CB_StarModule(Moddd).Colous(2) = New Color(151, 135, 125)
                    DataBase.CB_StarModule(Moddd).Colous(3) = New Color(147, 133, 121)
                    DataBase.CB_StarModule(Moddd).Colous(4) = New Color(144, 127, 116)
                    DataBase.CB_StarModule(Moddd).Colous(5) = New Color(140, 124, 114)
                    DataBase.CB_StarModule(Moddd).Colous(6) = New Color(136, 120, 110)
                    DataBase.CB_StarModule(Moddd).Colous(7) = New Color(132, 118, 106)
                    DataBase.CB_StarModule(Moddd).Colous(8) = New Color(129, 112, 101)
                    DataBase.CB_StarModule(Moddd).Colous(9) = New Color(123, 105, 93)
                    DataBase.CB_StarModule(Moddd).Colous(10) = New Color(120, 102, 90)
                    If Moddd < 10 Then DataBase.CB_StarModule(Moddd).hassatt = True
                    If DataBase.CB_StarModule(Moddd).hassatt = True Then
                        For iii = 0 To 99
                            DataBase.CB_StarModule(Moddd).Sattelites(iii) = New SolarBody
                            DataBase.CB_StarModule(Moddd).Sattelites(iii).Name = "NAN"
                        Next
                    End If
                    DataBase.CB_StarModule(Moddd).Gravity = 0.007
                    DataBase.CB_StarModule(Moddd).AirFriction = 0
                    DataBase.CB_StarModule(Moddd).timescale = 0.001
                    DataBase.CB_StarModule(Moddd).heit = 3000
                    DataBase.CB_StarModule(Moddd).atmosphere = False
                Next
                DataBase.CB_StarModule(1).hassatt = False
                DataBase.CB_StarModule(1).Name = "Gallifrey"
                DataBase.CB_StarModule(1).manual = True
                DataBase.CB_StarModule(1).satts = 0
                DataBase.CB_StarModule(1).Colour = New Color(215, 85, 45)
                DataBase.CB_StarModule(1).Colous(0) = New Color(234, 82, 0)
                DataBase.CB_StarModule(1).Colous(1) = New Color(214, 140, 117)
                DataBase.CB_StarModule(1).Colous(2) = New Color(170, 109, 69)
                DataBase.CB_StarModule(1).Colous(3) = New Color(157, 97, 56)
                DataBase.CB_StarModule(1).Colous(4) = New Color(133, 72, 32)
                DataBase.CB_StarModule(1).Colous(5) = New Color(121, 60, 20)
                DataBase.CB_StarModule(1).Colous(6) = New Color(203, 73, 33)
                DataBase.CB_StarModule(1).Colous(7) = New Color(190, 60, 21)
                DataBase.CB_StarModule(1).Colous(8) = New Color(174, 55, 20)
                DataBase.CB_StarModule(1).Colous(9) = New Color(102, 51, 16)
                DataBase.CB_StarModule(1).Colous(10) = New Color(86, 43, 13)
                DataBase.CB_StarModule(1).Size = New Point(10, 10)
                DataBase.CB_StarModule(1).showme = True
                DataBase.CB_StarModule(1).atmosphere = True
                DataBase.CB_StarModule(1).hasocean = True
                DataBase.CB_StarModule(1).oceanH = 610
                DataBase.CB_StarModule(1).heit = 30700
                DataBase.CB_StarModule(1).Gravity = 0.1
                DataBase.CB_StarModule(1).landable = True
                DataBase.CB_StarModule(1).Dist = 180
                DataBase.CB_StarModule(1).Type = 1
                ' Qst is set only in this branch. No other body here writes it, so elsewhere it
                ' keeps whatever value it had.
                DataBase.CB_StarModule(1).Qst = True
                DataBase.CB_StarModule(1).Life = 13
                DataBase.CB_StarModule(1).Aminaltypes = "0000000"
                DataBase.CB_StarModule(1).AminCD = 5
                DataBase.CB_StarModule(1).Amincommon = 50
        End Select
    End Sub
    ''' <summary>
    ''' Has no As clause, so the result is returned as Object. Callers get the String boxed and must
    ''' convert it themselves if they need String.
    ''' </summary>
    Public Shared Function CityNames(ByVal soc As String)
        ' Every Case, including Case Else, assigns para. The empty starting value is never the
        ' result.
        Dim para As String = ""
        Select Case soc
            ' Returns "Las Vegas" only when RNG.Fixed(0, 10, 0, False) returns exactly 4. Any
            ' other result keeps "Miami", so the same society can yield different names from call
            ' to call.
            Case "Human" : para = "Miami" : If RNG.Fixed(0, 10, 0, False) = 4 Then para = "Las Vegas"
            Case "Skia" : para = "City"
            Case "Djelv" : para = "Samara"
            Case "Ourti" : para = "Lithogra"
            Case "Blob" : para = "Blob City"
            ' The society name "???" is matched as a literal string and returns "??".
            Case "???" : para = "??"
            Case "Time Lord" : para = "Gallifrey"
            Case "Vilak" : para = "Vilakios"
            Case "Daalv" : para = "Daalv City"
            Case "Dllv" : para = "Dllv City"
            Case "Ryz" : para = "Hendo"
            Case "Kerbal" : para = "KSC"
            Case "Ealamiun" : para = "Empire"
            Case "Smokg" : para = "Smokg Shop"
            Case "Alaberek" : para = "Math City"
            Case "Metaxani" : para = "Local Bar"
            ' Any value not listed, including an empty string, falls through to NameP.Create with
            ' PCInfo.Body and 1. The result then depends on that shared state, not on soc.
            Case Else : para = NameP.Create(PCInfo.Body, 1)
        End Select
        Return para
    End Function
End Class
End Namespace

' Replaces procedurally generated star systems with hand-built layouts for a fixed set of star
' names, and supplies the names and city labels that go with them. LoadPlanets edits the
' CB_StarModule array in place, one Select Case branch per star. Some branches first raise the
' star's satts and call PlanetMaker.createplanet for each index, storing each result in
' Photigropho. Qgrab turns three integers into the planet names that LoadPlanets assigns.
' CityNames turns a society name into a city label and falls back to NameP.Create for any society
' it does not list.
Imports Microsoft.Xna.Framework
Imports Stellaxy2.DataBase

Namespace Stellaxy2
''' <summary>
''' Holds only Shared members, so callers use it without an instance. LoadPlanets has no return
''' value and acts only on CB_StarModule and Photigropho.
''' </summary>
Public Class EasterEggs
    ''' <summary>
    ''' Public lists of city names, one per society. Human holds ten entries and Ourti, Djelv and
    ''' Ryz hold six each. CityNames below returns fixed strings and does not index into these
    ''' arrays.
    ''' </summary>
    Public Shared Human() As String = {"New York", "Los Angeles", "Miami", "Las Vegas", "Moscow", "Thessaloniki", "Bejing", "London", "Paris", "Berlin"}
    Public Shared Ourti() As String = {"Lithogra", "Teuthida", "Cephalos", "Coleodea", "Myopsina", "Oegopsina"}
    Public Shared Djelv() As String = {"Novosibirsk", "Nizhny", "Novgorod", "Rostov", "Samara", "Krasnoyarsk"}
    Public Shared Ryz() As String = {"Hendo", "Doje", "Toiote", "Oudi", "Nazta", "Nizam"}
    ''' <summary>
    ''' Applies the hand-made layout for the star named starname to CB_StarModule. Index 0 is the
    ''' star and the higher indices are its bodies. A star name with no Case here leaves the array
    ''' untouched. The array must already hold a body at every index a case writes: up to 16 for
    ''' Kerbol and up to 15 for Thanatos, each with at least 11 Colous entries. Some cases rebuild
    ''' bodies with New SolarBody. The rest only overwrite a few fields, so whatever they leave
    ''' unset keeps the value from earlier generation.
    ''' </summary>
    Public Shared Sub LoadPlanets(starname As String)

        ' Exactly one branch runs per call. Each branch is independent, so adding a star means
        ' adding a Case here and, if its names must be looked up, matching entries in Qgrab.
        Select Case starname
            Case "Rootbeer"
                ' Repaints every body from index 1 to the end before planet 1 is customised. Each
                ' body gets a white Colour, a Dist drawn from RNG.Free(300, 900) and a grey
                ' palette. Index 0, the star, is left alone.
                For i = 1 To CB_StarModule.Length - 1
                    CB_StarModule(i).Colour = New Color(255, 255, 255)
                    CB_StarModule(i).Dist = RNG.Free(300, 900)
                    ' Palette slots 0 and 1 are black for every body. Slots 2 to 10 step down by
                    ' 10 per slot, from (255,255,255) at slot 2 to (175,175,175) at slot 10.
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    CB_StarModule(i).Colous(2) = New Color(255, 255, 255)
                    CB_StarModule(i).Colous(3) = New Color(245, 245, 245)
                    CB_StarModule(i).Colous(4) = New Color(235, 235, 235)
                    CB_StarModule(i).Colous(5) = New Color(225, 225, 225)
                    CB_StarModule(i).Colous(6) = New Color(215, 215, 215)
                    CB_StarModule(i).Colous(7) = New Color(205, 205, 205)
                    CB_StarModule(i).Colous(8) = New Color(195, 195, 195)
                    CB_StarModule(i).Colous(9) = New Color(185, 185, 185)
                    CB_StarModule(i).Colous(10) = New Color(175, 175, 175)


                Next


                ' If the star records no bodies, satts becomes 1 so that index 1, edited below,
                ' falls within the star's count. A star that already counts more bodies keeps its
                ' larger count.
                If CB_StarModule(0).satts < 1 Then CB_StarModule(0).satts = 1
                'Planet 1
                CB_StarModule(1).hassatt = False

                ' Only index 1 becomes a named planet. The other indices keep the white look from
                ' the loop above and their generated names.
                CB_StarModule(1).Name = "Ale"

                ' Replaces the random 300 to 900 distance the loop just gave index 1 with a fixed
                ' 100. The other bodies keep their random distances.
                CB_StarModule(1).Dist = 100

                ' Each body that this method sets up by hand, in every branch, gets manual = True
                ' alongside its custom fields.
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                ' oceanH is set together with hasocean = True further down. The branches that give
                ' a body an ocean all set both fields.
                CB_StarModule(1).oceanH = 600
                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).Colour = New Color(11, 171, 30)

                CB_StarModule(1).Colous(0) = New Color(213, 171, 30)
                CB_StarModule(1).Colous(1) = New Color(174, 171, 30)
                CB_StarModule(1).Colous(2) = New Color(11, 171, 30)
                CB_StarModule(1).Colous(3) = New Color(24, 183, 42)
                CB_StarModule(1).Colous(4) = New Color(0, 198, 23)
                CB_StarModule(1).Colous(5) = New Color(49, 208, 67)
                CB_StarModule(1).Colous(6) = New Color(217, 217, 217)
                CB_StarModule(1).Colous(7) = New Color(230, 230, 230)
                CB_StarModule(1).Colous(8) = New Color(255, 255, 255)
                CB_StarModule(1).Colous(9) = New Color(24, 147, 36)
                CB_StarModule(1).Colous(10) = New Color(11, 134, 23)
                CB_StarModule(1).landable = True
                CB_StarModule(1).Life = 6
                CB_StarModule(1).hasocean = True
                ' Aminaltypes is written as a string of 0 and 1 characters. Most branches use
                ' seven characters; Proletaria uses six.
                CB_StarModule(1).Aminaltypes = "1111000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50
                CB_StarModule(1).Species = 24

            ' Same pattern as Rootbeer's planet 1 but without the repaint loop, Dist, Size or
            ' Species. Those fields, and every other body in the system, keep their earlier
            ' generated values.
            Case "Bellatrix"

                If CB_StarModule(0).satts < 1 Then CB_StarModule(0).satts = 1
                'Planet 1
                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Name = "Ekzerra"

                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).oceanH = 600
                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).Colour = New Color(81, 125, 153)

                CB_StarModule(1).Colous(0) = New Color(30, 106, 153)
                CB_StarModule(1).Colous(1) = New Color(103, 128, 142)
                CB_StarModule(1).Colous(2) = New Color(162, 133, 91)
                CB_StarModule(1).Colous(3) = New Color(97, 109, 86)
                CB_StarModule(1).Colous(4) = New Color(97, 109, 86)
                CB_StarModule(1).Colous(5) = New Color(93, 104, 83)
                CB_StarModule(1).Colous(6) = New Color(87, 97, 77)
                CB_StarModule(1).Colous(7) = New Color(204, 204, 204)
                CB_StarModule(1).Colous(8) = New Color(229, 229, 229)
                CB_StarModule(1).Colous(9) = New Color(156, 126, 85)
                CB_StarModule(1).Colous(10) = New Color(132, 106, 72)
                CB_StarModule(1).landable = True
                CB_StarModule(1).Life = 6
                CB_StarModule(1).hasocean = True
                CB_StarModule(1).Aminaltypes = "1111000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50

            ' Unlike the two branches above, this one also fixes Size at 10 by 10 and sets
            ' Species. Dist is still left as generated.
            Case "Sivik"


                If CB_StarModule(0).satts < 1 Then CB_StarModule(0).satts = 1
                'Planet 1
                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Name = "Donk"

                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).oceanH = 600
                CB_StarModule(1).atmosphere = True

                CB_StarModule(1).hasocean = True
                ' Size is stored as a Point. Every hand-built planet in this method uses equal X
                ' and Y, while belt bodies and small moons may differ.
                CB_StarModule(1).Size = New Point(10, 10)
                CB_StarModule(1).Colour = New Color(10, 175, 128)
                CB_StarModule(1).Colous(0) = New Color(85, 198, 166)
                CB_StarModule(1).Colous(1) = New Color(10, 187, 137)
                CB_StarModule(1).Colous(2) = New Color(255, 255, 255)
                CB_StarModule(1).Colous(3) = New Color(130, 81, 49)
                CB_StarModule(1).Colous(4) = New Color(58, 23, 0)
                CB_StarModule(1).Colous(5) = New Color(71, 35, 12)
                CB_StarModule(1).Colous(6) = New Color(83, 48, 24)
                CB_StarModule(1).Colous(7) = New Color(95, 60, 36)
                CB_StarModule(1).Colous(8) = New Color(255, 255, 255)
                CB_StarModule(1).Colous(9) = New Color(58, 43, 34)
                CB_StarModule(1).Colous(10) = New Color(38, 14, 0)
                CB_StarModule(1).landable = True
                CB_StarModule(1).Life = 10
                CB_StarModule(1).Aminaltypes = "1111000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50
                CB_StarModule(1).Species = 10

            ' Discards the generated system. Every index from 1 is rebuilt as an asteroid-belt
            ' body; then index 1 becomes the planet Polyphemus and index 2 its moon Pandora. The
            ' belt loop must run first, because the two planet blocks below only overwrite some
            ' fields of the fresh bodies.
            Case "Alpha Centauri A"
                For i = 1 To CB_StarModule.Length - 1
                    ' A fresh SolarBody drops everything earlier generation stored at this index,
                    ' so only the fields written in this loop and the blocks below carry values.
                    CB_StarModule(i) = New SolarBody
                    ' Parent and StartPOS are both fixed at (640, 360) for every rebuilt body, so
                    ' the whole belt shares one centre.
                    CB_StarModule(i).Parent = New Point(640, 360)
                    ' The integer draw is divided by 100000 using VB's floating-point division.
                    ' For example, a draw of 500 gives a Speed of 0.005.
                    CB_StarModule(i).Speed = Randomz.GetRandom(1, 1000) / 100000
                    CB_StarModule(i).StartPOS = New Point(640, 360)
                    CB_StarModule(i).Colour = New Color(107, 93, 84)
                    ' Both axes are drawn separately, so a belt body can be, for example, 1 by 3
                    ' rather than square.
                    CB_StarModule(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))

                    ' Divided by 10000, a draw of 50 gives a RotationSpeed of 0.005. orbit on the
                    ' next line takes its draw directly, with no scaling.
                    CB_StarModule(i).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    CB_StarModule(i).orbit = Randomz.GetRandom(0, 1000)

                    CB_StarModule(i).Dist = Randomz.GetRandom(230, 300)

                    ' Floating-point division again: a draw of 2500 gives a LandValue of 2.5.
                    CB_StarModule(i).LandValue = Randomz.GetRandom(10, 10000) / 1000

                    ' VB's And evaluates both sides, so GetRandom runs on every pass, including
                    ' passes with i of 10 or less where the flip can never apply. From index 11
                    ' up, a draw of 46 or more flips the spin, while a draw of 45 leaves it
                    ' unchanged.
                    If Randomz.GetRandom(0, 100) > 45 And i > 10 Then

                        CB_StarModule(i).RotationSpeed *= -1
                    End If
                    ' Names follow the index, so the body at index 7 is called "Asteroid 7".
                    ' Indices that are later renamed lose this name.
                    CB_StarModule(i).Name = "Asteroid " & i
                    For i2 = 0 To 10
                        CB_StarModule(i).Colous(i2) = New Color(0, 0, 0)
                    Next

                    CB_StarModule(i).landable = True
                    CB_StarModule(i).Type = 1
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    ' Slots 2 to 10 form a brown ramp that darkens one step per slot, from
                    ' (151,135,125) down to (120,102,90).
                    CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
                    CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
                    CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
                    CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
                    CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
                    CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
                    CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
                    CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
                    CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
                    ' Only indices 1 to 9 get hassatt = True here. From index 10 up, hassatt keeps
                    ' whatever a fresh SolarBody starts with.
                    If i < 10 Then CB_StarModule(i).hassatt = True

                    ' Bodies flagged above have 100 satellite slots filled with placeholder bodies
                    ' named "NAN". This assumes a fresh SolarBody's Sattelites array already has
                    ' at least 100 slots. Every other body gets a new array with a single empty
                    ' slot.
                    If CB_StarModule(i).hassatt = True Then

                        For i2 = 0 To 99
                            CB_StarModule(i).Sattelites(i2) = New SolarBody
                            CB_StarModule(i).Sattelites(i2).Name = "NAN"
                        Next
                    Else
                        ' New SolarBody(0) {} creates an array with upper bound 0: one slot
                        ' holding Nothing.
                        CB_StarModule(i).Sattelites = New SolarBody(0) {}

                    End If
                    ' Every belt body shares the same Gravity, AirFriction and timescale, and the
                    ' planet blocks below override these values only where they need to.
                    CB_StarModule(i).Gravity = 0.007
                    CB_StarModule(i).AirFriction = 0.0
                    CB_StarModule(i).timescale = 0.001


                    CB_StarModule(i).heit = 3000
                    CB_StarModule(i).atmosphere = False


                Next

                ' Sets the star's count to exactly 2 to match the two hand-built bodies, whatever
                ' count generation gave it.
                CB_StarModule(0).satts = 2
                'Planet 1
                CB_StarModule(1).manual = True

                ' Overrides the random belt values on index 1 with a fixed Size, Speed,
                ' RotationSpeed and Dist of 160. This body is not landable.
                CB_StarModule(1).Size = New Point(21, 21)
                CB_StarModule(1).Speed = 0.001
                CB_StarModule(1).RotationSpeed = 0.00001
                CB_StarModule(1).Colour = New Color(82, 138, 212)
                CB_StarModule(1).Dist = 160
                CB_StarModule(1).Name = "Polyphemus"
                CB_StarModule(1).landable = False


                ' satts = 1 matches the single entry stored in Sattelites(0) below. Index 1
                ' already has 100 slots because the loop flagged it (index 1 is below 10).
                CB_StarModule(1).satts = 1
                CB_StarModule(1).showme = True
                CB_StarModule(1).hassatt = True

                CB_StarModule(1).Sattelites(0) = New SolarBody

                ' Index 2 becomes satellite 0 of index 1 and is given parint = 1 further down, so
                ' the parent and the moon each refer to the other.
                CB_StarModule(1).Sattelites(0) = CB_StarModule(2)
                CB_StarModule(1).landable = False

                ' Pandora keeps the belt loop's Parent and orbit, but fixed values replace its
                ' Size and Speed. Its timescale of 1 is a thousand times the 0.001 given to belt
                ' bodies.
                CB_StarModule(2).Size = New Point(12, 12)
                CB_StarModule(2).Speed = 0.1
                CB_StarModule(2).RotationSpeed = 0.0001


                CB_StarModule(2).timescale = 1
                CB_StarModule(2).manual = True
                CB_StarModule(2).satts = 0

                ' Index 2 was flagged by the belt loop and given 100 placeholder satellites.
                ' Setting hassatt to False here leaves that array in place.
                CB_StarModule(2).hassatt = False

                CB_StarModule(2).hasocean = True
                CB_StarModule(2).oceanH = 560
                CB_StarModule(2).Colour = New Color(0, 158, 15)
                ' A Dist of 25 is small next to the 160 of its parent, consistent with distances
                ' measured from the parent body set through parint.
                CB_StarModule(2).Dist = 25

                ' Gravity 0.083 and heit 28000 replace the belt's 0.007 and 3000, which are meant
                ' for asteroids.
                CB_StarModule(2).Gravity = 0.083
                CB_StarModule(2).heit = 28000
                CB_StarModule(2).Name = "Pandora"
                CB_StarModule(2).Colous(0) = New Color(15, 130, 161)
                CB_StarModule(2).Colous(1) = New Color(0, 107, 183)
                CB_StarModule(2).Colous(2) = New Color(150, 119, 99)
                CB_StarModule(2).Colous(3) = New Color(0, 188, 18)
                CB_StarModule(2).Colous(4) = New Color(0, 150, 15)
                CB_StarModule(2).Colous(5) = New Color(0, 122, 12)
                CB_StarModule(2).Colous(6) = New Color(0, 96, 9)
                CB_StarModule(2).Colous(7) = New Color(0, 63, 6)
                CB_StarModule(2).Colous(8) = New Color(91, 73, 60)
                CB_StarModule(2).Colous(9) = New Color(114, 91, 75)
                CB_StarModule(2).Colous(10) = New Color(91, 73, 60)
                ' parint holds the parent's index in CB_StarModule. Here it is 1, matching the
                ' Sattelites entry set above.
                CB_StarModule(2).parint = 1
                CB_StarModule(2).landable = True
                CB_StarModule(2).atmosphere = True
                CB_StarModule(2).Life = 4

                CB_StarModule(2).Aminaltypes = "1111111"
                CB_StarModule(2).AminCD = 50
                CB_StarModule(2).Amincommon = 20
                CB_StarModule(2).Species = -1

            ' Same rebuild as Alpha Centauri A, with four differences: Size Y is fixed at 5,
            ' distances fall into two bands, each body gets manual = True, and flagged bodies get
            ' 21 satellite slots. Sixteen hand-built bodies then replace indices 1 to 16, and a
            ' final loop reshuffles Speed and Dist.
            Case "Kerbol"

                For i = 1 To CB_StarModule.Length - 1
                    CB_StarModule(i) = New SolarBody
                    CB_StarModule(i).Parent = New Point(640, 360)
                    CB_StarModule(i).Speed = Randomz.GetRandom(1, 1000) / 100000
                    CB_StarModule(i).StartPOS = New Point(640, 360)
                    CB_StarModule(i).Colour = New Color(107, 93, 84)
                    CB_StarModule(i).Size = New Point(Randomz.GetRandom(1, 4), 5)

                    CB_StarModule(i).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    CB_StarModule(i).orbit = Randomz.GetRandom(0, 1000)

                    ' Dist is drawn from 230 to 260. If a second draw exceeds 50 it is replaced by
                    ' a draw from 370 to 450, so belt bodies sit in an inner or an outer ring. For
                    ' example, a second draw of 51 moves the body outward.
                    CB_StarModule(i).Dist = Randomz.GetRandom(230, 260)
                    If Randomz.GetRandom(0, 100) > 50 Then CB_StarModule(i).Dist = Randomz.GetRandom(370, 450)
                    CB_StarModule(i).LandValue = Randomz.GetRandom(10, 10000) / 1000

                    If Randomz.GetRandom(0, 100) > 45 And i > 10 Then

                        CB_StarModule(i).RotationSpeed *= -1
                    End If
                    CB_StarModule(i).Name = "Asteroid " & i
                    For i2 = 0 To 10
                        CB_StarModule(i).Colous(i2) = New Color(0, 0, 0)
                    Next

                    CB_StarModule(i).landable = True
                    CB_StarModule(i).Type = 1
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
                    CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
                    CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
                    CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
                    CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
                    CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
                    CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
                    CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
                    CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
                    If i < 10 Then CB_StarModule(i).hassatt = True

                    If CB_StarModule(i).hassatt = True Then

                        ' 21 placeholder slots rather than 100. This assumes a fresh SolarBody's
                        ' Sattelites array has at least 21 slots.
                        For i2 = 0 To 20
                            CB_StarModule(i).Sattelites(i2) = New SolarBody
                            CB_StarModule(i).Sattelites(i2).Name = "NAN"
                        Next
                    Else
                        CB_StarModule(i).Sattelites = New SolarBody(0) {}

                    End If
                    CB_StarModule(i).Gravity = 0.007
                    CB_StarModule(i).AirFriction = 0.0
                    CB_StarModule(i).timescale = 0.001


                    CB_StarModule(i).heit = 3000
                    CB_StarModule(i).atmosphere = False
                    CB_StarModule(i).manual = True
                Next

                'Kerbol
                CB_StarModule(0).satts = 20


                'Moho
                '#0
                CB_StarModule(1).hassatt = False

                ' Index 1 is planet 1. The comments such as #2.1 in this branch give the planet
                ' and moon numbers, and each moon sits at its own index right after its parent.
                CB_StarModule(1).Name = "Moho"
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).Colour = New Color(156, 132, 115)
                CB_StarModule(1).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(1).Colous(1) = New Color(0, 0, 0)

                CB_StarModule(1).Colous(2) = New Color(201, 178, 163)
                CB_StarModule(1).Colous(3) = New Color(188, 159, 139)
                CB_StarModule(1).Colous(4) = New Color(142, 124, 112)
                CB_StarModule(1).Colous(5) = New Color(156, 132, 115)
                CB_StarModule(1).Colous(6) = New Color(137, 116, 101)
                CB_StarModule(1).Colous(7) = New Color(119, 101, 88)
                CB_StarModule(1).Colous(8) = New Color(107, 93, 84)
                CB_StarModule(1).Colous(9) = New Color(61, 53, 48)
                CB_StarModule(1).Colous(10) = New Color(83, 72, 65)


                ' Fixed Dist values for the planets increase outward: 50, 110, 190, 365, 420, 580
                ' and 830. Moons use small distances from their parent instead.
                CB_StarModule(1).Dist = 50
                CB_StarModule(1).Size = New Point(5, 5)

                CB_StarModule(1).showme = True


                CB_StarModule(1).heit = 8000
                CB_StarModule(1).Gravity = 0.038
                CB_StarModule(1).landable = True
                CB_StarModule(1).hasocean = False

                'Eve
                '#1
                CB_StarModule(2).hassatt = True

                ' Eve keeps the 21 satellite slots the loop gave index 2, so Sattelites(0) can
                ' hold Gilly below.
                CB_StarModule(2).Name = "Eve"
                CB_StarModule(2).manual = True
                ' satts = 1 matches the single moon stored at Eve's Sattelites(0).
                CB_StarModule(2).satts = 1
                CB_StarModule(2).Colour = New Color(83, 60, 99)
                CB_StarModule(2).Colous(0) = New Color(92, 66, 182)

                CB_StarModule(2).Colous(1) = New Color(139, 120, 153)
                CB_StarModule(2).Colous(2) = New Color(101, 73, 120)
                CB_StarModule(2).Colous(3) = New Color(92, 66, 110)

                CB_StarModule(2).Colous(4) = New Color(83, 60, 99)
                CB_StarModule(2).Colous(5) = New Color(74, 52, 88)
                CB_StarModule(2).Colous(6) = New Color(62, 44, 73)
                CB_StarModule(2).Colous(7) = New Color(120, 102, 135)
                CB_StarModule(2).Colous(8) = New Color(127, 108, 141)
                CB_StarModule(2).Colous(9) = New Color(98, 85, 107)
                CB_StarModule(2).Colous(10) = New Color(92, 66, 110)


                CB_StarModule(2).Dist = 110
                CB_StarModule(2).Size = New Point(9, 9)

                CB_StarModule(2).showme = True
                CB_StarModule(2).oceanH = 630
                CB_StarModule(2).Gravity = 0.084
                CB_StarModule(2).atmosphere = True
                CB_StarModule(2).hasocean = True
                CB_StarModule(2).heit = 15000
                CB_StarModule(2).landable = True


                'Gilly
                '#0.1
                CB_StarModule(3).hassatt = False

                CB_StarModule(3).Name = "Gilly"
                CB_StarModule(3).manual = True
                CB_StarModule(3).satts = 0
                CB_StarModule(3).Dist = 20
                ' parint = 2 makes index 2 (Eve) Gilly's parent, and its Dist of 20 is measured
                ' against that parent.
                CB_StarModule(3).parint = 2
                CB_StarModule(3).Size = New Point(2, 3)

                CB_StarModule(3).Gravity = 0.038
                CB_StarModule(3).landable = True
                ' Registers Gilly in Eve's satellite list. This has to run after index 2 has its
                ' slots, which the belt loop already gave it.
                CB_StarModule(2).Sattelites(0) = CB_StarModule(3)

                'Kerbin
                '#2
                CB_StarModule(4).hassatt = True

                ' Kerbin at index 4 has two moons, at indices 5 and 6. Each moon gets parint = 4
                ' and issatt = True, and both are stored in Kerbin's Sattelites below.
                CB_StarModule(4).Name = "Kerbin"
                CB_StarModule(4).manual = True

                ' satts = 2 must match the two entries written into Sattelites(0) and
                ' Sattelites(1) further down.
                CB_StarModule(4).satts = 2

                CB_StarModule(4).Colour = New Color(0, 83, 142)

                CB_StarModule(4).Colous(0) = New Color(30, 145, 181)
                CB_StarModule(4).Colous(1) = New Color(0, 107, 183)
                CB_StarModule(4).Colous(2) = New Color(150, 119, 99)
                CB_StarModule(4).Colous(3) = New Color(0, 188, 18)
                CB_StarModule(4).Colous(4) = New Color(0, 150, 15)
                CB_StarModule(4).Colous(5) = New Color(0, 122, 12)
                CB_StarModule(4).Colous(6) = New Color(0, 96, 9)
                CB_StarModule(4).Colous(7) = New Color(0, 63, 6)
                CB_StarModule(4).Colous(8) = New Color(91, 73, 60)
                CB_StarModule(4).Colous(9) = New Color(114, 91, 75)
                CB_StarModule(4).Colous(10) = New Color(91, 73, 60)

                CB_StarModule(4).Dist = 190
                CB_StarModule(4).Size = New Point(11, 11)
                CB_StarModule(4).showme = True
                CB_StarModule(4).oceanH = 605
                CB_StarModule(4).atmosphere = True
                CB_StarModule(4).hasocean = True

                CB_StarModule(4).Gravity = 0.091
                CB_StarModule(4).heit = 27000
                CB_StarModule(4).landable = True
                CB_StarModule(4).Life = 9
                CB_StarModule(4).Aminaltypes = "1100000"
                CB_StarModule(4).AminCD = 400
                CB_StarModule(4).Amincommon = 8
                CB_StarModule(4).Species = 11
                'Mun
                '#2.1
                CB_StarModule(5).hassatt = False

                CB_StarModule(5).Name = "Mun"
                CB_StarModule(5).manual = True
                CB_StarModule(5).satts = 0
                CB_StarModule(5).Colour = New Color(124, 124, 124)
                CB_StarModule(5).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(5).Colous(1) = New Color(0, 0, 0)
                CB_StarModule(5).Colous(2) = New Color(166, 166, 166)
                CB_StarModule(5).Colous(3) = New Color(145, 145, 145)
                CB_StarModule(5).Colous(4) = New Color(131, 131, 131)
                CB_StarModule(5).Colous(5) = New Color(124, 124, 124)
                CB_StarModule(5).Colous(6) = New Color(110, 110, 110)
                CB_StarModule(5).Colous(7) = New Color(100, 100, 100)
                CB_StarModule(5).Colous(8) = New Color(90, 90, 90)
                CB_StarModule(5).Colous(9) = New Color(76, 76, 76)
                CB_StarModule(5).Colous(10) = New Color(65, 65, 65)
                CB_StarModule(5).Dist = 20
                ' Points Mun at Kerbin. issatt = True on the moons separates them from the
                ' planets, which this branch sets to False where it sets the field at all.
                CB_StarModule(5).parint = 4
                CB_StarModule(5).Size = New Point(3, 3)
                CB_StarModule(5).atmosphere = False
                CB_StarModule(5).hasocean = False
                CB_StarModule(5).Gravity = 0.03
                CB_StarModule(5).issatt = True
                CB_StarModule(5).heit = 4000
                CB_StarModule(5).landable = True

                'Minmas
                '#2.2
                CB_StarModule(6).hassatt = False

                CB_StarModule(6).Name = "Minmas"
                CB_StarModule(6).manual = True
                CB_StarModule(6).satts = 0
                CB_StarModule(6).Colour = New Color(148, 204, 194)

                CB_StarModule(6).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(6).Colous(1) = New Color(133, 202, 204)
                CB_StarModule(6).Colous(2) = New Color(128, 197, 199)
                CB_StarModule(6).Colous(3) = New Color(118, 187, 189)
                CB_StarModule(6).Colous(4) = New Color(112, 180, 184)
                CB_StarModule(6).Colous(5) = New Color(108, 177, 180)
                CB_StarModule(6).Colous(6) = New Color(106, 175, 178)
                CB_StarModule(6).Colous(7) = New Color(100, 166, 168)
                CB_StarModule(6).Colous(8) = New Color(94, 155, 158)
                CB_StarModule(6).Colous(9) = New Color(84, 138, 140)
                CB_StarModule(6).Colous(10) = New Color(79, 130, 132)
                CB_StarModule(6).Dist = 25
                CB_StarModule(6).parint = 4
                CB_StarModule(6).Size = New Point(2, 2)
                CB_StarModule(6).atmosphere = False
                CB_StarModule(6).hasocean = False
                CB_StarModule(6).Gravity = 0.03
                CB_StarModule(6).issatt = True
                CB_StarModule(6).heit = 2000
                CB_StarModule(6).landable = True

                ' Both moons fit because index 4 got 21 slots in the belt loop.
                CB_StarModule(4).Sattelites(0) = CB_StarModule(5) 'Mun
                CB_StarModule(4).Sattelites(1) = CB_StarModule(6) 'Minmas

                'Duna
                '#3
                CB_StarModule(7).hassatt = True

                CB_StarModule(7).Name = "Duna"
                CB_StarModule(7).manual = True
                ' satts is written twice in this block; the later value of 1 is the one that
                ' stays, matching Ike at Sattelites(0).
                CB_StarModule(7).satts = 0
                CB_StarModule(7).Colour = New Color(203, 51, 6)

                CB_StarModule(7).Colous(0) = New Color(137, 93, 63)
                CB_StarModule(7).Colous(1) = New Color(132, 17, 0)
                CB_StarModule(7).Colous(2) = New Color(194, 30, 3)
                CB_StarModule(7).Colous(3) = New Color(215, 46, 5)
                CB_StarModule(7).Colous(4) = New Color(203, 51, 6)
                CB_StarModule(7).Colous(5) = New Color(211, 70, 10)
                CB_StarModule(7).Colous(6) = New Color(215, 100, 13)
                CB_StarModule(7).Colous(7) = New Color(193, 193, 193)
                CB_StarModule(7).Colous(8) = New Color(206, 206, 206)
                CB_StarModule(7).Colous(9) = New Color(175, 20, 0)
                CB_StarModule(7).Colous(10) = New Color(132, 17, 0)
                ' A Dist of 365 falls inside the 370 to 450 outer belt band only if a belt body's
                ' draw is below 370. Duna therefore sits just inside the outer ring.
                CB_StarModule(7).Dist = 365
                CB_StarModule(7).satts = 1
                CB_StarModule(7).Size = New Point(9, 9)
                CB_StarModule(7).showme = True

                CB_StarModule(7).heit = 20000
                CB_StarModule(7).atmosphere = False
                CB_StarModule(7).hasocean = False
                CB_StarModule(7).Gravity = 0.076
                CB_StarModule(7).issatt = False
                CB_StarModule(7).landable = True

                'Ike
                '#3.1
                CB_StarModule(8).hassatt = False

                CB_StarModule(8).Name = "Ike"
                CB_StarModule(8).manual = True
                CB_StarModule(8).satts = 0
                CB_StarModule(8).Colour = New Color(122, 122, 122)
                CB_StarModule(8).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(8).Colous(1) = New Color(87, 87, 87)
                CB_StarModule(8).Colous(2) = New Color(95, 95, 95)
                CB_StarModule(8).Colous(3) = New Color(102, 102, 102)
                CB_StarModule(8).Colous(4) = New Color(115, 115, 115)
                CB_StarModule(8).Colous(5) = New Color(122, 122, 122)
                CB_StarModule(8).Colous(6) = New Color(129, 129, 129)
                CB_StarModule(8).Colous(7) = New Color(135, 135, 135)
                CB_StarModule(8).Colous(8) = New Color(145, 145, 145)
                CB_StarModule(8).Colous(9) = New Color(160, 160, 160)
                CB_StarModule(8).Colous(10) = New Color(152, 152, 152)
                CB_StarModule(8).Dist = 20
                ' parint = 7 names Duna as Ike's parent.
                CB_StarModule(8).parint = 7
                CB_StarModule(8).Size = New Point(4, 4)
                CB_StarModule(8).atmosphere = False
                CB_StarModule(8).hasocean = False
                CB_StarModule(8).Gravity = 0.03
                CB_StarModule(8).issatt = True
                CB_StarModule(8).landable = True

                ' Index 7 is below 10, so it has 21 slots from the loop.
                CB_StarModule(7).Sattelites(0) = CB_StarModule(8) 'Ike

                'Dres
                '#4
                CB_StarModule(9).hassatt = False

                ' Dres keeps hassatt False and satts 0 and has no moons.
                CB_StarModule(9).Name = "Dres"
                CB_StarModule(9).manual = True
                CB_StarModule(9).satts = 0
                CB_StarModule(9).Colour = New Color(95, 88, 86)
                CB_StarModule(9).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(9).Colous(1) = New Color(0, 0, 0)
                CB_StarModule(9).Colous(2) = New Color(167, 162, 157)
                CB_StarModule(9).Colous(3) = New Color(135, 125, 122)
                CB_StarModule(9).Colous(4) = New Color(173, 161, 157)
                CB_StarModule(9).Colous(5) = New Color(135, 125, 122)
                CB_StarModule(9).Colous(6) = New Color(95, 88, 86)
                CB_StarModule(9).Colous(7) = New Color(188, 183, 179)
                CB_StarModule(9).Colous(8) = New Color(167, 162, 157)
                CB_StarModule(9).Colous(9) = New Color(56, 52, 51)
                CB_StarModule(9).Colous(10) = New Color(127, 124, 121)
                CB_StarModule(9).Dist = 420
                CB_StarModule(9).Size = New Point(5, 5)
                CB_StarModule(9).showme = True

                CB_StarModule(9).heit = 10000
                CB_StarModule(9).atmosphere = False
                CB_StarModule(9).hasocean = False
                CB_StarModule(9).Gravity = 0.05
                CB_StarModule(9).issatt = False
                CB_StarModule(9).landable = True

                'Jool
                '#5
                CB_StarModule(10).hassatt = True

                ' Jool at index 10 takes five moons at indices 11 to 15. Each has parint = 10, and
                ' they sit at Dist 30, 40, 50, 60 and 70.
                CB_StarModule(10).Name = "Jool"
                CB_StarModule(10).manual = True
                CB_StarModule(10).satts = 0
                CB_StarModule(10).Colour = New Color(67, 190, 57)
                CB_StarModule(10).Colous(0) = New Color(30, 106, 153)
                CB_StarModule(10).Colous(1) = New Color(103, 128, 142)
                CB_StarModule(10).Colous(2) = New Color(162, 133, 91)
                CB_StarModule(10).Colous(3) = New Color(97, 109, 86)

                CB_StarModule(10).Colous(4) = New Color(97, 109, 86)
                CB_StarModule(10).Colous(5) = New Color(93, 104, 83)
                CB_StarModule(10).Colous(6) = New Color(87, 97, 77)
                CB_StarModule(10).Colous(7) = New Color(204, 204, 204)
                CB_StarModule(10).Colous(8) = New Color(229, 229, 229)
                CB_StarModule(10).Colous(9) = New Color(156, 126, 85)
                CB_StarModule(10).Colous(10) = New Color(132, 106, 72)
                CB_StarModule(10).Dist = 580
                ' Overrides the satts = 0 a few lines up. The final value of 5 matches the five
                ' Sattelites entries filled below.
                CB_StarModule(10).satts = 5
                CB_StarModule(10).Size = New Point(14, 14)
                CB_StarModule(10).showme = True

                CB_StarModule(10).landable = False
                ' Index 10 was not flagged by the belt loop (10 is not below 10), so it was left
                ' with a one-slot array. An 11-slot array is created here before five moons are
                ' written at slots 0 to 4; without it, slot 1 would be out of range.
                CB_StarModule(10).Sattelites = New SolarBody(10) {}

                'Laythe
                '#5.1
                CB_StarModule(11).hassatt = False

                CB_StarModule(11).Name = "Laythe"
                CB_StarModule(11).manual = True
                CB_StarModule(11).satts = 0
                CB_StarModule(11).Colour = New Color(46, 97, 144)
                CB_StarModule(11).Colous(0) = New Color(60, 78, 158)
                CB_StarModule(11).Colous(1) = New Color(47, 110, 168)
                CB_StarModule(11).Colous(2) = New Color(112, 105, 100)
                CB_StarModule(11).Colous(3) = New Color(112, 105, 100)
                CB_StarModule(11).Colous(4) = New Color(110, 97, 89)
                CB_StarModule(11).Colous(5) = New Color(108, 92, 81)
                CB_StarModule(11).Colous(6) = New Color(105, 85, 72)
                CB_StarModule(11).Colous(7) = New Color(101, 75, 58)
                CB_StarModule(11).Colous(8) = New Color(86, 64, 50)
                CB_StarModule(11).Colous(9) = New Color(114, 103, 96)
                CB_StarModule(11).Colous(10) = New Color(114, 89, 73)
                CB_StarModule(11).Dist = 30
                CB_StarModule(11).parint = 10
                CB_StarModule(11).Size = New Point(6, 6)

                CB_StarModule(11).heit = 11000
                CB_StarModule(11).atmosphere = True
                CB_StarModule(11).hasocean = True
                CB_StarModule(11).Gravity = 0.06
                CB_StarModule(11).issatt = True
                CB_StarModule(11).oceanH = 270
                CB_StarModule(11).landable = True
                ' Laythe becomes slot 0; Vall, Tylo, Pol and Bop follow at slots 1 to 4, in index
                ' order.
                CB_StarModule(10).Sattelites(0) = CB_StarModule(11)

                'Vall
                '#5.2
                CB_StarModule(12).hassatt = False

                CB_StarModule(12).Name = "Vall"
                CB_StarModule(12).manual = True
                CB_StarModule(12).satts = 0
                CB_StarModule(12).Colour = New Color(119, 181, 239)
                CB_StarModule(12).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(12).Colous(1) = New Color(0, 0, 0)
                CB_StarModule(12).Colous(2) = New Color(180, 215, 247)
                CB_StarModule(12).Colous(3) = New Color(158, 188, 216)
                CB_StarModule(12).Colous(4) = New Color(137, 164, 188)
                CB_StarModule(12).Colous(5) = New Color(82, 125, 165)
                CB_StarModule(12).Colous(6) = New Color(101, 155, 206)
                CB_StarModule(12).Colous(7) = New Color(119, 181, 239)
                CB_StarModule(12).Colous(8) = New Color(148, 210, 255)
                CB_StarModule(12).Colous(9) = New Color(82, 125, 165)
                CB_StarModule(12).Colous(10) = New Color(137, 164, 188)
                CB_StarModule(12).Dist = 40
                CB_StarModule(12).parint = 10
                CB_StarModule(12).Size = New Point(6, 6)

                CB_StarModule(12).heit = 9000
                CB_StarModule(12).atmosphere = False
                CB_StarModule(12).hasocean = False
                CB_StarModule(12).Gravity = 0.059
                CB_StarModule(12).issatt = True
                CB_StarModule(12).landable = True
                CB_StarModule(10).Sattelites(1) = CB_StarModule(12)

                'Tylo
                '#5.3
                CB_StarModule(13).Name = "Tylo"
                CB_StarModule(13).manual = True
                CB_StarModule(13).hassatt = False

                CB_StarModule(13).satts = 0

                CB_StarModule(13).Colour = New Color(95, 88, 86)
                CB_StarModule(13).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(13).Colous(1) = New Color(0, 0, 0)
                CB_StarModule(13).Colous(2) = New Color(167, 162, 157)
                CB_StarModule(13).Colous(3) = New Color(135, 125, 122)
                CB_StarModule(13).Colous(4) = New Color(173, 161, 157)
                CB_StarModule(13).Colous(5) = New Color(135, 125, 122)
                CB_StarModule(13).Colous(6) = New Color(95, 88, 86)
                CB_StarModule(13).Colous(7) = New Color(188, 183, 179)
                CB_StarModule(13).Colous(8) = New Color(167, 162, 157)
                CB_StarModule(13).Colous(9) = New Color(56, 52, 51)
                CB_StarModule(13).Colous(10) = New Color(127, 124, 121)
                CB_StarModule(13).Dist = 50
                CB_StarModule(13).parint = 10
                CB_StarModule(13).Size = New Point(6, 6)

                CB_StarModule(13).heit = 10000
                CB_StarModule(13).atmosphere = False
                CB_StarModule(13).hasocean = False
                CB_StarModule(13).Gravity = 0.056
                CB_StarModule(13).issatt = True
                CB_StarModule(13).landable = True
                CB_StarModule(10).Sattelites(2) = CB_StarModule(13)


                'Pol
                '#5.4

                CB_StarModule(14).hassatt = False

                CB_StarModule(14).satts = 0

                CB_StarModule(14).Name = "Pol"
                CB_StarModule(14).manual = True
                CB_StarModule(14).Colour = New Color(0, 0, 0)
                CB_StarModule(14).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(14).Colous(1) = New Color(103, 128, 142)
                CB_StarModule(14).Colous(2) = New Color(191, 132, 93)
                CB_StarModule(14).Colous(3) = New Color(212, 153, 114)
                CB_StarModule(14).Colous(4) = New Color(234, 175, 136)
                CB_StarModule(14).Colous(5) = New Color(234, 214, 131)
                CB_StarModule(14).Colous(6) = New Color(234, 131, 131)
                CB_StarModule(14).Colous(7) = New Color(131, 146, 324)
                CB_StarModule(14).Colous(8) = New Color(152, 255, 163)
                CB_StarModule(14).Colous(9) = New Color(191, 132, 93)
                CB_StarModule(14).Colous(10) = New Color(191, 89, 89)
                CB_StarModule(14).Dist = 60
                CB_StarModule(14).parint = 10
                CB_StarModule(14).Size = New Point(3, 3)

                CB_StarModule(14).heit = 3500
                CB_StarModule(14).atmosphere = False
                CB_StarModule(14).hasocean = False
                CB_StarModule(14).Gravity = 0.03
                CB_StarModule(14).issatt = True
                CB_StarModule(14).landable = True
                CB_StarModule(10).Sattelites(3) = CB_StarModule(14)


                'Bop
                '#5.5
                CB_StarModule(15).hassatt = False

                CB_StarModule(15).Name = "Bop"
                CB_StarModule(15).manual = True
                CB_StarModule(15).satts = 0
                ' Bop keeps the belt loop's brown Colour and palette, because this block sets
                ' neither.
                CB_StarModule(15).Dist = 70
                CB_StarModule(15).parint = 10
                CB_StarModule(15).Size = New Point(1, 2)

                CB_StarModule(15).heit = 3100
                CB_StarModule(15).atmosphere = False
                CB_StarModule(15).hasocean = False
                CB_StarModule(15).Gravity = 0.03
                CB_StarModule(15).issatt = True
                CB_StarModule(15).landable = True
                CB_StarModule(10).Sattelites(4) = CB_StarModule(15)

                'Eeloo
                '#6
                CB_StarModule(16).hassatt = False

                ' Eeloo, at index 16, is the last hand-built body in this branch. Its Dist of 830
                ' makes it the farthest out.
                CB_StarModule(16).Name = "Eeloo"
                CB_StarModule(16).manual = True
                CB_StarModule(16).satts = 0
                CB_StarModule(16).Colour = New Color(226, 226, 226)
                CB_StarModule(16).Colous(0) = New Color(0, 0, 0)
                CB_StarModule(16).Colous(1) = New Color(0, 0, 0)
                CB_StarModule(16).Colous(2) = New Color(162, 133, 91)
                CB_StarModule(16).Colous(3) = New Color(245, 245, 245)
                CB_StarModule(16).Colous(4) = New Color(237, 237, 237)
                CB_StarModule(16).Colous(5) = New Color(226, 226, 226)
                CB_StarModule(16).Colous(6) = New Color(219, 219, 219)
                CB_StarModule(16).Colous(7) = New Color(210, 210, 210)
                CB_StarModule(16).Colous(8) = New Color(163, 130, 109)
                CB_StarModule(16).Colous(9) = New Color(150, 125, 109)
                CB_StarModule(16).Colous(10) = New Color(122, 102, 89)
                CB_StarModule(16).Dist = 830
                CB_StarModule(16).Size = New Point(5, 5)
                CB_StarModule(16).showme = True

                CB_StarModule(16).heit = 14000
                CB_StarModule(16).atmosphere = False
                CB_StarModule(16).hasocean = False
                CB_StarModule(16).Gravity = 0.04
                CB_StarModule(16).issatt = False
                ' Eeloo is the only body in this method that gets a weather value.
                CB_StarModule(16).weather = 4
                CB_StarModule(16).landable = True


                ' Runs after all the planet blocks and covers every index, including the star at
                ' 0.
                For i = 0 To CB_StarModule.Length - 1
                    ' Indices above 16 are the leftover belt bodies, and they get new distances
                    ' here.
                    If i > 16 Then
                        CB_StarModule(i).Dist = Randomz.GetRandom(235, 320)

                        CB_StarModule(i).Dist = Randomz.GetRandom(230, 260)

                        ' Dist ends as the draw from 230 to 260, unless a further draw exceeds 50,
                        ' in which case it becomes a draw from 400 to 430. The outer ring here is
                        ' narrower than the 370 to 450 band used in the belt loop.
                        If Randomz.GetRandom(0, 100) > 50 Then CB_StarModule(i).Dist = Randomz.GetRandom(400, 430)
                    Else
                        ' For the star and the 16 planets and moons, Speed becomes 0.0001 times a
                        ' draw. A draw of 50 gives 0.005. The belt loop's random Speed and the
                        ' hand-set blocks are overwritten, since none of those blocks set Speed.
                        CB_StarModule(i).Speed = 0.0001 * Randomz.GetRandom(10, 100)
                    End If
                Next

            ' Builds one planet, Mann, at index 1. If the star had no bodies, generation is first
            ' run for the indices up to the new count.
            Case "Autnagrag"

                If CB_StarModule(0).satts < 1 Then


                    CB_StarModule(0).satts = 1
                    ' The upper bound is inclusive. With satts = 1 the loop runs for i = 0 and i =
                    ' 1, making two createplanet calls.
                    For i = 0 To CB_StarModule(0).satts

                        ' Each result is stored in Photigropho at the same index. The third
                        ' argument is always 10 in this method.
                        Photigropho(i) = PlanetMaker.createplanet(i, PCInfo.StarNo, 10)

                    Next
                End If


                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Name = "Mann"
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Colour = New Color(210, 216, 220)
                CB_StarModule(1).Colous(0) = New Color(255, 255, 255)
                CB_StarModule(1).Colous(1) = New Color(0, 0, 0)

                CB_StarModule(1).Colous(2) = New Color(222, 228, 232)
                CB_StarModule(1).Colous(3) = New Color(210, 216, 220)
                CB_StarModule(1).Colous(4) = New Color(198, 203, 207)
                CB_StarModule(1).Colous(5) = New Color(185, 191, 195)
                CB_StarModule(1).Colous(6) = New Color(218, 224, 228)
                CB_StarModule(1).Colous(7) = New Color(206, 212, 216)
                CB_StarModule(1).Colous(8) = New Color(194, 199, 203)
                CB_StarModule(1).Colous(9) = New Color(181, 187, 191)
                CB_StarModule(1).Colous(10) = New Color(169, 175, 179)

                ' Dist and Size are fixed here. The rest of the system stays as generated or as
                ' the loop above produced it.
                CB_StarModule(1).Dist = 50
                CB_StarModule(1).Size = New Point(10, 10)

                CB_StarModule(1).showme = True


                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).hasocean = False

                CB_StarModule(1).heit = 28000
                CB_StarModule(1).Gravity = 0.081
                CB_StarModule(1).landable = True
                ' Mann is the only body in this method given a Plants string; it has nine zero
                ' characters.
                CB_StarModule(1).Plants = "000000000"

            ' Same belt rebuild as Kerbol, but all distances are drawn from a single 200 to 300
            ' range. Index 1 then becomes the planet Hel, and indices 3 to 15 become 13 small
            ' bodies orbiting it. Index 2 stays a plain belt body.
            Case "Thanatos"
                For i = 1 To CB_StarModule.Length - 1
                    CB_StarModule(i) = New SolarBody
                    CB_StarModule(i).Parent = New Point(640, 360)
                    CB_StarModule(i).Speed = Randomz.GetRandom(1, 1000) / 100000
                    CB_StarModule(i).StartPOS = New Point(640, 360)
                    CB_StarModule(i).Colour = New Color(107, 93, 84)
                    CB_StarModule(i).Size = New Point(Randomz.GetRandom(1, 4), 5)

                    CB_StarModule(i).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    CB_StarModule(i).orbit = Randomz.GetRandom(0, 1000)

                    CB_StarModule(i).Dist = Randomz.GetRandom(200, 300)

                    CB_StarModule(i).LandValue = Randomz.GetRandom(10, 10000) / 1000

                    If Randomz.GetRandom(0, 100) > 45 And i > 10 Then

                        CB_StarModule(i).RotationSpeed *= -1
                    End If
                    CB_StarModule(i).Name = "Asteroid " & i
                    For i2 = 0 To 10
                        CB_StarModule(i).Colous(i2) = New Color(0, 0, 0)
                    Next

                    CB_StarModule(i).landable = True
                    CB_StarModule(i).Type = 1
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
                    CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
                    CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
                    CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
                    CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
                    CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
                    CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
                    CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
                    CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
                    If i < 10 Then CB_StarModule(i).hassatt = True

                    If CB_StarModule(i).hassatt = True Then

                        For i2 = 0 To 20
                            CB_StarModule(i).Sattelites(i2) = New SolarBody
                            CB_StarModule(i).Sattelites(i2).Name = "NAN"
                        Next
                    Else
                        CB_StarModule(i).Sattelites = New SolarBody(0) {}

                    End If
                    CB_StarModule(i).Gravity = 0.007
                    CB_StarModule(i).AirFriction = 0.0
                    CB_StarModule(i).timescale = 0.001


                    CB_StarModule(i).heit = 3000
                    CB_StarModule(i).atmosphere = False
                    CB_StarModule(i).manual = True
                Next

                ' The star's count is set to 20 whatever the array length is.
                CB_StarModule(0).satts = 20


                'Planet 1
                CB_StarModule(1).hassatt = True

                CB_StarModule(1).Name = "Hel"
                CB_StarModule(1).manual = True
                ' satts = 13 matches the 13 bodies stored into Hel's Sattelites by the loop below.
                CB_StarModule(1).satts = 13
                CB_StarModule(1).Colour = New Color(218, 65, 12)
                CB_StarModule(1).Colous(0) = New Color(255, 102, 49)

                CB_StarModule(1).Colous(1) = New Color(218, 65, 12)
                CB_StarModule(1).Colous(2) = New Color(128, 85, 85)
                CB_StarModule(1).Colous(3) = New Color(128, 75, 75)
                CB_StarModule(1).Colous(4) = New Color(128, 65, 65)
                CB_StarModule(1).Colous(5) = New Color(128, 55, 55)
                CB_StarModule(1).Colous(6) = New Color(92, 45, 45)
                CB_StarModule(1).Colous(7) = New Color(80, 35, 35)
                CB_StarModule(1).Colous(8) = New Color(70, 25, 25)
                CB_StarModule(1).Colous(9) = New Color(206, 53, 0)
                CB_StarModule(1).Colous(10) = New Color(193, 48, 0)
                CB_StarModule(1).Size = New Point(10, 10)
                CB_StarModule(1).showme = True
                ' Dist 366 puts Hel outside the 200 to 300 belt.
                CB_StarModule(1).Dist = 366

                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).hasocean = True
                CB_StarModule(1).oceanH = 666
                CB_StarModule(1).heit = 40000
                CB_StarModule(1).Gravity = 0.16
                CB_StarModule(1).landable = True
                CB_StarModule(1).Life = 11
                CB_StarModule(1).Aminaltypes = "1000000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50
                CB_StarModule(1).Species = 5
                ' i runs from 0 to 12, so the bodies used are at indices 3 to 15. Body 3 + i is
                ' stored at Hel's satellite slot i; for example, i = 12 uses index 15 and slot 12.
                For i = 0 To 12
                    CB_StarModule(3 + i).hassatt = False

                    CB_StarModule(3 + i).Name = "Daemon"
                    CB_StarModule(3 + i).manual = True
                    ' Name and Info differ here: all thirteen share the Name "Daemon" while Info
                    ' reads "Asteroid".
                    CB_StarModule(3 + i).Info = "Asteroid"
                    CB_StarModule(3 + i).satts = 0
                    ' Each one gets its own distance from Hel, drawn between 15 and 23.
                    CB_StarModule(3 + i).Dist = Randomz.GetRandom(15, 23)
                    CB_StarModule(3 + i).parint = 1
                    CB_StarModule(3 + i).Size = New Point(2, 3)

                    CB_StarModule(3 + i).Gravity = 0.038
                    CB_StarModule(3 + i).landable = True
                    ' Sets only the red channel, so the belt's brown (107,93,84) from the loop
                    ' becomes (255,93,84).
                    CB_StarModule(3 + i).Colour.R = 255
                    ' Index 1 has 21 slots from the belt loop, enough for slots 0 to 12.
                    CB_StarModule(1).Sattelites(i) = CB_StarModule(3 + i)
                Next

            ' Turns index 4 into the planet Octopopoulos. If needed, it first makes sure the star
            ' counts at least 7 bodies, then detaches anything that named index 4 as its parent.
            Case "Kalamari"
                ' A star with fewer than 7 bodies is raised to 7, and generation runs for i = 0 to
                ' 7, which is eight calls. A star already at 7 or more skips generation entirely.
                If CB_StarModule(0).satts < 7 Then


                    CB_StarModule(0).satts = 7
                    For i = 0 To CB_StarModule(0).satts

                        Photigropho(i) = PlanetMaker.createplanet(i, PCInfo.StarNo, 10)

                    Next
                End If
                ' Scans the whole array. Every body whose parint is 4 gets parint 0, a name of the
                ' form "Asteroid " followed by its index, and a Dist copied from the star's
                ' AirFriction field. As a result, no body still names index 4 as its parent once
                ' index 4 is set to satts 0 below.
                For i = 0 To CB_StarModule.Length - 1
                    If CB_StarModule(i).parint = 4 Then
                        CB_StarModule(i).parint = 0
                        CB_StarModule(i).Name = "Asteroid " & i
                        CB_StarModule(i).Dist = CB_StarModule(0).AirFriction
                    End If


                Next

                'Planet1
                CB_StarModule(4).hassatt = False

                ' Dist is not set here, so this planet keeps its generated distance.
                CB_StarModule(4).Name = "Octopopoulos"
                CB_StarModule(4).manual = True
                CB_StarModule(4).satts = 0
                CB_StarModule(4).Colour = New Color(64, 145, 182)
                CB_StarModule(4).Colous(0) = New Color(143, 205, 247)
                CB_StarModule(4).Colous(1) = New Color(94, 145, 182)
                CB_StarModule(4).Colous(2) = New Color(48, 104, 53)
                CB_StarModule(4).Colous(3) = New Color(48, 104, 53)
                CB_StarModule(4).Colous(4) = New Color(35, 92, 41)
                CB_StarModule(4).Colous(5) = New Color(35, 92, 41)
                CB_StarModule(4).Colous(6) = New Color(23, 80, 29)
                CB_StarModule(4).Colous(7) = New Color(23, 80, 29)
                CB_StarModule(4).Colous(8) = New Color(11, 67, 16)
                CB_StarModule(4).Colous(9) = New Color(11, 67, 16)
                CB_StarModule(4).Colous(10) = New Color(10, 66, 15)
                CB_StarModule(4).Size = New Point(8, 8)
                CB_StarModule(4).showme = True

                CB_StarModule(4).atmosphere = True
                CB_StarModule(4).hasocean = True
                CB_StarModule(4).oceanH = 54
                CB_StarModule(4).heit = 24000
                CB_StarModule(4).Gravity = 0.07
                CB_StarModule(4).landable = True
                CB_StarModule(4).Life = 11
                CB_StarModule(4).Aminaltypes = "0100100"
                CB_StarModule(4).AminCD = 5
                CB_StarModule(4).Amincommon = 20
                CB_StarModule(4).Species = 3

            ' Same steps as Kalamari with a count of 3 and index 2. If the star has fewer than 3
            ' bodies, generation runs for i = 0 to 3, which is four calls. Bodies with parint 2
            ' are detached before index 2 becomes Sovyett.
            Case "Proletaria"
                If CB_StarModule(0).satts < 3 Then


                    CB_StarModule(0).satts = 3
                    For i = 0 To CB_StarModule(0).satts

                        Photigropho(i) = PlanetMaker.createplanet(i, PCInfo.StarNo, 10)

                    Next
                End If
                For i = 0 To CB_StarModule.Length - 1
                    If CB_StarModule(i).parint = 2 Then
                        CB_StarModule(i).parint = 0
                        CB_StarModule(i).Name = "Asteroid " & i
                        CB_StarModule(i).Dist = CB_StarModule(0).AirFriction
                    End If


                Next
                'Planet1
                CB_StarModule(2).hassatt = False

                CB_StarModule(2).Name = "Sovyett"
                CB_StarModule(2).manual = True
                CB_StarModule(2).satts = 0
                CB_StarModule(2).hassatt = False

                CB_StarModule(2).Colour = New Color(159, 120, 120)

                CB_StarModule(2).Colous(0) = New Color(80, 80, 80)
                CB_StarModule(2).Colous(1) = New Color(204, 190, 117)
                CB_StarModule(2).Colous(2) = New Color(159, 120, 120)
                CB_StarModule(2).Colous(3) = New Color(147, 107, 107)
                CB_StarModule(2).Colous(4) = New Color(135, 95, 95)
                CB_StarModule(2).Colous(5) = New Color(122, 83, 83)
                CB_StarModule(2).Colous(6) = New Color(110, 71, 71)
                CB_StarModule(2).Colous(7) = New Color(140, 140, 140)
                CB_StarModule(2).Colous(8) = New Color(128, 128, 128)
                CB_StarModule(2).Colous(9) = New Color(115, 155, 155)
                CB_StarModule(2).Colous(10) = New Color(103, 103, 103)
                CB_StarModule(2).Size = New Point(9, 9)
                CB_StarModule(2).showme = True

                CB_StarModule(2).atmosphere = True
                CB_StarModule(2).hasocean = True
                CB_StarModule(2).oceanH = 610
                CB_StarModule(2).Dist = 40
                CB_StarModule(2).heit = 30000
                CB_StarModule(2).Gravity = 0.11
                CB_StarModule(2).landable = True
                CB_StarModule(2).Life = 11
                CB_StarModule(2).Amincommon = 10
                ' Unlike the seven-character strings elsewhere, this one has six characters.
                CB_StarModule(2).Aminaltypes = "000000"
                CB_StarModule(2).Species = 2
                ' Walks every entry of Ores: the first three become 1.0 and the rest 0.0. For
                ' example, five entries give 1,1,1,0,0. An empty Ores array skips the loop.
                For i = 0 To CB_StarModule(2).Ores.Length - 1
                    If i < 3 Then
                        CB_StarModule(2).Ores(i) = 1.0
                    Else
                        CB_StarModule(2).Ores(i) = 0.0
                    End If
                Next

            ' Same steps with a count of 12 and index 8. A star below 12 bodies gets 13
            ' createplanet calls, bodies with parint 8 are detached, and index 8 becomes a planet
            ' that shares the star's name.
            Case "Blob"
                If CB_StarModule(0).satts < 12 Then


                    CB_StarModule(0).satts = 12
                    For i = 0 To CB_StarModule(0).satts

                        Photigropho(i) = PlanetMaker.createplanet(i, PCInfo.StarNo, 10)

                    Next
                End If
                For i = 0 To CB_StarModule.Length - 1
                    If CB_StarModule(i).parint = 8 Then
                        CB_StarModule(i).parint = 0
                        CB_StarModule(i).Name = "Asteroid " & i
                        CB_StarModule(i).Dist = CB_StarModule(0).AirFriction
                    End If


                Next
                'Planet1
                CB_StarModule(8).hassatt = False

                CB_StarModule(8).Name = "Blob"
                CB_StarModule(8).manual = True
                CB_StarModule(8).satts = 0
                CB_StarModule(8).hassatt = False

                CB_StarModule(8).Colour = New Color(192, 49, 255)

                CB_StarModule(8).Colous(0) = New Color(181, 125, 206)
                CB_StarModule(8).Colous(1) = New Color(24, 160, 37)
                CB_StarModule(8).Colous(2) = New Color(180, 36, 242)
                CB_StarModule(8).Colous(3) = New Color(180, 36, 242)
                CB_StarModule(8).Colous(4) = New Color(168, 24, 230)
                CB_StarModule(8).Colous(5) = New Color(168, 24, 230)
                CB_StarModule(8).Colous(6) = New Color(156, 12, 218)
                CB_StarModule(8).Colous(7) = New Color(156, 12, 218)
                CB_StarModule(8).Colous(8) = New Color(143, 0, 206)
                CB_StarModule(8).Colous(9) = New Color(97, 0, 206)
                CB_StarModule(8).Colous(10) = New Color(59, 0, 127)
                CB_StarModule(8).Size = New Point(6, 6)
                CB_StarModule(8).showme = True

                CB_StarModule(8).atmosphere = True
                CB_StarModule(8).hasocean = True

                CB_StarModule(8).oceanH = 500
                CB_StarModule(8).heit = 20000
                CB_StarModule(8).Gravity = 0.065
                CB_StarModule(8).landable = True
                CB_StarModule(8).Life = 12
                CB_StarModule(8).Aminaltypes = "0000000"
                CB_StarModule(8).AminCD = 5
                CB_StarModule(8).Amincommon = 50
                CB_StarModule(8).Species = 4
            ' Unlike the guarded branches, this sets satts to exactly 2 and always runs generation
            ' for i = 0 to 2, so a star with more bodies has its count lowered.
            Case "Eimaj"

                CB_StarModule(0).satts = 2
                For i = 0 To CB_StarModule(0).satts

                    Photigropho(i) = PlanetMaker.createplanet(i, PCInfo.StarNo, 10)

                Next


                ' Every index from 1 becomes a grey body named "Dead Asteroid " with its index.
                ' Each is placed between 270 and 1500 and given LandValue 0. Indices 1 and 2 are
                ' then overwritten below.
                For i = 1 To CB_StarModule.Length - 1

                    CB_StarModule(i).parint = 0
                    CB_StarModule(i).Name = "Dead Asteroid " & i
                    CB_StarModule(i).Dist = Randomz.GetRandom(270, 1500)
                    ' One grey level per body, drawn from RNG.Free(20, 45), drives both Colour and
                    ' the palette.
                    Dim dx As Integer = RNG.Free(20, 45)
                    CB_StarModule(i).Colour = New Color(dx, dx, dx)
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)
                    For i2 = 2 To 10
                        ' Palette slots 2 to 10 lighten by one per slot. With dx = 30, slot 2 is
                        ' (32,32,32) and slot 10 is (40,40,40).
                        CB_StarModule(i).Colous(i2) = New Color(dx + i2, dx + i2, dx + i2)
                    Next
                    CB_StarModule(i).LandValue = 0
                Next

                ' Index 1 is not rebuilt in this branch, so its Sattelites array comes from
                ' earlier generation. Storing Rock at slot 0 below needs at least one slot there.
                CB_StarModule(1).hassatt = True

                CB_StarModule(1).Name = "Home"
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 1
                CB_StarModule(1).Colour = New Color(130, 120, 95)
                CB_StarModule(1).Colous(0) = New Color(150, 143, 126)
                CB_StarModule(1).Colous(1) = New Color(93, 84, 59)
                CB_StarModule(1).Colous(2) = New Color(180, 184, 61)
                CB_StarModule(1).Colous(3) = New Color(168, 172, 49)
                CB_StarModule(1).Colous(4) = New Color(156, 160, 37)
                CB_StarModule(1).Colous(5) = New Color(143, 148, 25)
                CB_StarModule(1).Colous(6) = New Color(131, 135, 12)
                CB_StarModule(1).Colous(7) = New Color(114, 116, 112)
                CB_StarModule(1).Colous(8) = New Color(139, 87, 87)
                CB_StarModule(1).Colous(9) = New Color(77, 79, 75)
                CB_StarModule(1).Colous(10) = New Color(89, 92, 88)
                CB_StarModule(1).Size = New Point(11, 11)
                CB_StarModule(1).showme = True

                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).hasocean = True
                CB_StarModule(1).oceanH = 595
                CB_StarModule(1).heit = 31000
                CB_StarModule(1).Gravity = 0.099
                CB_StarModule(1).landable = True
                ' Replaces the 270 to 1500 draw from the loop above with a fixed 130.
                CB_StarModule(1).Dist = 130
                CB_StarModule(1).Type = 1
                CB_StarModule(1).Life = 13
                CB_StarModule(1).Aminaltypes = "0000000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50

                ' Rock at index 2 orbits Home: parint is 1, and it is registered as Home's
                ' satellite 0 at the end of the branch.
                CB_StarModule(2).Dist = 20
                CB_StarModule(2).Name = "Rock"
                CB_StarModule(2).Size = New Point(3, 3)
                CB_StarModule(2).Colour = New Color(40, 40, 40)
                CB_StarModule(2).showme = True
                For i2 = 0 To 10

                    ' A grey ramp that brightens by 2 per slot, from (40,40,40) at slot 0 to
                    ' (60,60,60) at slot 10. Slot 0 matches Colour.
                    CB_StarModule(2).Colous(i2) = New Color(40 + (2 * i2), 40 + (2 * i2), 40 + (2 * i2))
                Next


                CB_StarModule(2).parint = 1
                CB_StarModule(2).manual = True
                CB_StarModule(2).hassatt = False

                CB_StarModule(2).satts = 0
                CB_StarModule(2).Gravity = 0.038
                ' A fixed Speed of 0.1 replaces whatever the body had. Rock's other motion fields
                ' stay as generated.
                CB_StarModule(2).Speed = 0.1
                CB_StarModule(2).landable = True

                CB_StarModule(1).Sattelites(0) = New SolarBody
                ' Home's satts = 1 above matches this single entry.
                CB_StarModule(1).Sattelites(0) = CB_StarModule(2)
            ' Keeps index 1 and rebuilds indices 2 and up as belt bodies. The star's count is
            ' fixed at 1, so only the planet counts as a body of the star.
            Case "Proxima Centauri"
                CB_StarModule(0).satts = 1
                ' Starting at 2 leaves the existing body at index 1 in place. The block below only
                ' overwrites some of its fields.
                For i = 2 To CB_StarModule.Length - 1
                    CB_StarModule(i) = New SolarBody
                    CB_StarModule(i).Parent = New Point(640, 360)
                    CB_StarModule(i).Speed = Randomz.GetRandom(1, 1000) / 100000
                    CB_StarModule(i).StartPOS = New Point(640, 360)
                    CB_StarModule(i).Colour = New Color(107, 93, 84)
                    CB_StarModule(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))

                    CB_StarModule(i).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    CB_StarModule(i).orbit = Randomz.GetRandom(0, 1000)

                    CB_StarModule(i).Dist = Randomz.GetRandom(230, 300)

                    CB_StarModule(i).LandValue = Randomz.GetRandom(10, 10000) / 1000

                    If Randomz.GetRandom(0, 100) > 45 And i > 10 Then

                        CB_StarModule(i).RotationSpeed *= -1
                    End If
                    ' Belt bodies here are labelled through Info rather than Name, so they keep
                    ' the Name a fresh SolarBody starts with.
                    CB_StarModule(i).Info = "Asteroid " & i
                    For i2 = 0 To 10
                        CB_StarModule(i).Colous(i2) = New Color(0, 0, 0)
                    Next

                    CB_StarModule(i).landable = True
                    CB_StarModule(i).Type = 1
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
                    CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
                    CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
                    CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
                    CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
                    CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
                    CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
                    CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
                    CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
                    If i < 10 Then CB_StarModule(i).hassatt = True

                    If CB_StarModule(i).hassatt = True Then

                        ' Indices 2 to 9 get 100 placeholder satellites each, as in Alpha Centauri
                        ' A.
                        For i2 = 0 To 99
                            CB_StarModule(i).Sattelites(i2) = New SolarBody
                            CB_StarModule(i).Sattelites(i2).Name = "NAN"
                        Next
                    Else
                        CB_StarModule(i).Sattelites = New SolarBody(0) {}

                    End If
                    CB_StarModule(i).Gravity = 0.007
                    CB_StarModule(i).AirFriction = 0.0
                    CB_StarModule(i).timescale = 0.001


                    CB_StarModule(i).heit = 3000
                    CB_StarModule(i).atmosphere = False
                Next

                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Name = "Proxima Centauri b"
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).Colour = New Color(153, 121, 99)
                CB_StarModule(1).Colous(0) = New Color(114, 216, 216)
                CB_StarModule(1).Colous(1) = New Color(184, 218, 218)
                CB_StarModule(1).Colous(2) = New Color(153, 121, 99)
                CB_StarModule(1).Colous(3) = New Color(141, 109, 87)
                CB_StarModule(1).Colous(4) = New Color(129, 96, 75)
                CB_StarModule(1).Colous(5) = New Color(110, 85, 67)
                CB_StarModule(1).Colous(6) = New Color(206, 206, 206)
                CB_StarModule(1).Colous(7) = New Color(218, 218, 218)
                CB_StarModule(1).Colous(8) = New Color(255, 255, 255)
                CB_StarModule(1).Colous(9) = New Color(86, 66, 52)
                CB_StarModule(1).Colous(10) = New Color(68, 53, 41)
                CB_StarModule(1).Size = New Point(10, 10)
                CB_StarModule(1).showme = True

                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).hasocean = True
                CB_StarModule(1).oceanH = 620
                CB_StarModule(1).heit = 30700
                CB_StarModule(1).Gravity = 0.099
                CB_StarModule(1).landable = True
                ' Dist 130 with Size 10 by 10; index 1's orbit, Speed and Parent stay as
                ' generated.
                CB_StarModule(1).Dist = 130
                CB_StarModule(1).Type = 1
                ' Clears any Info left on index 1 by earlier generation, since the loop above
                ' never touched that index.
                CB_StarModule(1).Info = ""

            ' Same shape as Proxima Centauri: the count is fixed at 1, index 1 is kept, and
            ' indices 2 and up are rebuilt. Every belt body is placed at the same fixed distance.
            Case "Kasterborous"

                CB_StarModule(0).satts = 1
                For i = 2 To CB_StarModule.Length - 1
                    CB_StarModule(i) = New SolarBody
                    CB_StarModule(i).Parent = New Point(640, 360)
                    CB_StarModule(i).Speed = Randomz.GetRandom(1, 1000) / 100000
                    CB_StarModule(i).StartPOS = New Point(640, 360)
                    CB_StarModule(i).Colour = New Color(107, 93, 84)
                    CB_StarModule(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))

                    CB_StarModule(i).RotationSpeed = Randomz.GetRandom(1, 100) / 10000
                    CB_StarModule(i).orbit = Randomz.GetRandom(0, 1000)

                    ' Every belt body shares a Dist of 5000000, far beyond planet 1 at 180, with
                    ' no random spread.
                    CB_StarModule(i).Dist = 5000000

                    CB_StarModule(i).LandValue = Randomz.GetRandom(10, 10000) / 1000

                    If Randomz.GetRandom(0, 100) > 45 And i > 10 Then

                        CB_StarModule(i).RotationSpeed *= -1
                    End If
                    CB_StarModule(i).Info = "Asteroid " & i
                    For i2 = 0 To 10
                        CB_StarModule(i).Colous(i2) = New Color(0, 0, 0)
                    Next

                    CB_StarModule(i).landable = True
                    CB_StarModule(i).Type = 1
                    CB_StarModule(i).Colous(0) = New Color(0, 0, 0)
                    CB_StarModule(i).Colous(1) = New Color(0, 0, 0)

                    CB_StarModule(i).Colous(2) = New Color(151, 135, 125)
                    CB_StarModule(i).Colous(3) = New Color(147, 133, 121)
                    CB_StarModule(i).Colous(4) = New Color(144, 127, 116)
                    CB_StarModule(i).Colous(5) = New Color(140, 124, 114)
                    CB_StarModule(i).Colous(6) = New Color(136, 120, 110)
                    CB_StarModule(i).Colous(7) = New Color(132, 118, 106)
                    CB_StarModule(i).Colous(8) = New Color(129, 112, 101)
                    CB_StarModule(i).Colous(9) = New Color(123, 105, 93)
                    CB_StarModule(i).Colous(10) = New Color(120, 102, 90)
                    If i < 10 Then CB_StarModule(i).hassatt = True

                    If CB_StarModule(i).hassatt = True Then

                        For i2 = 0 To 99
                            CB_StarModule(i).Sattelites(i2) = New SolarBody
                            CB_StarModule(i).Sattelites(i2).Name = "NAN"
                        Next
                    Else
                        ' As in the other rebuilds, bodies from index 10 up get a single empty
                        ' satellite slot.
                        CB_StarModule(i).Sattelites = New SolarBody(0) {}

                    End If
                    CB_StarModule(i).Gravity = 0.007
                    CB_StarModule(i).AirFriction = 0.0
                    CB_StarModule(i).timescale = 0.001


                    CB_StarModule(i).heit = 3000
                    CB_StarModule(i).atmosphere = False
                Next

                CB_StarModule(1).hassatt = False

                CB_StarModule(1).Name = "Gallifrey"
                CB_StarModule(1).manual = True
                CB_StarModule(1).satts = 0
                CB_StarModule(1).Colour = New Color(215, 85, 45)
                CB_StarModule(1).Colous(0) = New Color(234, 82, 0)
                CB_StarModule(1).Colous(1) = New Color(214, 140, 117)
                CB_StarModule(1).Colous(2) = New Color(170, 109, 69)
                CB_StarModule(1).Colous(3) = New Color(157, 97, 56)
                CB_StarModule(1).Colous(4) = New Color(133, 72, 32)
                CB_StarModule(1).Colous(5) = New Color(121, 60, 20)
                CB_StarModule(1).Colous(6) = New Color(203, 73, 33)
                CB_StarModule(1).Colous(7) = New Color(190, 60, 21)
                CB_StarModule(1).Colous(8) = New Color(174, 55, 20)
                CB_StarModule(1).Colous(9) = New Color(102, 51, 16)
                CB_StarModule(1).Colous(10) = New Color(86, 43, 13)
                CB_StarModule(1).Size = New Point(10, 10)
                CB_StarModule(1).showme = True

                CB_StarModule(1).atmosphere = True
                CB_StarModule(1).hasocean = True
                CB_StarModule(1).oceanH = 610
                CB_StarModule(1).heit = 30700
                CB_StarModule(1).Gravity = 0.1
                CB_StarModule(1).landable = True
                ' Dist 180 for the planet, compared with 5000000 for each belt body.
                CB_StarModule(1).Dist = 180
                CB_StarModule(1).Type = 1
                ' Gallifrey is the only body in this method that sets Qst.
                CB_StarModule(1).Qst = True
                CB_StarModule(1).Life = 13
                CB_StarModule(1).Aminaltypes = "0000000"
                CB_StarModule(1).AminCD = 5
                CB_StarModule(1).Amincommon = 50
                CB_StarModule(1).Species = 6
                ' Clears Info left by earlier generation, because the belt loop starts at index 2.
                CB_StarModule(1).Info = ""
        End Select

    End Sub
    ''' <summary>
    ''' Looks up a body name by three keys: gx selects the outer group, ss the system within it, and
    ''' pl the body. The names and pl values match the names and CB_StarModule indices that
    ''' LoadPlanets assigns. For example, Qgrab(0, 32, 4) returns "Kerbin", which LoadPlanets gives
    ''' index 4 in the Kerbol branch.
    ''' </summary>
    Public Shared Function Qgrab(gx As Integer, ss As Integer, pl As Integer) As String
        ' A gx other than 0 or 1 returns "???".
        Select Case gx
            Case 0
                ' An unknown ss returns "???". A known ss with an unknown pl leaves the inner
                ' Select without a Return and reaches End Function, so VB returns Nothing, not
                ' "???". For example, Qgrab(0, 1, 3) gives Nothing.
                Select Case ss
                    ' Gives the names of indices 1 and 2 set in the Alpha Centauri A branch.
                    Case 1
                        Select Case pl
                            Case 1
                                Return "Polyphemus"
                            Case 2
                                Return "Pandora"
                        End Select
                    ' Matches index 1 of the Proxima Centauri branch.
                    Case 3
                        Select Case pl
                            Case 1
                                Return "Proxima Centauri b"
                        End Select
                    Case 30
                        Select Case pl
                            Case 1
                                Return "Mann"
                        End Select
                    Case 31
                        Select Case pl
                            Case 1
                                Return "Ekzerra"
                        End Select
                    ' pl values 1 to 16 follow the Kerbol branch's indices one for one, moons
                    ' included.
                    Case 32
                        Select Case pl
                            Case 1
                                Return "Moho"
                            Case 2
                                Return "Eve"
                            Case 3
                                Return "Gilly"
                            Case 4
                                Return "Kerbin"
                            Case 5
                                Return "Mun"
                            Case 6
                                Return "Minmas"
                            Case 7
                                Return "Duna"
                            Case 8
                                Return "Ike"
                            Case 9
                                Return "Dres"
                            Case 10
                                Return "Jool"
                            Case 11
                                Return "Laythe"
                            Case 12
                                Return "Vall"
                            Case 13
                                Return "Tylo"
                            Case 14
                                Return "Pol"
                            Case 15
                                Return "Bop"
                            Case 16
                                Return "Eeloo"
                        End Select
                    Case 33
                        Select Case pl
                            Case 1
                                Return "Hel"
                        End Select
                    ' These systems name a single body at the index each branch customises: 4, 2,
                    ' 8, 1 and 1.
                    Case 34
                        Select Case pl
                            Case 4
                                Return "Octopopoulos"
                        End Select
                    Case 35
                        Select Case pl
                            Case 2
                                Return "Sovyett"
                        End Select
                    Case 36
                        Select Case pl
                            Case 8
                                Return "Blob"
                        End Select

                    Case 37
                        Select Case pl
                            Case 1
                                Return "Home"
                        End Select
                    Case 38
                        Select Case pl
                            Case 1
                                Return "Gallifrey"
                        End Select
                    Case Else
                        Return "???"
                End Select

            ' The second group holds the Sivik and Rootbeer planets, each at pl 1.
            Case 1

                Select Case ss
                    Case 1
                        Select Case pl
                            Case 1
                                Return "Donk"
                        End Select
                    Case 2
                        Select Case pl
                            Case 1
                                Return "Ale"
                        End Select
                    Case Else
                        Return "???"
                End Select

            Case Else
                Return "???"
        End Select
    End Function
    ''' <summary>
    ''' Maps a society name to a city label. Most listed societies get a fixed string; "Human"
    ''' varies between two names; any unlisted society gets a name from NameP.Create. The result is
    ''' a String returned through an Object return type.
    ''' </summary>
    Public Shared Function CityNames(ByVal soc As String) As Object
        Dim names As String
        Select Case soc
            Case "Human"
                names = "Miami"
                ' "Miami" is the default. If RNG.Fixed(0, 10, 0, False) returns exactly 4, the
                ' result becomes "Las Vegas".
                If RNG.Fixed(0, 10, 0, False) = 4 Then names = "Las Vegas"
            Case "Skia"
                names = "City"
            Case "Djelv"
                names = "Samara"
            Case "Ourti"
                names = "Lithogra"
            Case "Blob"
                names = "Blob City"
            Case "???"
                names = "??"
            Case "Time Lord"
                names = "Gallifrey"
            Case "Vilak"
                names = "Vilakios"
            Case "Daalv"
                names = "Daalv City"
            Case "Dllv"
                names = "Dllv City"
            Case "Ryz"
                names = "Hendo"
            Case "Kerbal"
                names = "KSC"
            Case "Ealamiun"
                names = "Empire"
            Case "Smokg"
                names = "Smokg Shop"
            Case "Alaberek"
                names = "Math City"
            Case "Metaxani"
                names = "Local Bar"
            Case Else
                ' Any society not listed, including an empty string, gets a name built by
                ' NameP.Create from PCInfo.Body with a second argument of 1.
                names = NameP.Create(PCInfo.Body, 1)
        End Select
        Return names
    End Function

End Class
End Namespace

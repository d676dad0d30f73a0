' Builds the shared star table, one fixed array that each public method rebuilds from scratch.
' LoadDefaults lays out the home galaxy in three passes. First every slot gets placeholder values
' and planets from RNG.Fixed. Then slots 0 to 38 are overwritten with hand-placed stars. Finally
' slots from mas + 1 upward are generated from a Random seeded per star with the index and
' PCInfo.Seed. GalaxyModule repeats the placeholder and generation passes with the galaxy number
' folded into the seed, and adds only a few fixed stars that depend on the galaxy and on
' Galaxies.GA(galaxy).Defeated. For a given seed and galaxy, the Random-driven fields come out the
' same on each call as long as the number and order of Rnd calls in the loop body stay unchanged.
Option Explicit On
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Stars
    ''' <summary>
    ''' The declared bound 10000 is the upper index, so the array holds 10001 stars (0 to 10000),
    ''' and Locations.Length - 1 in the loops is 10000.
    ''' </summary>
    Public Shared Locations(10000) As Star
    ''' <summary>
    ''' Highest index reserved for fixed stars; generation starts at mas + 1 = 40, so raising mas
    ''' shrinks the generated range and vice versa.
    ''' </summary>
    Public Shared mas As Integer = 39
    ''' <summary>
    ''' Order matters: the placeholder pass must run first because the fixed stars assign only some
    ''' fields and rely on the rest already existing. The generation pass also expects every slot
    ''' above mas to hold a fresh Star.
    ''' </summary>
    Public Shared Sub LoadDefaults()
        For I = 0 To Locations.Length - 1
            Locations(I) = New Star
            ' Placeholder position and name; any slot that no later step overwrites (index 39
            ' here) keeps (10000, 10000), "NAN" and size 0.
            Locations(I).loca = New Vector2(10000, 10000)
            Locations(I).colour = New Color(255, 255, 255)
            Locations(I).Name = "NAN"
            Locations(I).Size = 0
            Locations(I).Handmade = False
            ' Negative results are clamped to 0, so those stars have no planets and skip the
            ' planet loop entirely.
            Locations(I).Planets = RNG.Fixed(-10, 13, I, True)
            If Locations(I).Planets < 0 Then Locations(I).Planets = 0
            For P = 0 To Locations(I).Planets - 1
                ' Planet colours are filled from index 0 up to Planets - 1.
                Locations(I).PlanetData(P) = New Color(RNG.Fixed(0, 255, I, False), RNG.Fixed(0, 255, I, False), RNG.Fixed(0, 255, I, False))
                If P > 0 Then
                    ' Only positive results survive the clamp below; slot 0 never gets a value
                    ' other than 0.
                    Locations(I).PlanetDataL(P) = RNG.Fixed(-400, 3, I, False)
                    If Locations(I).PlanetDataL(P) <= 0 Then Locations(I).PlanetDataL(P) = 0
                    ' In a single-line If both colon-separated assignments are conditional, so
                    ' each positive planet overwrites Aliens and the last one wins. For example,
                    ' values 0, 2, 0, 1 give QQ = True and Aliens = 1.
                    If Locations(I).PlanetDataL(P) > 0 Then Locations(I).QQ = True : Locations(I).Aliens = Locations(I).PlanetDataL(P)
                Else
                    Locations(I).PlanetDataL(P) = 0
                End If
            Next
        Next
        'handmade locations

        For I = 0 To mas
            ' Flags slots 0 through 39, one more than the fixed stars written below, so slot 39 is
            ' flagged while keeping its placeholder values.
            Locations(I).Handmade = True
        Next

        'sol
        Locations(0).loca = New Vector2(0, 0)
        Locations(0).colour = New Color(255, 255, 0)
        Locations(0).Name = "Sun"
        Locations(0).Size = 10
        Locations(0).Planets = 9
        For J = 1 To 9
            ' Colours go into indices 1 to 9; index 0 keeps whatever the first pass wrote.
            Locations(0).PlanetData(J) = DataBase.CB_SunSS(J).Colour
        Next
        Locations(0).Aliens = 8
        Locations(0).QQ = True
        'end sol

        Locations(1).loca = New Vector2(21, -13)
        Locations(1).colour = New Color(255, 255, 0)
        Locations(1).Name = "Alpha Centauri A"
        Locations(1).Size = 10
        Locations(1).Planets = 1
        Locations(1).PlanetData(1) = New Color(82, 138, 212)
        ' Fixed stars that don't set Planets, QQ or Aliens keep the random values the first pass
        ' gave that slot.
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
        ' This star writes planet index 0, while most fixed stars here start at index 1.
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
        Locations(33).Planets = 9
        ' Only slot 4 is coloured; the other slots keep what the first pass left.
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
        ' Slot 37 is placed only while the home galaxy's Defeated value is 0.
        If Galaxies.GA(0).Defeated = 0 Then
            Locations(37).loca = New Vector2(1337, 1337)
            Locations(37).colour = New Color(255, 0, 0)
            Locations(37).Name = "Eimaj"
            Locations(37).Size = 17
            Locations(37).Planets = 1
            Locations(37).Aliens = 13
            Locations(37).PlanetData(1) = New Color(130, 120, 95)
        Else
            ' Only the position changes; the slot keeps its placeholder name, size and first-pass
            ' planets, and sits far beyond any generated position, which reaches at most 100000.
            Locations(37).loca = New Vector2(1e8, 1e8)
        End If
        Locations(38).loca = New Vector2(-3000, -1963)
        Locations(38).colour = New Color(255, 255, 255)
        Locations(38).Name = "Kasterborous"
        Locations(38).Size = 8
        Locations(38).Planets = 1
        Locations(38).Aliens = 15
        Locations(38).PlanetData(1) = New Color(215, 85, 45)
        'galaxy 0
        For I = mas + 1 To Locations.Length - 1
            ' A separate generator per star means star I's draws never depend on other stars. Any
            ' added, removed or reordered Rnd call in this body changes every later attribute of
            ' every generated star.
            Dim Rnd As New Random(I + PCInfo.Seed)
            ' Next's upper bound is exclusive, so each component lands in 0 to 254.
            Locations(I).colour = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
            ' Values 51 to 99 pass, a 49% chance for each of these coin flips.
            If Rnd.Next(0, 100) > 50 Then
                If Rnd.Next(0, 100) > 50 Then
                    If Rnd.Next(0, 100) > 50 Then
                        ' Every branch forces one coordinate to at most -201 or at least 200, so
                        ' no generated star falls inside the square around the origin. The other
                        ' coordinate spans up to I * 10 either way. For example, at I = 40 this X
                        ' lies in -400 to -201.
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, -200), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(-I * 10, -200))
                    End If
                Else
                    If Rnd.Next(0, 100) > 50 Then
                        ' Here Y has a fixed lower bound of -1000 instead of -I * 10.
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, -200), Rnd.Next(-1000, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(200, I * 10))
                    End If
                End If
            Else
                If Rnd.Next(0, 100) > 50 Then
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(200, I * 10), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(-I * 10, -200))
                    End If
                Else
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(200, I * 10), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(200, I * 10))
                    End If
                End If
            End If
            ' B is drawn for every star but used only when the name is short, and it decides how
            ' many digits get appended.
            Dim B As Integer = Rnd.Next(0, 5)
            ' Next(1, 2) always returns 1, but the call still advances the generator.
            Locations(I).Name = NameP.Create(I + PCInfo.Seed, Rnd.Next(1, 2))
            ' Count counts the name's characters. When it is under 5, B + 1 digits from 0 to 8 are
            ' appended, so "Ka" with B = 2 could become "Ka417". The extra draws shift everything
            ' drawn after them.
            If Locations(I).Name.Count < 5 Then
                For J = 0 To B
                    Locations(I).Name &= Rnd.Next(0, 9).ToString
                Next
            End If
            ' Size is 4 to 14.
            Locations(I).Size = Rnd.Next(4, 15)
            'SPECIALS
            If Rnd.Next(0, 1000) > 970 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then 'supernova
                ' A supernova leaves Type unchanged, so it keeps its planets and can still become
                ' a slave below.
                Locations(I).Size = 50
                Locations(I).colour2 = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
                Locations(I).colour3 = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
                Locations(I).Name &= " Supernova"
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then 'NS
                Locations(I).Size = 12
                Locations(I).Name &= " Neutron Star"
                Locations(I).Type = 1
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 26
                Locations(I).Name &= " Pulsar"
                Locations(I).Type = 2
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 35
                Locations(I).Name &= " Quasar"
                Locations(I).Type = 3
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 10
                Locations(I).Name &= " Quark Star"
                Locations(I).Type = 4
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 22
                Locations(I).Name &= " Q Star"
                Locations(I).Type = 5
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 980 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 3000 Then
                Locations(I).Size = 22
                Locations(I).Name &= "* Black Hole"
                Locations(I).Type = 6
                Locations(I).colour = Color.White
            End If
            ' Only the specials after the supernova set Type. Those stars lose planets, aliens and
            ' slave status and get the Handmade flag the fixed stars carry.
            If Locations(I).Type > 0 Then
                Locations(I).Planets = 0
                Locations(I).QQ = False
                Locations(I).Slave = False
                Locations(I).Aliens = 0
                Locations(I).Handmade = True
            ElseIf Rnd.Next(0, 100) > 97 Then
                Locations(I).Slave = True
            End If
        Next
        ' Index 40 is the first generated slot. It is forced to Slave after the loop, even if it
        ' came out as a special.
        Locations(40).Slave = True
    End Sub
    ''' <summary>
    ''' Unlike LoadDefaults, this method doesn't run the Handmade marking loop or fill slots 0 to
    ''' 38. Those slots keep their placeholders and Handmade = False unless the steps at the end
    ''' write them.
    ''' </summary>
    Public Shared Sub GalaxyModule(galaxy As Integer)
        Dim BB As Integer = RNG.Fixed(-10, 13, galaxy, True)
        For I = 0 To Locations.Length - 1
            Locations(I) = New Star
            Locations(I).loca = New Vector2(10000, 10000)
            Locations(I).colour = New Color(255, 255, 255)
            Locations(I).Name = "NAN"
            Locations(I).Size = 0
            Locations(I).Handmade = False
            Locations(I).Planets = RNG.Fixed(-10, 13, 0, False)
            If Locations(I).Planets < 0 Then Locations(I).Planets = 0
            For P = 0 To Locations(I).Planets - 1
                Locations(I).PlanetData(P) = New Color(RNG.Fixed(0, 255, I, False), RNG.Fixed(0, 255, I, False), RNG.Fixed(0, 255, I, False))
                If P > 0 Then
                    Locations(I).PlanetDataL(P) = RNG.Fixed(-400, 3, I, False)
                    If Locations(I).PlanetDataL(P) <= 0 Then Locations(I).PlanetDataL(P) = 0
                    If Locations(I).PlanetDataL(P) > 0 Then Locations(I).QQ = True : Locations(I).Aliens = Locations(I).PlanetDataL(P)
                Else
                    Locations(I).PlanetDataL(P) = 0
                End If
            Next
        Next
        For I = mas + 1 To Locations.Length - 1
            ' Galaxy 0 gives I + Seed, the same seed LoadDefaults uses, so its colours and
            ' positions match the home layout. Galaxy 2 at I = 50 gives 150 + Seed.
            Dim Rnd As New Random((galaxy + 1) * I + PCInfo.Seed)
            Locations(I).colour = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
            If Rnd.Next(0, 100) > 50 Then
                If Rnd.Next(0, 100) > 50 Then
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, -200), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(-I * 10, -200))
                    End If
                Else
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, -200), Rnd.Next(-1000, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(200, I * 10))
                    End If
                End If
            Else
                If Rnd.Next(0, 100) > 50 Then
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(200, I * 10), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(-I * 10, -200))
                    End If
                Else
                    If Rnd.Next(0, 100) > 50 Then
                        Locations(I).loca = New Vector2(Rnd.Next(200, I * 10), Rnd.Next(-I * 10, I * 10))
                    Else
                        Locations(I).loca = New Vector2(Rnd.Next(-I * 10, I * 10), Rnd.Next(200, I * 10))
                    End If
                End If
            End If
            Dim B As Integer = Rnd.Next(0, 5)
            ' Galaxy 0 takes the name seed of LoadDefaults, I + Seed; galaxy g keeps g * I + Seed.
            Locations(I).Name = NameP.Create(Math.Max(galaxy, 1) * I + PCInfo.Seed, Rnd.Next(1, 2))
            If Locations(I).Name.Count < 5 Then
                For J = 0 To B
                    Locations(I).Name &= Rnd.Next(0, 9).ToString
                Next
            End If
            Locations(I).Size = Rnd.Next(4, 15)
            'SPECIALS
            If Rnd.Next(0, 1000) > 970 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then 'supernova
                Locations(I).Size = 50
                Locations(I).colour2 = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
                Locations(I).colour3 = New Color(Rnd.Next(0, 255), Rnd.Next(0, 255), Rnd.Next(0, 255))
                Locations(I).Name &= " Supernova"
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then 'NS
                Locations(I).Size = 12
                Locations(I).Name &= " Neutron Star"
                Locations(I).Type = 1
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 26
                Locations(I).Name &= " Pulsar"
                Locations(I).Type = 2
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 35
                Locations(I).Name &= " Quasar"
                Locations(I).Type = 3
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 10
                Locations(I).Name &= " Quark Star"
                Locations(I).Type = 4
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 990 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 22
                Locations(I).Name &= " Q Star"
                Locations(I).Type = 5
                Locations(I).colour = Color.White
            ElseIf Rnd.Next(0, 1000) > 980 And Math.Abs(Locations(I).loca.X + Locations(I).loca.Y) > 2000 Then
                Locations(I).Size = 22
                Locations(I).Name &= "* Black Hole"
                Locations(I).Type = 6
                Locations(I).colour = Color.White
            End If
            If Locations(I).Type > 0 Then
                Locations(I).Planets = 0
                Locations(I).QQ = False
                Locations(I).Slave = False
                Locations(I).Aliens = 0
                Locations(I).Handmade = True
            ElseIf Rnd.Next(0, 100) > 95 Then
                Locations(I).Slave = True
            End If
        Next
        ' When this galaxy's Defeated value is nonzero, slot 37 stays a placeholder at (10000,
        ' 10000) instead of being moved away as in LoadDefaults.
        If Galaxies.GA(galaxy).Defeated = 0 Then
            Locations(37).colour = New Color(255, 0, 0)
            Locations(37).Name = "Eimaj"
            Locations(37).Size = 17
            Locations(37).Planets = 1
            Locations(37).Aliens = 13
            Locations(37).PlanetData(1) = New Color(130, 120, 95)
            ' The flag is set explicitly because this method never marks slots 0 to mas.
            Locations(37).Handmade = True
            Locations(37).loca = New Vector2(1337, 1337)
        End If
        ' Only galaxy 1 gets these two fixed stars. Both write planet index 0 and set QQ directly,
        ' overwriting the placeholder slots 1 and 2.
        If galaxy = 1 Then
            Locations(1).Handmade = True
            Locations(1).loca = New Vector2(1995, 1996)
            Locations(1).colour = New Color(255, 255, 0)
            Locations(1).Name = "Sivik"
            Locations(1).Size = 10
            Locations(1).Planets = 1
            Locations(1).Aliens = 10
            Locations(1).QQ = True
            Locations(1).PlanetData(0) = New Color(10, 175, 128)
            Locations(2).Handmade = True
            Locations(2).loca = New Vector2(1500, -1500)
            Locations(2).colour = New Color(106, 42, 0)
            Locations(2).Name = "Rootbeer"
            Locations(2).Size = 8
            Locations(2).Planets = 1
            Locations(2).Aliens = 10
            Locations(2).QQ = True
            Locations(2).PlanetData(0) = New Color(11, 171, 30)
        End If
    End Sub
End Class
End Namespace

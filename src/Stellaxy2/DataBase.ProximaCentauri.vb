' Builds the Proxima Centauri system as 51 bodies in CB_ProximaCentauriSS: the loop makes every
' slot a small brown asteroid with a random speed, size, spin, orbit phase and distance around the
' screen centre, and slot 0 is then rewritten as the star.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
''' <summary>
''' The Proxima Centauri system that the ProximaCentauriSS screen draws. Only src/IxdaRio's
''' DataBase held it.
''' </summary>
Partial Public Class DataBase
    ''' <summary>
    ''' The bound 50 gives indexes 0 to 50, so the loop fills 51 bodies: 50 asteroids plus the star.
    ''' </summary>
    Public Shared CB_ProximaCentauriSS(50) As SolarBody  'LOADS ALL PLANETS
    Public Shared Sub Load__ProximaCentauriSS()
        'This is a list of all celestial bodies in the star system of Proxima Centauri.
        Dim gwna As Int32 = 0 'Counter
        For i As Int32 = 0 To CB_ProximaCentauriSS.Length - 1
            CB_ProximaCentauriSS(i) = New SolarBody
            CB_ProximaCentauriSS(i).Parent = New Point(640, 360)
            ' The slash is floating division, so a draw of 500 gives a speed of 0.005.
            CB_ProximaCentauriSS(i).Speed = (Randomz.GetRandom(1, 1000)) / 100000
            CB_ProximaCentauriSS(i).StartPOS = New Point(640, 360)
            CB_ProximaCentauriSS(i).Colour = New Color(107, 93, 84)
            CB_ProximaCentauriSS(i).Size = New Point(Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 4))
            CB_ProximaCentauriSS(i).RotationSpeed = (Randomz.GetRandom(1, 100) / 10000)
            CB_ProximaCentauriSS(i).orbit = Randomz.GetRandom(0, 1000)
            CB_ProximaCentauriSS(i).Dist = Randomz.GetRandom(150, 210)
            ' And evaluates both sides, so every body uses up this draw even when i is 10 or less;
            ' only bodies past index 10 can spin backwards.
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
            ' Shades 2 to 10 run from lighter to darker brown, while 0 and 1 stay black.
            CB_ProximaCentauriSS(i).Colous(2) = New Color(151, 135, 125)
            CB_ProximaCentauriSS(i).Colous(3) = New Color(147, 133, 121)
            CB_ProximaCentauriSS(i).Colous(4) = New Color(144, 127, 116)
            CB_ProximaCentauriSS(i).Colous(5) = New Color(140, 124, 114)
            CB_ProximaCentauriSS(i).Colous(6) = New Color(136, 120, 110)
            CB_ProximaCentauriSS(i).Colous(7) = New Color(132, 118, 106)
            CB_ProximaCentauriSS(i).Colous(8) = New Color(129, 112, 101)
            CB_ProximaCentauriSS(i).Colous(9) = New Color(123, 105, 93)
            CB_ProximaCentauriSS(i).Colous(10) = New Color(120, 102, 90)
            ' Nothing in this method sets hassatt, so satellite slots are made only for bodies
            ' whose SolarBody already has it set.
            If CB_ProximaCentauriSS(i).hassatt = True Then
                For ii As Int32 = 0 To 99
                    CB_ProximaCentauriSS(i).Sattelites(ii) = New SolarBody
                    CB_ProximaCentauriSS(i).Sattelites(ii).Name = "NAN"
                Next
            End If
        Next
        'Star
        CB_ProximaCentauriSS(0).StartPOS = New Point(640, 360)
        ' The star keeps the loop's orbit, landable flag and shades, because the lines below do
        ' not reset them.
        CB_ProximaCentauriSS(0).Size = New Point(50, 50)
        CB_ProximaCentauriSS(0).Speed = 0
        CB_ProximaCentauriSS(0).RotationSpeed = 1000
        CB_ProximaCentauriSS(0).Parent = New Point(640, 360)
        CB_ProximaCentauriSS(0).Colour = Color.Red
        CB_ProximaCentauriSS(0).Dist = 1
        CB_ProximaCentauriSS(0).Name = "Proxima Centauri"
        CB_ProximaCentauriSS(0).Type = 0
        CB_ProximaCentauriSS(0).Info = "A Red Dwarf tied into the binary star system Alpha Centauri A&B"
    End Sub
End Class
End Namespace

' Flies one missile in a straight line; a strike on a system body shrinks or destroys it, bursts
' rock debris and passes a random ore amount to OreToOres.Convert for up to ten indices. A loc of
' (-50,-50) with goin False is the parked state, and dooe stays False from a hit until every rock
' has faded. init must run before AI, which calls into every rocks entry.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Missile
    Public loc As New Point(-50, -50)
    Public goin As Boolean = False
    Public rocks(100) As Rocks
    Public currel As Integer = 0
    Public dooe As Boolean = True
    Public dir As Point
    Public rot As Single
    Public Sub init()
        For i = 0 To rocks.Length - 1
            rocks(i) = New Rocks
        Next
    End Sub
    Public Sub AI()
        loc.Y += dir.Y
        loc.X += dir.X

        If loc.X < -10 Or loc.Y < -10 Or loc.X > 1300 Or loc.Y > 750 Then
            loc = New Point(-50, -50)
            goin = False
        End If

        ' CB_SunSS is searched when StarName is "Sun" and CB_StarModule otherwise; both branches
        ' do the same work.
        If StarName = "Sun" Then
            For q As Integer = 0 To CB_SunSS.Length - 1
                If CB_SunSS(q).Showing Then

                    ' The missile is a 10x10 box at loc, tested against a DrawSz box centred on
                    ' Drawpt; only showing, undestroyed bodies above index 100 count, and only
                    ' while goin is True.
                    If loc.X < CB_SunSS(q).Drawpt.X + CB_SunSS(q).DrawSz.X / 2 And loc.X + 10 > CB_SunSS(q).Drawpt.X - CB_SunSS(q).DrawSz.X / 2 And loc.Y < CB_SunSS(q).Drawpt.Y + CB_SunSS(q).DrawSz.Y / 2 And loc.Y + 10 > CB_SunSS(q).Drawpt.Y - CB_SunSS(q).DrawSz.Y / 2 And q > 100 And CB_SunSS(q).destroyed = False And goin = True Then
                        goin = False
                        loc = New Point(-50, -50)
                        currel = q
                        For i = 0 To rocks.Length - 1
                            Dim locc As New Point(CB_SunSS(currel).Size.X / 2, CB_SunSS(currel).Size.Y / 2)
                            ' All 101 rocks restart at half the body's Size.
                            rocks(i).Gen(locc)
                        Next
                        dooe = False
                        ' Seeding with StarNo + seed gives the same rs for each hit in one system,
                        ' so its set of indices is fixed while the amount varies.
                        Dim oreRandom As New Random(StarNo + seed)
                        ore = GetRandom(5, 15)

                        Dim rs As Integer = oreRandom.Next(0, 776)

                        For i = 0 To 9

                            ' With rs 50 and ore 10, indices 0 to 7 pass since 49 < 50; index 0
                            ' gets 10 and index 1 about 3.7. Any rs of 82 or more admits all ten.
                            If i ^ 2 < rs Then
                                OreToOres.Convert((ore / ((i + 1) ^ 1.43)), "MissileShot", i, True)
                            End If

                        Next

                        ore = 0


                        ' Each hit takes 1 off both Size axes; once either axis is 1 or less, the
                        ' body is marked destroyed instead.
                        If CB_SunSS(currel).Size.X > 1 And CB_SunSS(currel).Size.Y > 1 Then
                            CB_SunSS(currel).Size.X -= 1
                            CB_SunSS(currel).Size.Y -= 1
                            Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        Else
                            CB_SunSS(currel).destroyed = True
                            Explode.Play(PlayerSettings.Sounds / 100, 0, 0)

                        End If

                    End If
                End If
            Next q
        Else
            For q As Integer = 0 To CB_StarModule.Length - 1
                If CB_StarModule(q).Showing Then

                    If loc.X < CB_StarModule(q).Drawpt.X + CB_StarModule(q).DrawSz.X / 2 And loc.X + 10 > CB_StarModule(q).Drawpt.X - CB_StarModule(q).DrawSz.X / 2 And loc.Y < CB_StarModule(q).Drawpt.Y + CB_StarModule(q).DrawSz.Y / 2 And loc.Y + 10 > CB_StarModule(q).Drawpt.Y - CB_StarModule(q).DrawSz.Y / 2 And q > 100 And CB_StarModule(q).destroyed = False And goin = True Then
                        goin = False
                        loc = New Point(-50, -50)
                        currel = q
                        For i = 0 To rocks.Length - 1
                            Dim locc As New Point(CB_StarModule(currel).Size.X / 2, CB_StarModule(currel).Size.Y / 2)
                            rocks(i).Gen(locc)
                        Next
                        dooe = False
                        Dim oreRandom As New Random(StarNo + seed)
                        ore = GetRandom(5, 15)

                        Dim rs As Integer = oreRandom.Next(0, 776)

                        For i = 0 To 9

                            If i ^ 2 < rs Then
                                OreToOres.Convert((ore / ((i + 1) ^ 1.43)), "MissileShot", i, True)
                            End If

                        Next

                        ore = 0

                        If CB_StarModule(currel).Size.X > 1 And CB_StarModule(currel).Size.Y > 1 Then
                            CB_StarModule(currel).Size.X -= 1
                            CB_StarModule(currel).Size.Y -= 1
                            Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        Else
                            CB_StarModule(currel).destroyed = True
                            Explode.Play(PlayerSettings.Sounds / 100, 0, 0)

                        End If

                    End If
                End If
            Next q

        End If

        Dim gnabob As Boolean = True
        For q As Integer = 0 To rocks.Length - 1
            rocks(q).AI()
            If rocks(q).size.X > 0 Or rocks(q).size.Y > 0 Then
                gnabob = False
            End If
        Next
        ' dooe returns to True only when every rock has a size of 0 or less on both axes.
        If gnabob = True Then dooe = True
    End Sub
End Class
End Namespace

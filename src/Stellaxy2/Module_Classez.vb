' Moves battle bullets, missiles and their debris, and places orbiting bodies for the
' solar-system, star-module, racing and screen views. It works on module-level state from Battle,
' DataBase and PlayerSettings: enemies, HP, MS_HP, Damage, the CB_SunSS and CB_StarModule body
' arrays, and the ore counter. Each SolarBody LOGIC method rebuilds Showing, Drawpt and DrawSz
' every frame, and Missile.AI reads those fields to test for hits, so the bodies should be updated
' before missiles are. A missile hit turns into ore through OreToOres.Convert, shrinks the body
' and scatters Rocks debris. Missile.init must run before the first AI call, or the debris array
' is still empty.
Imports Microsoft.Xna.Framework

Imports Stellaxy2.Battle
Imports Stellaxy2.DataBase
Imports Stellaxy2.PlayerSettings
Imports Stellaxy2.Randomz
Namespace Stellaxy2
''' <summary>
''' Holds 641 integers (indices 0 to 640) and an offset that starts at zero.
''' </summary>
Public Class Chunk
    Public Values(640) As Integer
    Public offset As Integer = 0
End Class

Public Class Inxedi
    Public Name As String = ""
    Public Value As Double = 0
    Public SValue As Double = 0
    Public Colour As Color = Color.Red
    Public Placement As Integer = 0
    Public Symbol As String = ""
End Class
''' <summary>
''' A straight-moving shot on a 1280 by 720 field; Inuse marks whether the slot is live, and Owner 0
''' means the shot was fired at enemies.
''' </summary>
Public Class Bullet
    Public loc As Vector2
    Public vel As Vector2
    Public speed As Single = 20.0F
    Public rot As Single
    Public Inuse As Boolean = False
    Public Owner As Integer = 1
    ''' <summary>
    ''' One threshold for every bullet of the battle; Battle's New sets it back to 100.
    ''' </summary>
    Public Shared roundlim As Integer = 100
    ''' <summary>
    ''' Y is subtracted, so a positive vel.Y moves the bullet up the screen, where XNA's Y axis
    ''' grows downward.
    ''' </summary>
    Sub Phys()
        loc.X += vel.X
        loc.Y -= vel.Y
        ' Atan2 takes X before Y here, so the angle is measured from straight up and grows
        ' clockwise; vel (0, 1) gives 0 and vel (1, 0) gives about 1.57.
        rot = Math.Atan2(vel.X, vel.Y)
        ' The slot is freed as soon as the bullet leaves the 0 to 1280 by 0 to 720 field.
        If loc.X < 0 Or loc.X > 1280 Or loc.Y < 0 Or loc.Y > 720 Then
            Inuse = False

        End If
    End Sub
    ''' <summary>
    ''' num -1 tests the target against the large central ship, whose health is MS_HP; any other num
    ''' is an enemy index or a shot at the player. Any hit frees the bullet.
    ''' </summary>
    Sub checkfor(target As Vector2, num As Integer)

        If num = -1 Then
            ' The hit box is 70 by 70, with strict comparisons, so a bullet exactly 35 pixels off
            ' on an axis misses.
            If loc.X < target.X + 35 And loc.X > target.X - 35 And loc.Y < target.Y + 35 And loc.Y > target.Y - 35 Then
                MS_HP -= Damage
                ' The threshold drops only one 10-step per hit. With roundlim 100, a hit taking
                ' MS_HP from 95 to 88 sets it to 90; a drop straight to 75 still gives only 90,
                ' and the next hit below 80 triggers again.
                If MS_HP < roundlim - 10 Then
                    roundlim -= 10
                    Sounds.ShieldUp.Play(PlayerSettings.Sounds / 100, 0, 0)

                    ' Each crossing revives all ten enemies, indices 0 to 9, with new health,
                    ' whether or not they were still alive.
                    For p As Integer = 0 To 9
                        enemies(p).HP = GetRandom(1, 11)
                        enemies(p).alive = True
                        ' The roll picks a side of the 540–740 by 260–460 square: 0–25 left edge,
                        ' 26–50 right edge, 51–75 top edge, and anything higher the bottom edge.
                        Dim ex As Integer = GetRandom(0, 100)
                        If ex >= 0 And ex <= 25 Then
                            enemies(p).location = New Vector2(540, GetRandom(260, 460))
                        ElseIf ex >= 26 And ex <= 50 Then
                            enemies(p).location = New Vector2(740, GetRandom(260, 460))
                        ElseIf ex >= 51 And ex <= 75 Then
                            enemies(p).location = New Vector2(GetRandom(540, 740), 260)
                        Else
                            enemies(p).location = New Vector2(GetRandom(540, 740), 460)
                        End If
                    Next
                    ' Resets the live count to match the ten revived enemies.
                    survivors = 10
                End If

                Inuse = False
            End If
        Else
            ' Ships use a smaller 20 by 20 box.
            If loc.X < target.X + 10 And loc.X > target.X - 10 And loc.Y < target.Y + 10 And loc.Y > target.Y - 10 Then
                If Owner = 0 Then
                    enemies(num).HP -= Damage
                    ' hit is set to 5 on the struck enemy, and the enemy loses the global Damage
                    ' value.
                    enemies(num).hit = 5
                Else
                    ' Enemy shots scale with Difficulty; at Difficulty 2 each hit costs 3, 6 or
                    ' more times the roll, depending on GetRandom's range.
                    HP -= GetRandom(1, 3) * (Difficulty + 1)
                End If

                Inuse = False
            End If
        End If

        If loc.X < -10 And loc.X > 1290 And loc.Y < -10 And loc.Y > 730 Then
            Inuse = False
        End If
    End Sub
End Class
''' <summary>
''' Plain data for one ship part; nothing in this class reads or checks the values.
''' </summary>
Public Class Ship_Upgrade
    Public Name As String = ""
    Public Description As String = ""
    Public Cost As Single = 1
    Public Type As Integer = 0
    Public Material As Integer = 0
    Public Material_ As Integer = 0
    Public Uses As Integer = 1
    Public Image As Rectangle = New Rectangle(0, 0, 0, 0)
    Public Consumption As Single = 1
    Public FuelMax As Single = 1
    Public FuelType As Integer = 0
    Public EngineReq As Integer = 0
    Public Speed As Single = 1
    Public Gainz As Single = 1
    Public Power As Single = 1
    Public Damage As Single = 1
End Class
''' <summary>
''' One missile that flies across the system view, breaks a piece off the first body it strikes and
''' leaves a debris cloud.
''' </summary>
Public Class Missile
    ''' <summary>
    ''' (-50, -50) is the parking spot used whenever the missile is not in flight.
    ''' </summary>
    Public loc As Point = New Point(-50, -50)
    Public goin As Boolean = False
    ''' <summary>
    ''' 101 debris slots, indices 0 to 100, which init fills.
    ''' </summary>
    Public rocks(100) As Rocks
    Public currel As Integer = 0
    ''' <summary>
    ''' True once every debris piece has shrunk away; a hit sets it back to False.
    ''' </summary>
    Public dooe As Boolean = True
    Public dir As Point
    Public rot As Single
    ''' <summary>
    ''' Must run before AI, which calls AI on every debris slot.
    ''' </summary>
    Sub init()
        For i As Integer = 0 To rocks.Length - 1
            rocks(i) = New Rocks
        Next
    End Sub
    ''' <summary>
    ''' Steps the missile, tests for a hit, then ages the debris every call, even while the missile
    ''' is parked.
    ''' </summary>
    Sub AI()
        loc.Y += dir.Y
        loc.X += dir.X

        ' Leaving the field with a 10 to 50 pixel margin parks the missile and stops it.
        If loc.X < -10 Or loc.Y < -10 Or loc.X > 1300 Or loc.Y > 750 Then
            loc = New Point(-50, -50)
            goin = False
        End If
        ' The Sun system uses its own body list, and every other star uses the star-module list.
        If PCInfo.StarName = "Sun" Then
            For i As Integer = 0 To CB_SunSS.Length - 1
                If CB_SunSS(i).Showing = True Then
                    ' The missile is a 10 by 10 box tested against the body's drawn box around
                    ' Drawpt. Only indices above 100, bodies not yet destroyed, and a missile
                    ' still in flight qualify. Clearing goin on a hit stops any later body from
                    ' counting in the same call.
                    If loc.X < CB_SunSS(i).Drawpt.X + CB_SunSS(i).DrawSz.X / 2 And loc.X + 10 > CB_SunSS(i).Drawpt.X - CB_SunSS(i).DrawSz.X / 2 And loc.Y < CB_SunSS(i).Drawpt.Y + CB_SunSS(i).DrawSz.Y / 2 And loc.Y + 10 > CB_SunSS(i).Drawpt.Y - CB_SunSS(i).DrawSz.Y / 2 And i > 100 And CB_SunSS(i).destroyed = False And goin = True Then

                        goin = False
                        loc = New Point(-50, -50)

                        currel = i

                        For r As Integer = 0 To rocks.Length - 1

                            ' Debris starts at half the body's Size, not at its screen position.
                            Dim p As Point = (New Point(CB_SunSS(currel).Size.X / 2, CB_SunSS(currel).Size.Y / 2))
                            Me.rocks(r).Gen(p)
                        Next
                        dooe = False

                        ' Seeded from the star number plus the game seed, so a given system gives
                        ' the same y on every hit.
                        Dim l As New Random(PCInfo.StarNo + PCInfo.Seed)

                        PlayerSettings.ore = (GetRandom(5, 15))
                        ' 100 * 7.76 is 776, so y falls between 0 and 775.
                        Dim y = l.Next(0, 100 * 7.76)

                        For y2 = 0 To 9

                            ' Ore type y2 is produced while y2 squared is below y; y 30 yields
                            ' types 0 to 5. With ore 10, type 0 gets 10 and type 1 gets 10 /
                            ' 2^1.43, about 3.7. y 0 yields nothing.
                            If (y2 ^ 2) < y Then
                                OreToOres.Convert(PlayerSettings.ore / (((y2 + 1) ^ (1.43))), "MissileShot", y2, True)

                            End If
                        Next
                        ' Cleared so the shared ore counter holds no value left over from this
                        ' hit.
                        PlayerSettings.ore = 0

                        ' Each hit takes one unit off both axes; a body with either axis at 1 or
                        ' less is destroyed instead.
                        If CB_SunSS(currel).Size.X > 1 And CB_SunSS(currel).Size.Y > 1 Then
                            CB_SunSS(currel).Size.X -= 1
                            CB_SunSS(currel).Size.Y -= 1
                            Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        Else
                            CB_SunSS(currel).destroyed = True
                            Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                    End If
                End If
            Next
        Else
            For i As Integer = 0 To CB_StarModule.Length - 1
                If CB_StarModule(i).Showing = True Then
                    ' Same hit handling as the Sun branch, applied to the star-module bodies.
                    If loc.X < CB_StarModule(i).Drawpt.X + CB_StarModule(i).DrawSz.X / 2 And loc.X + 10 > CB_StarModule(i).Drawpt.X - CB_StarModule(i).DrawSz.X / 2 And loc.Y < CB_StarModule(i).Drawpt.Y + CB_StarModule(i).DrawSz.Y / 2 And loc.Y + 10 > CB_StarModule(i).Drawpt.Y - CB_StarModule(i).DrawSz.Y / 2 And i > 100 And CB_StarModule(i).destroyed = False And goin = True Then

                        goin = False
                        loc = New Point(-50, -50)

                        currel = i

                        For r As Integer = 0 To rocks.Length - 1

                            Dim p As Point = (New Point(CB_StarModule(currel).Size.X / 2, CB_StarModule(currel).Size.Y / 2))
                            Me.rocks(r).Gen(p)
                        Next
                        dooe = False

                        Dim l As New Random(PCInfo.StarNo + PCInfo.Seed)

                        PlayerSettings.ore = (GetRandom(5, 15))
                        Dim y = l.Next(0, 100 * 7.76)

                        For y2 = 0 To 9

                            If (y2 ^ 2) < y Then
                                OreToOres.Convert(PlayerSettings.ore / (((y2 + 1) ^ (1.43))), "MissileShot", y2, True)

                            End If
                        Next
                        PlayerSettings.ore = 0

                        If CB_StarModule(currel).Size.X > 1 And CB_StarModule(currel).Size.Y > 1 Then
                            CB_StarModule(currel).Size.X -= 1
                            CB_StarModule(currel).Size.Y -= 1
                            Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        Else
                            CB_StarModule(currel).destroyed = True
                            Sounds.Explode.Play(PlayerSettings.Sounds / 100, 0, 0)
                        End If
                    End If
                End If
            Next
        End If
        Dim aaaa As Boolean = True
        ' aaaa stays True only if every piece has both size axes at or below zero, which marks the
        ' cloud as finished.
        For p = 0 To rocks.Length - 1
            rocks(p).AI()
            If rocks(p).size.X > 0 Or rocks(p).size.Y > 0 Then
                aaaa = False
            End If
        Next p
        If aaaa = True Then
            dooe = True
        End If
    End Sub
End Class
''' <summary>
''' One debris piece: it drifts at a fixed velocity and shrinks by decay each step.
''' </summary>
Public Class Rocks
    Public loc As Point
    Public vel As Vector2
    Public size As Vector2
    Public decay As Double
    Sub Gen(locc As Point)
        loc = New Point(locc.X, locc.Y)
        ' Whole-number velocities, so the Integer Point location moves without rounding.
        vel = New Vector2(GetRandom(-20, 20), GetRandom(-20, 20))
        ' Each axis gets a size between about 1 and 10, in tenths.
        size = New Vector2(GetRandom(10, 100) / 10, GetRandom(10, 100) / 10)
        decay = GetRandom(1, 20) / 10
    End Sub
    Sub AI()
        loc.X += vel.X
        loc.Y += vel.Y

        ' The size can overshoot below zero, so 0.5 with decay 1.5 ends at -1.0, and the piece
        ' stops shrinking there.
        If size.X > 0 Then
            size.X -= decay
        End If
        If size.Y > 0 Then
            size.Y -= decay
        End If
    End Sub
End Class
#Region "Orbital Info"

#Region "Solar Objects"
''' <summary>
''' A star, planet or moon. Its orbit angle, Dist and Parent produce the screen placement used for
''' drawing and missile hits; Fixed False squeezes the circle by veri.
''' </summary>
Public Class SolarBody
    Public Name As String = ""
    Public StartPOS As Point = New Point(0, 0)
    Public Speed As Single = 0
    Public orbit As Single = 0
    Public Parent As Point = New Point(0, 0)
    Public Size As Point = New Point(10, 10)
    Public Info As String = ""
    Public Colour As Color = New Color(0, 0, 0)
    Public Rotation As Single = 0
    Public RotationSpeed As Single = 0.01
    Public Dist As Integer = 0
    Public Fixed As Boolean = True
    Public veri As Point = New Point(0, 0)
    Public Drawpt As Point = New Point(0, 0)
    Public DrawSz As Point = New Point(0, 0)
    Public RotDr As Vector2 = New Vector2(0, 0)
    Public Drawable As Boolean = True
    Public MiniMap As Point = New Point(0, 0)
    ''' <summary>
    ''' Minimap scale factor used by the LOGIC methods.
    ''' </summary>
    Dim vari As Integer = 5
    Public Showing As Boolean = False
    Public Type As Integer = 0
    Public Sattelites(100) As SolarBody
    Public satts As Integer = 0
    Public hassatt As Boolean = False
    Public issatt As Boolean = False
    Public LandValue As Integer = 0
    Public Reward As Single = 3.5F
    Public Gravity As Single = 9.8
    Public timescale As Single = 1
    Public atmosphere As Boolean = True
    Public AirFriction As Single = 0.1
    Public landable As Boolean = True
    Public hasocean As Boolean = False
    Public oceanH As Integer = 600
    Public Plants As String = "00000000000000"
    Public PlantData(14) As Integer
    Public plantcolor() As Color = {Color.Brown, Color.Green, Color.Red, Color.Orange, Color.White, Color.White, Color.White, Color.White}
    Public Colous(11) As Color
    Public destroyed As Boolean = False
    Public heit As Integer = 30000
    Public gastype As Integer = -1
    Public parint As Integer = 0
    Public manual As Boolean = False
    Public showme As Boolean = False
    Public weather As Integer = 0
    Public Ores(25) As Single
    Public Life As Integer = 0
    Public Species As Integer = 0
    Public Aminaltypes As String = "0000000"
    Public Amincommon As Integer = 1
    Public AminCD As Integer = 0
    Public Qst As Boolean = False
    Public Stype As Integer = 0
    Public Citytexture As Rectangle
    Public Citalien As Integer
    ''' <summary>
    ''' Places the body in the Sun system view using SunSS.offset and SunSS.scale.
    ''' </summary>
    Sub LOGIC_SUN()
        If destroyed = True Then
            Drawable = False
        Else
            Rotation += RotationSpeed
            ' Dividing by scale makes the angle advance more slowly as the view zooms in.
            orbit += Speed / SunSS.scale
            Dim distt As Integer = Dist * SunSS.scale

            ' Angle 0 puts the body distt pixels below its parent, since sine feeds X and cosine
            ' feeds Y.
            Dim posx As Integer = Math.Floor(distt * Math.Sin(orbit))
            Dim posy As Integer = Math.Floor(distt * Math.Cos(orbit))

            ' veri squeezes the orbit into an ellipse and must be nonzero on both axes; distt 200
            ' with veri (1, 2) gives a 200-wide, 100-tall radius.
            If Fixed = False Then

                posx = (CInt(Math.Floor(distt * Math.Sin(orbit))) / veri.X)
                posy = (CInt(Math.Floor(distt * Math.Cos(orbit))) / veri.Y)
            End If

            ' Parent is left out of the minimap point. Offset.X 900 plus posx 300 gives 1200 / 600
            ' * 5 = 10.
            MiniMap = New Point(((SunSS.offset.X + posx) / 600) * vari, ((SunSS.offset.Y + posy) / 700) * vari)
            If Name = "Sun" Then
                MiniMap.X += 1
                MiniMap.Y += 1
            End If
            ' With vari 5, this range is offset plus position within 12000 pixels sideways and
            ' 7000 up or down.
            If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
                Showing = True
            Else
                Showing = False

            End If
            StartPOS = New Point(SunSS.offset.X + Parent.X + posx, SunSS.offset.Y + Parent.Y + posy)
            ' Drawpt is the top-left corner, half the scaled size up and left of the centre in
            ' StartPOS.
            Drawpt = New Point(StartPOS.X - Size.X / 2 * SunSS.scale, StartPOS.Y - Size.Y / 2 * SunSS.scale)
            DrawSz = New Point(Size.X * SunSS.scale, Size.Y * SunSS.scale)
            ' The 15.5 pivot is stretched along the longer side; Size (20, 10) gives (31, 15.5),
            ' and Size (10, 20) gives (15.5, 31).
            RotDr = New Vector2(15.5, 15.5)
            Dim Ratio As Single = Size.X / Size.Y
            Dim extra As Single
            If Ratio < 1 Then
                extra = Size.Y / Size.X
                RotDr.Y *= extra
            Else
                RotDr.X *= Ratio
            End If

            ' Bodies are culled only when well outside a 1280 by 720 view, so partly visible ones
            ' still draw.
            If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1490 Or Drawpt.Y - DrawSz.Y > 930 Then
                Drawable = False
            Else
                Drawable = True
            End If
        End If
    End Sub
    Sub LOGIC_StarModule(Optional dark As Boolean = False)
        ' DarkStarModule moves and zooms a view of its own.
        Dim scale As Integer = StarModule.scale, offset As Point = StarModule.offset
        ' scale is an Integer here, so a fractional view scale is rounded before use.
        If dark Then scale = DarkStarModule.scale : offset = DarkStarModule.offset
        If destroyed = True Then
            Drawable = False
        Else

            Rotation += RotationSpeed
            orbit += Speed / scale

            Dim distt As Integer = Dist * scale


            Dim posx As Integer = Math.Floor(distt * Math.Sin(orbit))
            Dim posy As Integer = Math.Floor(distt * Math.Cos(orbit))

            If Fixed = False Then

                posx = (CInt(Math.Floor(distt * Math.Sin(orbit))) / veri.X)
                posy = (CInt(Math.Floor(distt * Math.Cos(orbit))) / veri.Y)

            End If
            MiniMap = New Point(((offset.X + posx) / 600) * vari, ((offset.Y + posy) / 700) * vari)

            If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
                Showing = True
            Else
                Showing = False

            End If
            StartPOS = New Point(offset.X + Parent.X + posx, offset.Y + Parent.Y + posy)
            ' Unlike the Sun view, Drawpt sits a quarter of DrawSz from StartPOS; Size 40 at scale
            ' 2 gives DrawSz 80 and Drawpt 20 up and left.
            Drawpt = New Point(StartPOS.X - Size.X / 2 * scale / 2, StartPOS.Y - Size.Y / 2 * scale / 2)
            DrawSz = New Point(Size.X * scale, Size.Y * scale)
            RotDr = New Vector2(15.5, 15.5)
            Dim Ratio As Single = Size.X / Size.Y
            Dim extra As Single
            If Ratio < 1 Then
                extra = Size.Y / Size.X
                RotDr.Y *= extra
            Else
                RotDr.X *= Ratio
            End If

            If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1490 Or Drawpt.Y - DrawSz.Y > 930 Then
                Drawable = False
            Else
                Drawable = True
            End If
        End If
    End Sub
    Sub LOGIC_ALL()

    End Sub
    ''' <summary>
    ''' Same placement as the star-module view, driven by Racing.offset and Racing.scale, with no
    ''' spin-free variant.
    ''' </summary>
    Sub LOGIC_Racing()
        If destroyed = True Then
            Drawable = False
        Else
            Rotation += RotationSpeed
            orbit += Speed / Racing.scale
            Dim distt As Integer = Dist * Racing.scale

            Dim posx As Integer = Math.Floor(distt * Math.Sin(orbit))
            Dim posy As Integer = Math.Floor(distt * Math.Cos(orbit))

            If Fixed = False Then

                posx = (CInt(Math.Floor(distt * Math.Sin(orbit))) / veri.X)
                posy = (CInt(Math.Floor(distt * Math.Cos(orbit))) / veri.Y)
            End If

            MiniMap = New Point(((Racing.offset.X + posx) / 600) * vari, ((Racing.offset.Y + posy) / 700) * vari)

            If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
                Showing = True
            Else
                Showing = False

            End If
            StartPOS = New Point(Racing.offset.X + Parent.X + posx, Racing.offset.Y + Parent.Y + posy)
            Drawpt = New Point(StartPOS.X - Size.X / 2 * Racing.scale / 2, StartPOS.Y - Size.Y / 2 * Racing.scale / 2)
            DrawSz = New Point(Size.X * Racing.scale, Size.Y * Racing.scale)
            RotDr = New Vector2(15.5, 15.5)
            Dim Ratio As Single = Size.X / Size.Y
            Dim extra As Single
            If Ratio < 1 Then
                extra = Size.Y / Size.X
                RotDr.Y *= extra
            Else
                RotDr.X *= Ratio
            End If

            If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1490 Or Drawpt.Y - DrawSz.Y > 930 Then
                Drawable = False
            Else
                Drawable = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only non-fixed bodies move here. While their previous StartPOS lies left of Parent they
    ''' advance four steps per call, elsewhere one.
    ''' </summary>
    Sub LOGIC_SCRN()
        ' The position is worked out from the angle before it advances, so the drawn spot trails
        ' one step behind; no spin is applied here.
        If destroyed = True Then
            Drawable = False
        Else
            Dim distt As Integer = Dist * Screensot.scale

            Dim posx As Integer = Math.Floor(distt * Math.Sin(orbit))
            Dim posy As Integer = Math.Floor(distt * Math.Cos(orbit))
            If Fixed = False Then

                posx = (CInt(Math.Floor(distt * Math.Sin(orbit))) / veri.X)
                posy = (CInt(Math.Floor(distt * Math.Cos(orbit))) / veri.Y)
                If StartPOS.X < Parent.X Then
                    ' Four equal increments, so the body sweeps the left side of its parent four
                    ' times as fast.
                    orbit += Speed / Screensot.scale
                    orbit += Speed / Screensot.scale
                    orbit += Speed / Screensot.scale
                    orbit += Speed / Screensot.scale
                Else
                    orbit += Speed / Screensot.scale
                End If
            End If

            MiniMap = New Point(((Screensot.offset.X + posx) / 600) * vari, ((Screensot.offset.Y + posy) / 700) * vari)

            If Name = "Sun" Then
                MiniMap.X += 1
                MiniMap.Y += 1
            End If
            If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
                Showing = True
            Else
                Showing = False

            End If

            StartPOS = New Point(Screensot.offset.X + Parent.X + posx, Screensot.offset.Y + Parent.Y + posy)
            Drawpt = New Point(StartPOS.X - Size.X / 2 * Screensot.scale / 2, StartPOS.Y - Size.Y / 2 * Screensot.scale / 2)
            DrawSz = New Point(Size.X * Screensot.scale, Size.Y * Screensot.scale)
            RotDr = New Vector2(15.5, 15.5)
            Dim Ratio As Single = Size.X / Size.Y
            Dim extra As Single
            If Ratio < 1 Then
                extra = Size.Y / Size.X
                RotDr.Y *= extra
            Else
                RotDr.X *= Ratio
            End If

            ' The culling box is far wider than the screen, so bodies stay drawable across a very
            ' wide horizontal span.
            If Drawpt.X + DrawSz.X < -10000 Or Drawpt.Y + DrawSz.Y < -10 Or Drawpt.X - DrawSz.X > 10930 Or Drawpt.Y - DrawSz.Y > 2058 Then
                Drawable = False
            Else
                Drawable = True
            End If
        End If
    End Sub
End Class
#End Region

#End Region

''' <summary>
''' One mode number shared by the whole program, starting at 0.
''' </summary>
Public Class Info
    Public Shared Mode As Integer = 0
End Class
''' <summary>
''' Position and velocity of one weather particle.
''' </summary>
Public Class WeatherFX
    Public location As Vector2
    Public velocity As Vector2
End Class
Public Class bargaining

End Class
End Namespace

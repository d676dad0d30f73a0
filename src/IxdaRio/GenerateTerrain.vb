' Builds a long side-scrolling height profile for the body being landed on, then runs the descent,
' touchdown, crash and rover phases over it and draws them. The constructor picks the body record
' (CB_SunSS for the "Sun" system, CB_StarModule otherwise), calls Gen to fill the shared Terrain
' array from the sea level, and prepares an ocean strip. Update advances a stepped state machine
' that reads Terrain around column Landing.exx+320, the column under screen x 640 where the lander
' and rover sit. Draw renders the visible columns from Landing.exx, the sea, landmark sprites with
' one-time rewards, and the lander or rover. Gen must run before Update or Draw, since both index
' Terrain.
Imports Stellaxy2.DataBase
Imports Stellaxy2.Randomz
Imports System.Math
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Namespace Stellaxy2
Public Class GenerateTerrain
    Inherits BaseScreen
    Dim Music As SoundEffect
    ''' <summary>
    ''' Milliseconds gathered since the last Update step; a step runs once this passes 2 and then it
    ''' restarts at 0, so at most one step runs per frame.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Shared; Gen rerolls it on every column and the death reset puts it back to 1. The
    ''' constructor passes its current value as Gen's Flatness argument.
    ''' </summary>
    Public Shared c As Integer = 1
    ''' <summary>
    ''' Pixel width of one terrain column in Draw; at 2, the 1280 px screen spans 640 columns past
    ''' Landing.exx, and column Landing.exx+320 lands at x 640.
    ''' </summary>
    Public Shared width As Integer = 2
    ''' <summary>
    ''' Column count that decides when Gen rolls a new biome (i Mod piece = 0). Shared and rerolled
    ''' per column by Gen, so the death reset sets it back to 20 before the next Gen.
    ''' </summary>
    Public Shared piece As Integer = 20
    ''' <summary>
    ''' 0 during a normal descent, 1 for a crash (too fast or too uneven ground), 2 for a splash
    ''' into the ocean; Draw picks the lander sprite from it and Update tears the landing down while
    ''' it is above 0.
    ''' </summary>
    Public Shared deathtype As Integer = 0
    ''' <summary>
    ''' Animation counter stepped once per Update step, running 0 to 100 and then wrapping to 0;
    ''' Draw slices it into frame ranges for each rover state.
    ''' </summary>
    Public Shared roveranim As Integer = 0
    ''' <summary>
    ''' Passed to SpriteBatch.Draw as the SpriteEffects argument of the rover sprites, so 0 draws
    ''' them unflipped and 1 mirrors them horizontally.
    ''' </summary>
    Public Shared facedir As Integer = 0
    ''' <summary>
    ''' Multiplier on ophset in the rover's x position, setting the sign of the per-frame nudge.
    ''' </summary>
    Public Shared flep As Integer = 1
    ''' <summary>
    ''' Height profile of 100001 columns; Y is a screen offset added to Landing.Height, so a larger
    ''' Y means lower ground. Gen replaces every entry, and Update flags mined columns in it.
    ''' </summary>
    Public Shared Terrain(100000) As Biome
    ''' <summary>
    ''' 1400×20 wave strip built in the constructor and scrolled by Draw for the "Sun" system's
    ''' ocean.
    ''' </summary>
    Dim water As Texture2D
    Dim hasocean As Boolean = True
    ''' <summary>
    ''' Rover rotation in radians, the negated Atan2 slope angle under it; Draw passes it to every
    ''' rover sprite except the floating one.
    ''' </summary>
    Dim great As Single = 0.0
    ''' <summary>
    ''' Update steps left in rover state 3 before the ore payout; reset to 100 each time it fires.
    ''' </summary>
    Dim cooloff As Integer = 100
    ''' <summary>
    ''' True when the 15 columns under the lander differ by more than 9 in Y; Draw then shows the
    ''' rough-ground sign near the surface.
    ''' </summary>
    Dim warning As Boolean = False
    ''' <summary>
    ''' Update steps still to wait in a death state before the landing is torn down.
    ''' </summary>
    Dim dc As Integer = 50
    ''' <summary>
    ''' Sea level as a Terrain Y value; columns with a larger Y are treated as under water. Set by
    ''' Gen and forced to 730 on death.
    ''' </summary>
    Public Shared sl As Integer
    ''' <summary>
    ''' Integer, so values such as 1.0 are stored as whole pixels; horizontal nudge applied to the
    ''' rover sprites.
    ''' </summary>
    Dim ophset As Integer = 0
    ''' <summary>
    ''' Phase that grows by 0.1 each Update step; feeds the moving sea surface and the floating
    ''' rover's bob.
    ''' </summary>
    Dim pass As Double = 0.0001
    ''' <summary>
    ''' Horizontal scroll of the water strip, cycling 0 to 29 pixels, one step per Draw.
    ''' </summary>
    Dim flow As Integer = 0
    ''' <summary>
    ''' Set once Gen has filled every Terrain column.
    ''' </summary>
    Public Shared done As Boolean = False
    ''' <summary>
    ''' Registers the screen as "Genterr", the name Update later unloads it by, and generates
    ''' terrain before anything reads it.
    ''' </summary>
    Public Sub New()
        Name = "Genterr"
        State = ScreenState.Active
        ' The two systems keep their bodies in different tables, so each branch reads hasocean and
        ' oceanH from its own record; without an ocean the sea level given to Gen is 0.
        Select Case PCInfo.StarName
            Case "Sun"
                If CB_SunSS(PCInfo.Body).hasocean = True Then
                    hasocean = True
                    Gen(0, c, 0.4, 1, CB_SunSS(PCInfo.Body).oceanH)
                Else
                    hasocean = False
                    Gen(0, c, 0.4, 1, 0)
                End If
            Case Else
                If CB_StarModule(PCInfo.Body).hasocean = True Then
                    hasocean = True
                    Gen(0, c, 0.4, 1, CB_StarModule(PCInfo.Body).oceanH)
                Else
                    hasocean = False
                    Gen(0, c, 0.4, 1, 0)
                End If
        End Select
        ' Weather is added as a separate screen; the death reset unloads it by name along with
        ' this one.
        If Landing.atmosphere = True Or Landing.weathert > 0 Then
            ScreenManager.AddScreen(New Weather)
        End If
        If hasocean = True Then
            ' Only the "Sun" branch of Draw uses this strip; other systems draw their sea column
            ' by column.
            water = New Texture2D(Globals.Graphics.GraphicsDevice, 1400, 20)
            DrawLive.Send(water)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1400, 20), New Rectangle(0, 0, 1, 1), Color.Black)
            ' 351 columns of 4 px cover 1404 px, enough for the 1400 px strip. Sin lies between -1
            ' and 1, so CInt gives each column a y of -1, 0 or 1, and its 40 px height runs past
            ' the 20 px strip, giving a ragged top edge.
            For x As Integer = 0 To 350
                DrawLive.Modify(Textures.Null, New Rectangle(x * 4, CInt(Sin(x + CB_SunSS(PCInfo.Body).Sattelites(0).orbit)), 4, 40), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(1))
            Next
            water = DrawLive.Retrieve
            water = DrawLive.Transparancy(water, Color.Black)
        End If
    End Sub
    ''' <summary>
    ''' Fills Terrain as a random walk: each column starts at the previous column's Y (column 0 at
    ''' sealevel) and adds a step shaped by the current biome roll. Biome is rolled again whenever i
    ''' Mod piece is 0, which holds at i = 0, so the Biome passed in is replaced before its first
    ''' use. Writes the shared sl, piece and c, and sets done at the end.
    ''' </summary>
    Public Shared Sub Gen(ByVal Biome As Integer, ByVal Flatness As Single, ByVal Landvalue As Single, ByVal craters As Integer, ByVal sealevel As Integer)
        Dim rA As Integer
        Dim rB As Integer
        Dim rC As Integer
        Dim rd As Integer
        Dim re As Integer
        Dim rf As Integer
        Dim rg As Integer
        Dim rh As Integer
        sl = sealevel
        ' Terrain.Length is 100001 because VB array bounds are inclusive, so columns 0 through
        ' 100000 are all filled.
        For i = 0 To Terrain.Length - 1
            Terrain(i) = New Biome
            If i = 0 Then
                Terrain(i).Y = sealevel
            Else
                Terrain(i).Y = Terrain(i - 1).Y
            End If
            ' piece here is the value rolled on the previous column, so the chance of a new biome
            ' changes from column to column.
            If i Mod piece = 0 Then
                Biome = GetRandom(60, 220)
            End If
            If i <> 0 Then
                ' Each band sets this column's step. Example: a biome of 150–189 adds Log10(i),
                ' about 3 at i = 1000; 10–59 adds Log(i), about 6.9 at i = 1000; the Sin and Cos
                ' bands move it by at most 1. Values of 200 and above add nothing, leaving the
                ' column level with the one before.
                If Biome < 10 Then
                ElseIf Biome < 60 Then
                    Terrain(i).Y += Log(i)
                ElseIf Biome < 70 Then
                    Terrain(i).Y -= Log(i)
                ElseIf Biome < 80 Then
                    Terrain(i).Y += Sin(i Mod piece)
                ElseIf Biome < 90 Then
                    Terrain(i).Y -= Sin(i Mod piece)
                ElseIf Biome < 100 Then
                    Terrain(i).Y += Cos(i Mod piece)
                ElseIf Biome < 110 Then
                    Terrain(i).Y -= Cos(i Mod piece)
                ElseIf Biome < 120 Then
                    Terrain(i).Y += Sin(i)
                ElseIf Biome < 130 Then
                    Terrain(i).Y -= Sin(i)
                ElseIf Biome < 140 Then
                    Terrain(i).Y += Cos(i)
                ElseIf Biome < 150 Then
                    Terrain(i).Y -= Cos(i)
                ElseIf Biome < 190 Then
                    Terrain(i).Y += Log10(i)
                ElseIf Biome < 200 Then
                    Terrain(i).Y -= Log10(i)
                ElseIf Biome < 300 Then
                End If
                ' Caps Y at 719 so ground never falls below the bottom of the 720 px view; Y has
                ' no lower bound.
                If Not Terrain(i).Y < 720 Then
                    Terrain(i).Y = 719
                End If
                ' Rerolled on every column, so the next Mod test and the next Sin(i Mod piece) use
                ' a fresh segment length.
                piece = GetRandom(1, 30)
                c = GetRandom(1, 50)
                ' Landmark pads: for each named body, the columns just after a base column copy
                ' the base's Y, leaving flat ground for the sprite Draw puts at that base. The
                ' Moon's base is fixed at 51300, covering 51301–51359.
                If PCInfo.StarName = "Sun" Then
                    If CB_SunSS(PCInfo.Body).Name = "Moon" And i > 51300 And i < 51360 Then
                        Terrain(i).Y = Terrain(51300).Y
                    End If
                Else
                    ' A new Random seeded with PCInfo.Seed plus a per-landmark offset (0 to 7)
                    ' gives the same first Next on every column and in Draw, so the base 50000+rA
                    ' lies in 40000–59999 and is the column Draw tests. Example: rA = -1234 gives
                    ' base 48766 and flattens 48767–48794.
                    If CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" Then
                        Dim r As New Random(PCInfo.Seed + 0)
                        rA = r.Next(-10000, 10000)
                        ' The base column was finished on an earlier pass of the loop, so the
                        ' copied Y is already final.
                        If i > 50000 + rA And i < 50000 + rA + 29 Then
                            Terrain(i).Y = Terrain(rA + 50000).Y
                        End If
                    End If
                    ' Same scheme with seed offset 1 and a 59-column pad; the following landmarks
                    ' use offsets 2 to 7 with pads of 17 or 18 columns.
                    If CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" Then
                        Dim r As New Random(PCInfo.Seed + 1)
                        rB = r.Next(-10000, 10000)
                        If i > 50000 + rB And i < 50000 + rB + 60 Then
                            Terrain(i).Y = Terrain(rB + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" Then
                        Dim r As New Random(PCInfo.Seed + 2)
                        rC = r.Next(-10000, 10000)
                        If i > 50000 + rC And i < 50000 + rC + 19 Then
                            Terrain(i).Y = Terrain(rC + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Hel" And PCInfo.StarName = "Thanatos" Then
                        Dim r As New Random(PCInfo.Seed + 3)
                        rd = r.Next(-10000, 10000)
                        If i > 50000 + rd And i < 50000 + rd + 18 Then
                            Terrain(i).Y = Terrain(rd + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Octopopoulos" And PCInfo.StarName = "Kalamari" Then
                        Dim r As New Random(PCInfo.Seed + 4)
                        re = r.Next(-10000, 10000)
                        If i > 50000 + re And i < 50000 + re + 18 Then
                            Terrain(i).Y = Terrain(re + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Sovyett" And PCInfo.StarName = "Proletaria" Then
                        Dim r As New Random(PCInfo.Seed + 5)
                        rf = r.Next(-10000, 10000)
                        If i > 50000 + rf And i < 50000 + rf + 18 Then
                            Terrain(i).Y = Terrain(rf + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Blob" And PCInfo.StarName = "Blob" Then
                        Dim r As New Random(PCInfo.Seed + 6)
                        rg = r.Next(-10000, 10000)
                        If i > 50000 + rg And i < 50000 + rg + 18 Then
                            Terrain(i).Y = Terrain(rg + 50000).Y
                        End If
                    End If
                    If CB_StarModule(PCInfo.Body).Name = "Home" And PCInfo.StarName = "Bramenia" Then
                        Dim r As New Random(PCInfo.Seed + 7)
                        rh = r.Next(-10000, 10000)
                        If i > 50000 + rh And i < 50000 + rh + 18 Then
                            Terrain(i).Y = Terrain(rh + 50000).Y
                        End If
                    End If
                End If
            End If
        Next
        done = True
    End Sub
    Public Overrides Sub HandleInput()
    End Sub
    ''' <summary>
    ''' Runs one simulation step once more than 2 ms have gathered. With the lander released it
    ''' drives the rover: water check, slope, keeping the ground at screen y 420, the mining payout
    ''' and charging. Otherwise it checks the 15 columns under the lander for touchdown, splash,
    ''' speed and roughness, and after a death delay resets shared state and returns to the orbit
    ''' menu.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            pass += 0.1
            roveranim += 1
            If roveranim > 100 Then
                roveranim = 0
            End If
            If Landing.released = True Then
                ' Column 320+exx is the one under screen x 640; ground below sea level there (a
                ' larger Y) puts the rover in water: state 7 with the floatie, state 0 without it.
                If Terrain(320 + Landing.exx).Y > sl And hasocean Then
                    If PlayerSettings.HasFloatie Then
                        Rover.stait = 7
                    Else
                        Rover.stait = 0
                    End If
                End If
                ' The Point serves only as two column offsets, 315 and 326, 11 columns (22 px at
                ' width 2) apart around the rover.
                Dim p As New Point(315, 326)
                Dim p1 As Integer = Landing.Height + Terrain(Landing.exx + p.X).Y
                Dim p2 As Integer = Landing.Height + Terrain(Landing.exx + p.Y).Y
                ' Slope over those 11 columns. Example: screen heights 440 and 436 give V = (11,
                ' 4), so cans is False since 4 is not under 3, and Atan2 gives about 0.349 rad,
                ' making great about -0.349.
                Dim V As New Vector2(11, p1 - p2)
                If Abs(V.Y) < 3 Then
                    Rover.cans = True
                Else
                    Rover.cans = False
                End If
                Dim angle As Double = Atan2(V.Y, V.X)
                great = angle * -1
                ' Screen y at which the ground under column exx+320 is held while the rover
                ' drives.
                Dim w_point As Integer = 420
                ' A floating rover does not move the view; it goes back to state 1 once the ground
                ' under it rises above y 420 far enough that dist falls below sl.
                If Rover.stait = 7 Then
                    If Landing.Height + Terrain(Landing.exx + p.X + 5).Y < w_point Then
                        Dim dist As Integer = Landing.Height + Terrain(Landing.exx + p.X + 5).Y - w_point
                        If Rover.stait = 7 And dist < sl Then
                            Rover.stait = 1
                        End If
                    End If
                Else
                    ' Otherwise the view follows the ground: Height shifts by -dist so that ground
                    ' sits exactly at 420, and wyy gathers the same shift for drawing the parked
                    ' lander. Example: Height 100 and Y 330 give 430, so dist is 10, Height
                    ' becomes 90 and wyy grows by 10.
                    If Landing.Height + Terrain(Landing.exx + p.X + 5).Y < w_point Then
                        Dim dist As Integer = Landing.Height + Terrain(Landing.exx + p.X + 5).Y - w_point
                        If Rover.stait = 7 And dist < sl Then
                            Rover.stait = 1
                        End If
                        Landing.Height -= dist
                        Landing.wyy += dist
                    ElseIf Landing.Height + Terrain(Landing.exx + p.X + 5).Y > w_point Then
                        Dim dist As Integer = Landing.Height + Terrain(Landing.exx + p.X + 5).Y - w_point
                        If Rover.stait = 7 And dist < sl Then
                            Rover.stait = 1
                        End If
                        Landing.Height -= dist
                        Landing.wyy += dist
                    End If
                End If
                Select Case Rover.stait
                    Case 3
                        ' Mining counts cooloff down and pays out at zero, returning to state 1.
                        ' The energy drain, the cap of 100 and the flagging of mined columns
                        ' happen on every step of state 3, not only at the payout.
                        cooloff -= 1
                        If cooloff <= 0 Then
                            cooloff = 100
                            Rover.stait = 1
                            ' Bodies whose name contains "Asteroid" pay ore types 0–9, others
                            ' 0–24; each amount is a GetRandom roll between 1 and LandValue+1,
                            ' times the body's Ores(i), times MiningMult, handed to
                            ' OreToOres.Convert with the body name.
                            If PCInfo.BodyName.Contains("Asteroid") Then
                                For i = 0 To 9
                                    If PCInfo.StarName = "Sun" Then
                                        OreToOres.Convert((GetRandom(1, CB_SunSS(PCInfo.Body).LandValue + 1) * CB_SunSS(PCInfo.Body).Ores(i)) * PlayerSettings.MiningMult, CB_SunSS(PCInfo.Body).Name, i, False)
                                    Else
                                        OreToOres.Convert((GetRandom(1, CB_StarModule(PCInfo.Body).LandValue + 1) * CB_StarModule(PCInfo.Body).Ores(i) * PlayerSettings.MiningMult), CB_StarModule(PCInfo.Body).Name, i, False)
                                    End If
                                Next
                            Else
                                For i = 0 To 24
                                    If PCInfo.StarName = "Sun" Then
                                        OreToOres.Convert((GetRandom(1, CB_SunSS(PCInfo.Body).LandValue + 1) * CB_SunSS(PCInfo.Body).Ores(i)) * PlayerSettings.MiningMult, CB_SunSS(PCInfo.Body).Name, i, False)
                                    Else
                                        OreToOres.Convert((GetRandom(1, CB_StarModule(PCInfo.Body).LandValue + 1) * CB_StarModule(PCInfo.Body).Ores(i)) * PlayerSettings.MiningMult, CB_StarModule(PCInfo.Body).Name, i, False)
                                    End If
                                Next
                                PlayerSettings.ore = 0
                            End If
                        End If
                        ' UsageRate/1000 per step; for example UsageRate 5 spends 0.005 energy
                        ' each step.
                        PlayerSettings.energy -= (PlayerSettings.UsageRate / 1000)
                        ' Caps each rover ore entry and its OresINT counterpart at 100.
                        For i = 0 To Rover.Ores.Length - 1
                            If Rover.Ores(i) > 100 Then
                                Rover.Ores(i) = 100
                                Rover.OresINT(i) = 100
                            End If
                        Next
                        ' Columns exx+300 to exx+354, 55 columns spanning screen x 600 to 708 at
                        ' width 2, are flagged as mined.
                        For i = Landing.exx + 300 To Landing.exx + 354
                            Terrain(i).mined = True
                        Next
                    ' Charging adds energy until it reaches emax+10, then returns the rover to
                    ' state 1.
                    Case 6
                        If PlayerSettings.energy < PlayerSettings.emax + 10 Then
                            If Weather.Type > 0 Then
                                ' The gain grows as the Landing.colous overlay gets more
                                ' transparent. Example: alpha 55 and Chargerate 2 give 200/500 =
                                ' 0.4 per step, and Weather.Type 1 halves that to 0.2.
                                PlayerSettings.energy += Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate)) / (Weather.Type + 1)
                            Else
                                PlayerSettings.energy += Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate))
                            End If
                        Else
                            Rover.stait = 1
                        End If
                End Select
            Else
                ' After the loop low holds the largest Y and high the smallest, as long as the Y
                ' values lie between these starting bounds.
                Dim low As Integer = -5000
                Dim high As Integer = 80000
                ' Columns exx+320 to exx+334 span screen x 640 to 668, under the 28 px lander
                ' drawn at y 400, whose bottom edge is at 426.
                For i = Landing.exx + 320 To Landing.exx + 334
                    If Terrain(i).Y > low Then
                        low = Terrain(i).Y
                    End If
                    If Terrain(i).Y < high Then
                        high = Terrain(i).Y
                    End If
                    ' This sea check does not depend on the column, so it repeats on each pass;
                    ' the sea surface reaching the lander's bottom edge ends the flight with
                    ' deathtype 2 and a fixed sinking speed of 6.
                    If sl + Landing.Height <= 426 And hasocean Then
                        Landing.landed = False
                        Landing.Vel.Y = 6
                        deathtype = 2
                    End If
                    ' Any column whose ground reaches the lander's bottom edge counts as
                    ' touchdown, and touching down faster than maxsped is a crash.
                    If Terrain(i).Y + Landing.Height <= 426 Then
                        Landing.landed = True
                        If Landing.Vel.Y > PlayerSettings.maxsped Then
                            deathtype = 1
                        End If
                    End If
                Next
                ' Uneven ground under a landed lander is a crash when the spread exceeds 9 px.
                ' Example: Y from 400 to 412 gives 12.
                If low - high > 9 And Landing.landed = True Then
                    deathtype = 1
                End If
                ' dc counts down one per step; at zero the landing is torn down, dc goes to 500,
                ' and the shared fields that Gen and Draw read (c, width, piece, sl) return to
                ' their starting values.
                If deathtype > 0 Then
                    dc -= 1
                    If dc <= 0 Then
                        dc = 500
                        c = 1
                        width = 2
                        piece = 20
                        sl = 730
                        Landing.Height = 30000
                        Landing.Vel.Y = 0
                        deathtype = 0
                        Landing.landed = False
                        ' Clears PlayerSettings.Ores entries 100 to 130 and uses up one probe.
                        For i = 100 To 130
                            PlayerSettings.Ores(i) = 0
                        Next
                        PlayerSettings.probes -= 1
                        ' The orbit menu is added first, then this screen, Landing and Weather are
                        ' unloaded by name.
                        ScreenManager.AddScreen(New Orbit_Menu)
                        GUI.Format -= 1
                        ScreenManager.UnloadScreen("Landing")
                        ScreenManager.UnloadScreen("Genterr")
                        ScreenManager.UnloadScreen("Weather")
                    End If
                End If
                ' warning follows the spread even before touchdown, so Draw can show it during the
                ' descent.
                If low - high > 9 Then
                    warning = True
                Else
                    warning = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the sea, each visible terrain column as layered rectangles, landmarks with their
    ''' one-time rewards, then the lander or rover by state, a full-screen Landing.colous tint, and
    ''' edge arrows toward the lander. Some game state changes here: rewards are granted when a
    ''' landmark column is drawn, and rover state 4 switches to 6.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later rectangles cover earlier ones: sea first,
        ' then surface bands, then the fill layers.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Select Case PCInfo.StarName
            Case "Sun"
                If CB_SunSS(PCInfo.Body).landable Then
                    If hasocean = True Then
                        ' flow advances once per Draw and wraps at 30; the 1400 px strip shifted
                        ' left by up to 29 px still covers the 1280 px screen.
                        flow += 1
                        If Not flow < 30 Then
                            flow = 0
                        End If
                        SpriteBatch.Draw(water, New Rectangle(-flow, Landing.Height + sl, 1400, 20), Color.White)
                    End If
                    ' Runs from Landing.exx to 1280/width columns past it, inclusive, which is 641
                    ' columns at width 2; X puts column Landing.exx at x 0.
                    For i As Integer = Landing.exx To Landing.exx + 1280 / width
                        Dim X As Integer = (i - Landing.exx) * width
                        ' Surface colour by height: Y under 200 uses Colous(8), each 50 px band
                        ' lower steps the index down by one, and 400 or more uses Colous(3).
                        ' Example: Y 320 picks Colous(5).
                        If Terrain(i).Y < 200 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(8))

                        ElseIf Terrain(i).Y < 250 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(7))

                        ElseIf Terrain(i).Y < 300 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(6))

                        ElseIf Terrain(i).Y < 350 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(5))

                        ElseIf Terrain(i).Y < 400 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(4))

                        Else
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_SunSS(PCInfo.Body).Colous(3))
                        End If
                        ' Columns at or below sea level also get a Colous(2) block Y - sl tall,
                        ' starting at their surface.
                        If Terrain(i).Y >= sl And hasocean Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, Terrain(i).Y - sl), CB_SunSS(PCInfo.Body).Colous(2))
                        End If
                        ' Colous(9) fill from 13 px under the surface; its height 720 - Y +
                        ' |Height| carries its bottom past the bottom of the screen for any scroll
                        ' value.
                        SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y + 13, 1 * width, 720 - Terrain(i).Y + Abs(Landing.Height)), CB_SunSS(PCInfo.Body).Colous(9))
                        ' Second layer starts Sqrt(4320 - Y) px under the surface, so higher
                        ' ground gets a deeper top layer. Example: Y 320 gives about 63 px; with Y
                        ' capped at 719 the root's argument stays at least 3601.
                        SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y + Sqrt(4320 - Terrain(i).Y), 1 * width, 720 - Terrain(i).Y + Abs(Landing.Height)), CB_SunSS(PCInfo.Body).Colous(10))
                        'The are for the insertion of subbodies/structures.
                        If CB_SunSS(PCInfo.Body).Name = "Moon" And PCInfo.StarName = "Sun" And i = 51300 Then
                            SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 32, 41, 17 * 2), New Rectangle(21 * 8 + 7, 17 * 13 + 9, 21, 17), Color.White)
                            ' The achievement flag makes each reward pay only once, while the
                            ' sprite is drawn on every frame its column is on screen.
                            If PlayerSettings.Achievements(0) = 0 Then
                                PlayerSettings.Achievements(0) = 1
                                PlayerSettings.Moneys += 300
                                GUI.moneyschange += 300
                                PlayerSettings.probes += 2
                            End If
                        End If
                    Next
                End If
            Case Else
                If CB_StarModule(PCInfo.Body).landable Then
                    ' Here the sea is 257 columns of 5 px (1285 px) whose top wobbles by Sin; with
                    ' a satellite the phase is the first satellite's orbit, otherwise it is pass,
                    ' which moves every Update step.
                    If CB_StarModule(PCInfo.Body).hassatt And hasocean Then
                        For i = 0 To 256
                            SpriteBatch.Draw(Textures.Null, New Rectangle(i * 5, CInt(Landing.Height + sl - Sin(i + CB_StarModule(PCInfo.Body).Sattelites(0).orbit)), 5, 720 - sl + Abs(Landing.Height)), CB_StarModule(PCInfo.Body).Colous(1))
                        Next
                    ElseIf hasocean Then
                        For i = 0 To 256
                            SpriteBatch.Draw(Textures.Null, New Rectangle(i * 5, CInt(Landing.Height + sl - Sin(i + pass)), 5, 720 - sl + Abs(Landing.Height)), CB_StarModule(PCInfo.Body).Colous(1))
                        Next
                    End If
                    ' Same column layering as the "Sun" branch, using this system's body colours.
                    For i As Integer = Landing.exx To Landing.exx + 1280 / width
                        Dim X As Integer = (i - Landing.exx) * width
                        If Terrain(i).Y < 200 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(8))

                        ElseIf Terrain(i).Y < 250 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(7))

                        ElseIf Terrain(i).Y < 300 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(6))

                        ElseIf Terrain(i).Y < 350 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(5))

                        ElseIf Terrain(i).Y < 400 Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(4))

                        Else
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, 20), CB_StarModule(PCInfo.Body).Colous(3))
                        End If
                        If Terrain(i).Y >= sl And hasocean Then
                            SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y, 1 * width, Terrain(i).Y - sl), CB_StarModule(PCInfo.Body).Colous(2))
                        End If
                        SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y + 13, 1 * width, 720 - Terrain(i).Y + Abs(Landing.Height)), CB_StarModule(PCInfo.Body).Colous(9))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(X, Landing.Height + Terrain(i).Y + Sqrt(4320 - Terrain(i).Y), 1 * width, 720 - Terrain(i).Y + Abs(Landing.Height)), CB_StarModule(PCInfo.Body).Colous(10))
                        'these are for the insertion of structures/bases/subbodies...
                        If CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" Then
                            ' Each landmark is found by seeding a fresh Random(PCInfo.Seed plus Gen's offset) on
                            ' every column, so its first value, and thus its column, is the same
                            ' every frame.
                            Dim r As New Random(PCInfo.Seed)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - (13 * 2 + 3), 16 + 4 - 9, 14 * 2 + 1), New Rectangle(483, 301, 11, 29), Color.White)
                                If PlayerSettings.Achievements(1) = 0 Then
                                    PlayerSettings.Achievements(1) = 1
                                    PlayerSettings.Moneys += 500
                                    GUI.moneyschange += 500
                                    PlayerSettings.Ores(16) += 5
                                    GUI.Changing(16) += 50
                                    PlayerSettings.maxsped += 0.3
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" Then
                            Dim r As New Random(PCInfo.Seed + 1)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                ' This sprite is offset 15 px left and stands 250 px above the
                                ' ground, much wider than one column.
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X - 15, Landing.Height + Terrain(i).Y - 250, 164, 250), New Rectangle(42 * 3 + 1, 34 * 6 + 1, 26, 30), Color.White)
                                If PlayerSettings.Achievements(2) = 0 Then
                                    PlayerSettings.Achievements(2) = 1
                                    PlayerSettings.Moneys += 450
                                    GUI.moneyschange += 450
                                    PlayerSettings.Ores(20) += 5
                                    GUI.Changing(20) += 50
                                    PlayerSettings.Parachutu += 0.3
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" Then
                            Dim r As New Random(PCInfo.Seed + 2)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 32, 19, 32), New Rectangle(58 * 3 + 4, 41 * 6 + 5, 19, 32), Color.White)
                                If PlayerSettings.Achievements(3) = 0 Then
                                    PlayerSettings.Achievements(3) = 1
                                    PlayerSettings.Moneys += 400
                                    GUI.moneyschange += 400
                                    PlayerSettings.Ores(13) += 9
                                    GUI.Changing(13) += 90
                                    PlayerSettings.maxsped += 0.2
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Hel" And PCInfo.StarName = "Thanatos" Then
                            Dim r As New Random(PCInfo.Seed + 3)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 30, 9 * 2, 15 * 2), New Rectangle(97 * 3, 21 * 15, 21 - 12, 36 - 21), Color.White)
                                If PlayerSettings.Achievements(4) = 0 Then
                                    PlayerSettings.Achievements(4) = 1
                                    PlayerSettings.Moneys += 666
                                    GUI.moneyschange += 666
                                    PlayerSettings.Ores(4) += 5
                                    GUI.Changing(4) += 50
                                    PlayerSettings.Damage += 1
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Octopopoulos" And PCInfo.StarName = "Kalamari" Then
                            Dim r As New Random(PCInfo.Seed + 4)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 30, 9 * 2, 15 * 2), New Rectangle(21 * 13 - 2, 21 * 15, 21 - 12, 36 - 21), Color.White)
                                If PlayerSettings.Achievements(5) = 0 Then
                                    PlayerSettings.Achievements(5) = 1
                                    PlayerSettings.Moneys += 800
                                    GUI.moneyschange += 800
                                    PlayerSettings.Ores(14) += 1
                                    GUI.Changing(14) += 10
                                    PlayerSettings.HasFloatie = True
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Sovyett" And PCInfo.StarName = "Proletaria" Then
                            Dim r As New Random(PCInfo.Seed + 5)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 30, 9 * 2, 15 * 2), New Rectangle(21 * 12 + 9, 21 * 15, 21 - 12, 36 - 21), Color.White)
                                If PlayerSettings.Achievements(6) = 0 Then
                                    PlayerSettings.Achievements(6) = 1
                                    PlayerSettings.Moneys += 0
                                    PlayerSettings.Ores(0) += 10
                                    GUI.Changing(0) += 100
                                    PlayerSettings.Thrust += 0.1
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Blob" And PCInfo.StarName = "Blob" Then
                            Dim r As New Random(PCInfo.Seed + 6)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 30, 9 * 2, 15 * 2), New Rectangle(140 * 2 + 1, 21 * 15, 21 - 12, 36 - 21), Color.White)
                                If PlayerSettings.Achievements(7) = 0 Then
                                    PlayerSettings.Achievements(7) = 1
                                    PlayerSettings.Moneys += 810.8
                                    GUI.moneyschange += 810.8
                                    PlayerSettings.Ores(8) += 5
                                    GUI.Changing(8) += 50
                                    PlayerSettings.emax += 50
                                End If
                            End If
                        End If
                        If CB_StarModule(PCInfo.Body).Name = "Home" And PCInfo.StarName = "Bramenia" Then
                            Dim r As New Random(PCInfo.Seed + 7)
                            If i = 50000 + r.Next(-10000, 10000) Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(X, Landing.Height + Terrain(i).Y - 30, 9 * 2, 15 * 2), New Rectangle(150 * 2 + 1, 21 * 15, 21 - 12, 36 - 21), Color.White)
                                If PlayerSettings.Achievements(8) = 0 Then
                                    PlayerSettings.Achievements(8) = 1
                                    PlayerSettings.Moneys += 0
                                    PlayerSettings.Ores(0) += 0
                                    ' Sets energy to 10 outright rather than adding to it.
                                    PlayerSettings.energy = 10
                                End If
                            End If
                        End If
                    Next
                End If
        End Select
        ' Fuel gauge beside the lander during descent, fuel/fuelmax × 20 px tall; a half tank
        ' gives 10 px.
        If Landing.released = False Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(636, 400, 4, PlayerSettings.fuel / PlayerSettings.fuelmax * 20), Color.Brown)
        End If
        ' Descent sprite by Landing.staye: 0–2 use the 14×13 frame and 3–5 the 14×16 frame; 1 and
        ' 4 are turned by 0.12 rad about their top-right corner, and 2 and 5 by 6.12 rad, which is
        ' about 0.16 rad the other way about their top-left.
        If Landing.landed = False And deathtype = 0 And Landing.released = False Then
            Select Case Landing.staye
                Case 0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640, 400, 14 * 2, 13 * 2), New Rectangle(12 * 19, 1, 14, 13), Color.White)
                Case 1
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 14 * 2, 400, 14 * 2, 13 * 2), New Rectangle(12 * 19, 1, 14, 13), Color.White, 0.12, New Vector2(14, 0), SpriteEffects.None, 0)
                Case 2
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640, 400, 14 * 2, 13 * 2), New Rectangle(12 * 19, 1, 14, 13), Color.White, 0.12 + 6, New Vector2(0, 0), SpriteEffects.None, 0)
                Case 3
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640, 400, 14 * 2, 16 * 2), New Rectangle(12 * 19 + 15, 1, 14, 16), Color.White)
                Case 4
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 14 * 2, 400, 14 * 2, 16 * 2), New Rectangle(12 * 19 + 15, 1, 14, 16), Color.White, 0.12, New Vector2(14, 0), SpriteEffects.None, 0)
                Case 5
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 2, 400, 14 * 2, 16 * 2), New Rectangle(12 * 19 + 15, 1, 14, 16), Color.White, 0.12 + 6, New Vector2(0, 0), SpriteEffects.None, 0)
            End Select

            ' Parachute only for staye 0–2 with Poof set and Parachutu left: above Height 1300 a
            ' narrow 16×54 sprite, below it a wider 56×42 one.
            If Landing.staye = 0 Or Landing.staye = 1 Or Landing.staye = 2 Then
                If Landing.Poof Then
                    If Landing.Parachutu > 0 Then
                        If Landing.Height > 1300 Then
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 6, 346, 8 * 2, 27 * 2), New Rectangle(13 * 18 + 7, 21, 8, 27), Color.White)
                        Else
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 14, 346 + 12, 14 * 4, 21 * 2), New Rectangle(13 * 18 + 17, 21, 14 * 2, 21), Color.White)
                        End If
                    End If
                End If
            End If
            ' Entry flame below Height 24000 at speeds above 20 in an atmosphere; flipping it at
            ' random each frame makes it flicker.
            If Landing.Height < 24000 And Landing.Vel.Y > 20 And Landing.atmosphere Then
                If GetRandom(0, 100) > 50 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 8, 394, 11 * 4, 10 * 4), New Rectangle(28 * 11 + 9, 0, 11, 12), Color.White)
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 8, 394, 11 * 4, 10 * 4), New Rectangle(28 * 11 + 9, 0, 11, 12), Color.White, 0.0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0.0)
                End If
            End If
            ' Ground warnings judged at column exx+327: the roughness sign once that ground is
            ' above screen y 650, else the speed sign once it is above y 630 and the speed exceeds
            ' two thirds of maxsped (6 for a maxsped of 9).
            If warning = True And Landing.Height + Terrain(Landing.exx + 327).Y - 270 < 380 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(645, 376, 5 * 2, 10 * 2), New Rectangle(17 * 12 + 16, 1 + 3, 5, 10), Color.White)
            ElseIf Landing.Height + Terrain(Landing.exx + 327).Y - 250 < 380 And Landing.Vel.Y > PlayerSettings.maxsped * 0.66 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(645, 380, 9 * 2, 9 * 2), New Rectangle(17 * 12 + 4, 3 + 2, 9, 9), Color.White)
            End If
        ElseIf deathtype = 0 And Landing.landed = True And Landing.released = False Then
            ' A landed lander is drawn 2 px lower than in flight.
            SpriteBatch.Draw(Textures.SS, New Rectangle(640, 400 + 2, 14 * 2, 13 * 2), New Rectangle(12 * 19, 1, 14, 13), Color.White)
        ElseIf deathtype = 1 Then
            ' Crash: one of two explosion frames, chosen at random each frame.
            If GetRandom(0, 100) > 50 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, 400 + 3, 11 * 2, 12 * 2), New Rectangle(28 * 10, 0, 11, 12), Color.White)
            Else
                SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, 400 + 3, 11 * 2, 12 * 2), New Rectangle(28 * 10 + 12, 0, 11, 12), Color.White)
            End If
        ElseIf deathtype = 2 Then
            ' Splash: the lander drawn 6 px lower, plus a splash frame at the sea surface tinted
            ' with the sea colour Colous(1).
            SpriteBatch.Draw(Textures.SS, New Rectangle(640, 400 + 6, 14 * 2, 13 * 2), New Rectangle(12 * 19, 1, 14, 13), Color.White)
            If PCInfo.StarName = "Sun" Then
                If GetRandom(0, 100) > 50 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, sl + Landing.Height - 12, 11 * 2, 6 * 2), New Rectangle(27 * 11 + 8, 0, 11, 6), CB_SunSS(PCInfo.Body).Colous(1))
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, sl + Landing.Height - 12, 11 * 2, 6 * 2), New Rectangle(27 * 11 + 8, 6, 11, 6), CB_SunSS(PCInfo.Body).Colous(1))
                End If
            Else
                If GetRandom(0, 100) > 50 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, sl + Landing.Height - 12, 11 * 2, 6 * 2), New Rectangle(27 * 11 + 8, 0, 11, 6), CB_StarModule(PCInfo.Body).Colous(1))
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + 3, sl + Landing.Height - 12, 11 * 2, 6 * 2), New Rectangle(27 * 11 + 8, 6, 11, 6), CB_StarModule(PCInfo.Body).Colous(1))
                End If
            End If
        ElseIf Landing.released = True Then
            ' Once released, the lander is drawn at 640 + Rover.xhi and 420 - wyy; wyy gathers the
            ' view shifts made in Update, so the lander keeps its place on the ground while the
            ' rover drives.
            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + Rover.xhi, 420 - Landing.wyy, 28, 26), New Rectangle(12 * 19, 1, 14, 13), Color.White)
            ' Rover sprite by Rover.stait, rotated by great about its centre and flipped by
            ' facedir; states 2 to 5 pick their frames from roveranim.
            Select Case Rover.stait
                Case 0
                    ophset = 0.0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 11 * 2, 6 * 2), New Rectangle(26 * 7, 24 + 11, 11, 6), Color.White, great, New Vector2(5.5, 2.5 + 0.5), facedir, 0)
                Case 1
                    ophset = 0.0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 14 * 2, 8 * 2), New Rectangle(26 * 7, 21 + 3, 14, 8), Color.White, great, New Vector2(7, 3 + 1), facedir, 0)
                Case 2
                    Select Case roveranim
                        Case 0 To 33
                            ophset = 1.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 15 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 14 + 1, 15, 8), Color.White, great, New Vector2(7.5, 3 + 1), facedir, 0)
                        Case 34 To 66
                            ophset = 2.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 16 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 21 + 3, 16, 8), Color.White, great, New Vector2(8, 3 + 1), facedir, 0)
                        Case 67 To 100
                            ophset = 3.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 32 + 1, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                    End Select
                Case 3
                    ophset = 3.0
                    Select Case roveranim
                        Case 0 To 20
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(32 * 6 + 23, 21 + 3, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                        Case 21 To 40
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(32 * 6 + 23, 2 * 16 + 1, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                        Case 41 To 60
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(32 * 6 + 23, 21 + 3, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                        Case 61 To 80
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(32 * 6 + 23, 2 * 16 + 1, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                        Case 81 To 100
                            ophset = 1.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 15 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 14 + 1, 15, 8), Color.White, great, New Vector2(7.5, 3 + 1), facedir, 0)
                    End Select
                Case 4
                    ophset = 0.0
                    Select Case roveranim
                        Case 0 To 10
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 14 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 17 * 3 + 7, 14, 8), Color.White, great, New Vector2(7, 3 + 1), facedir, 0)
                        Case 11 To 20
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 14 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 17 * 2 + 11, 14, 8), Color.White, great, New Vector2(7, 3 + 1), facedir, 0)
                        Case 21 To 30
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 14 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 17 * 4 + 3, 14, 8), Color.White, great, New Vector2(7, 3 + 1), facedir, 0)
                        Case 31 To 40
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 415, 14 * 2, 8 * 2 + 2), New Rectangle(26 * 7, 44, 14, 8 + 1), Color.White, great, New Vector2(7, 3 + 1 + 0.5), facedir, 0)
                        Case 41 To 50
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 414, 14 * 2, 8 * 2 + 4), New Rectangle(26 * 7, 56, 14, 8 + 2), Color.White, great, New Vector2(7, 3 + 1 + 1), facedir, 0)
                        Case 51 To 60
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 413, 14 * 2, 8 * 2 + 6), New Rectangle(26 * 7, 68, 14, 8 + 3), Color.White, great, New Vector2(7, 3 + 1 + 1.5), facedir, 0)
                        Case 61 To 70
                            ' State 4 steps through frames every 10 counts and, on reaching 61–70,
                            ' switches the rover to state 6, where Update charges energy.
                            ophset = -1.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 412, 15 * 2, 8 * 3), New Rectangle(26 * 7 - 1, 80, 15, 8 + 4), Color.White, great, New Vector2(7.5, 4 + 2), facedir, 0)
                            Rover.stait = 6
                    End Select
                Case 5
                    ' State 5 starts ophset at 5, which frames 71–80 and 91–100 keep, while the
                    ' other ranges set their own.
                    ophset = 5.0
                    Select Case roveranim
                        Case 0 To 50
                            ophset = 1.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 15 * 2, 8 * 2), New Rectangle(26 * 8 + 5, 14 + 1, 15, 8), Color.White, great, New Vector2(7.5, 3 + 1), facedir, 0)
                        Case 51 To 60
                            ophset = 3.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 17 * 2, 8 * 2), New Rectangle(26 * 8 + 6, 58, 17, 8), Color.White, great, New Vector2(8.5, 3 + 1), facedir, 0)
                        Case 61 To 70
                            ophset = 4.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 18 * 2, 8 * 2), New Rectangle(26 * 8 + 5, 71, 18, 8), Color.White, great, New Vector2(9, 3 + 1), facedir, 0)
                        Case 71 To 80
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 19 * 2, 8 * 2), New Rectangle(28 * 7 + 1, 84, 19, 8), Color.White, great, New Vector2(9.5, 3 + 1), facedir, 0)
                        Case 81 To 90
                            ophset = 6.0
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 20 * 2, 8 * 2), New Rectangle(28 * 7 + 21, 84, 20, 8), Color.White, great, New Vector2(10, 3 + 1), facedir, 0)
                        Case 91 To 100
                            SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 19 * 2, 8 * 2), New Rectangle(28 * 7 + 36, 50, 19, 8), Color.White, great, New Vector2(9.5, 3 + 1), facedir, 0)
                    End Select
                Case 6
                    ophset = -1.0
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 412, 15 * 2, 8 * 3), New Rectangle(26 * 7 - 1, 80, 15, 8 + 4), Color.White, great, New Vector2(7.5, 4 + 2), facedir, 0)
                Case 7
                    ' The floating rover bobs by Sin(pass), at most 1 px after rounding, and is
                    ' not rotated by great.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 1, 412 + Sin(pass), 16 * 2, 10 * 2), New Rectangle(26 * 8 + 6, 43, 16, 10), Color.White, 0, New Vector2(8, 5), facedir, 0)
            End Select
        End If
        ' Full-screen Landing.colous tint over the world; its alpha also sets the charge rate in
        ' Update.
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Landing.colous)
        If Landing.released = True Then
            ' When the rover is more than 600 px from the lander, an arrow sprite is drawn at that
            ' screen edge with the distance from Rover.xhi printed in red.
            If Rover.xhi < -600 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(0, 412, 27 * 2, 7 * 2), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.None, 0)
                SpriteBatch.DrawString(Fonts.Arial_8, Math.Abs(Rover.xhi), New Vector2(6, 412), Color.Red)
            ElseIf Rover.xhi > 600 Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(1280 - (27 * 2), 412, 27 * 2, 7 * 2), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                SpriteBatch.DrawString(Fonts.Arial_8, Rover.xhi, New Vector2(1280 - (27 * 2) + 2, 412), Color.Red)
            End If
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

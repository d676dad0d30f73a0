Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' The planet branch: Descend, Landing + MPS2, Rover, Rover_Menu, Ascend, Orbit_Menu, colonies,
''' CityView and Racing.
''' </summary>
Public Class PlanetTests
    ''' <summary>The new-game setup Naming runs (Exploration Mode), without the system view.</summary>
    Private Shared Sub NewGame()
        GameHost.Run(Sub()
                         DataBase.LOAD_SunSS()
                         Galaxies.Init()
                         Stars.LoadDefaults()
                         DataBase.ORESLOAD()
                         DataBase.UPGRADELOAD()
                         DataBase.ALIENSLOAD()
                         PlayerSettings.Reset(False)
                         PCInfo.Reset()
                         Quest_Menu.Items.Clear()
                         Quest_Menu.QSTS.Clear()
                         Quest_Menu.ingame = True
                         ShipCustomization.Assemble(0, 0, Color.White)
                         Character_Customization.Assemble(IplayerSettings.HairC, IplayerSettings.Hair, IplayerSettings.SkinC)
                         ' The HUD state (GUI's constructor) until the HUD is started with the game.
                         If GUI.Changing Is Nothing Then ReDim GUI.Changing(DataBase.OresINDEX.Length)
                         PlayerSettings.StoryProg = 1000
                         Landing.released = False : Landing.landed = False : Landing.Vel = Vector2.Zero : Rover.xhi = 0 : Rover.stait = 1
                     End Sub)
    End Sub

    ''' <summary>What CelestialBodyMenu "Land" sets before it adds Descend.</summary>
    Private Shared Sub Descend(body As Integer)
        GameHost.Run(Sub()
                         PCInfo.Body = body
                         PCInfo.BodyName = DataBase.CB_SunSS(body).Name
                         Orbit_Menu.type = DataBase.CB_SunSS(body).Type
                         Orbit.Body = body
                     End Sub)
        GameHost.Start(Function() {New Descend})
    End Sub

    ''' <summary>
    ''' As StarModule: the first generated system with a dry, landable planet; returns that planet.
    ''' </summary>
    Private Shared Function OtherStar() As Integer
        Return GameHost.Run(Function()
                                For k = 1 To 200
                                    PCInfo.StarNo = k
                                    PCInfo.StarName = Stars.Locations(k).Name
                                    ReDim DataBase.CB_StarModule(6000)
                                    GEN_SolarSystem.ProceduralGen2(k)
                                    For i = 1 To DataBase.CB_StarModule(0).satts
                                        Dim b = DataBase.CB_StarModule(i)
                                        If b.landable And b.Size.X < 12 And Not b.hasocean And b.Type = 1 Then
                                            PCInfo.Body = i
                                            PCInfo.BodyName = b.Name
                                            Orbit_Menu.type = b.Type
                                            Orbit.Body = i
                                            Return i
                                        End If
                                    Next
                                Next
                                Return -1
                            End Function)
    End Function

    ''' <summary>MonoGame's keys-down list (as GameHost), to hold two keys at once.</summary>
    Private Shared Function KeyList() As List(Of Keys)
        Return CType(GetType(Keyboard).GetField("_keys", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), List(Of Keys))
    End Function

    Private Shared Function State() As (landed As Boolean, v As Single, h As Integer, dead As Integer, steep As Boolean)
        Return GameHost.Run(Function()
                                Dim m = ScreenManager.FindSc("MPS2")
                                Dim steep = m IsNot Nothing AndAlso CBool(GetType(MPS2).GetField("warning", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m))
                                Return (Landing.landed, Landing.Vel.Y, Landing.Height, MPS2.deathtype, steep)
                            End Function)
    End Function

    ''' <summary>Skips the descent and flies the probe down: W brakes, D leaves steep ground.</summary>
    Private Shared Sub LandProbe()
        GameHost.Press(Keys.Enter)
        For i = 0 To 8000
            Dim s = State()
            If s.landed Or s.dead > 0 Then Exit For
            If s.steep And s.v > 0.3 Then
                GameHost.Hold(Keys.W, 1)
            ElseIf s.steep Then
                GameHost.Hold(Keys.D, 1)
            ElseIf s.v > 1.5 And 5 * s.v * s.v > s.h - 600 Then
                GameHost.Hold(Keys.W, 1)
            Else
                GameHost.Frames(If(s.h > 3000, 10, 1))
            End If
        Next
    End Sub

    ''' <summary>Landed (test below) and the rover out: Enter on the surface.</summary>
    Private Shared Sub LandAndRelease(body As Integer)
        NewGame()
        Descend(body)
        LandProbe()
        Assert.True(State().landed)
        GameHost.Press(Keys.Enter)
        Assert.Contains("Rover", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub LandingReachesTheSurface()
        NewGame()
        Descend(4)
        Assert.Equal({"Descend"}, GameHost.Screens())
        LandProbe()
        Dim s = State()
        Assert.True(s.landed)
        Assert.Equal(0, s.dead)
        Assert.Contains("MPS2", GameHost.Screens())
        Assert.Contains("Landing", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub MinedOreIsInTheCargoAfterEnterProbe()
        LandAndRelease(4)
        ' A drill cycle can come up empty (small ore values); drill again, as a player would.
        Dim mined = 0
        For i = 1 To 5
            GameHost.Press(Keys.M)
            GameHost.Frames(110)
            mined = GameHost.Run(Function() Rover.Ores.Sum())
            If mined > 0 Then Exit For
        Next
        Assert.True(mined > 0)
        GameHost.Press(Keys.Enter)
        Assert.Contains("RoverMenu", GameHost.Screens())
        GameHost.Press(Keys.Down)
        GameHost.Press(Keys.Down)
        GameHost.Press(Keys.Enter)
        Assert.DoesNotContain("Rover", GameHost.Screens())
        Assert.Equal(mined, GameHost.Run(Function() Enumerable.Range(100, 25).Sum(Function(i) PlayerSettings.Ores(i))))
    End Sub

    <Fact>
    Public Sub RisingPastTheStartHeightReturnsToOrbitAndExitToTheSystem()
        NewGame()
        Descend(4)
        LandProbe()
        GameHost.Run(Sub() PlayerSettings.Ores(103) = 7)
        For i = 0 To 3000
            If GameHost.Screens().Contains("Ascend") Then Exit For
            GameHost.Hold(Keys.W, 10)
        Next
        Assert.Equal({"Ascend"}, GameHost.Screens())
        Assert.Equal(7, GameHost.Run(Function() PlayerSettings.Ores(3)))
        GameHost.Frames(300)
        Assert.Equal({"Orbit", "Omenu"}, GameHost.Screens())
        ' Go to Satellite is selected (Mars has two); Exit is the fourth entry.
        GameHost.Press(Keys.Up)
        GameHost.Press(Keys.Enter)
        Assert.Equal({"SunSS"}, GameHost.Screens())
    End Sub

    <Fact>
    Public Sub ThrustNeedsFuelAndBurnsIt()
        NewGame()
        Descend(4)
        GameHost.Press(Keys.Enter)
        ' Difficulty 0 brakes by itself (MPS2); the player alone thrusts here.
        GameHost.Run(Sub() PlayerSettings.Difficulty = 1)
        GameHost.Run(Sub() PlayerSettings.fuel = 0)
        Dim v0 = State().v
        GameHost.Hold(Keys.W, 60)
        Dim v1 = State().v
        Assert.True(v1 > v0 + 4)
        Assert.Equal(0, GameHost.Run(Function() PlayerSettings.fuel))
        GameHost.Run(Sub() PlayerSettings.fuel = 100)
        GameHost.Hold(Keys.W, 60)
        Assert.True(State().v < v1 - 6)
        Assert.InRange(GameHost.Run(Function() PlayerSettings.fuel), 96.9, 97.1)
    End Sub

    <Fact>
    Public Sub ACrashLosesTheProbeAndItsOres()
        NewGame()
        ' The airless Moon, in a game that never made a Weather screen (the tests share one game).
        GameHost.Run(Sub()
                         Weather.snw = Nothing
                         Weather.ran = Nothing
                     End Sub)
        Descend(10)
        GameHost.Press(Keys.Enter)
        Assert.DoesNotContain("Weather", GameHost.Screens())
        GameHost.Run(Sub() PlayerSettings.Ores(105) = 9)
        GameHost.Run(Sub() PlayerSettings.Difficulty = 1)
        For i = 0 To 100
            If State().dead > 0 Then Exit For
            GameHost.Frames(20)
        Next
        Assert.Equal(1, State().dead)
        GameHost.Frames(60)
        Assert.Equal({"Orbit", "Omenu"}, GameHost.Screens())
        Assert.Equal(5, GameHost.Run(Function() PlayerSettings.probes))
        Assert.Equal(0, GameHost.Run(Function() PlayerSettings.Ores(105)))
        Assert.Equal(0, State().dead)
    End Sub

    <Fact>
    Public Sub TheLastProbeLostOnAMoonLeavesNoProbeToSend()
        NewGame()
        Descend(10)
        GameHost.Press(Keys.Enter)
        GameHost.Run(Sub() PlayerSettings.probes = 1)
        GameHost.Run(Sub() PlayerSettings.Difficulty = 1)
        For i = 0 To 100
            If State().dead > 0 Then Exit For
            GameHost.Frames(20)
        Next
        GameHost.Frames(60)
        Assert.Equal({"Orbit", "Omenu"}, GameHost.Screens())
        Assert.Equal(0, GameHost.Run(Function() PlayerSettings.probes))
        ' The Moon's menu opens on its satellite actions with Send Probe selected.
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Orbit", "Omenu"}, GameHost.Screens())
        Assert.Equal(0, GameHost.Run(Function() PlayerSettings.probes))
    End Sub

    <Fact>
    Public Sub ADryBodyLandedAfterAnOceanWorldHasNoOcean()
        NewGame()
        Descend(3)
        GameHost.Press(Keys.Enter)
        Assert.True(GameHost.Run(Function() MPS2.hasocean))
        Descend(4)
        GameHost.Press(Keys.Enter)
        Assert.False(GameHost.Run(Function() MPS2.hasocean))
    End Sub

    <Fact>
    Public Sub MiningCapsEachOreAndAnEmptyBatteryRecallsTheRover()
        LandAndRelease(4)
        GameHost.Run(Sub()
                         Rover.Ores(0) = 99
                         Rover.Ores(1) = 99
                     End Sub)
        GameHost.Press(Keys.M)
        GameHost.Frames(110)
        Assert.True(GameHost.Run(Function() Rover.Ores.Max()) <= 100)
        Assert.Equal(1, GameHost.Run(Function() Rover.stait))
        GameHost.Hold(Keys.D, 100)
        GameHost.Run(Sub() PlayerSettings.energy = 0.5)
        GameHost.Press(Keys.M)
        GameHost.Frames(60)
        Assert.DoesNotContain("Rover", GameHost.Screens())
        Assert.False(GameHost.Run(Function() Landing.released))
        Assert.Equal(0, GameHost.Run(Function() Rover.xhi))
    End Sub

    <Fact>
    Public Sub SPressedTwiceFoundsAColonyThatFillsAndIsWithdrawnInItsCity()
        NewGame()
        ' Outside galaxy 0, where a city on a body without Qst is a ruin.
        GameHost.Run(Sub() PCInfo.Galaxy = 1)
        Assert.True(OtherStar() > 0)
        GameHost.Start(Function() {New Descend})
        LandProbe()
        Assert.True(State().landed)
        GameHost.Run(Sub() PlayerSettings.Moneys = 99999999)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.S)
        Assert.InRange(GameHost.Run(Function() Landing.Nem), 90, 100)
        GameHost.Run(Sub() PlayerSettings.Moneys = 100000500)
        GameHost.Press(Keys.S)
        GameHost.Press(Keys.S)
        Assert.Equal(500, GameHost.Run(Function() PlayerSettings.Moneys))
        Assert.Equal("COLONY", GameHost.Run(Function() MPS2.Chunks(MPS2.CurrChunk).CityN))
        Dim base = GameHost.Run(Function() PlayerSettings.Bases(0))
        Assert.Equal(New Vector4(PCInfo.Galaxy, PCInfo.StarNo, PCInfo.Body, MPS2.Chunks(MPS2.CurrChunk).Seedc), base.Location)
        ' The new colony is a ruin. Enter releases the rover, which drives 40 px off the probe
        ' (staying on the 128 px chunk) and enters it; its shop house is searched. DBalien
        ' carries over from the last city; a colony's people are human.
        GameHost.Press(Keys.Enter)
        Dim way = If(GameHost.Run(Function() 640 - MPS2.Chunks(MPS2.CurrChunk).Pos.X) >= 40, Keys.A, Keys.D)
        For i = 0 To 100
            If GameHost.Run(Function() Math.Abs(Rover.xhi + 14) >= 40) Then Exit For
            GameHost.Hold(way, 1)
        Next
        GameHost.Run(Sub() CityView.DBalien = 0)
        Do
            GameHost.Press(Keys.Enter)
            Assert.Contains("CityView", GameHost.Screens())
            If CityView.Hasshop < 7 Then Exit Do
            GameHost.Hold(Keys.A, 10)
        Loop
        GameHost.Hold(Keys.D, CityView.Hasshop * 161 / 2 + 20)
        GameHost.Press(Keys.Enter)
        Assert.Equal("Found Nothing", GameHost.Run(Function() CStr(GetType(CityView).GetField("FoundTXT", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ScreenManager.FindSc("CityView")))))
        ' With a quest on the body the colony stands. GlobalUpdate (started by TC_Main) adds 1-3 a minute.
        GameHost.Run(Sub() DataBase.CB_StarModule(PCInfo.Body).Qst = True)
        GameHost.Start(Function() {New GlobalUpdate})
        GameHost.Frames(3610)
        Assert.InRange(base.Storage.value, 1, 3)
        ' The colony city's shop is Shop_Menu 15 with that storage.
        GameHost.Run(Sub() CityView.CityName = "COLONY")
        ' The shop is one of the 9 houses; the street ends at x 1250, before the last one.
        Do
            GameHost.Start(Function() {New CityView})
        Loop Until CityView.Hasshop < 7
        Dim shop = CityView.Hasshop
        GameHost.Hold(Keys.D, shop * 161 / 2 + 20)
        ' Production 4 is Sulpher (Ores 104); Enter withdraws the whole storage.
        GameHost.Run(Sub() base.Production = 4)
        Dim sulpher = GameHost.Run(Function() PlayerSettings.Ores(104))
        GameHost.Press(Keys.Enter)
        Assert.Contains("Shop Menu", GameHost.Screens())
        Assert.Equal(15, Shop_Menu.menunum)
        GameHost.Press(Keys.Enter)
        Assert.Equal(sulpher + base.Storage.value, GameHost.Run(Function() PlayerSettings.Ores(104)))
    End Sub

    ''' <summary>CityView's residents (private), the one index that holds a quest or -1.</summary>
    Private Shared Function QuestGiver() As (x As Integer, i As Integer)
        Return GameHost.Run(Function()
                                Dim r = CType(GetType(CityView).GetField("Residents", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ScreenManager.FindSc("CityView")), Entity())
                                ' The last resident within 20 px of the player is the one selected.
                                For i = 0 To r.Length - 1
                                    Dim x = r(i).Location.X
                                    If r(i).Quest And Not r.Skip(i + 1).Any(Function(o) Math.Abs(o.Location.X - x) < 40) Then Return (CInt(x), i)
                                Next
                                Return (0, -1)
                            End Function)
    End Function

    ''' <summary>Opens CityView from the surface until one resident has a quest; walks to them.</summary>
    Private Shared Function WalkToQuestGiver() As Integer
        Dim g = (x:=0, i:=-1)
        For tries = 0 To 40
            GameHost.Run(Sub()
                             ScreenManager.UnloadScreen("CityView")
                             CityView.CityName = "Test"
                             ScreenManager.AddScreen(New CityView)
                         End Sub)
            GameHost.Frames(1)
            g = QuestGiver()
            If g.i >= 0 Then Exit For
        Next
        Assert.True(g.i >= 0)
        GameHost.Hold(Keys.D, g.x \ 2)
        Return g.i
    End Function

    <Fact>
    Public Sub EnterOnACityChunkOpensTheCityWhereAResidentGivesAQuest()
        LandAndRelease(3)
        ' Drive until the rover is over a city chunk (Enter is ignored next to the probe). New
        ' chunks come in on the side it drives to; a slope it cannot climb turns it round.
        Dim way = Keys.D
        For i = 0 To 800
            If GameHost.Run(Function() MPS2.Chunks(MPS2.CurrChunk).HasCity And Math.Abs(Rover.xhi + 14) >= 40) Then Exit For
            Dim was = GameHost.Run(Function() Rover.xhi)
            GameHost.Hold(way, 5)
            If GameHost.Run(Function() Rover.xhi) = was Then way = If(way = Keys.D, Keys.A, Keys.D)
        Next
        GameHost.Press(Keys.Enter)
        Assert.Contains("CityView", GameHost.Screens())
        WalkToQuestGiver()
        Dim before = Quest_Menu.Items.Count
        GameHost.Press(Keys.Enter)
        Assert.Equal(before + 1, GameHost.Run(Function() Quest_Menu.Items.Count))
        GameHost.Press(Keys.Q)
        Assert.Contains("Quest Menu", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub ARyzResidentsRaceIsWonByVisitingTheBodiesInOrder()
        NewGame()
        OtherStar()
        GameHost.Run(Sub() PCInfo.BodyName = "Donk")
        GameHost.Start(Function() {New Weather})
        WalkToQuestGiver()
        GameHost.Press(Keys.Enter)
        Assert.Contains("Racing", GameHost.Screens())
        Dim race = GameHost.Run(Function() ScreenManager.FindSc("Racing"))
        Dim money = GameHost.Run(Function() PlayerSettings.Moneys)
        ' Autopilot: steer toward the next body in order, one key per axis.
        Dim f = Function(n As String) GetType(Racing).GetField(n, BindingFlags.Instance Or BindingFlags.NonPublic)
        For i = 0 To 20000
            If CBool(f("done").GetValue(race)) Then Exit For
            GameHost.Run(Sub()
                             Dim p = DataBase.CB_StarModule(CType(race, Racing).goal).Drawpt
                             Dim v As Single = f("vvel").GetValue(race), h As Single = f("hvel").GetValue(race)
                             Dim wx = Math.Clamp((p.X - 640) / 20.0F, -40, 40), wy = Math.Clamp((360 - p.Y) / 20.0F, -40, 40)
                             Dim down = KeyList()
                             down.Clear()
                             down.Add(If(h < wx, Keys.D, Keys.A))
                             down.Add(If(v < wy, Keys.W, Keys.S))
                         End Sub)
            GameHost.Frames(1)
        Next
        GameHost.Run(Sub() KeyList().Clear())
        Assert.Equal(1, CInt(f("Winning").GetValue(race)))
        GameHost.Press(Keys.Enter)
        Assert.Equal(money + 200, GameHost.Run(Function() PlayerSettings.Moneys))
        Assert.DoesNotContain("Racing", GameHost.Screens())
    End Sub

    <Fact>
    Public Sub ThrustHeldThroughTheRaceCountdownBurnsNoFuelAndBuildsNoSpeed()
        NewGame()
        OtherStar()
        GameHost.Start(Function() {New Racing})
        Dim race = GameHost.Run(Function() ScreenManager.FindSc("Racing"))
        Dim fuel = GameHost.Run(Function() PlayerSettings.ShipFuel)
        ' The countdown drops 5 a frame from 1000; W is held for most of it.
        GameHost.Hold(Keys.W, 150)
        Assert.True(GameHost.Run(Function() CInt(GetType(Racing).GetField("cooldown", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(race))) > 0)
        Assert.Equal(fuel, GameHost.Run(Function() PlayerSettings.ShipFuel))
        Assert.Equal(0.0F, GameHost.Run(Function() CSng(GetType(Racing).GetField("vvel", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(race))))
    End Sub
End Class

Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' Flying a star system: thrust, bodies, comets, the edge, warp gates, and the generated systems
''' behind them.
''' </summary>
Public Class FlightTests
    ''' <summary>
    ''' A new game in Exploration Mode (New Game, Enter ×3, name, Left Alt + Enter) arrives at the
    ''' Sun with steering unlocked; this waits out the arrival zoom.
    ''' </summary>
    Private Shared Sub FlySun()
        ' The zoom starts from scale 1 as in a fresh program (SunSS's shared fields outlive a game).
        GameHost.Run(Sub()
                         IO.File.Delete(Save.loc & "\Sav.evraro")
                         SunSS.scale = 1
                     End Sub)
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        GameHost.Run(Sub() If Not ScreenManager.Find("Debug") Then ScreenManager.AddScreen(New Debug))
        Do While GameHost.Run(Function() MainMenu.slide) < 0
            GameHost.Frames(10)
        Loop
        For i = 1 To 4
            GameHost.Press(Keys.Enter)
        Next
        GameHost.Press(Keys.A)
        GameHost.Press(Keys.B)
        SetKey(Keys.LeftAlt, True)
        GameHost.Press(Keys.Enter)
        SetKey(Keys.LeftAlt, False)
        GameHost.Frames(160)
        Assert.Contains("SunSS", GameHost.Screens())
    End Sub

    Private Shared Sub SetKey(key As Keys, down As Boolean)
        GetType(GameHost).GetMethod("SetKey", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, {key, down})
    End Sub

    ''' <summary>Moves the view so the body's hit box lies on the ship; a tick then finds it.</summary>
    Private Shared Sub Over(b As SolarBody, ByRef offset As Point)
        offset += New Point(640 - b.Drawpt.X, 360 - b.Drawpt.Y)
    End Sub

    <Fact>
    Public Sub ThrustMovesAndCostsFuel()
        FlySun()
        Dim fuel = PlayerSettings.ShipFuel, y = SunSS.offset.Y
        GameHost.Hold(Keys.W, 10)
        GameHost.Frames(5)
        Assert.Equal(fuel - 10 * 0.05, PlayerSettings.ShipFuel, 2)
        Assert.True(SunSS.offset.Y > y)
        ' A thrusts sideways and costs the same.
        GameHost.Hold(Keys.A, 4)
        Assert.Equal(fuel - 14 * 0.05, PlayerSettings.ShipFuel, 2)
        ' Y fires one missile from the stock.
        Dim missiles = PlayerSettings.Missile
        GameHost.Press(Keys.Y)
        Assert.Equal(missiles - 1, PlayerSettings.Missile)
    End Sub

    <Fact>
    Public Sub AMissileChipsAnAsteroidIntoOres()
        FlySun()
        Dim rock = DataBase.CB_SunSS(4000)
        Dim sizes = DataBase.CB_SunSS.Select(Function(b) b.Size.X).ToArray(), ores = PlayerSettings.Ores.Sum()
        ' The rock sits just above the ship, where a shot from a ship at rest goes.
        GameHost.Run(Sub() SunSS.offset += New Point(640 - rock.Drawpt.X, 300 - rock.Drawpt.Y))
        GameHost.Press(Keys.Y)
        GameHost.Frames(20)
        ' One rock (the first the shot meets) loses a size step or breaks up.
        Assert.Single(Enumerable.Range(101, 4900).Where(Function(i) DataBase.CB_SunSS(i).destroyed Or DataBase.CB_SunSS(i).Size.X < sizes(i)))
        Assert.True(PlayerSettings.Ores.Sum() > ores)
    End Sub

    <Fact>
    Public Sub EnterOnAPlanetOpensItsMenuAndInfo()
        FlySun()
        Dim earth = Array.FindIndex(DataBase.CB_SunSS, Function(b) b IsNot Nothing AndAlso b.Name = "Earth")
        GameHost.Run(Sub() Over(DataBase.CB_SunSS(earth), SunSS.offset))
        GameHost.Frames(3)
        Assert.Equal("Earth", PCInfo.BodyName)
        GameHost.Press(Keys.Enter)
        Assert.Contains("CBMenu", GameHost.Screens())
        Assert.Equal(earth, PCInfo.Body)
        Dim menu = ScreenManager.FindSc("CBMenu")
        Dim info = GetType(CelestialBodyMenu).GetField("infoshow", BindingFlags.Instance Or BindingFlags.NonPublic)
        GameHost.Press(Keys.Down)
        GameHost.Press(Keys.Enter)
        Assert.True(CBool(info.GetValue(menu)))
        ' Exit closes the menu and lets the ship fly again.
        GameHost.Press(Keys.Down)
        GameHost.Press(Keys.Enter)
        Assert.DoesNotContain("CBMenu", GameHost.Screens())
        Assert.False(SunSS.freeze)
    End Sub

    <Fact>
    Public Sub EscapeFromTheMenuLetsASupernovaFieldFlyOn()
        GalaxyTests.NewGame()
        GameHost.Run(Sub() PCInfo.POS_GM = New Point(614, 368))
        GameHost.Start(Function() {New Galaxy_Map})
        GameHost.Run(Sub() Stars.Locations(1).Name &= " Quasar")
        GameHost.Frames(3)
        GameHost.Press(Keys.Enter)
        Assert.Equal("Supernova", GameHost.Screens().Last())
        GameHost.Frames(130)
        GameHost.Press(Keys.Enter)
        Assert.Equal("CBMenu", GameHost.Screens().Last())
        ' Escape closes the menu as Exit does, and the field takes input again.
        GameHost.Press(Keys.Escape)
        Assert.DoesNotContain("CBMenu", GameHost.Screens())
        Assert.False(GameHost.Run(Function() Supernova.freeze))
        Dim fuel = GameHost.Run(Function() PlayerSettings.ShipFuel)
        GameHost.Hold(Keys.W, 3)
        Assert.True(GameHost.Run(Function() PlayerSettings.ShipFuel) < fuel)
    End Sub

    <Fact>
    Public Sub CometPickupGivesItsItem()
        FlySun()
        Assert.False(PlayerSettings.InInv("Comet Ice"))
        GameHost.Run(Sub()
                         SunSS.offset = New Point(30000, 30000)
                         Dim c = CType(ScreenManager.FindSc("SunSS"), SunSS).cmts(0)
                         c.Pos = New Vector2(640 - 30000, 360 - 30000)
                         c.Vel = Vector2.Zero
                         c.Config = New Point(5, 5) : c.Sizeme()
                         c.tail = New Color(0, 0, 250, 128)
                     End Sub)
        ' Tab arms the auto-stop, which halts the ship over the comet.
        GameHost.Press(Keys.Tab)
        GameHost.Frames(3)
        Assert.Equal("Comet*", PCInfo.BodyName)
        Assert.True(SunSS.paused)
        Assert.False(SunSS.letstop)
        GameHost.Press(Keys.Enter)
        Assert.True(PlayerSettings.InInv("Comet Ice"))
        Assert.Equal("None", PCInfo.BodyName)
    End Sub

    ' A grey tail scales to 50 / 25 = 2 in each channel, where two grey bands meet; a magenta
    ' tail ties red and blue above green, as in Lithium's own colour.
    <Theory>
    <InlineData(50, 50, 50, 3)>
    <InlineData(250, 0, 250, 10)>
    Public Sub ACometOnAnEdgeOfTheColourRulesGivesItsOre(r As Integer, g As Integer, b As Integer, ore As Integer)
        FlySun()
        Dim ores = PlayerSettings.Ores(ore)
        GameHost.Run(Sub()
                         SunSS.offset = New Point(30000, 30000)
                         Dim c = CType(ScreenManager.FindSc("SunSS"), SunSS).cmts(0)
                         c.Pos = New Vector2(640 - 30000, 360 - 30000)
                         c.Vel = Vector2.Zero
                         c.Config = New Point(5, 5) : c.Sizeme()
                         c.tail = New Color(r, g, b, 128)
                     End Sub)
        GameHost.Frames(3)
        Assert.Equal("Comet*", PCInfo.BodyName)
        GameHost.Press(Keys.Enter)
        Assert.True(PlayerSettings.Ores(ore) > ores)
    End Sub

    <Fact>
    Public Sub TheEdgeOffersToLeave()
        FlySun()
        GameHost.Run(Sub() SunSS.offset = New Point(49900, 0))
        GameHost.Frames(3)
        Assert.Contains("LeaveMenu", GameHost.Screens())
        GameHost.Press(Keys.Enter)
        Dim screens = GameHost.Screens()
        Assert.Contains("Galaxy Map", screens)
        Assert.DoesNotContain("SunSS", screens)
        Assert.DoesNotContain("LeaveMenu", screens)
        ' As after Warp To, the map's panel is format 4: the star's name and the fuel panel.
        Assert.Equal(4, GameHost.Run(Function() GUI.Format))
    End Sub

    ''' <summary>A generated star with planets whose system is laid out around its star.</summary>
    Private Shared Function SomeStar() As Integer
        Return Array.FindIndex(Stars.Locations, Stars.mas + 1, Function(s) s.Planets >= 4 And s.Type = 0 And s.Size <> 50)
    End Function

    <Fact>
    Public Sub AWarpGateLeadsToAFilledDarkSystem()
        FlySun()
        Dim star = SomeStar()
        GameHost.Run(Sub()
                         PCInfo.StarNo = star : PCInfo.StarName = Stars.Locations(star).Name
                         StarModule.scene = True : StarModule.freeze = True : StarModule.scale = 1
                     End Sub)
        GameHost.Start(Function() {New StarModule})
        GameHost.Run(Sub() If Not ScreenManager.Find("Debug") Then ScreenManager.AddScreen(New Debug))
        GameHost.Frames(150)
        Assert.Equal(Stars.Locations(star).Planets, DataBase.CB_StarModule(0).satts)
        GameHost.Run(Sub()
                         DataBase.CB_StarModule(6000).Name = "Warp Gate"
                         Over(DataBase.CB_StarModule(6000), StarModule.offset)
                     End Sub)
        GameHost.Frames(3)
        Assert.Equal("Warp Gate", PCInfo.BodyName)
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter) ' "Use"
        GameHost.Frames(150)
        Dim screens = GameHost.Screens()
        Assert.Contains("DarkStarModule", screens)
        Assert.DoesNotContain("StarModule", screens)
        Assert.NotEqual(Stars.Locations(star).Name, PCInfo.StarName)
        Assert.Equal(PCInfo.StarName, DataBase.CB_StarModule(0).Name)
        Assert.True(DataBase.CB_StarModule(0).satts >= 1)
        ' The star's menu closes again with Exit and the ship flies on; the bodies follow the dark
        ' system's own view, so thrust moves them on the screen.
        Assert.Equal(PCInfo.StarName, PCInfo.BodyName)
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Down) : GameHost.Press(Keys.Down)
        GameHost.Press(Keys.Enter)
        Assert.DoesNotContain("CBMenu", GameHost.Screens())
        Dim p = DataBase.CB_StarModule(1).StartPOS
        GameHost.Hold(Keys.D, 10)
        GameHost.Frames(5)
        Assert.True(DataBase.CB_StarModule(1).StartPOS.X < p.X)
        ' Warp To from the dark star leaves for the galaxy map and ends the dark system.
        GameHost.Run(Sub() DarkStarModule.offset = Point.Zero)
        GameHost.Frames(60)
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter)
        screens = GameHost.Screens()
        Assert.Contains("Galaxy Map", screens)
        Assert.DoesNotContain("DarkStarModule", screens)
    End Sub

    <Fact>
    Public Sub WarpToIsRefusedWhileADeliveryQuestIsOpen()
        FlySun()
        Assert.Equal("Sun", PCInfo.BodyName)
        GameHost.Run(Sub() Quest_Menu.Items.Add(New Quest With {.Name = "Deliver", .Description = "", .Destination = "", .RewardNam = "DQ"}))
        GameHost.Press(Keys.Enter)
        GameHost.Press(Keys.Enter)
        Assert.False(CelestialBodyMenu.leaving)
        Assert.Contains("CBMenu", GameHost.Screens())
        Assert.DoesNotContain("Galaxy Map", GameHost.Screens())
        GameHost.Run(Sub() Quest_Menu.Items.RemoveAll(Function(q) q.RewardNam = "DQ"))
        GameHost.Press(Keys.Enter)
        Assert.Contains("Galaxy Map", GameHost.Screens())
        Assert.DoesNotContain("SunSS", GameHost.Screens())
    End Sub

    ''' <summary>
    ''' Name, size, speed and colour of every body, to compare two generations. Dist is left out:
    ''' one layout in ten scatters it with RNG.Free.
    ''' </summary>
    Private Shared Function Snapshot() As String
        Return String.Join("|", DataBase.CB_StarModule.Select(Function(b) b.Name & b.Size.ToString & b.Speed & b.Colour.ToString & b.parint))
    End Function

    <Fact>
    Public Sub GeneratedSystemsFollowTheirSeed()
        FlySun()
        Dim star = SomeStar()
        GameHost.Run(Sub()
                         PCInfo.StarNo = star : PCInfo.StarName = Stars.Locations(star).Name
                         GEN_SolarSystem.ProceduralGen2(star)
                         Dim first = Snapshot()
                         Dim sys = DataBase.CB_StarModule
                         Assert.Equal(Stars.Locations(star).Planets, sys(0).satts)
                         For i = 1 To sys(0).satts
                             Assert.True(sys(i).showme)
                             Assert.NotNull(DataBase.Photigropho(i))
                             ' Moon copies sit past the planets + 100 and point back to their planet.
                             If sys(i).hassatt Then Assert.Contains(sys, Function(m) m.parint = i And m.Type = 3)
                         Next
                         GEN_SolarSystem.ProceduralGen2(star)
                         Assert.Equal(first, Snapshot())

                         GEN_SolarSystem.ProceduralGen3(Integer.MaxValue - star)
                         Dim dark = Snapshot()
                         Assert.NotEqual(first, dark)
                         Assert.Equal(PCInfo.StarName, sys(0).Name)
                         Assert.InRange(sys(0).satts, 1, 13)
                         For i = 1 To sys(0).satts
                             Assert.True(sys(i).showme)
                             Assert.Equal(0, sys(i).Life)
                         Next
                         GEN_SolarSystem.ProceduralGen3(Integer.MaxValue - star)
                         Assert.Equal(dark, Snapshot())
                         GEN_SolarSystem.ProceduralGen3(Integer.MaxValue - star - 1)
                         Assert.NotEqual(dark, Snapshot())
                     End Sub)
    End Sub
End Class

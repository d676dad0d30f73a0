' Runs the scrollable galaxy map screen: the constructor builds the galaxy, restores the saved
' scroll offset, scatters random wormholes, may place a wrecked ship or send an SOS quest, and
' looks for a Quest Finder item. Update, every 30 ms, finds which star, trade centre, wormhole or
' wreck overlaps the centre reticle and writes its name to PCInfo.StarName, with goingto holding
' the chosen star index. HandleInput scrolls the shared offset loc and, on Enter, reads that name
' to pick the next screen, charge fuel and unload this one. Draw renders everything shifted by
' loc, plus the reticle, a coordinates readout and a quest arrow.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Galaxy_Map : Inherits BaseScreen
    ''' <summary>
    ''' While True, HandleInput ignores all keys; it is set when the GM_Menu screen is pushed over
    ''' the map.
    ''' </summary>
    Public Shared open As Boolean = False
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Screen offset added to every map position, so an object at (x, y) appears at (x + loc.X, y +
    ''' loc.Y); the readout shows 635 - loc, so the default offset reads as coordinates 0, 0.
    ''' </summary>
    Public Shared loc As New Point(635, 355)
    ''' <summary>
    ''' Upper bound 500 gives 501 wormholes, each with a random entry and exit in the range -100000
    ''' to 100000 on both axes.
    ''' </summary>
    Public Wrmholes(500) As Wormhole
    ''' <summary>
    ''' Shared so the wreck chosen here is the one used for fuel cost and drawing; Galaxy -1 with
    ''' Alien -1 means no wreck is placed.
    ''' </summary>
    Public Shared WrShip As WRship
    ''' <summary>
    ''' True when the inventory holds an item named "Quest Finder"; it gates the quest arrow and the
    ''' QQ star markers.
    ''' </summary>
    Dim QF As Boolean = False
    ''' <summary>
    ''' Index of the star under the reticle, or -1 when a trade centre, wormhole or wreck was
    ''' picked; it keeps its last value when nothing is under the reticle.
    ''' </summary>
    Private goingto As Integer = 0
    Dim zoom As Single = 1
    Dim isit As Boolean = True
    Private curr As Integer = 1
    ''' <summary>
    ''' Half-width of the reticle hit box: an object is picked when its box overlaps the square from
    ''' centre - 3 to centre + 3.
    ''' </summary>
    Dim EC As Integer = 3
    Dim TradeCentre As New Point(-60, 60)
    Dim tcsize As Integer = 23
    ''' <summary>
    ''' Index of the last wormhole under the reticle; only read once StarName is "Wormhole*", which
    ''' Update sets together with it.
    ''' </summary>
    Dim WHnum As Integer = -1
    ''' <summary>
    ''' Cached world position the quest arrow points to; (-1, -1) means not yet found, and Update
    ''' only searches while it holds that value.
    ''' </summary>
    Dim qloc As New Vector2(-1, -1)
    ''' <summary>
    ''' Scales sprite sizes, while zoom scales positions and scroll speed.
    ''' </summary>
    Dim zoomg As Single = 1
    Public Sub New()
        MyBase.Name = "Galaxy Map"
        MyBase.State = ScreenState.Active

        If PCInfo.Galaxy = 0 Then
            LoadDefaults()
        Else
            GalaxyModule(PCInfo.Galaxy)
        End If

        ApplyMods(0)

        ' Restores the offset saved on the last Enter, so reopening the map resumes where the
        ' player left it.
        loc = PCInfo.POS_GM

        ShowGUI = True

        For a = 0 To Wrmholes.Length - 1
            Wrmholes(a) = New Wormhole
            Wrmholes(a).Entry = New Vector2(RNG.Free(-100000, 100000), RNG.Free(-100000, 100000))
            Wrmholes(a).Exitpos = New Vector2(RNG.Free(-100000, 100000), RNG.Free(-100000, 100000))
        Next
        WrShip = New WRship
        ' The wreck is placed when RNG.Free(0, 1000) comes out below 69, at a random spot within
        ' 10000 of the origin in the current galaxy.
        If RNG.Free(0, 1000) < 69 Then
            WrShip.Alien = RNG.Free(1, 5)
            WrShip.Galaxy = PCInfo.Galaxy
            WrShip.Pos = New Vector2(RNG.Free(-10000, 10000), RNG.Free(-10000, 10000))
            WreckedShip.alientype = WrShip.Alien
        Else
            WrShip.Alien = -1
            WrShip.Galaxy = -1
            WrShip.Pos = New Vector2(0, 0)
            If PlayerSettings.EngineType < 2 Or PlayerSettings.Weapon < 3 Then
                If PlayerSettings.StoryProg = 8 And RNG.Free(0, 10) > 8 Then
                    Dim a As Integer = RNG.Free(2, 5)
                    Quest_Menu.RNGQ("SOS", a)
                    Dim f As New Quest
                    f.Name = "N/a"
                    f.Description = "Visit this star."
                    f.Objective = 5
                    f.Goal = 3
                    f.GualQuantity = 0
                    f.Destination = "Home"
                    f.Destination2 = "N/a"
                    f.RewardType = 0
                    f.Reward = 0
                    f.RewardSubt = 0
                    f.RewardNam = "StQ"
                    f.galaxy = 0
                    ' Each alien number picks the speaker and the dialogue line passed to the
                    ' comms notification; a number outside 2 to 5 shows none.
                    Select Case a
                        Case 2
                            CommsNotif.Initiate(a, f, Dialogue.GrabText("Djelv", 5, 2))
                        Case 3
                            CommsNotif.Initiate(a, f, Dialogue.GrabText("Ourti", 5, 3))
                        Case 4
                            CommsNotif.Initiate(a, f, Dialogue.GrabText("Blob", 5, 4))
                        Case 5
                            CommsNotif.Initiate(a, f, Dialogue.GrabText("Silunyet", 5, 7))

                    End Select

                End If
            End If
        End If


        ' Runs after the random wreck, so the first quest with Objective 0 replaces it with its
        ' own wreck.
        For a = 0 To Quest_Menu.Items.Count - 1
            If Quest_Menu.Items(a).Objective = 0 Then
                WrShip.Alien = Quest_Menu.Items(a).Goal - 20
                WrShip.Galaxy = Quest_Menu.Items(a).galaxy
                WrShip.Pos = New Vector2(Quest_Menu.Items(a).Description.Substring(Quest_Menu.Items(a).Description.IndexOf("(") + 1, Quest_Menu.Items(a).Description.IndexOf(",") - Quest_Menu.Items(a).Description.IndexOf("(") - 1), Quest_Menu.Items(a).Description.Substring(Quest_Menu.Items(a).Description.IndexOf(",") + 1, Quest_Menu.Items(a).Description.IndexOf(")") - Quest_Menu.Items(a).Description.IndexOf(",") - 1))
                Exit For
            End If
        Next

        For a = 0 To PlayerSettings.Inventory.Length - 1
            If PlayerSettings.Inventory(a).Name = "Quest Finder" Then
                QF = True
            End If
        Next
    End Sub

    Public Overrides Sub HandleInput()
        If open = False Then
            ' Keys move the view, not the ship: W raises loc.Y, shifting everything down so the
            ' view pans up. Each axis stops at plus or minus 110000, past the wormhole range.
            If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And loc.Y < 110000 Then
                loc.Y += 1 / zoom
                ' Holding Shift adds 10 on top of the base step, so a held key moves 11 per frame
                ' at zoom 1.
                If Input.KeyDown(Keys.LeftShift) Then
                    loc.Y += 10 / zoom
                End If
            End If
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And loc.X < 110000 Then
                loc.X += 1 / zoom
                If Input.KeyDown(Keys.LeftShift) Then
                    loc.X += 10 / zoom
                End If
            End If
            If (Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down)) And loc.Y > -110000 Then
                loc.Y -= 1 / zoom
                If Input.KeyDown(Keys.LeftShift) Then
                    loc.Y -= 10 / zoom
                End If
            End If
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And loc.X > -110000 Then
                loc.X -= 1 / zoom
                If Input.KeyDown(Keys.LeftShift) Then
                    loc.X -= 10 / zoom
                End If
            End If

            If Input.KeyPressed(Keys.Enter) Then
                ' Saves the offset and the chosen star before any branch, so both persist
                ' whichever screen comes next.
                PCInfo.POS_GM = loc
                PCInfo.StarNo = goingto
                Select Case PCInfo.StarName
                    Case "Sun"
                        where()
                        HyperDrive.stors.X = PCInfo.StarNoNe
                        HyperDrive.stors.Y = 0
                        ' Integer used as a condition: fuel is charged only when the current star
                        ' index is nonzero, by distance from it to Stars.Locations(0) times the
                        ' consumption rate.
                        If PCInfo.StarNoNe Then
                            Dim FuelDistance As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(0).loca) * PlayerSettings.consumption
                            PlayerSettings.ShipFuel -= FuelDistance
                        End If
                        SunSS.scene = True
                        SunSS.freeze = True
                        MusicKeeper.SS.Pitch = 0
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case "None Selected"
                        ' Nothing under the reticle: the map stays loaded and the GM menu opens
                        ' above it with input blocked.
                        open = True
                        ScreenManager.AddScreen(New GM_Menu())
                    Case "TradeCentre*"
                        ScreenManager.AddScreen(New Enter())
                        ScreenManager.ShowGUI = False
                        ' Trade centre trips are charged by the distance from the current star to
                        ' Stars.Locations(0), not to the trade centre.
                        Dim FuelDistance As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(0).loca) * PlayerSettings.consumption
                        PlayerSettings.ShipFuel -= FuelDistance
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case "Wormhole*"
                        ' Moves the view so the readout shows the exit position; an exit at (2000,
                        ' -500) gives loc (-1365, 855). The map stays open and no fuel is charged.
                        loc = New Point(635 - Wrmholes(WHnum).Exitpos.X, 355 - Wrmholes(WHnum).Exitpos.Y)
                    Case "Wrecked Ship!"
                        MusicKeeper.SS.Stop()
                        MusicKeeper.Abandoned.Play()
                        ScreenManager.AddScreen(New WreckedShip)
                        ScreenManager.ShowGUI = True
                        ' Wreck trips cost fuel by the distance from the current star to the wreck
                        ' position.
                        Dim FuelDistance As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, WrShip.Pos) * PlayerSettings.consumption
                        PlayerSettings.ShipFuel -= FuelDistance
                        WreckedShip.alientype = WrShip.Alien
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case Else
                        ' A star of size 50 opens the Supernova screen instead of a trip, with no
                        ' fuel charged.
                        If Stars.Locations(PCInfo.StarGUI).Size = 50 Then
                            ScreenManager.AddScreen(New Supernova())
                            ScreenManager.UnloadScreen("Galaxy Map")
                        Else
                            where()
                            HyperDrive.stors.X = PCInfo.StarNoNe
                            HyperDrive.stors.Y = goingto
                            ' Picking the current star again costs no fuel.
                            If goingto <> PCInfo.StarNoNe Then
                                Dim FuelDistance As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(goingto).loca) * PlayerSettings.consumption
                                PlayerSettings.ShipFuel -= FuelDistance
                            End If
                            StarModule.scene = True
                            StarModule.freeze = True
                            ScreenManager.ShowGUI = False
                            MusicKeeper.SS.Pitch = 0
                            ScreenManager.UnloadScreen("Galaxy Map")
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' This chooses the arrival screen. Slave stars start a drone fight, Bramenia starts a battle,
    ''' and every other star, including the current one, goes through the hyperdrive.
    ''' </summary>
    Sub where()
        ' Leaving for a different star is checked first, so returning to the current star never
        ' triggers a drone fight or the Bramenia battle.
        If goingto <> PCInfo.StarNoNe Then
            If Stars.Locations(goingto).Slave Then
                MusicKeeper.SS.Stop()
                MusicKeeper.Fight.Pitch = 0.2
                MusicKeeper.Fight.Play()
                ScreenManager.AddScreen(New Fight_Drone)
                ' Tells the fight screen the origin and destination star indices, as
                ' HyperDrive.stors does in HandleInput.
                Fight_Drone.stors.X = PCInfo.StarNoNe
                Fight_Drone.stors.Y = goingto
            Else
                If Stars.Locations(goingto).Name = "Bramenia" Then
                    MusicKeeper.SS.Stop()
                    MusicKeeper.Fight.Pitch = 0
                    MusicKeeper.Fight.Play()
                    ScreenManager.AddScreen(New Battle())
                Else
                    ScreenManager.AddScreen(New HyperDrive)
                End If
            End If
        Else
            ScreenManager.AddScreen(New HyperDrive)
        End If
    End Sub

    Public Overrides Sub Update()
        ' Hit testing runs at most once per 30 ms of game time; between ticks StarName keeps its
        ' last result.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 30 Then
            AniTime = 0
            ' Reset each tick so the name stays "None Selected" when nothing overlaps the reticle.
            PCInfo.StarName = "None Selected"
            For a = 0 To Stars.Locations.Length - 1
                Dim x As Integer = Stars.Locations(a).loca.X + loc.X, y As Integer = Stars.Locations(a).loca.Y + loc.Y
                Dim x2 As Integer = x + Stars.Locations(a).Size, y2 As Integer = y + Stars.Locations(a).Size
                ' Off-screen test uses a fixed 1280 by 720 view and unzoomed positions; Draw skips
                ' stars flagged here.
                If x > 1280 Or y > 720 Or x < -Stars.Locations(a).Size Or y < -Stars.Locations(a).Size Then
                    Stars.Locations(a).Offscreen = True
                Else
                    Stars.Locations(a).Offscreen = False
                End If

                ' Star box spans x to x + Size; with Size 20 and EC 3 a star is picked when x lies
                ' between centre - 23 and centre + 3. When boxes overlap, the highest index wins.
                If x < GameSize.X / 2 + EC And x2 > GameSize.X / 2 - EC And y < GameSize.Y / 2 + EC And y2 > GameSize.Y / 2 - EC Then
                    PCInfo.StarName = Stars.Locations(a).Name
                    PCInfo.StarGUI = a
                    goingto = a
                End If
            Next

            ' Checked after the stars, so in galaxy 0 the trade centre and then any wormhole
            ' override a star under the reticle.
            If PCInfo.Galaxy = 0 Then

                If TradeCentre.X + loc.X < GameSize.X / 2 + EC And TradeCentre.X + loc.X + tcsize > GameSize.X / 2 - EC And TradeCentre.Y + loc.Y < GameSize.Y / 2 + EC And TradeCentre.Y + loc.Y + tcsize > GameSize.Y / 2 - EC Then
                    PCInfo.StarName = "TradeCentre*"
                    goingto = -1
                End If
                For a = 0 To Wrmholes.Length - 1
                    If Wrmholes(a).Entry.X + loc.X < GameSize.X / 2 + EC And Wrmholes(a).Entry.X + loc.X + tcsize > GameSize.X / 2 - EC And Wrmholes(a).Entry.Y + loc.Y < GameSize.Y / 2 + EC And Wrmholes(a).Entry.Y + loc.Y + tcsize > GameSize.Y / 2 - EC Then
                        PCInfo.StarName = "Wormhole*"
                        WHnum = a
                        goingto = -1
                    End If
                Next
            End If
            If WrShip.Galaxy = PCInfo.Galaxy Then
                ' Tested last, so a wreck overrides every other pick; its hit box is a fixed 11 by
                ' 11.
                If WrShip.Pos.X + loc.X < GameSize.X / 2 + EC And WrShip.Pos.X + loc.X + 11 > GameSize.X / 2 - EC And WrShip.Pos.Y + loc.Y < GameSize.Y / 2 + EC And WrShip.Pos.Y + loc.Y + 11 > GameSize.Y / 2 - EC Then
                    PCInfo.StarName = "Wrecked Ship!"
                    goingto = -1
                End If
            End If

            If Quest_Menu.Items.Count > 0 And QF And qloc = New Vector2(-1, -1) Then
                If Quest_Menu.Items(0).Objective = 5 Then
                    If Quest_Menu.Items(0).galaxy = PCInfo.Galaxy Then
                        For a = 0 To Stars.Locations.Length - 1
                            ' Takes the text two characters after the first comma: "Sector, Vega"
                            ' gives "Vega". With no comma IndexOf gives -1 and Substring(1) drops
                            ' only the first character.
                            If Stars.Locations(a).Name = Quest_Menu.Items(0).Destination.Substring(Quest_Menu.Items(0).Destination.IndexOf(",") + 2) Then
                                qloc = Stars.Locations(a).loca
                                Exit For
                            End If
                        Next
                    End If
                ElseIf Quest_Menu.Items(0).Objective = 0 And Quest_Menu.Items(0).galaxy = PCInfo.Galaxy Then
                    ' A wreck quest points the arrow at the wreck position set in the constructor.
                    qloc = WrShip.Pos
                End If
            End If
        End If

    End Sub

    Public Overrides Sub Draw()
        spriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For a = 0 To Stars.Locations.Length - 1
            Dim drawn As Boolean = False
            If Stars.Locations(a).Offscreen = False Then
                ' Size-50 stars are drawn as three stacked sprites tinted colour3, colour2 and
                ' colour, in that order.
                If Stars.Locations(a).Size = 50 Then

                    spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom, Stars.Locations(a).Size * zoomg, Stars.Locations(a).Size * zoomg), New Rectangle(934, 423, 94, 95), Stars.Locations(a).colour3)
                    spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom, Stars.Locations(a).Size * zoomg, Stars.Locations(a).Size * zoomg), New Rectangle(839, 423, 94, 95), Stars.Locations(a).colour2)
                    spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom, Stars.Locations(a).Size * zoomg, Stars.Locations(a).Size * zoomg), New Rectangle(744, 423, 94, 95), Stars.Locations(a).colour)

                Else
                    spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom, Stars.Locations(a).Size * zoomg, Stars.Locations(a).Size * zoomg), New Rectangle(32, 30, 31, 31), Stars.Locations(a).colour)
                    ' Alien marker shows only for stars with more than 12 Aliens and an index
                    ' above 10.
                    If Stars.Locations(a).Aliens > 12 And Not a <= 10 Then
                        ' Subtracting 20.5 and 21.5 (half of 41 and 43) and adding half the star
                        ' size centres the 41 by 43 marker on the star.
                        spriteBatch.Draw(Textures.SS, New Rectangle((Stars.Locations(a).loca.X - 20.5 + Stars.Locations(a).Size / 2) * zoom + loc.X * zoom, (Stars.Locations(a).loca.Y - 21.5 + Stars.Locations(a).Size / 2) * zoom + loc.Y * zoom, 41, 43), New Rectangle(187, 456, 41, 43), Color.White)
                    End If
                    For i = 0 To Quest_Menu.Items.Count - 1
                        ' Compares both the text after the comma and the whole Destination, so a
                        ' destination with no comma still matches.
                        If Quest_Menu.Items(i).Destination.Substring(Quest_Menu.Items(i).Destination.IndexOf(",") + 2) = Stars.Locations(a).Name Or Quest_Menu.Items(i).Destination = Stars.Locations(a).Name Then
                            ' A 4 by 12 marker centred above the star: x is star centre minus 2, y
                            ' is the star top minus its size minus 6.
                            spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom + Stars.Locations(a).Size * zoomg / 2 - 2, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom - Stars.Locations(a).Size * zoomg - 6, 4, 12), New Rectangle(174, 33, 4, 12), Color.White)
                        End If
                    Next
                    If Stars.Locations(a).Slave Then
                        ' Slave stars get an overlay in the star colour at alpha 50, then a white
                        ' marker on top.
                        spriteBatch.Draw(Textures.SS, New Rectangle((Stars.Locations(a).loca.X - 20.5 + Stars.Locations(a).Size / 2) * zoom + loc.X * zoom, (Stars.Locations(a).loca.Y - 21.5 + Stars.Locations(a).Size / 2) * zoom + loc.Y * zoom, 41, 43), New Rectangle(256, 518, 41, 43), New Color(Stars.Locations(a).colour.R, Stars.Locations(a).colour.G, Stars.Locations(a).colour.B, 50))
                        spriteBatch.Draw(Textures.SS, New Rectangle((Stars.Locations(a).loca.X - 20.5 + Stars.Locations(a).Size / 2) * zoom + loc.X * zoom, (Stars.Locations(a).loca.Y - 21.5 + Stars.Locations(a).Size / 2) * zoom + loc.Y * zoom, 41, 43), New Rectangle(129, 537, 41, 43), Color.White)
                    End If
                End If
                If Stars.Locations(a).QQ And QF Then
                    spriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(a).loca.X * zoom + loc.X * zoom + Stars.Locations(a).Size * zoomg / 2 - 2, Stars.Locations(a).loca.Y * zoom + loc.Y * zoom - Stars.Locations(a).Size * zoomg - 6, 4, 12), New Rectangle(174, 33, 4, 12), Color.White)
                End If

            End If
        Next
        If PCInfo.Galaxy = 0 Then
            ' Wormholes appear only in galaxy 0, entry at 20 and exit at 10 units, with the same
            ' sprite.
            For a = 0 To Wrmholes.Length - 1
                spriteBatch.Draw(Textures.SS, New Rectangle(Wrmholes(a).Entry.X * zoom + loc.X * zoom, Wrmholes(a).Entry.Y * zoom + loc.Y * zoom, 20 * zoomg, 20 * zoomg), New Rectangle(1029, 423, 31, 31), Color.White)
                spriteBatch.Draw(Textures.SS, New Rectangle(Wrmholes(a).Exitpos.X * zoom + loc.X * zoom, Wrmholes(a).Exitpos.Y * zoom + loc.Y * zoom, 10 * zoomg, 10 * zoomg), New Rectangle(1029, 423, 31, 31), Color.White)
            Next
        End If
        If PCInfo.Galaxy = 0 Then
            spriteBatch.Draw(Textures.SS, New Rectangle(TradeCentre.X * zoom + loc.X * zoom, TradeCentre.Y * zoom + loc.Y * zoom, tcsize * zoom, tcsize * zoom), New Rectangle(193, 396, 23, 23), Color.White)
        End If

        ' A wreck with Galaxy -1 is drawn only when the current galaxy is also -1.
        If PCInfo.Galaxy = WrShip.Galaxy Then
            Select Case WrShip.Alien
                Case 0
                    ' Each alien type has its own sprite, drawn at half its source size; any other
                    ' value uses the default wreck sprite tinted yellow.
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 11 * zoom, 11 * zoom), New Rectangle(167, 272, 11, 11), Color.White)
                Case 1
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 13.5 * zoom, 10 * zoom), New Rectangle(608, 25, 27, 20), Color.White)
                Case 2
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 9.5 * zoom, 9.5 * zoom), New Rectangle(588, 1, 19, 19), Color.White)
                Case 3
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 13.5 * zoom, 11.5 * zoom), New Rectangle(608, 1, 27, 23), Color.White)
                Case 4
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 6.5 * zoom, 8 * zoom), New Rectangle(636, 1, 13, 16), Color.White)
                Case 5
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 9.5 * zoom, 8.5 * zoom), New Rectangle(650, 1, 19, 17), Color.White)
                Case Else
                    spriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + loc.X * zoom, WrShip.Pos.Y * zoom + loc.Y * zoom, 11 * zoom, 11 * zoom), New Rectangle(167, 272, 11, 11), Color.Yellow)
            End Select
        End If
        ' Red reticle centred on the screen, marking the point Update tests for overlap.
        spriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 7, GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        spriteBatch.Draw(Textures.Null, New Rectangle(1140, 0, 140, 16), Color.White)
        ' Shows the world point under offset (635, 355), so after a wormhole jump it reads the
        ' exit position.
        spriteBatch.DrawString(Fonts.OCRAEXT8, "coords: " & 635 - loc.X & ", " & 355 - loc.Y, New Vector2(1142, 0), Color.Black)
        If qloc <> New Vector2(-1, -1) Then
            ' Angle is Atan2 of the target's horizontal offset from (640, 360) over its offset
            ' upward: a target straight above gives 0, one 260 to the right gives a quarter turn
            ' clockwise. The origin (3.5, 15) pivots the arrow near its base.
            spriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2, GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Math.Atan2((640 - (qloc.X + loc.X)) * -1, 360 - (qloc.Y + loc.Y)), New Vector2(3.5, 15), SpriteEffects.None, 0)
        End If
        spriteBatch.End()
    End Sub


End Class
End Namespace

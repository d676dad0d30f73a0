' Shows the galaxy map screen. The player pans a view over the current galaxy, and whatever lies
' under the screen centre becomes the selection that Enter travels to. New loads the galaxy's star
' table and places wormholes, event markers and an optional wrecked ship at random. It also reads
' quest lists to mark quest stars and paints a random background starfield. Update runs a 30 ms
' tick that refreshes star visibility, the selection (PCInfo.StarName, goingto, WHnum) and the
' quest arrow target; HandleInput charges fuel and swaps screens for that selection, and Draw
' renders everything from the same shared pan offset loc.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' ScreenManager finds this screen by the Name "Galaxy Map" set in New, and every UnloadScreen call
''' in this class passes that same string to close it.
''' </summary>
Public Class Galaxy_Map
    Inherits BaseScreen
    ''' <summary>
    ''' Accumulates elapsed milliseconds; Update runs its selection pass each time this passes 30
    ''' and then resets it, so the pass runs about once per 30 ms or more, independent of frame
    ''' rate.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Built once in New as a full-screen 1280x720 texture and drawn over the dimming overlay every
    ''' frame.
    ''' </summary>
    Dim starfield As Texture2D

    ''' <summary>
    ''' An upper bound of 500 gives 501 wormholes. New gives each an entry and an exit drawn
    ''' independently within ±100000 on both axes; they are selected and drawn only in galaxy 0.
    ''' </summary>
    Public Wrmholes(500) As Wormhole
    ''' <summary>
    ''' Shared and replaced on each construction. Galaxy = -1 keeps the wreck hidden, because
    ''' PCInfo.Galaxy indexes Galaxies.GA and so is never -1 when compared with it.
    ''' </summary>
    Public Shared WrShip As WRship

    ''' <summary>
    ''' QF is set when the inventory holds an item named "Quest Finder" and gates the quest arrow in
    ''' Update. SQ is set when a "Save your game!" quest is met before any wreck quest in either
    ''' list, and it makes the trade centre blink.
    ''' </summary>
    Dim QF As Boolean = False
    Dim SQ As Boolean = False
    ''' <summary>
    ''' QN and QN2 remember the quest counts from the last marker pass. Both start at 0, so New runs
    ''' the pass whenever either list is non-empty, and Update reruns it when a count changes. QFF
    ''' and QFF2 hold the star index to mark, with -1 for none.
    ''' </summary>
    Dim QN As Integer
    Dim QFF As Integer = -1
    Dim QN2 As Integer
    Dim QFF2 As Integer = -1

    ''' <summary>
    ''' An upper bound of 200 gives 201 events, each placed within ±5000 on both axes by New.
    ''' </summary>
    Dim Cevents(200) As Cevent
    ''' <summary>
    ''' Raised by a failed star jump in HandleInput; cleared on the next Enter or when Update finds
    ''' nothing under the centre.
    ''' </summary>
    Dim Fuelwarn As Boolean = False
    ''' <summary>
    ''' Index into Stars.Locations of the star under the centre, or -1 for a trade centre, wormhole,
    ''' event or wreck. It is not reset when nothing is selected, so it keeps the last star found.
    ''' </summary>
    Dim goingto As Integer = 0
    ''' <summary>
    ''' Multiplies map positions and pan steps; zoomg scales star sprite sizes. Both start at 1.
    ''' </summary>
    Dim zoom As Single = 1
    Dim isit As Boolean = True
    Dim curr As Integer = 1
    ''' <summary>
    ''' Half-width of the selection window at screen centre. With a 1280x720 game size the window
    ''' spans x 637 to 643 and y 357 to 363, and any object whose box overlaps it is selected.
    ''' </summary>
    Dim EC As Integer = 3
    ''' <summary>
    ''' Map position of the trade centre; tcsize is the box edge used for its hit test and for the
    ''' wormhole and event hit tests.
    ''' </summary>
    Dim TradeCentre As New Point(-60, 60)
    Dim tcsize As Integer = 25
    ''' <summary>
    ''' Index of the last wormhole found under the centre, read when Enter jumps through it.
    ''' </summary>
    Dim WHnum As Integer = -1
    ''' <summary>
    ''' Map position the quest arrow points at, with (-1, -1) meaning unset. Update searches only
    ''' while it holds that value, so once found it stays for the life of this screen.
    ''' </summary>
    Dim qloc As Vector2 = New Vector2(-1, -1)
    ''' <summary>
    ''' Cycles 0 to 5, one step per 30 ms tick; values under 3 tint the trade centre yellow, which
    ''' makes it blink.
    ''' </summary>
    Dim aminate As Integer = 0
    Dim zoomg As Single = 1
    ''' <summary>
    ''' Rotation angle for type 2 stars, raised by 0.1 for every type 2 star drawn.
    ''' </summary>
    Dim rotre As Single = 0
    ''' <summary>
    ''' Pulses between about 0 and 6 in steps of inc and enlarges the halo of type 0 stars.
    ''' </summary>
    Dim btns As Single
    Dim inc As Single = 0.3
    ''' <summary>
    ''' Top-left of the backdrop galaxy sprite, recomputed each Draw.
    ''' </summary>
    Dim camera As Vector2
    ''' <summary>
    ''' Scale for the 31 px backdrop sprite: 31 × 50 gives a 1550 px square.
    ''' </summary>
    Dim drawsize As Single = 50
    ''' <summary>
    ''' Extra opacity for the dark overlay; it grows with the distance of loc from the origin.
    ''' </summary>
    Dim dimmingamt As Single = 1

    ''' <summary>
    ''' Frame counter shared by the overlays of all slave stars.
    ''' </summary>
    Dim slaveanimate As Integer = 0
    ''' <summary>
    ''' While True, HandleInput ignores all input; Enter sets it when nothing is selected.
    ''' </summary>
    Public Shared open As Boolean = False
    ''' <summary>
    ''' Pan offset added to every map position, so a point's screen position is (map + loc) × zoom.
    ''' The coordinates readout shows 635 - loc.X and 355 - loc.Y, so the default (635, 355) reads
    ''' 0, 0.
    ''' </summary>
    Public Shared loc As Point = New Point(635, 355)

    ''' <summary>
    ''' The star table must be loaded first, because the defeated check, the mods and the quest
    ''' passes below all index Stars.Locations.
    ''' </summary>
    Sub New()
        Name = "Galaxy Map"
        State = ScreenState.Active
        ' Galaxy 0 uses the default star set; any other galaxy loads its own through GalaxyModule.
        If PCInfo.Galaxy = 0 Then
            Stars.LoadDefaults()
        Else
            Stars.GalaxyModule(PCInfo.Galaxy)
        End If
        ' Once the galaxy is beaten, star 37 moves to (100000000, 100000000). Panning stops near
        ' ±110000, so its screen x stays above about 99,890,000. It is therefore always Offscreen
        ' and never overlaps the selection window.
        If Galaxies.GA(PCInfo.Galaxy).Defeated = 1 Then
            Stars.Locations(37).loca = New Vector2(100000000, 100000000)
        End If
        ' Records this galaxy in pGX, and ApplyMods(0) runs only once this galaxy's star table is
        ' in place.
        PCInfo.pGX = PCInfo.Galaxy
        ModAPI.ApplyMods(0)
        ' Restores the pan that HandleInput saved on the last Enter, so the view reopens where it
        ' was left.
        loc = PCInfo.POS_GM
        ScreenManager.ShowGUI = True
        GUI.Format = 4
        For i = 0 To Wrmholes.Length - 1
            Wrmholes(i) = New Wormhole
            ' Entry and exit are drawn independently over the same range, so a jump can land
            ' anywhere in the ±100000 square.
            Wrmholes(i).Entry = New Vector2(RNG.Free(-100000, 100000), RNG.Free(-100000, 100000))
            Wrmholes(i).Exitpos = New Vector2(RNG.Free(-100000, 100000), RNG.Free(-100000, 100000))
        Next
        WrShip = New WRship
        ' A wreck spawns when RNG.Free(0, 1000) returns more than 69. Its alien type is copied to
        ' WreckedShip.alientype so that screen matches the marker. The quest loops below can still
        ' override either outcome.
        If RNG.Free(0, 1000) > 69 Then
            WrShip.Alien = RNG.Free(1, 5)
            WrShip.Galaxy = PCInfo.Galaxy
            WrShip.Pos = New Vector2(RNG.Free(-10000, 10000), RNG.Free(-10000, 10000))
            WreckedShip.alientype = WrShip.Alien
        Else
            WrShip.Alien = -1
            WrShip.Galaxy = -1
            WrShip.Pos = New Vector2(0, 0)
        End If
        ' A quest item with Objective 0 places the wreck, with alien type Goal minus 20; for
        ' example, Goal 23 gives alien 3. Exit For keeps only the first such item, so "Save your
        ' game!" items are noticed only before it.
        For i = 0 To Quest_Menu.Items.Count - 1
            If Quest_Menu.Items(i).Objective = 0 Then
                WrShip.Alien = Quest_Menu.Items(i).Goal - 20
                WrShip.Galaxy = Quest_Menu.Items(i).galaxy
                ' The position comes from the description text: the number between "(" and "," is
                ' X, and the one between "," and ")" is Y. For "... at (120,-45)" this gives (120,
                ' -45). The text must hold "(" then "," then ")", otherwise Substring gets a
                ' negative start or length and throws.
                WrShip.Pos = New Vector2(CSng(Quest_Menu.Items(i).Description.Substring(Quest_Menu.Items(i).Description.IndexOf("(") + 1, Quest_Menu.Items(i).Description.IndexOf(",") - Quest_Menu.Items(i).Description.IndexOf("(") - 1)), CSng(Quest_Menu.Items(i).Description.Substring(Quest_Menu.Items(i).Description.IndexOf(",") + 1, Quest_Menu.Items(i).Description.IndexOf(")") - Quest_Menu.Items(i).Description.IndexOf(",") - 1)))
                Exit For
            ElseIf Quest_Menu.Items(i).Name = "Save your game!" Then
                SQ = True
            End If
        Next
        ' Same search over QSTS. It runs after the Items loop, so a match here replaces one found
        ' there. Here Goal minus 100 gives the alien type and Destination.X gives the galaxy.
        For i = 0 To Quest_Menu.QSTS.Count - 1
            If Quest_Menu.QSTS(i).Type = 0 Then
                WrShip.Alien = Quest_Menu.QSTS(i).Goal - 100
                WrShip.Galaxy = Quest_Menu.QSTS(i).Destination.X
                WrShip.Pos = New Vector2(CSng(Quest_Menu.QSTS(i).Description.Substring(Quest_Menu.QSTS(i).Description.IndexOf("(") + 1, Quest_Menu.QSTS(i).Description.IndexOf(",") - Quest_Menu.QSTS(i).Description.IndexOf("(") - 1)), CSng(Quest_Menu.QSTS(i).Description.Substring(Quest_Menu.QSTS(i).Description.IndexOf(",") + 1, Quest_Menu.QSTS(i).Description.IndexOf(")") - Quest_Menu.QSTS(i).Description.IndexOf(",") - 1)))
                Exit For
            ElseIf Quest_Menu.QSTS(i).Name = "Save your game!" Then
                SQ = True
            End If
        Next
        ' QF only ever turns True here; a new screen starts it as False.
        For i = 0 To PlayerSettings.Inventory.Length - 1
            If PlayerSettings.Inventory(i).Name = "Quest Finder" Then
                QF = True
            End If
        Next

        If QN <> Quest_Menu.Items.Count Or QN2 <> Quest_Menu.QSTS.Count Then
            QFF = -1
            ' For each item in this galaxy, stars from index 1 are scanned for the first whose
            ' name occurs inside Destination. QFF keeps the first hit overall: once it is set,
            ' later items stop at their first non-matching star and leave it unchanged. Star 0 is
            ' never chosen.
            For m = 0 To Quest_Menu.Items.Count - 1
                If Quest_Menu.Items(m).galaxy = PCInfo.Galaxy Then
                    For i = 1 To Stars.Locations.Length - 1
                        If Quest_Menu.Items(m).Destination.Contains(Stars.Locations(i).Name) Then
                            If QFF = -1 Then
                                QFF = i
                            End If
                            Exit For
                        Else
                            If Not QFF = -1 Then
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next
            QN = Quest_Menu.Items.Count
            QFF2 = -1
            ' For each QSTS quest in this galaxy, Dest.Y and Dest.Z receive display names for the
            ' Destination indices; quests in other galaxies show "???" for both.
            For m = 0 To Quest_Menu.QSTS.Count - 1
                If Quest_Menu.QSTS(m).Destination.X = PCInfo.Galaxy Then
                    ' Written before the Goal switch below may move Destination.Y, so it names the
                    ' star index the quest held on entry.
                    Quest_Menu.QSTS(m).Dest.Y = Stars.Locations(Quest_Menu.QSTS(m).Destination.Y).Name
                    If Not Quest_Menu.QSTS(m).Destination.Z = -1 Then
                        ' The body name comes from CB_SunSS for galaxy 0 star 0 and from
                        ' CB_StarModule for the star the player is at. For any other star,
                        ' NameP.Create builds it from Z + Y + PCInfo.Seed. If Destination.Z is -1,
                        ' Dest.Z is left as it was.
                        If Quest_Menu.QSTS(m).Destination.Y = 0 And Quest_Menu.QSTS(m).Destination.X = 0 Then
                            Quest_Menu.QSTS(m).Dest.Z = DataBase.CB_SunSS(Quest_Menu.QSTS(m).Destination.Z).Name
                        ElseIf Quest_Menu.QSTS(m).Destination.Y = PCInfo.StarNo Then
                            Quest_Menu.QSTS(m).Dest.Z = DataBase.CB_StarModule(Quest_Menu.QSTS(m).Destination.Z).Name
                        Else
                            Quest_Menu.QSTS(m).Dest.Z = NameP.Create(Quest_Menu.QSTS(m).Destination.Z + Quest_Menu.QSTS(m).Destination.Y + PCInfo.Seed, 1)
                        End If
                        ' Any result from EasterEggs.Qgrab other than "???" replaces the name just
                        ' set.
                        If EasterEggs.Qgrab(Quest_Menu.QSTS(m).Destination.X, Quest_Menu.QSTS(m).Destination.Y, Quest_Menu.QSTS(m).Destination.Z) <> "???" Then
                            Quest_Menu.QSTS(m).Dest.Z = EasterEggs.Qgrab(Quest_Menu.QSTS(m).Destination.X, Quest_Menu.QSTS(m).Destination.Y, Quest_Menu.QSTS(m).Destination.Z)
                        End If
                    End If
                    ' Goals 4 to 9 retarget Destination.Y to the first star whose name contains
                    ' the tested text; for example, Goal 9 picks the first star containing "Black
                    ' Hole". If no star matches, Destination.Y keeps its value.
                    Select Case Quest_Menu.QSTS(m).Goal
                        Case 4
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Neutron Star") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                        Case 5
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Pulsar") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                        Case 6
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Quasar") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                        Case 7
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Quark Star") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                        Case 8
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Q Star") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                        Case 9
                            For i = 0 To Stars.Locations.Length - 1
                                If Stars.Locations(i).Name.Contains("Black Hole") Then
                                    Quest_Menu.QSTS(m).Destination.Y = i
                                    Exit For
                                End If
                            Next
                    End Select
                Else
                    Quest_Menu.QSTS(m).Dest.Y = "???"
                    Quest_Menu.QSTS(m).Dest.Z = "???"
                End If
                ' QFF2 becomes the Destination.Y of the first quest whose value lies in 1 to 100.
                ' Values of 0 or above 100 are never marked, and once QFF2 is set, later quests
                ' leave it unchanged.
                For i = 1 To 100
                    If Quest_Menu.QSTS(m).Destination.Y = i Then
                        If QFF2 = -1 Then
                            QFF2 = i
                        End If
                        Exit For
                    Else
                        If Not QFF2 = -1 Then
                            Exit For
                        End If
                    End If
                Next
            Next
            QN2 = Quest_Menu.QSTS.Count
        End If

        ' Story progress is raised from 0 to 1 the first time the map opens.
        If PlayerSettings.StoryProg = 0 Then
            PlayerSettings.StoryProg = 1
        End If
        ' Event types are rolled only once Aliens(0).StoryProg is above 2: galaxy 0 uses
        ' RNG.Free(0, 1) and other galaxies RNG.Free(0, 2). Before that every event is Type -1,
        ' which Draw gives no marker.
        For i = 0 To Cevents.Length - 1
            Cevents(i) = New Cevent
            Cevents(i).Pos = New Vector2(RNG.Free(-5000, 5000), RNG.Free(-5000, 5000))
            If DataBase.Aliens(0).StoryProg > 2 Then
                If PCInfo.Galaxy = 0 Then
                    Cevents(i).Type = RNG.Free(0, 1)
                Else
                    Cevents(i).Type = RNG.Free(0, 2)
                End If
            Else
                Cevents(i).Type = -1
            End If

        Next
        ' The background is a black 1280x720 fill with 201 grey single pixels (loop 0 To 200) at
        ' random spots. It is retrieved and passed through Transparancy with Color.Black, and the
        ' result replaces starfield.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1),
                        Color.Black)
        For i = 0 To 200
            Dim xy As New Point(RNG.Free(0, 1280), RNG.Free(0, 720))
            DrawLive.Modify(Textures.Null, New Rectangle(xy.X, xy.Y, 1, 1), New Rectangle(0, 0, 1, 1),
                    New Color(150, 150, 150))
        Next
        starfield = DrawLive.Retrieve()
        starfield = DrawLive.Transparancy(starfield, Color.Black)

    End Sub

    ''' <summary>
    ''' Pans only while no menu is open. Enter acts on the selection from Update's last tick, not on
    ''' a fresh hit test.
    ''' </summary>
    Public Overrides Sub HandleInput()

        If open = False Then
            ' Each held direction moves loc by 1/zoom, or by 11/zoom with Left Shift held. W or Up
            ' raises loc.Y, which pushes map objects down, so the view moves up. The limit test
            ' happens before the step, so loc can end up to one step past ±110000.
            If (Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up)) And loc.Y < 110000 Then
                loc.Y += 1 / zoom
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

            ' Saves the pan and the target star before branching; StarNo becomes -1 for non-star
            ' selections.
            If Input.KeyPressed(Keys.Enter) Then


                Game1.Precrashcheck()
                Fuelwarn = False
                PCInfo.POS_GM = loc
                PCInfo.StarNo = goingto
                ' Names ending in "*" and "Wrecked Ship!" are labels that Update assigns to
                ' non-star objects; anything else is treated as a star name.
                Select Case PCInfo.StarName

                    ' Travel goes through where(), and HyperDrive is told the route runs from
                    ' StarNoNe to star 0. Fuel is charged as distance × consumption unless the
                    ' player is already at star 0; for example, a distance of 300 at 0.2 costs 60.
                    Case "Sun"
                        'sunss module
                        where()
                        HyperDrive.stors.X = PCInfo.StarNoNe
                        HyperDrive.stors.Y = 0
                        If PCInfo.StarNoNe <> 0 Then
                            Dim mult As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(0).loca) * PlayerSettings.consumption
                            PlayerSettings.ShipFuel -= mult
                        End If
                        SunSS.scene = True
                        SunSS.freeze = True
                        PCInfo.Body = 0
                        Musickeeper.SS.Pitch = 0
                        ScreenManager.UnloadScreen("Galaxy Map")

                    ' With nothing under the reticle, Enter opens GM_Menu, and open blocks panning
                    ' until it is set back to False.
                    Case "None Selected"
                        open = True
                        ScreenManager.AddScreen(New GM_Menu)
                    ' Fuel is charged for the distance from the current star to star 0, not to the
                    ' TradeCentre point.
                    Case "TradeCentre*"
                        ScreenManager.AddScreen(New Enter)
                        ScreenManager.ShowGUI = False
                        Dim mult As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(0).loca) * PlayerSettings.consumption
                        PlayerSettings.ShipFuel -= mult
                        ScreenManager.UnloadScreen("Galaxy Map")
                    ' Only the view moves: no fuel is charged and no screen changes. Setting loc
                    ' to 635 and 355 minus the exit makes the readout equal the exit position; for
                    ' example, an exit at (1000, -200) gives loc (-365, 555) and reads "1000,
                    ' -200". The 10 px exit marker then spans 635 to 645, over the centre.
                    Case "Wormhole*"
                        loc = New Point(635 - Wrmholes(WHnum).Exitpos.X, 355 - Wrmholes(WHnum).Exitpos.Y)
                    ' Music is switched and the wreck's alien type is passed on. Fuel is charged
                    ' from the current star to the wreck position.
                    Case "Wrecked Ship!"
                        Musickeeper.SS.Stop()
                        Musickeeper.Abandoned.Play()
                        WreckedShip.alientype = WrShip.Alien
                        ScreenManager.AddScreen(New WreckedShip)
                        ScreenManager.ShowGUI = False
                        Dim mult As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, WrShip.Pos) * PlayerSettings.consumption
                        PlayerSettings.ShipFuel -= mult
                        ScreenManager.UnloadScreen("Galaxy Map")
                    ' Gas clouds, faction battles, dungeons and outposts open their screens
                    ' without charging fuel; the gas cloud sets Supernova.Type to 2 before the
                    ' screen is added.
                    Case "Gas Cloud*"
                        Supernova.Type = 2
                        Musickeeper.SS.Stop()
                        Musickeeper.Abandoned.Play()
                        ScreenManager.AddScreen(New Supernova)
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case "Faction Battle*"
                        Musickeeper.SS.Stop()
                        Musickeeper.Boss1.Play()
                        ScreenManager.AddScreen(New Faction_Battle)
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case "Dungeon*"
                        Musickeeper.SS.Stop()
                        Musickeeper.Abandoned.Play()
                        ScreenManager.AddScreen(New Dungeons)
                        ScreenManager.ShowGUI = False
                        ScreenManager.UnloadScreen("Galaxy Map")
                    Case "Outpost*"
                        Musickeeper.SS.Stop()
                        Musickeeper.Boss1.Play()
                        ScreenManager.AddScreen(New Outpost)
                        ScreenManager.UnloadScreen("Galaxy Map")
                    ' Every other name is a star. Size 50 marks a supernova, the same test Draw
                    ' uses to pick the supernova sprite.
                    Case Else
                        If Stars.Locations(PCInfo.StarGUI).Size = 50 Then
                            ScreenManager.AddScreen(New Supernova)
                            Supernova.Type = 0
                            ScreenManager.UnloadScreen("Galaxy Map")
                        ElseIf Stars.Locations(PCInfo.StarGUI).Name.Contains("Quasar") Then
                            ScreenManager.AddScreen(New Supernova)
                            Supernova.Type = 1
                            ' Every slot with a matching name is renamed, not just the first.
                            For i = 0 To PlayerSettings.Inventory.Length - 1
                                If PlayerSettings.Inventory(i).Name = "Science Sheets" Then
                                    PlayerSettings.Inventory(i).Name = "Dusty Radiated Science Sheets"
                                End If
                                If PlayerSettings.Inventory(i).Name = "Matter Jar" Then
                                    PlayerSettings.Inventory(i).Name = "Matter Jar of Radiated Dust"
                                End If
                            Next
                            ScreenManager.UnloadScreen("Galaxy Map")
                        Else
                            ' Example: a distance of 200 at consumption 0.5 needs 100 fuel; with
                            ' 80 on board, Fuelwarn is raised and nothing else happens. Picking
                            ' the star the player is already at passes the check but costs
                            ' nothing.
                            Dim mult As Double = Maths.Distance(Stars.Locations(PCInfo.StarNoNe).loca, Stars.Locations(goingto).loca) * PlayerSettings.consumption
                            If PlayerSettings.ShipFuel < mult Then
                                Fuelwarn = True
                            Else
                                ' where() adds the transition screen first, stors is set
                                ' afterwards, and this screen unloads last.
                                where()
                                HyperDrive.stors.X = PCInfo.StarNoNe
                                HyperDrive.stors.Y = goingto
                                If goingto <> PCInfo.StarNoNe Then
                                    PlayerSettings.ShipFuel -= mult
                                End If
                                StarModule.scene = True
                                StarModule.freeze = True
                                ScreenManager.ShowGUI = False
                                Musickeeper.SS.Pitch = 0
                                ScreenManager.UnloadScreen("Galaxy Map")
                            End If
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' A different star that is a slave starts Fight_Drone with the from and to indices, and a star
    ''' named "Eimaj" starts Battle. Any other target rolls the pumpkin chance and opens HyperDrive.
    ''' Staying on the same star also rolls and goes straight to HyperDrive.
    ''' </summary>
    Sub where()
        If Not goingto = PCInfo.StarNoNe Then
            If Stars.Locations(goingto).Slave = True Then
                Musickeeper.SS.Stop()
                Musickeeper.Fight.Pitch = 0.2
                Musickeeper.Fight.Play()
                ScreenManager.AddScreen(New Fight_Drone)
                Fight_Drone.stors.X = PCInfo.StarNoNe
                Fight_Drone.stors.Y = goingto
            ElseIf Stars.Locations(goingto).Name = "Eimaj" Then
                Musickeeper.SS.Stop()
                Musickeeper.Fight.Pitch = 0
                Musickeeper.Fight.Play()
                ScreenManager.AddScreen(New Battle)
            Else
                HalloweenSurprise2021()
                ScreenManager.AddScreen(New HyperDrive)
            End If
        Else
            HalloweenSurprise2021()
            ScreenManager.AddScreen(New HyperDrive)

        End If

    End Sub
    ''' <summary>
    ''' Rolls only when the target star is strongly red (R over 200, G under 128, B under 5) and the
    ''' current month and day pass the checks. RNG.Free(0, 50) results 0 to 4 each give one named
    ''' pumpkin; any other result gives plain Pumpkins in a quantity from RNG.Free(1, 5).
    ''' </summary>
    Public Sub HalloweenSurprise2021()
        If Stars.Locations(goingto).colour.B < 5 And Stars.Locations(goingto).colour.G < 128 And Stars.Locations(goingto).colour.R > 200 _
            And DateTime.Now.Month = 10 And DateTime.Now.Day > 15 Then
            Select Case RNG.Free(0, 50)
                Case 0
                    PlayerSettings.AddToInv("Angry Pumpkin", 1)
                Case 1
                    PlayerSettings.AddToInv("Happy Pumpkin", 1)
                Case 2
                    PlayerSettings.AddToInv("Sad Pumpkin", 1)
                Case 3
                    PlayerSettings.AddToInv("Space Pumpkin", 1)
                Case 4
                    PlayerSettings.AddToInv("Evil Eye Pumpkin", 1)
                Case Else
                    PlayerSettings.AddToInv("Pumpkin", RNG.Free(1, 5))
            End Select
        End If



    End Sub
    ''' <summary>
    ''' Adds one Chance Cube when the current month and day match either checked pair and the target
    ''' star's blue channel is above 0; the two branches differ only in the date they test.
    ''' </summary>
    Public Sub TurkeyDevSurprise2022()
        If DateTime.Now.Month = 7 And DateTime.Now.Day = 25 Then
            If Stars.Locations(goingto).colour.B > 0 Then
                PlayerSettings.AddToInv("Chance Cube", 1)
            End If
        ElseIf DateTime.Now.Month = 11 And DateTime.Now.Day = 25 Then
            If Stars.Locations(goingto).colour.B > 0 Then
                PlayerSettings.AddToInv("Chance Cube", 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selection pass below runs once per 30 ms tick, while the halo pulse at the end advances
    ''' every frame.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 30 Then
            AniTime = 0
            aminate += 1
            If aminate > 5 Then
                aminate = 0
            End If
            ' Each tick starts from "None Selected", and later tests overwrite earlier ones. The
            ' last overlapping object wins, in the order stars, trade centre, wormholes, events,
            ' wreck, and within a list the highest index wins.
            PCInfo.StarName = "None Selected"
            For i = 0 To Stars.Locations.Length - 1
                ' x and y are the star's top-left on screen, and x1 and y1 its bottom-right. A box
                ' that starts beyond 1280x720, or ends before 0, is marked Offscreen, and Draw
                ' skips it until the next tick.
                Dim x = CInt(Stars.Locations(i).loca.X + loc.X)
                Dim y = CInt(Stars.Locations(i).loca.Y + loc.Y)
                Dim x1 = CInt(x + Stars.Locations(i).Size)
                Dim y1 = CInt(y + Stars.Locations(i).Size)

                If x > 1280 Or y > 720 Or x < -Stars.Locations(i).Size Or y < -Stars.Locations(i).Size Then
                    Stars.Locations(i).Offscreen = True
                Else
                    Stars.Locations(i).Offscreen = False
                End If
                ' Example: a star at loca.X 600 with Size 10 and loc.X 35 gives x 635 and x1 645.
                ' With the centre at 640, 635 < 643 and 645 > 637, so it overlaps horizontally.
                If x < (Globals.GameSize.X / 2) + EC And x1 > (Globals.GameSize.X / 2) - EC And y < (Globals.GameSize.Y / 2) + EC And y1 > (Globals.GameSize.Y / 2) - EC Then
                    PCInfo.StarName = Stars.Locations(i).Name
                    PCInfo.StarGUI = i
                    goingto = i
                End If
            Next
            ' The trade centre and wormholes can be selected, and are drawn, only in galaxy 0.
            If PCInfo.Galaxy = 0 Then
                If TradeCentre.X + loc.X < (Globals.GameSize.X / 2) + EC And TradeCentre.X + loc.X + tcsize > (Globals.GameSize.X / 2) - EC And TradeCentre.Y + loc.Y < (Globals.GameSize.Y / 2) + EC And TradeCentre.Y + loc.Y + tcsize > (Globals.GameSize.Y / 2) - EC Then
                    PCInfo.StarName = "TradeCentre*"
                    goingto = -1
                End If
                For i = 0 To Wrmholes.Length - 1
                    If Wrmholes(i).Entry.X + loc.X < (Globals.GameSize.X / 2) + EC And Wrmholes(i).Entry.X + loc.X + tcsize > (Globals.GameSize.X / 2) - EC And Wrmholes(i).Entry.Y + loc.Y < (Globals.GameSize.Y / 2) + EC And Wrmholes(i).Entry.Y + loc.Y + tcsize > (Globals.GameSize.Y / 2) - EC Then
                        PCInfo.StarName = "Wormhole*"
                        WHnum = i
                        goingto = -1
                    End If
                Next
            End If
            For i = 0 To Cevents.Length - 1
                ' Events use the tcsize box; types 3 and 4 name "Puzzle*" and "Outpost*", which
                ' Draw and New do not produce markers or rolls for.
                If Cevents(i).Pos.X + loc.X < (Globals.GameSize.X / 2) + EC And Cevents(i).Pos.X + loc.X + tcsize > (Globals.GameSize.X / 2) - EC And Cevents(i).Pos.Y + loc.Y < (Globals.GameSize.Y / 2) + EC And Cevents(i).Pos.Y + loc.Y + tcsize > (Globals.GameSize.Y / 2) - EC Then
                    Select Case Cevents(i).Type
                        Case 0
                            PCInfo.StarName = "Gas Cloud*"
                        Case 1
                            PCInfo.StarName = "Faction Battle*"
                        Case 2
                            PCInfo.StarName = "Dungeon*"
                        Case 3
                            PCInfo.StarName = "Puzzle*"
                        Case 4
                            PCInfo.StarName = "Outpost*"

                    End Select
                    goingto = -1
                End If

            Next
            If WrShip.Galaxy = PCInfo.Galaxy Then
                ' The wreck uses an 11 px box, the drawn size of the alien 0 sprite.
                If WrShip.Pos.X + loc.X < (Globals.GameSize.X / 2) + EC And WrShip.Pos.X + loc.X + 11 > (Globals.GameSize.X / 2) - EC And WrShip.Pos.Y + loc.Y < (Globals.GameSize.Y / 2) + EC And WrShip.Pos.Y + loc.Y + 11 > (Globals.GameSize.Y / 2) - EC Then
                    PCInfo.StarName = "Wrecked Ship!"
                    goingto = -1
                End If
            End If
            ' The quest arrow target is searched each tick until found. The first quest item takes
            ' precedence, and QSTS is searched only when Items is empty.
            If Quest_Menu.Items.Count > 0 And QF And qloc = New Vector2(-1, -1) Then
                If Quest_Menu.Items(0).Objective = 5 Then
                    If Quest_Menu.Items(0).galaxy = PCInfo.Galaxy Then
                        For i = 0 To Stars.Locations.Length - 1
                            ' For Objective 5, the text after ", " is the star name, so "Orbit,
                            ' Vega" looks for "Vega"; without a comma, the whole Destination must
                            ' equal the name.
                            If Quest_Menu.Items(0).Destination.Contains(",") Then
                                If Stars.Locations(i).Name = Quest_Menu.Items(0).Destination.Substring(Quest_Menu.Items(0).Destination.IndexOf(",") + 2) Then
                                    qloc = Stars.Locations(i).loca
                                    Exit For

                                End If
                            Else
                                If Stars.Locations(i).Name = Quest_Menu.Items(0).Destination Then
                                    qloc = Stars.Locations(i).loca
                                    Exit For

                                End If
                            End If
                        Next
                    End If
                ElseIf Quest_Menu.Items(0).Objective = 0 And WrShip.Galaxy = PCInfo.Galaxy Then
                    qloc = WrShip.Pos
                End If
            ElseIf Quest_Menu.QSTS.Count > 0 And QF And qloc = New Vector2(-1, -1) Then
                ' Non-wreck QSTS quests point at star Destination.Y in this galaxy, and wreck
                ' quests point at the wreck.
                If Not Quest_Menu.QSTS(0).Type = 0 Then
                    If Quest_Menu.QSTS(0).Destination.X = PCInfo.Galaxy Then
                        For i = 0 To Stars.Locations.Length - 1
                            If Not Quest_Menu.QSTS(0).Destination.X = 0 Then
                                If i = Quest_Menu.QSTS(0).Destination.Y Then
                                    qloc = Stars.Locations(i).loca
                                    Exit For

                                End If
                            Else
                                If i = Quest_Menu.QSTS(0).Destination.Y Then
                                    qloc = Stars.Locations(i).loca
                                    Exit For

                                End If

                            End If
                        Next
                    End If
                ElseIf Quest_Menu.QSTS(0).Type = 0 And WrShip.Galaxy = PCInfo.Galaxy Then
                    qloc = WrShip.Pos
                End If
            End If

            ' Recomputed whenever a quest count changes. In this pass -1 means no match, as in New,
            ' and stars are matched without the galaxy filter used in New.
            If QN <> Quest_Menu.Items.Count Or QN2 <> Quest_Menu.QSTS.Count Then
                QFF = -1
                For m = 0 To Quest_Menu.Items.Count - 1
                    For i = 1 To Stars.Locations.Length - 1
                        If Quest_Menu.Items(m).Destination.Contains(Stars.Locations(i).Name) Then
                            If QFF = -1 Then
                                QFF = i
                            End If
                            Exit For
                        Else
                            If Not QFF = -1 Then
                                Exit For
                            End If
                        End If
                    Next
                Next
                QN = Quest_Menu.Items.Count
                QFF2 = -1
                ' QFF2 becomes the Destination.Y of the first quest with an index from 1 to the
                ' last star.
                For m = 0 To Quest_Menu.QSTS.Count - 1
                    For i = 1 To Stars.Locations.Length - 1
                        If Quest_Menu.QSTS(m).Destination.Y = i Then
                            If QFF2 = -1 Then
                                QFF2 = i
                            End If
                            Exit For
                        Else
                            If Not QFF2 = -1 Then
                                Exit For
                            End If
                        End If
                    Next
                Next
                QN2 = Quest_Menu.QSTS.Count
            End If
            ' Clears the fuel warning once the reticle is over empty space.
            If PCInfo.StarName = "None Selected" Then
                Fuelwarn = False
            End If
        End If
        ' btns rises by 0.3 per frame until it passes 6, then falls by 0.2 until it drops below 0.
        ' After that it rises by 0.2, so from the first turn onward both directions step by 0.2.
        btns += inc
        If btns > 6 Then
            inc = -0.2

        ElseIf btns < 0 Then
            inc = 0.2
        End If
    End Sub

    ''' <summary>
    ''' Immediate sort mode draws in call order: backdrop, dimming overlay, starfield, stars with
    ''' overlays, wormholes, events, trade centre, wreck, reticle, readout, arrow, fuel banner.
    ''' PointClamp sampling keeps the heavily scaled pixel art hard-edged.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' The backdrop shifts by loc / 10000, so panning 10000 units moves it 1 px and it barely
        ' moves against the stars.
        camera = New Vector2(CSng(Globals.GameSize.X / 2 - drawsize * 15 + (loc.X / 10000)), CSng(Globals.GameSize.Y / 2 - drawsize * 10 + (loc.Y / 10000)))

        ' The galaxy Type picks the backdrop. Types 10 to 13 and 30 to 33 stack four layers tinted
        ' colours(0) to colours(3); types 20 to 23 stack two layers, and types 40 to 43 and 80 use
        ' one. Types 50, 60 and 70 are drawn turned by the galaxy's rotate value. Any other Type
        ' draws no backdrop.
        Select Case Galaxies.GA(PCInfo.Galaxy).Type
            'Blue = Spirals. Black = Giant A and red = giant B
            Case 10
                'face the lower right? kind of rotated, Black is the core.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 11
                'face the lower right, hexagon
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 12
                'face the lower right, Irregular
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 13
                'face the lower right, Half sun
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 519, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))

            Case 20
                'face the lower right. 2 intersecting spheres
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
            Case 21
                'face the lower right. moon
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
            Case 22
                'face the lower right. tube
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
            Case 23
                'face the lower right. balls
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 551, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))

            Case 30
                'face the lower right (Circle with black center)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(375, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(503, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(631, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(759, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 31
                'face the lower right. hexagon
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(407, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(535, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(663, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(791, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 32
                'face the lower right. irregular form
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(439, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(567, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(695, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(823, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))
            Case 33
                'face the lower right. Half black sphere, yellow - dust.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(471, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(599, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(1))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(727, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(2))
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(855, 583, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(3))

            Case 40
                'Egg with white tip end.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(247, 677, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
            Case 41
                'Egg with black tip end.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(279, 677, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
            Case 42
                'Egg with mass center.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(311, 677, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))
            Case 43
                'Egg.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 677, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))

            ' Rotated types add half the drawn size to the position and pivot on 15.5, the centre
            ' of the 31 px source.
            Case 50
                'Rotating Egg.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X + 31 * drawsize / 2, camera.Y + 31 * drawsize / 2, 31 * drawsize, 31 * drawsize), New Rectangle(247, 709, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0), Galaxies.GA(PCInfo.Galaxy).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

            Case 60
                'Static rotated egg.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X + 31 * drawsize / 2, camera.Y + 31 * drawsize / 2, 31 * drawsize, 31 * drawsize), New Rectangle(279, 709, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0), Galaxies.GA(PCInfo.Galaxy).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)
            Case 70
                'Static black/white rotated egg.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X + 31 * drawsize / 2, camera.Y + 31 * drawsize / 2, 31 * drawsize, 31 * drawsize), New Rectangle(311, 709, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0), Galaxies.GA(PCInfo.Galaxy).rotate, New Vector2(15.5, 15.5), SpriteEffects.None, 0)

            Case 80
                'Static black/white egg.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(camera.X, camera.Y, 31 * drawsize, 31 * drawsize), New Rectangle(343, 709, 31, 31), Galaxies.GA(PCInfo.Galaxy).colours(0))

        End Select

        'Background stars.
        dimmingamt = (Math.Abs(loc.X) + Math.Abs(loc.Y)) / 200000
        ' At the default loc (635, 355), dimmingamt is about 0.005, giving a factor of 0.805. At
        ' loc (100000, 0) it is 0.5, giving 1.3, so the backdrop darkens as the view moves away
        ' from the origin.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * (0.8 + dimmingamt))
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)


        ' Only stars left visible by the last Update tick are drawn.
        For i = 0 To Stars.Locations.Length - 1

            Dim Secondary As Boolean = False


            If Not Stars.Locations(i).Offscreen Then
                ' Supernovas stack three tinted layers: colour3, then colour2, then colour on top.
                If Stars.Locations(i).Size = 50 Then 'Draw Supernova
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(934, 423, 94, 95), Stars.Locations(i).colour3)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(839, 423, 94, 95), Stars.Locations(i).colour2)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(744, 423, 94, 95), Stars.Locations(i).colour)
                Else 'Draw a Different Star Type.
                    Select Case Stars.Locations(i).Type
                        Case 0

                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(129, 333, 62, 62), Stars.Locations(i).colour)
                            ' The halo grows by btns and is shifted back by btns / 2 so it stays
                            ' centred, drawn at 30% of the star's colour.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + ((loc.X - (btns / 2)) * zoom), Stars.Locations(i).loca.Y * zoom + ((loc.Y - (btns / 2)) * zoom), (Stars.Locations(i).Size + btns) * zoomg, (Stars.Locations(i).Size + btns) * zoomg), New Rectangle(175, 500, 80, 80), Stars.Locations(i).colour * (0.3))
                        Case 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(758, 903, 31, 31), Stars.Locations(i).colour)
                        Case 2
                            rotre += 0.1
                            If rotre > 1000000 Then
                                rotre = 0
                            End If
                            ' The position is offset by half the drawn size, and the pivot is
                            ' 20.5, the centre of the 41 px source, so the sprite spins about the
                            ' star's centre.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom) + (Stars.Locations(i).Size * zoomg / 2), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom) + (Stars.Locations(i).Size * zoomg / 2), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(790, 903, 41, 41), Stars.Locations(i).colour, rotre, New Vector2(20.5, 20.5), SpriteEffects.None, 0)
                        Case 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(832, 894, 50, 50), Stars.Locations(i).colour)
                        Case 4
                            ' Type 4 flickers: on roughly half of the frames it takes a random
                            ' colour, otherwise white.
                            If RNG.Free(0, 100) > 50 Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(758, 935, 31, 31), New Color(RNG.Free(0, 255), RNG.Free(0, 255), RNG.Free(0, 255)))
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(758, 935, 31, 31), Color.White)
                            End If
                        Case 5
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(695, 966, 31, 31), Stars.Locations(i).colour)
                        Case 6
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom), Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom), Stars.Locations(i).Size * zoomg, Stars.Locations(i).Size * zoomg), New Rectangle(727, 967, 35, 35), Stars.Locations(i).colour) 'Radio Wave Source.
                    End Select

                    ' Stars with Aliens above 12 get an overlay icon, except indices 0 to 10.
                    If Stars.Locations(i).Aliens > 12 And i > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(187, 456, 41, 43), Color.White)
                    End If
                    For j = 0 To Quest_Menu.Items.Count - 1
                        ' Without a comma, IndexOf gives -1, so Substring(1) drops the first
                        ' letter and only the equality test after Or can match.
                        If Quest_Menu.Items(j).Destination.Substring(Quest_Menu.Items(j).Destination.IndexOf(",") + 2) = Stars.Locations(i).Name Or Quest_Menu.Items(j).Destination = Stars.Locations(i).Name Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom) + (Stars.Locations(i).Size * zoomg / 2) - 2, Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom) - (Stars.Locations(i).Size * zoomg) - 6, 4, 12), New Rectangle(267, 903, 4, 12), Color.White)
                        End If
                    Next
                    If Stars.Locations(i).Slave Then
                        ' The counter moves once per slave star per frame and switches sprite
                        ' every 10 counts. Case Else sets it to -1, so the next step restarts at
                        ' 0. All slave stars share it, so each extra one on screen speeds the
                        ' cycle.
                        slaveanimate += 1
                        Select Case slaveanimate
                            Case 0 To 10
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(256, 518, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                            Case 11 To 20
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(0, 1168, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                            Case 21 To 30
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(42, 1168, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                            Case 31 To 40
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(0, 1211, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                            Case 41 To 50
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(42, 1211, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(256, 518, 41, 43), New Color(Stars.Locations(i).colour.R, Stars.Locations(i).colour.G, Stars.Locations(i).colour.B, 50))
                                slaveanimate = -1
                        End Select
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(((Stars.Locations(i).loca.X - 20.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.X * zoom), ((Stars.Locations(i).loca.Y - 21.5 + (Stars.Locations(i).Size / 2)) * zoom) + (loc.Y * zoom), 41, 43), New Rectangle(129, 537, 41, 43), Color.White)


                    End If
                End If


                ' Quest flags, QFF and QFF2 all draw a 4x12 marker centred above the star, at the
                ' same spot.
                If Stars.Locations(i).QQ Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom) + (Stars.Locations(i).Size * zoomg / 2) - 2, Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom) - (Stars.Locations(i).Size * zoomg) - 6, 4, 12), New Rectangle(267, 903, 4, 12), Color.White)

                End If
                If i = QFF Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom) + (Stars.Locations(i).Size * zoomg / 2) - 2, Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom) - (Stars.Locations(i).Size * zoomg) - 6, 4, 12), New Rectangle(174, 33, 4, 12), Color.White)
                End If
                If i = QFF2 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Stars.Locations(i).loca.X * zoom + (loc.X * zoom) + (Stars.Locations(i).Size * zoomg / 2) - 2, Stars.Locations(i).loca.Y * zoom + (loc.Y * zoom) - (Stars.Locations(i).Size * zoomg) - 6, 4, 12), New Rectangle(174, 33, 4, 12), Color.White)

                End If
            End If

        Next
        'Draw Wormholes
        If PCInfo.Galaxy = 0 Then
            ' Entry markers are 20 px and exit markers 10 px, using the same sprite.
            For i = 0 To Wrmholes.Length - 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Wrmholes(i).Entry.X * zoom + (loc.X * zoom), Wrmholes(i).Entry.Y * zoom + (loc.Y * zoom), 20 * zoomg, 20 * zoomg), New Rectangle(1029, 423, 31, 31), Color.White)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Wrmholes(i).Exitpos.X * zoom + (loc.X * zoom), Wrmholes(i).Exitpos.Y * zoom + (loc.Y * zoom), 10 * zoomg, 10 * zoomg), New Rectangle(1029, 423, 31, 31), Color.White)
            Next
        End If
        'Draw some events

        For i = 0 To Cevents.Length - 1
            ' Event types 0 to 3 get a marker; any other type, including -1, draws nothing.
            Select Case Cevents(i).Type
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Cevents(i).Pos.X * zoom + (loc.X * zoom), Cevents(i).Pos.Y * zoom + (loc.Y * zoom), 20 * zoomg, 20 * zoomg), New Rectangle(923, 968, 31, 31), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Cevents(i).Pos.X * zoom + (loc.X * zoom), Cevents(i).Pos.Y * zoom + (loc.Y * zoom), 20 * zoomg, 20 * zoomg), New Rectangle(891, 968, 31, 31), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Cevents(i).Pos.X * zoom + (loc.X * zoom), Cevents(i).Pos.Y * zoom + (loc.Y * zoom), 20 * zoomg, 20 * zoomg), New Rectangle(731, 1003, 31, 31), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Cevents(i).Pos.X * zoom + (loc.X * zoom), Cevents(i).Pos.Y * zoom + (loc.Y * zoom), 20 * zoomg, 20 * zoomg), New Rectangle(859, 1000, 31, 31), Color.White)
                Case Else
            End Select
        Next
        'draw Trade Centre
        If PCInfo.Galaxy = 0 Then
            ' With a save quest pending, the trade centre is yellow for aminate 0 to 2 and silver
            ' for 3 to 5, so it blinks.
            If SQ And aminate < 3 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(TradeCentre.X - 1 * zoom + (loc.X * zoom), TradeCentre.Y - 1 * zoom + (loc.Y * zoom), tcsize * zoom, tcsize * zoom), New Rectangle(240, 823, 25, 25), Color.Yellow)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(TradeCentre.X - 1 * zoom + (loc.X * zoom), TradeCentre.Y - 1 * zoom + (loc.Y * zoom), tcsize * zoom, tcsize * zoom), New Rectangle(240, 823, 25, 25), Color.Silver)
            End If
        End If
        If PCInfo.Galaxy = 0 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(TradeCentre.X * zoom + (loc.X * zoom), TradeCentre.Y * zoom + (loc.Y * zoom), tcsize - 2 * zoom, tcsize - 2 * zoom), New Rectangle(193, 396, 23, 23), Color.White)
        End If

        'Draw Wrecked Ship
        If PCInfo.Galaxy = WrShip.Galaxy Then
            ' Each alien type has its own sprite, drawn at half the source size on each axis; any
            ' other value draws the alien 0 sprite in yellow.
            Select Case WrShip.Alien
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 11 * zoom, 11 * zoom), New Rectangle(167, 272, 11, 11), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 13.5 * zoom, 10 * zoom), New Rectangle(608, 25, 27, 20), Color.White)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 9.5 * zoom, 9.5 * zoom), New Rectangle(588, 1, 19, 19), Color.White)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 13.5 * zoom, 11.5 * zoom), New Rectangle(608, 1, 27, 23), Color.White)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 6.5 * zoom, 8 * zoom), New Rectangle(636, 1, 13, 16), Color.White)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 9.5 * zoom, 8.5 * zoom), New Rectangle(650, 1, 19, 17), Color.White)


                Case Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(WrShip.Pos.X * zoom + (loc.X * zoom), WrShip.Pos.Y * zoom + (loc.Y * zoom), 11 * zoom, 11 * zoom), New Rectangle(167, 272, 11, 11), Color.Yellow)
            End Select
        End If

        ' A red 14x14 reticle centred on the screen marks the selection point.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1140, 0, 140, 16), Color.White)
        ' Shows map coordinates relative to the default pan, matching the values HandleInput
        ' writes for wormhole exits.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "coords: " & 635 - loc.X & ", " & 355 - loc.Y, New Vector2(1142, 0), Color.Black)

        If Not qloc = New Vector2(-1, -1) Then
            ' The rotation is Atan2 of the negated horizontal offset and the vertical offset from
            ' (640, 360). A target straight above gives Atan2(0, positive) = 0, so the arrow
            ' points up. A target 260 px to the right gives Atan2(260, 0), a quarter turn
            ' clockwise.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(129, 315, 7, 9), Color.White, Math.Atan2((640 - (qloc.X + loc.X)) * -1, 360 - (qloc.Y + loc.Y)), New Vector2(3.5, 15), SpriteEffects.None, 0)
        End If
        ' The banner stays until Update clears Fuelwarn or Enter is pressed again.
        If Fuelwarn Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(593, 369, 95, 13), Color.Black)
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Not Enough Fuel!", New Vector2(593, 367), Color.White)

        End If
        Globals.SpriteBatch.[End]()
    End Sub

End Class
End Namespace

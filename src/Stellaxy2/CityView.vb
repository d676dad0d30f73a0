' Runs the side-scrolling walk through a city on a landed-on body. The constructor reads PCInfo
' and DataBase to decide which species lives there (DBalien), whether the city is destroyed, which
' building slot holds the shop (Hasshop) and who stands on the street (Residents). It stores all
' of these in fields that the other methods read. HandleInput moves the shared player rectangle
' and turns Enter into a quest, a race, a shop menu or a loot search, using the sel and atshop
' values that the last Update computed. Update works on a throttled tick: it finds the resident
' and shop in reach, pauses or resumes neighbouring screens, and unloads this screen once the
' player walks off the left edge. Draw paints street, buildings, residents, speech bubble, player
' and quest effects in one SpriteBatch pass, almost every part keyed by DBalien.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Fonts
Namespace Stellaxy2
''' <summary>
''' Registers under the name "CityView", which Update passes to ScreenManager.UnloadScreen when the
''' player leaves. Because several fields are Shared, their values outlive one instance and are seen
''' by the next city visit and by other screens.
''' </summary>
Public Class CityView : Inherits BaseScreen
    ''' <summary>
    ''' Species index that selects speech, shop menu, scenery, resident sprites and quest-marker
    ''' offsets throughout the class. Values 0 to 15 have hand-written cases; larger values come
    ''' from DataBase.CB_StarModule species and are drawn from DataBase.Aliens entries. Being
    ''' Shared, it keeps its last value whenever the constructor assigns nothing new.
    ''' </summary>
    Public Shared DBalien As Integer = 0
    ''' <summary>
    ''' Shared player hitbox, 22 by 58 with its top at y 500. Only X changes here. Width and height
    ''' are reused to size the drawn sprite, and the constructor resets X to 0 so each visit starts
    ''' at the left edge.
    ''' </summary>
    Public Shared player As New Rectangle(0, 500, 22, 58)
    ''' <summary>
    ''' Milliseconds gathered since the last Update tick. Update clears it to 0 after each tick
    ''' instead of subtracting, so leftover time never causes catch-up ticks.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim playertex As Texture2D
    Dim playertexb As Texture2D
    Public Shared CityName As String = ""
    ''' <summary>
    ''' Per-visit number drawn once in the constructor and passed as the seed argument to RNG.Fixed
    ''' in Draw. Building heights and resident tints therefore follow from this one value for the
    ''' whole visit instead of changing every frame.
    ''' </summary>
    Dim extrng As Integer
    ''' <summary>
    ''' Starts True so that the first Update runs swap once and then clears it. The weather restart
    ''' therefore happens on the first tick, not inside the constructor.
    ''' </summary>
    Dim notswap As Boolean = True
    Dim Textbox As Texture2D
    ''' <summary>
    ''' Index of the building slot that holds the shop, or -1 for species with no shop case. Update
    ''' multiplies it by the species' building spacing to place the shop trigger zone, and it is
    ''' Shared so other screens can read it.
    ''' </summary>
    Public Shared Hasshop As Integer = -1
    ''' <summary>
    ''' Builds the city state. The order matters: first the species is chosen, then destroyed is
    ''' settled, and only then the shop slot and residents, because both of those depend on DBalien
    ''' and destroyed. GUI.Format and ShowGUI are set here, and Update then hides the GUI on its
    ''' first tick while the player is inside.
    ''' </summary>
    Sub New()
        Name = "CityView"
        State = ScreenState.Active
        GUI.Format = 100
        ScreenManager.ShowGUI = True
        destroyed = False
        ' Unless Streamer is "NYET", two 11 by 29 player textures are composed. Each blank texture
        ' is handed to DrawLive and filled with lime, a sprite-sheet region is painted over it,
        ' the result is retrieved and then passed to DrawLive.Transparancy with lime. Draw uses
        ' playertex normally and playertexb while a "Lore Book" screen exists.
        If PlayerSettings.Streamer <> "NYET" Then
            playertex = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)
            playertexb = New Texture2D(Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            playertexb = DrawLive.Retrieve
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If
        ' Named bodies map straight to a species index. For example, "Donk" gives 10 and "Kerbin"
        ' gives 11, whatever the star module says.
        Select Case PCInfo.BodyName
            Case "Earth"
                DBalien = 0
            Case "Octopopoulos"
                DBalien = 3
            Case "Blob"
                DBalien = 4
            Case "Sovyett"
                DBalien = 2
            Case "Donk"
                DBalien = 10
            Case "Hel"
                DBalien = 5
            Case "Gallifrey"
                DBalien = 6
            Case "Kerbin"
                DBalien = 11
            Case Else
                ' Bodies of the star named "Sun" that are not listed above get no assignment here,
                ' so DBalien keeps the value left by the previous visit. For other stars, a module
                ' species above 15 is taken as is, and the inner checks run only for species 15 or
                ' below.
                If PCInfo.StarName <> "Sun" Then
                    If DataBase.CB_StarModule(PCInfo.Body).Species > 15 Then
                        DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
                    Else
                        ' An asteroid body first becomes species 13. The next check overrides that
                        ' with any nonzero module species, so an asteroid with species 7 ends as
                        ' 7, and one with species 0 stays 13.
                        If DataBase.CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then
                            destroyed = False
                            DBalien = 13
                        End If

                        ' This repeats the outer star check, which always passes inside this
                        ' branch, so any nonzero species from 1 to 15 replaces whatever was chosen
                        ' above.
                        If PCInfo.StarName <> "Sun" Then
                            If DataBase.CB_StarModule(PCInfo.Body).Species <> 0 Then
                                DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
                            End If
                        End If
                        ' In galaxies above 0, a body whose star module has Qst False is treated
                        ' as destroyed. With Qst True the city stays intact.
                        If PCInfo.Galaxy > 0 Then
                            destroyed = False
                            If DataBase.CB_StarModule(PCInfo.Body).Qst = False Then
                                destroyed = True
                            End If
                        End If
                    End If
                End If
        End Select
        ' player is Shared, so its X is reset here to start every visit at the left edge, clear of
        ' the exit threshold Update checks at -8.
        player.X = 0
        ' Species 1 is always destroyed, whatever the galaxy and Qst checks decided.
        If DBalien = 1 Then
            destroyed = True
        End If
        ' Chooses a random shop slot within each species' building count. Case 13 has a fixed
        ' single building at slot 1 and shrinks Residents to one entry. Species not listed,
        ' including every value above 15, get -1, which no shop zone in Update matches.
        If destroyed = False Then
            Select Case DBalien
                Case 0 : Hasshop = RNG.Free(0, 8)
                Case 2 : Hasshop = RNG.Free(0, 5)
                Case 3 : Hasshop = RNG.Free(0, 6)
                Case 4 : Hasshop = RNG.Free(0, 13)
                Case 1 : Hasshop = RNG.Free(0, 7)
                Case 5 : Hasshop = RNG.Free(0, 5)
                Case 6 : Hasshop = RNG.Free(0, 12)
                Case 8 : Hasshop = RNG.Free(0, 6)
                Case 9 : Hasshop = RNG.Free(0, 6)
                Case 11 : Hasshop = RNG.Free(0, 8)
                ' ReDim without Preserve replaces the array with a single empty element. The loop
                ' below then fills it with one resident.
                Case 13 : Hasshop = 1 : ReDim Residents(0)
                Case 14 : Hasshop = RNG.Free(0, 6)
                Case 15 : Hasshop = RNG.Free(0, 6)
                Case 10 : Hasshop = RNG.Free(0, 15)
                Case Else : Hasshop = -1
            End Select
            ' Residents(10) holds 11 entries unless species 13 shrank it to one. The loop covers
            ' whatever length is current.
            For A As Integer = 0 To Residents.Length - 1
                Residents(A) = New Entity
                ' Each resident stands at a random X between 100 and 1150 on the y 490 line.
                ' Residents may overlap, and Update's reach test then picks the highest index.
                Residents(A).Location = New Vector2(RNG.Free(100, 1150), 490)
                ' Species 7 instead lines residents up every 110 px from x 50. For example, A = 10
                ' is placed at x 1150.
                If DBalien = 7 Then Residents(A).Location = New Vector2(50 + (A * 110), 490)
                ' Colony cities always use human speech and force DBalien to 0, so they are drawn
                ' and shopped as species 0 with menu 15. The quest rolls in the Else branch are
                ' skipped for them.
                If CityName = "COLONY" Then
                    Residents(A).Speech = Human_Speech.Sellin()
                    DBalien = 0
                Else
                    Select Case DBalien
                        Case 0 : Residents(A).Speech = Human_Speech.Sellin()
                        Case 2 : Residents(A).Speech = Djelv_Speech.Sellin()
                        Case 3 : Residents(A).Speech = Ourti_Speech.Sellin()
                        Case 4 : Residents(A).Speech = Blob_Speech.Sellin()
                        Case 13 : Residents(A).Speech = Smokg_Speech.Sellin() : Residents(A).Location.X = 660
                        Case 10 : Residents(A).Speech = Ryz_Speech.Sellin()
                        ' Species without a dedicated speech module get their lines from
                        ' Speech_Module by index. The Y is lowered so that the sprite, drawn hit
                        ' pixels tall, ends at y 548. For example, hit 40 gives Y 508.
                        Case Else : Residents(A).Speech = Speech_Module.Sellin(DBalien) : Residents(A).Location.Y = 548 - DataBase.Aliens(DBalien).hit
                    End Select
                    If Residents(A).Speech.Contains("race").ToString.ToLower And DBalien = 10 And PlayerSettings.StoryProg > 4 Then
                        Residents(A).Quest = True
                    Else
                        Residents(A).Quest = False
                    End If
                    ' Apart from the racing rule, every resident past story progress 4 gets a
                    ' small independent chance of carrying a quest: only rolls above 290 on the 0
                    ' to 300 range qualify.
                    If RNG.Free(0, 300) > 290 And PlayerSettings.StoryProg > 4 Then
                        Residents(A).Quest = True
                    End If
                End If
            Next
        Else
            ' A destroyed city keeps one empty Residents slot and no resident objects. This is
            ' workable because Update, HandleInput and Draw only touch Residents when destroyed is
            ' False or sel is not -1, and sel is only set while not destroyed. Hasshop is still
            ' chosen so that the search zone in Update has a slot.
            ReDim Residents(0)
            Select Case DBalien
                Case 0 : Hasshop = RNG.Free(0, 8)
                Case 2 : Hasshop = RNG.Free(0, 5)
                Case 3 : Hasshop = RNG.Free(0, 6)
                Case 4 : Hasshop = RNG.Free(0, 13)
                Case 1 : Hasshop = RNG.Free(0, 7)
                Case 5 : Hasshop = RNG.Free(0, 5)
                Case 6 : Hasshop = RNG.Free(0, 12)
                Case 8 : Hasshop = RNG.Free(0, 6)
                Case 9 : Hasshop = RNG.Free(0, 6)
                Case 11 : Hasshop = RNG.Free(0, 8)
                Case 13 : Hasshop = 1
                Case 14 : Hasshop = RNG.Free(0, 6)
                Case 15 : Hasshop = RNG.Free(0, 6)
                Case 10 : Hasshop = RNG.Free(0, 15)
                Case Else : Hasshop = -1
            End Select
        End If
        ' Drawn once per visit. Draw feeds it to RNG.Fixed so building heights and resident tints
        ' stay the same between frames of one visit.
        extrng = RNG.Free(-1000000, 10000000)
        FoundTXT = ""


        ' Runs again after the resident loop. For a non-Sun body whose module species is above 15,
        ' this restores that species even if the COLONY branch set DBalien to 0.
        If PCInfo.StarName <> "Sun" Then
            If DataBase.CB_StarModule(PCInfo.Body).Species > 15 Then
                DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
            End If
        End If
        ' sparks(50) holds 51 entries, and every one needs an instance because Update and Draw
        ' walk the whole array without null checks.
        For A As Integer = 0 To sparks.Length - 1 : sparks(A) = New QuestSparks : Next
    End Sub
    ''' <summary>
    ''' Restarts the weather effect: any existing "Weather" screen is unloaded and a fresh one is
    ''' added if none remains.
    ''' </summary>
    Sub swap()
        ScreenManager.UnloadScreen("Weather")
        If ScreenManager.Find("Weather") = False Then
            ScreenManager.AddScreen(New Weather)
        End If
    End Sub
    ''' <summary>
    ''' Walking flag kept as an Integer: -1 while a move key is held and 0 otherwise. Draw tests it
    ''' as a Boolean, where any nonzero value counts as True.
    ''' </summary>
    Private walking As Integer = 0
    ''' <summary>
    ''' Reads keys on every call, independently of Update's tick. Enter acts on sel and atshop as
    ''' the last Update tick computed them, and that tick clears sel to -1 whenever the city is
    ''' destroyed.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Right movement is 2 px per call, or 7 px with LeftShift, and only while X is below 1250,
        ' so the player can pass 1250 by at most one step.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1250 Then
            player.X += 2 : walking = -1
            If Input.KeyDown(Keys.LeftShift) Then
                player.X += 5
            End If
        End If
        ' Left movement has no bound here. Once X drops below -8, the next Update tick closes the
        ' city.
        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
            player.X -= 2 : walking = -1
            If Input.KeyDown(Keys.LeftShift) Then
                player.X -= 5
            End If
        End If
        ' Walking stays set while either direction is held. It is cleared only when neither the
        ' left pair nor the right pair of keys is down.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
            walking = 0
        End If
        ' Enter is handled in two stages in the same key press: first the selected resident's
        ' quest, then the shop or search. The first stage can change the resident's Speech and
        ' Quest, which the second stage reads to decide whether the shop may open.
        If Input.KeyPressed(Keys.Enter) Then
            If sel <> -1 And destroyed = False Then
                Select Case DBalien
                    ' For species 10, a questing resident starts a race screen instead of a
                    ' generic quest, and only that branch marks the species as interacted.
                    Case 10
                        If Residents(sel).Quest Then
                            Residents(sel).Quest = False
                            DataBase.Aliens(DBalien).Interacted = True
                            If RNG.Free(0, 100) > -5 Then
                                ScreenManager.AddScreen(New Racing)
                            Else
                                ScreenManager.AddScreen(New AsteroidRace)
                            End If
                        End If
                    Case Else
                        ' Other species hand out a generic destination quest. The speech text is
                        ' replaced with a fixed line that the shop check below looks for, and
                        ' talking to any resident marks the species as interacted.
                        If Residents(sel).Quest Then
                            Residents(sel).Speech = "I gave you a quest!"
                            Quest_Menu.RNGQ("Destination", -1)
                            Residents(sel).Quest = False
                        End If
                        DataBase.Aliens(DBalien).Interacted = True
                End Select
            End If
            ' The shop or search opens only while no race screen exists, so an Enter that just
            ' started a race does not also open a shop.
            If atshop Then
                If ScreenManager.Find("Racing") = False And ScreenManager.Find("AsteroidRace") = False Then
                    ' Standing near no resident always allows the shop. Next to a resident, it is
                    ' allowed only when that resident has no pending quest and has not just given
                    ' one. The same Enter that hands out a quest therefore cannot also open the
                    ' shop, and that resident keeps blocking the shop for the rest of the visit.
                    Dim canban As Boolean = False
                    If sel = -1 Then
                        canban = True
                    Else
                        If Residents(sel).Speech <> "I gave you a quest!" And Residents(sel).Quest = False Then
                            canban = True
                        Else
                            canban = False
                        End If
                    End If
                    If canban Then
                        ' A destroyed city allows one search per visit. ftcd is set to 200 ticks,
                        ' and the found text stays visible while Update counts it down. At 0,
                        ' Update sets FoundTXT to "!", which both stops further searches (they
                        ' require "") and hides the text in Draw.
                        If destroyed = True And FoundTXT = "" Then
                            ftcd = 200
                            Select Case DBalien
                                Case 0 : FoundTXT = "Found Nothing"
                                ' Each ElseIf draws a new roll, so a later item requires every
                                ' earlier roll to fail, and the final Else item is the fallback.
                                ' Amounts come from their own roll, for example 1 to 15 Vladle.
                                Case 2
                                    If RNG.Free(0, 5) > 3 Then
                                        Dim Hj As Integer = RNG.Free(1, 15)
                                        PlayerSettings.AddToInv("Vladle", Hj)
                                        FoundTXT = "Found " & Hj & " Vladle"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        Dim Hj As Integer = RNG.Free(1, 5)
                                        PlayerSettings.AddToInv("Staluble", Hj)
                                        FoundTXT = "Found " & Hj & " Staluble"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        PlayerSettings.AddToInv("Food Note", 1)
                                        FoundTXT = "Found a Food Note"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        PlayerSettings.AddToInv("Propaganda Poster", 1)
                                        FoundTXT = "Found a Propaganda Poster"
                                    Else
                                        PlayerSettings.AddToInv("Djelv Ship Key", 1)
                                        FoundTXT = "Found a Djelv Ship Key"
                                    End If
                                Case 3
                                    If RNG.Free(0, 5) > 2 Then
                                        PlayerSettings.AddToInv("Door Checker", 1)
                                        FoundTXT = "Found a Door Checker"
                                    Else
                                        PlayerSettings.AddToInv("OrderButton", 1)
                                        FoundTXT = "Found an OrderButton"
                                    End If
                                Case 4
                                    If RNG.Free(0, 5) > 3 Then
                                        PlayerSettings.AddToInv("Blebvella", 1)
                                        FoundTXT = "Found a Blebvella"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        Dim Hj As Integer = RNG.Free(1, 25)
                                        PlayerSettings.AddToInv("Blence", Hj)
                                        FoundTXT = "Found " & Hj & " Blence"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        Dim Hj As Integer = RNG.Free(1, 4)
                                        PlayerSettings.AddToInv("Blob Promise Cookie", Hj)
                                        FoundTXT = "Found " & Hj & " Blob Promise Cookie"
                                    ElseIf RNG.Free(0, 5) > 3 Then
                                        PlayerSettings.AddToInv("Subatomic Blob Theory", 1)
                                        FoundTXT = "Found a Subatomic Blob Theory"
                                    Else
                                        PlayerSettings.AddToInv("Bleblian Necklace", 1)
                                        FoundTXT = "Found a Bleblian Necklace"
                                    End If
                                Case 10
                                    If RNG.Free(0, 5) > 3 Then
                                        PlayerSettings.AddToInv("Design Sheet", 1)
                                        FoundTXT = "Found a Design Sheet"
                                    ElseIf RNG.Free(0, 5) > 2 Then
                                        PlayerSettings.AddToInv("Design Tool", 1)
                                        FoundTXT = "Found a Design Tool"
                                    Else
                                        PlayerSettings.AddToInv("Engine Badge", 1)
                                        FoundTXT = "Found an Engine Badge"
                                    End If
                            End Select
                        Else
                            ' Intact cities open a species-specific shop menu. Species without a
                            ' case here, including all values above 15, open nothing even though
                            ' atshop may be set.
                            If destroyed = False Then
                                Select Case DBalien
                                    Case 0
                                        ' Colonies, which the constructor forced to species 0, use
                                        ' menu 15 instead of the regular human menu 12.
                                        If CityName = "COLONY" Then
                                            Shop_Menu.menunum = 15
                                        Else
                                            Shop_Menu.menunum = 12
                                        End If
                                        ScreenManager.AddScreen(New Shop_Menu)
                                    Case 2
                                        Shop_Menu.menunum = 7
                                        ScreenManager.AddScreen(New Shop_Menu)
                                    Case 3
                                        Shop_Menu.menunum = 8
                                        ScreenManager.AddScreen(New Shop_Menu)
                                    Case 4
                                        Shop_Menu.menunum = 9
                                        ScreenManager.AddScreen(New Shop_Menu)
                                    Case 13
                                        Shop_Menu.menunum = 11
                                        ScreenManager.AddScreen(New Shop_Menu)
                                    Case 10
                                        Shop_Menu.menunum = 10
                                        ScreenManager.AddScreen(New Shop_Menu)
                                End Select
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Q opens the quest menu unless a "Lore Book" screen is present, and passes "Shop Menu" to
        ' ScreenManager.FreezeAll.
        If Input.KeyPressed(Keys.Q) And ScreenManager.Find("Lore Book") = False Then
            ScreenManager.AddScreen(New Quest_Menu)
            ScreenManager.FreezeAll("Shop Menu")
        End If
    End Sub
    ''' <summary>
    ''' Tick counter cycling 0 to 99 in Update. Draw uses it for the player's walk frames (Mod 20)
    ''' and the species 7 two-frame animation (above or below 50).
    ''' </summary>
    Dim amination As Integer = 0
    ''' <summary>
    ''' Residents(10) declares 11 entries, because VB array bounds are inclusive.
    ''' </summary>
    Dim Residents(10) As Entity
    ''' <summary>
    ''' True while the player overlaps the shop building. It is recomputed from scratch each Update
    ''' tick and read by HandleInput and Draw.
    ''' </summary>
    Dim atshop As Boolean = False
    ''' <summary>
    ''' Search result text. An empty string means no search yet, and "!" means the display time has
    ''' run out.
    ''' </summary>
    Dim FoundTXT As String = ""
    ''' <summary>
    ''' Frame counter for the Las Vegas sign colour cycle. It advances once per Draw call, so the
    ''' speed of the cycle follows the frame rate.
    ''' </summary>
    Dim circolour As Integer = 0
    Dim circol As Color = Color.White
    ''' <summary>
    ''' Does its work only when more than 2 ms have gathered since the last tick, which caps the
    ''' tick rate on very fast frame loops. At about 60 frames per second, each frame brings about
    ''' 16.7 ms, so every call runs a tick.
    ''' </summary>
    Public Overrides Sub Update()
        ' Swap runs on the first Update only. The single-line If makes both statements
        ' conditional, so notswap is cleared in the same step.
        If notswap Then swap() : notswap = False
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination = 100 Then
                amination = 0
            End If
            ' sel is cleared every tick and set again only if a resident is within reach, so
            ' walking away removes the speech bubble and disables Enter for residents.
            sel = -1
            If destroyed = False Then
                For A As Integer = 0 To Residents.Length - 1
                    ' Reach is an overlap of two 20 px spans starting at player.X and at the
                    ' resident's X. For example, a resident at 400 is selected for player.X from
                    ' 381 to 419. When several residents overlap, the last index wins.
                    If player.X < Residents(A).Location.X + 20 And player.X + 20 > Residents(A).Location.X Then
                        sel = A
                        DataBase.Aliens(DBalien).Interacted = True
                    End If
                Next
            End If
            ' ftcd counts down only while there is text to show. Its initial value of 1 keeps the
            ' later zero test false until a search has happened.
            atshop = False
            If ftcd > 0 And FoundTXT <> "" Then
                ftcd -= 1
            End If
            Select Case DBalien
                ' Shop zones follow the building spacing used by Draw for each species. For
                ' species 0 with Hasshop 3, the zone is player.X < 623 and player.X + 20 > 483, so
                ' X from 464 to 622.
                Case 0 : If player.X < (Hasshop * 161 + 140) And player.X + 20 > (Hasshop * 161) Then atshop = True
                Case 2 : If player.X < (Hasshop * 200 + 225) And player.X + 20 > (Hasshop * 200) Then atshop = True
                Case 3 : If player.X < (Hasshop * 180 + 162) And player.X + 20 > (Hasshop * 180) Then atshop = True
                Case 4 : If player.X < (Hasshop * 80 + 100) And player.X + 20 > (Hasshop * 80) Then atshop = True
                ' Species 13 has one shop at a fixed spot, the same 640 to 732 span that Draw
                ' gives its 92 px wide building.
                Case 13 : If player.X < 732 And player.X + 20 > 640 Then atshop = True
                Case 10 : If player.X < (Hasshop * 70 + 100) And player.X + 20 > (Hasshop * 70) Then atshop = True
            End Select

            ' Leaving past x -8 unloads the city and resumes the screens it paused. GUI format 7
            ' is chosen instead of 6 when Landing.released is set.
            If player.X < -8 Then
                ScreenManager.ShowGUI = True
                ScreenManager.UnloadScreen("CityView")
                MusicKeeper.Exploring.Pitch = 0
                ScreenManager.ResumeA("MPS2")
                ScreenManager.ResumeA("Rover")
                ScreenManager.ResumeA("GUI")
                GUI.Format = 6
                If Landing.released Then
                    GUI.Format = 7
                End If
            Else
                ' While inside the city, these calls repeat every tick. They keep the GUI hidden,
                ' keep Weather and Landing running, and keep MPS2 and Rover paused, even if
                ' another screen changed them.
                ScreenManager.ShowGUI = False
                ScreenManager.ResumeA("Weather")
                ScreenManager.ResumeA("Landing")
                ScreenManager.PauseA("MPS2")
                ScreenManager.PauseA("Rover")
            End If
            ' ftcd reaches 0 only after a search, so this marks the search as used up.
            If ftcd = 0 Then
                FoundTXT = "!"
            End If

            ' While a quest completion is pending, the sparks move each tick. Once it returns to
            ' 0, they are parked at the screen centre (640, 360) with fresh random velocities, up
            ' to about ±3.3 px per tick horizontally and ±1.7 vertically, ready for the next
            ' burst.
            If Quest_Menu.completequest > 0 Then
                For A As Integer = 0 To sparks.Length - 1
                    sparks(A).Amination()
                Next
            ElseIf Quest_Menu.completequest = 0 Then
                For A As Integer = 0 To sparks.Length - 1
                    sparks(A).Pos = New Vector2(640, 360)
                    sparks(A).vel = New Vector2(RNG.Free(-100, 100) / 30, RNG.Free(-100, 100) / 60)
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' Ticks left to show search text. It starts at 1 so the zero test stays false until a search
    ''' sets it to 200.
    ''' </summary>
    Dim ftcd As Integer = 1
    ''' <summary>
    ''' Declared with upper bound 50, so 51 sparks, all created in the constructor.
    ''' </summary>
    Dim sparks(50) As QuestSparks
    ''' <summary>
    ''' Index of the resident in reach, or -1. It is set by Update and read by HandleInput and the
    ''' speech bubble in Draw.
    ''' </summary>
    Dim sel As Integer = -1
    Dim Scroll As Integer = 1290
    Dim destroyed As Boolean = False
    ''' <summary>
    ''' Paints in order: scenery for the species (destroyed or intact), residents and quest markers,
    ''' the speech bubble, the player, the shop or search prompt, and the quest-complete effect.
    ''' Later draws cover earlier ones.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, and PointClamp keeps upscaled sprite-sheet pixels
        ' sharp instead of blurred.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend,
                                   SamplerState.PointClamp, DepthStencilState.Default,
                                   RasterizerState.CullNone)
        ' RNG.Fixed is called here with seed 0 and True. The species 0 branches then call it again
        ' with extrng, so only they use the per-visit seed; the False calls for the other species
        ' follow the seed-0 call.
        RNG.Fixed(0, 1, 0, True)
        ' Destroyed scenery exists for species 0, 1, 2, 3 and 4. Cases 5 to 15 draw nothing, and
        ' values above 15 match no case, so those destroyed cities show only residents' absence,
        ' the player and prompts.
        If destroyed Then
            Select Case DBalien
                Case 0
                    RNG.Fixed(0, 1, extrng, True)
                    For A As Integer = 0 To 20
                        Dim H As Integer = RNG.Fixed(0, 200, 0, False)
                        ' The tint fades with height: H from 0 to 200 gives 350 down to 150. XNA's
                        ' integer Color constructor clamps to 255, so sprites with H up to about
                        ' 95 stay full white.
                        Dim Implosion As Integer = 350 - H
                        Select Case RNG.Fixed(0, 2, 0, False)
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 44, 14), New Rectangle(218, 196, 44, 14), New Color(Implosion, Implosion, Implosion))
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 63, 13), New Rectangle(218, 210, 63, 13), New Color(Implosion, Implosion, Implosion))
                            Case 2
                                SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 76, 18), New Rectangle(218, 223, 76, 18), New Color(Implosion, Implosion, Implosion))
                        End Select
                    Next
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(23, 23, 23))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 515, 1280, 5), New Color(110, 110, 110))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 490, 1280, 10), New Color(100, 100, 100))
                    For A As Integer = 0 To 21
                        SpriteBatch.Draw(Textures.Null, New Rectangle(60 * A, 550, 20, 5), New Color(224, 189, 0))
                    Next
                    ' Nine ruined buildings every 161 px. Drawn height is 60 + 40H, and the source
                    ' strip grows by 7 px per H from a fixed bottom. For example, H = 3 gives a
                    ' 180 px building with its top at 320, cut from y 664, 29 px tall.
                    For A As Integer = 0 To 8
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 161, 500 - (60 + H * 40), 140, 60 + H * 40), New Rectangle(396, 685 - (7 * H), 21, 8 + (H * 7)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 161, 500 - (60 + H * 40), 140, 6), New Rectangle(396, 615, 21, 1), Color.White)
                    Next
                Case 2
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For A As Integer = 0 To 5
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 30
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 200, 350, 225, 150), New Rectangle(459, 673, 27, 18), Color.White)
                            Case 31 To 60
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 200, 350, 225, 150), New Rectangle(459, 692, 27, 18), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 200, 350, 225, 150), New Rectangle(459, 711, 27, 18), Color.White)
                        End Select
                    Next
                Case 3
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(230, 230, 230))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(200, 200, 200))
                    For A As Integer = 0 To 6
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 50
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 180, 0, 162, 500), New Rectangle(418, 666, 18, 50), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 180, 0, 162, 500), New Rectangle(418, 717, 18, 50), Color.White)
                        End Select
                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 180 + 18, 456, 44, 44), New Rectangle(436, 661, 22, 22), Color.White)
                    Next
                Case 4
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 0, 216))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(130, 0, 191))
                    ' Slots 0 to 13 get a random one of two low sprites every 80 px. The last
                    ' slot, A = 14 at x 1120, always gets the tall sprite.
                    For A As Integer = 0 To 14
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case A
                            Case 0 To 13
                                Select Case RNG.Fixed(0, 100, 0, False)
                                    Case 0 To 50
                                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 80, 430, 100, 70), New Rectangle(375, 655, 20, 13), Color.White)
                                    Case Else
                                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 80, 430, 100, 70), New Rectangle(375, 669, 20, 13), Color.White)
                                End Select
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 80, 360, 100, 140), New Rectangle(375, 642, 20, 26), Color.White)
                        End Select
                    Next
                ' Species 1 draws the same eight columns destroyed or not, every 150 px from x 50.
                Case 1
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For A As Integer = 0 To 7
                        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + A * 150, 14, 120, 486), New Rectangle(692, 615, 20, 81), Color.White)
                    Next
                Case 5
                Case 6
                Case 7
                Case 8
                Case 9
                Case 10
                Case 11
                Case 12
                Case 13
                Case 14
                Case 15
            End Select
        Else
            Select Case DBalien
                Case 0
                    ' The call with extrng comes before the sky sprites and building heights
                    ' below. Those random choices therefore follow the visit's seed, not the
                    ' frame.
                    RNG.Fixed(0, 1, extrng, True)
                    ' Only the body named "Earth" gets the sky sprites. Other species-0 cities,
                    ' such as colonies, skip straight to the road.
                    If PCInfo.BodyName = "Earth" Then
                        For A As Integer = 0 To 20
                            Dim H As Integer = RNG.Fixed(0, 200, 0, False)
                            Dim Implosion As Integer = 350 - H
                            Select Case RNG.Fixed(0, 2, 0, False)
                                Case 0
                                    SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 44, 14), New Rectangle(218, 196, 44, 14), New Color(Implosion, Implosion, Implosion))
                                Case 1
                                    SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 63, 13), New Rectangle(218, 210, 63, 13), New Color(Implosion, Implosion, Implosion))
                                Case 2
                                    SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), H, 76, 18), New Rectangle(218, 223, 76, 18), New Color(Implosion, Implosion, Implosion))
                            End Select
                        Next
                    End If
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(23, 23, 23))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 515, 1280, 5), New Color(110, 110, 110))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 490, 1280, 10), New Color(100, 100, 100))
                    For A As Integer = 0 To 21
                        SpriteBatch.Draw(Textures.Null, New Rectangle(60 * A, 550, 20, 5), New Color(224, 189, 0))
                    Next
                    If CityName = "Las Vegas" Then

                        ' Each window of 255 frames moves one channel of the sign tint by 1 per
                        ' frame: red down, green down, red up, blue down, green up, red down, blue
                        ' up, red up. When a window's channel has already reached its limit, the
                        ' ElseIf chain falls through to a later branch. After 2040 frames, the
                        ' tint resets to white.
                        circolour += 1
                        If circolour < 255 And circol.R > 0 Then
                            circol.R -= 1
                        ElseIf circolour < 510 And circol.G > 0 Then
                            circol.G -= 1
                        ElseIf circolour < 765 And circol.R < 255 Then
                            circol.R += 1
                        ElseIf circolour < 1020 And circol.B > 0 Then
                            circol.B -= 1
                        ElseIf circolour < 1275 And circol.G < 255 Then
                            circol.G += 1
                        ElseIf circolour < 1530 And circol.R > 0 Then
                            circol.R -= 1
                        ElseIf circolour < 1785 And circol.B < 255 Then
                            circol.B += 1
                        ElseIf circolour < 2040 And circol.R < 255 Then
                            circol.R += 1
                        Else
                            circolour = 0
                            circol = Color.White
                        End If
                        SpriteBatch.Draw(Textures.SS, New Rectangle(156, 0, 24, 450), New Rectangle(216, 730, 4, 6), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(10, 272, 312, 228), New Rectangle(127, 824, 104, 76), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(40, 412, 108, 88), New Rectangle(219, 758, 27, 22), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(200, 260, 312, 240), New Rectangle(267, 789, 39, 30), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(906, 50, 153, 450), New Rectangle(229, 708, 17, 50), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(515, 290, 390, 210), New Rectangle(207, 687, 39, 21), Color.White)
                        ' Only this sign sprite uses the cycling tint. Every other Las Vegas piece
                        ' is drawn in its sheet colours.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1056, 262, 203, 203), New Rectangle(207, 780, 29, 29), circol)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1084, 360, 147, 140), New Rectangle(236, 794, 21, 20), Color.White)
                    Else
                        ' Colonies use the same nine-slot layout as other human cities, but the
                        ' height roll is drawn with an upper bound of 5 instead of 10.
                        If CityName = "COLONY" Then
                            For A As Integer = 0 To 8
                                Dim H As Integer = RNG.Fixed(0, 5, 0, False)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (A * 161), 500 - (60 + H * 40), 140, 60 + H * 40), New Rectangle(396, 685 - (7 * H), 21, 8 + (H * 7)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (A * 161), 500 - (60 + H * 40), 140, 6), New Rectangle(396, 615, 21, 1), Color.White)
                            Next
                        Else
                            For A As Integer = 0 To 8
                                Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (A * 161), 500 - (60 + H * 40), 140, 60 + H * 40), New Rectangle(396, 685 - (7 * H), 21, 8 + (H * 7)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (A * 161), 500 - (60 + H * 40), 140, 6), New Rectangle(396, 615, 21, 1), Color.White)
                            Next
                        End If
                    End If
                Case 2
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For A As Integer = 0 To 5
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 30
                                SpriteBatch.Draw(Textures.SS, New Rectangle(20 + A * 200, 350, 225, 150), New Rectangle(459, 616, 27, 18), Color.White)
                            Case 31 To 60
                                SpriteBatch.Draw(Textures.SS, New Rectangle(20 + A * 200, 350, 225, 150), New Rectangle(459, 635, 27, 18), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(20 + A * 200, 350, 225, 150), New Rectangle(459, 654, 27, 18), Color.White)
                        End Select
                    Next
                Case 3
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(230, 230, 230))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(200, 200, 200))
                    For A As Integer = 0 To 6
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(20 + A * 180, 0, 162, 500), New Rectangle(418, 615, 18, 50), Color.White)
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 50
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 180 + 18, 456, 44, 44), New Rectangle(436, 617, 22, 22), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 180 + 18, 456, 44, 44), New Rectangle(436, 639, 22, 22), Color.White)
                        End Select
                    Next
                Case 4
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 0, 216))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(130, 0, 191))
                    For A As Integer = 0 To 14
                        Dim H As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case A
                            Case 0 To 13
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 80, 430, 100, 70), New Rectangle(375, 628, 20, 13), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(A * 80, 360, 100, 140), New Rectangle(375, 615, 20, 26), Color.White)
                        End Select
                    Next
                Case 1
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For A As Integer = 0 To 7
                        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + A * 150, 14, 120, 486), New Rectangle(692, 615, 20, 81), Color.White)
                    Next
                Case 5
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(0, 0, 0))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(15, 15, 15))
                    For A As Integer = 0 To 5
                        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + A * 200, 400, 100, 100), New Rectangle(561, 617, 15, 19), Color.White)
                    Next
                Case 6
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(216, 163, 127))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(193, 114, 77))
                    ' Thirteen slots every 165 px, alternating two sprite pairs by odd or even
                    ' index. Each pair is a short 55 px piece and a 110 by 370 piece beside it.
                    For A As Integer = 0 To 12
                        If A Mod 2 <> 0 Then
                            SpriteBatch.Draw(Textures.SS, New Rectangle(A * 165, 455, 55, 45), New Rectangle(632, 693, 11, 9), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(55 + A * 165, 130, 110, 370), New Rectangle(632, 617, 11, 37), Color.White)
                        Else
                            SpriteBatch.Draw(Textures.SS, New Rectangle(A * 165, 445, 55, 45), New Rectangle(632, 704, 11, 9), Color.White)
                            SpriteBatch.Draw(Textures.SS, New Rectangle(55 + A * 165, 130, 110, 370), New Rectangle(632, 655, 11, 37), Color.White)
                        End If
                    Next
                Case 7
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))

                Case 8
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(49, 94, 94))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(39, 73, 73))
                    For A As Integer = 0 To 6
                        Dim H As Integer = RNG.Fixed(0, 100, 0, False)
                        Select Case H
                            Case 0 To 50
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 200, 40, 180, 460), New Rectangle(577, 617, 18, 46), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 200, 130, 180, 370), New Rectangle(577, 664, 18, 37), Color.White)
                        End Select
                    Next
                Case 9
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(49, 94, 94))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(39, 73, 73))
                    For A As Integer = 0 To 6
                        SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 220, 30, 210, 470), New Rectangle(596, 617, 21, 47), Color.White)
                    Next
                Case 12
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(255, 253, 244))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(243, 241, 232))
                Case 11
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For A As Integer = 0 To 8
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 25
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 145, 390, 145, 110), New Rectangle(644, 617, 29, 22), Color.White)
                            Case 26 To 50
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 145, 395, 145, 105), New Rectangle(644, 642, 29, 21), Color.White)
                            Case 51 To 75
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 145, 385, 145, 115), New Rectangle(644, 664, 29, 23), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 145, 395, 145, 105), New Rectangle(644, 688, 29, 21), Color.White)
                        End Select
                    Next
                Case 13
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 148, 148))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    SpriteBatch.Draw(Textures.SS, New Rectangle(640, 418, 92, 84), New Rectangle(537, 617, 23, 21), Color.White)
                Case 14
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(96, 96, 96))
                    For A As Integer = 0 To 6
                        Select Case RNG.Fixed(0, 100, 0, False)
                            Case 0 To 25
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 260, 240, 130, 260), New Rectangle(618, 617, 13, 26), Color.White)
                            Case 26 To 50
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 260, 370, 130, 130), New Rectangle(618, 644, 13, 13), Color.White)
                            Case 51 To 75
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 260, 250, 130, 250), New Rectangle(618, 658, 13, 25), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(10 + A * 260, 370, 130, 130), New Rectangle(618, 684, 13, 13), Color.White)
                        End Select
                    Next
                Case 15
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    ' A darker band from y 200 to 500, split at y 350, with two rows of sprites
                    ' for each of seven columns, 180 px apart, on the two levels.
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 200, 1280, 300), New Color(80, 80, 80))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 350, 1280, 5), New Color(115, 115, 115))
                    For A As Integer = 0 To 6
                        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + A * 180, 440, 36, 60), New Rectangle(679, 673, 9, 15), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(50 + A * 180, 290, 36, 60), New Rectangle(679, 673, 9, 15), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(56, 264, 24, 22), New Rectangle(677, 618, 12, 11), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(235, 270, 26, 16), New Rectangle(677, 630, 13, 8), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(415, 264, 26, 22), New Rectangle(677, 640, 13, 11), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(595, 270, 26, 16), New Rectangle(677, 652, 13, 8), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(775, 276, 26, 10), New Rectangle(677, 661, 13, 5), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(955, 276, 26, 10), New Rectangle(677, 667, 13, 5), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1135, 260, 26, 26), New Rectangle(677, 689, 13, 13), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(56, 414, 24, 22), New Rectangle(677, 618, 12, 11), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(235, 420, 26, 16), New Rectangle(677, 630, 13, 8), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(415, 414, 26, 22), New Rectangle(677, 640, 13, 11), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(595, 420, 26, 16), New Rectangle(677, 652, 13, 8), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(775, 426, 26, 10), New Rectangle(677, 661, 13, 5), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(955, 426, 26, 10), New Rectangle(677, 667, 13, 5), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1135, 410, 26, 26), New Rectangle(677, 689, 13, 13), Color.White)
                    Next
                Case 10
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 148, 148))
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    For A As Integer = 0 To 17
                        SpriteBatch.Draw(Textures.SS, New Rectangle(A * 70, 410, 100, 96), New Rectangle(155, 726, 25, 23), Color.White)
                    Next
                Case Else
                    ' Species without a hand-written case take road and sidewalk colours and a
                    ' building rectangle from DataBase.Aliens. The building is scaled 4 times and
                    ' stands on y 500, so a 20 by 30 source becomes 80 by 120 with its top at 380.
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), DataBase.Aliens(DBalien).CityRoad)
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), DataBase.Aliens(DBalien).CitySidewalk)
                    ' Buildings are spread across 1300 px. VB's "/" gives a Double that is rounded
                    ' into the Integer, so 5 buildings give 260. CityBuildings must be nonzero,
                    ' because dividing by zero gives infinity and that cannot be converted to
                    ' Integer.
                    Dim RowOffset As Integer = (1300 / DataBase.Aliens(DBalien).CityBuildings)
                    For A As Integer = 0 To DataBase.Aliens(DBalien).CityBuildings
                        ' Modsheet chooses the texture: -1 is the main sheet and 0 to 2 are the
                        ' modded sheets. Any other value draws no buildings. The loop runs from 0
                        ' to CityBuildings inclusive, one more building than the count.
                        Select Case DataBase.Aliens(DBalien).Modsheet
                            Case -1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(((A * RowOffset) + DataBase.Aliens(DBalien).CityOffset), 500 - (DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                            Case 0
                                SpriteBatch.Draw(Textures.ModSS0, New Rectangle(((A * RowOffset) + DataBase.Aliens(DBalien).CityOffset), 500 - (DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.ModSS1, New Rectangle(((A * RowOffset) + DataBase.Aliens(DBalien).CityOffset), 500 - (DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                            Case 2
                                SpriteBatch.Draw(Textures.ModSS2, New Rectangle(((A * RowOffset) + DataBase.Aliens(DBalien).CityOffset), 500 - (DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                        End Select

                    Next
            End Select
        End If
        ' questalien is how far above the resident's Y the quest marker sits, and questden shifts
        ' it sideways. The species cases overwrite them on each pass. Cases that set only
        ' questalien keep questden at 0, because DBalien does not change inside the loop.
        If destroyed = False Then
            Dim questalien As Integer = 30
            Dim questden As Integer = 0
            For A As Integer = 0 To Residents.Length - 1
                Select Case DBalien
                    Case 0
                        questden = -1 : questalien = 25
                        ' Residents cycle through three looks by index, so residents 0, 3, 6 and 9
                        ' share one sprite.
                        Select Case A Mod 3
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(314, 121, 11, 28), Color.White)
                                ' Clothing tints are random per resident: seeding with extrng + A
                                ' before the two unseeded calls gives each resident its own colour
                                ' for the visit, stable across frames.
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 12, 22, 24), New Rectangle(314, 149, 11, 11),
                                             New Color(RNG.Fixed(0, 255, extrng + A, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(325, 121, 11, 28), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 12, 22, 24), New Rectangle(325, 149, 11, 11),
                                             New Color(RNG.Fixed(0, 255, extrng + A, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(336, 121, 11, 28), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 12, 22, 24), New Rectangle(336, 149, 11, 11),
                                             New Color(RNG.Fixed(0, 255, extrng + A, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 32, 22, 24), New Rectangle(336, 159, 11, 11),
                                             New Color(RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                        End Select
                    Case 2
                        questden = -1 : questalien = 26
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(302, 55, 11, 29), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(385, 145, 11, 29), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(397, 145, 11, 29), Color.White)
                        End Select
                    Case 3
                        questalien = 26 : questden = 5
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 32, 56), New Rectangle(314, 56, 16, 28), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 32, 56), New Rectangle(409, 145, 16, 28), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 32, 56), New Rectangle(426, 145, 16, 28), Color.White)
                        End Select
                    Case 4
                        questalien = -9 : questden = -5
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 35, 16, 20), New Rectangle(331, 64, 8, 10), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 35, 16, 20), New Rectangle(443, 152, 8, 10), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 35, 16, 20), New Rectangle(443, 163, 8, 10), Color.White)
                        End Select
                    Case 1
                        questalien = 44
                        Select Case A Mod 2
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 32, 60), New Rectangle(395, 54, 16, 30), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 32, 60), New Rectangle(510, 60, 16, 30), Color.White)
                        End Select
                    Case 5
                        questalien = 51 : questden = 7
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y - 25, 42, 90), New Rectangle(340, 39, 21, 45), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y - 25, 42, 90), New Rectangle(384, 175, 21, 45), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y - 25, 42, 90), New Rectangle(406, 175, 21, 45), Color.White)
                        End Select
                    Case 6
                        questalien = 26 : questden = 1
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 58), New Rectangle(412, 55, 13, 29), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 58), New Rectangle(427, 191, 13, 29), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 58), New Rectangle(441, 191, 13, 29), Color.White)
                        End Select
                    Case 7
                        questalien = 61 : questden = 9
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y - 35, 56, 102), New Rectangle(510, 91, 28, 51), Color.White)
                        ' Species 7 residents swap between two overlay frames at the midpoint of
                        ' the 0 to 99 animation cycle.
                        If amination > 50 Then
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X + 2, Residents(A).Location.Y - 27, 38, 92), New Rectangle(539, 95, 19, 46), Color.White)
                        Else
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X + 2, Residents(A).Location.Y - 27, 38, 92), New Rectangle(559, 95, 19, 46), Color.White)
                        End If
                    Case 9
                        questalien = 26 : questden = -1
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(486, 60, 11, 30), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(486, 145, 11, 30), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 60), New Rectangle(498, 145, 11, 30), Color.White)
                        End Select
                    Case 8
                        questalien = 28 : questden = -1
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(498, 61, 11, 29), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(510, 145, 11, 29), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 22, 58), New Rectangle(522, 145, 11, 29), Color.White)
                        End Select
                    Case 12
                        questalien = 54
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 52, 70), New Rectangle(449, 55, 26, 35), Color.White)
                    Case 11
                        questalien = -4 : questden = -3
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 30, 19, 32), New Rectangle(178, 251, 19, 32), Color.White)
                    Case 13
                        questalien = 50 : questden = -1
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y - 20, 24, 68), New Rectangle(302, 115, 12, 34), Color.White)
                    Case 14
                        questalien = -4 : questden = 9
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y + 30, 42, 36), New Rectangle(557, 72, 21, 18), Color.White)
                    Case 15
                        questalien = 26 : questden = 1
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 60), New Rectangle(579, 60, 13, 30), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 60), New Rectangle(455, 177, 13, 30), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 26, 60), New Rectangle(469, 177, 13, 30), Color.White)
                        End Select
                    Case 10
                        questalien = 25 : questden = -3
                        Select Case A Mod 3
                            Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 24, 46), New Rectangle(348, 118, 16, 31), Color.White)
                            Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 24, 46), New Rectangle(452, 145, 16, 31), Color.White)
                            Case Else : SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, 24, 46), New Rectangle(469, 145, 16, 31), Color.White)
                        End Select
                    Case Else
                        ' Unlisted species take marker offsets, sprite size and source rectangle
                        ' from DataBase.Aliens and use the same Modsheet texture choice as their
                        ' buildings.
                        questalien = DataBase.Aliens(DBalien).Alight : questden = DataBase.Aliens(DBalien).alidth
                        Select Case DataBase.Aliens(DBalien).Modsheet
                            Case -1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, DataBase.Aliens(DBalien).wid, DataBase.Aliens(DBalien).hit), DataBase.Aliens(DBalien).Alimage, Color.White)
                            Case 0
                                SpriteBatch.Draw(Textures.ModSS0, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, DataBase.Aliens(DBalien).wid, DataBase.Aliens(DBalien).hit), DataBase.Aliens(DBalien).Alimage, Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.ModSS1, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, DataBase.Aliens(DBalien).wid, DataBase.Aliens(DBalien).hit), DataBase.Aliens(DBalien).Alimage, Color.White)
                            Case 2
                                SpriteBatch.Draw(Textures.ModSS2, New Rectangle(Residents(A).Location.X, Residents(A).Location.Y, DataBase.Aliens(DBalien).wid, DataBase.Aliens(DBalien).hit), DataBase.Aliens(DBalien).Alimage, Color.White)
                        End Select
                End Select
                ' The marker is drawn at X + 8 + questden and Y − questalien. For a human resident
                ' at (500, 490) this is (507, 465).
                If Residents(A).Quest Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(A).Location.X + 8 + questden, Residents(A).Location.Y - questalien, 8, 24), New Rectangle(174, 33, 4, 12), Color.White)
                End If
            Next
        End If
        ' The speech bubble is a white box 3 px wider than the measured text, centred near the
        ' resident and raised by a species-dependent gap: 25 px for 13 and 17, 30 px for 5 and 7,
        ' and 5 px otherwise. The text is drawn 2 px right of the box edge.
        If sel > -1 Then
            If DBalien = 13 Or DBalien = 17 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2 + 8, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 25, Arial_8.MeasureString(Residents(sel).Speech).X + 3, Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                SpriteBatch.DrawString(Arial_8, Residents(sel).Speech, New Vector2((Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 10, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 25), Color.Black)
            Else
                ' Species 5 and 7 sprites stand taller than their Y, because they are drawn 25 and
                ' 35 px higher, so their bubble sits further up and right.
                If DBalien = 5 Or DBalien = 7 Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2 + 18, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 30, Arial_8.MeasureString(Residents(sel).Speech).X + 3, Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                    SpriteBatch.DrawString(Arial_8, Residents(sel).Speech, New Vector2((Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 20, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 30), Color.Black)
                Else
                    SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2 + 8, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 5, Arial_8.MeasureString(Residents(sel).Speech).X + 3, Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                    SpriteBatch.DrawString(Arial_8, Residents(sel).Speech, New Vector2((Residents(sel).Location.X - Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 10, Residents(sel).Location.Y - Arial_8.MeasureString(Residents(sel).Speech).Y - 5), Color.Black)
                End If
            End If
        End If
        ' The player sprite is drawn 10 px right of the hitbox X. Its origin of 5.5 source pixels,
        ' half of the 11 px frame, centres the 22 px wide sprite on that point.
        Dim PlayerRect As New Rectangle((player.X + 10), player.Y, player.Width, player.Height)
        If walking Then

            ' The walk frame flips every 10 ticks of amination, giving two frames per 20-tick
            ' cycle.
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, PlayerRect, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, PlayerRect, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' A different idle frame is shown while a "Lore Book" screen exists.
            If ScreenManager.Find("Lore Book") = False Then
                SpriteBatch.Draw(Textures.SS, PlayerRect, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, PlayerRect, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        End If
        ' The composed playertex or playertexb is drawn over the base sprite. In "NYET" mode the
        ' player's own texture is drawn instead.
        If PlayerSettings.Streamer <> "NYET" Then
            If ScreenManager.Find("Lore Book") = False Then
                SpriteBatch.Draw(playertex, PlayerRect, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(playertexb, PlayerRect, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' Sized from the hitbox: 22 / 11 × 9 gives 18 px wide, starting 9 px left of
            ' PlayerRect.X, and 58 / 29 × 7 gives 14 px tall.
            SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle(PlayerRect.X - PlayerRect.Width / 11 * 4.5, PlayerRect.Y, PlayerRect.Width / 11 * 9, PlayerRect.Height / 29 * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)

        End If
        ' Over the shop: an intact city shows the shop prompt. A destroyed city shows a search
        ' prompt until the search is done, then the found text, which Update later replaces with
        ' "!", hiding it.
        If atshop Then
            If destroyed = True Then
                If FoundTXT = "" Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle((PlayerRect.X) - 9, PlayerRect.Y - 30, 18, 28), New Rectangle(135, 298, 9, 14), Color.White)
                End If
                ' The found text is positioned from player.X, not PlayerRect, so it sits 10 px
                ' left of where the sprite is centred.
                If FoundTXT <> "" And FoundTXT <> "!" Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle(player.X - Arial_8.MeasureString(FoundTXT).X / 2 + 8, player.Y - Arial_8.MeasureString(FoundTXT).Y - 25, Arial_8.MeasureString(FoundTXT).X + 3, Arial_8.MeasureString(FoundTXT).Y), Color.White)
                    SpriteBatch.DrawString(Arial_8, FoundTXT, New Vector2((player.X - Arial_8.MeasureString(FoundTXT).X / 2) + 10, player.Y - Arial_8.MeasureString(FoundTXT).Y - 25), Color.Black)
                End If
            Else
                SpriteBatch.Draw(Textures.SS, New Rectangle(PlayerRect.X - 7, PlayerRect.Y - 30, 14, 26), New Rectangle(127, 298, 7, 13), Color.White)
            End If
        End If


        ' While a quest completion is pending, all 51 sparks and a banner at x 482 are drawn on
        ' top of everything else. Update moves the sparks, and Quest_Menu.completequest decides
        ' when this stops.
        If Quest_Menu.completequest > 0 Then
            For A As Integer = 0 To sparks.Length - 1
                SpriteBatch.Draw(Textures.SS, New Rectangle(sparks(A).Pos.X, sparks(A).Pos.Y, 13, 13), New Rectangle(933, 262, 13, 13), Color.White)
            Next
            SpriteBatch.Draw(Textures.SS, New Rectangle(2 * 241, 340, 316, 40), New Rectangle(867, 276, 79, 10), Color.White)
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

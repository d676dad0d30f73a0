Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace IxdaRio
''' <summary>
''' Street screen for the planet being visited. DBalien, CityName, player and Hasshop are Shared, so
''' they outlive any one instance and other screens can read them.
''' </summary>
Public Class CityView
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last logic tick. Update sets it back to 0 instead of
    ''' subtracting the 2 ms threshold, so any time past the threshold is dropped and the tick rate
    ''' follows the frame rate, not wall time.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Overlay drawn over the player sprite when the Streamer setting is not "NYET". The
    ''' constructor builds it from sheet patches. With "NYET" it stays Nothing, and Draw never
    ''' touches it.
    ''' </summary>
    Private playertex As Texture2D
    ''' <summary>
    ''' Companion overlay for the pose Draw uses while a "Lore Book" screen is registered. It is
    ''' built in the same constructor block as playertex and under the same condition, so the two
    ''' are either both set or both Nothing.
    ''' </summary>
    Private playertexb As Texture2D
    ''' <summary>
    ''' Species index for the current city. It picks the speech module, shop menu number, search
    ''' loot, street layout, resident sprites and bubble offsets, and it indexes DataBase.Aliens, so
    ''' every value assigned must be a valid index there. It is not reset between visits.
    ''' </summary>
    Public Shared DBalien As Integer = 0
    ''' <summary>
    ''' Compared only against "Las Vegas" in Draw's intact species 0 branch, where it replaces the
    ''' random skyline with fixed sprites. Nothing in this class assigns it, so its value comes from
    ''' whatever code sets the Shared field before Draw runs.
    ''' </summary>
    Public Shared CityName As String = ""
    ''' <summary>
    ''' Per-visit seed for RNG.Fixed. Draw feeds it back every frame for the species 0 sky sprites,
    ''' and offsets it by the resident index for each human resident's tint. Those look random but
    ''' stay the same for the whole visit.
    ''' </summary>
    Private extrng As Integer
    ''' <summary>
    ''' True until the first Update tick, which calls swap once and clears it. Later ticks skip the
    ''' Weather reload for the life of this instance.
    ''' </summary>
    Private notswap As Boolean = True
    ''' <summary>
    ''' Shared across visits. The constructor resets only X, so Y and the size carry over.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 500, 22, 58)
    ''' <summary>
    ''' Update multiplies it by the current species' building spacing to find the shop's span. In a
    ''' ruined city that same span is where searching works.
    ''' </summary>
    Public Shared Hasshop As Integer = -1
    Private Textbox As Texture2D

    ''' <summary>
    ''' Set in the constructor and not changed afterwards. When True, no resident is drawn or
    ''' selected, and Enter at the shop span runs a search instead of opening a shop.
    ''' </summary>
    Private destroyed As Boolean = False
    ''' <summary>
    ''' Holds -1 while a horizontal movement key is held and 0 otherwise. HandleInput writes it, and
    ''' Draw reads it to choose between the walk frames and the idle pose.
    ''' </summary>
    Private walking As Integer = 0
    ''' <summary>
    ''' Countdown for the search result text; it starts above 0 on purpose.
    ''' </summary>
    Private ftcd As Integer = 1
    ''' <summary>
    ''' Index into Residents of the resident beside the player, or -1. HandleInput and Draw both
    ''' index Residents with it. Update keeps it at -1 in a ruined city by skipping the overlap
    ''' loop.
    ''' </summary>
    Private sel As Integer
    Private Scroll As Integer = 1290
    ''' <summary>
    ''' Advanced once per logic tick in Update and wrapped at 100. Draw reads it for the player's
    ''' walk cycle and for species 7's pose switch.
    ''' </summary>
    Private amination As Integer = 0
    ''' <summary>
    ''' Upper bound 10, so 11 residents unless the constructor shrinks the array.
    ''' </summary>
    Private Residents(10) As Entity
    ''' <summary>
    ''' Recomputed on every logic tick: cleared first, then set if the player's 20-px span overlaps
    ''' the current species' shop span. HandleInput and Draw read the value left by the last tick.
    ''' </summary>
    Private atshop As Boolean = False
    ''' <summary>
    ''' Search result with three states: "" means not yet searched, any other text is shown in a
    ''' bubble while ftcd runs, and "!" marks a finished search. Within one visit it only moves
    ''' forward through these states.
    ''' </summary>
    Private FoundTXT As String = ""
    ''' <summary>
    ''' Frame counter for the Las Vegas colour cycle, 0–2040.
    ''' </summary>
    Private circolour As Integer = 0
    ''' <summary>
    ''' Tint for the single cycling sprite on the Las Vegas street. It starts white, so the first
    ''' band begins with red at 255. The reset branch in Draw restores white.
    ''' </summary>
    Private circol As Color = Color.White
    ''' <summary>
    ''' Builds the street state for one visit in this order: GUI setup, optional player overlays,
    ''' species choice, ruin flag, shop index, residents and the per-visit seed. The species must be
    ''' settled before the shop and resident steps, because both switch on DBalien.
    ''' </summary>
    Public Sub New()
        ' This Name is the key Update passes to ScreenManager.UnloadScreen when the player walks
        ' off the left edge.
        Name = "CityView"
        State = ScreenState.Active
        ' GUI.Format stays 100 for the whole visit. Update sets it to 6, or to 7 when
        ' Landing.released is True, on leaving.
        GUI.Format = 100
        ScreenManager.ShowGUI = True
        destroyed = False
        ' Player overlay textures are built only when the setting differs from "NYET". Draw checks
        ' the same condition before using them.
        If PlayerSettings.Streamer <> "NYET" Then
            ' Send is called with the new blank texture before any Modify, and Retrieve after the
            ' last one, so the pair brackets all painting for this texture. The 11×29 size matches
            ' the source frames Draw uses for the player sprite.
            playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertex)
            ' The canvas is first flooded lime by stretching a 1×1 source over all 11×29 pixels.
            ' Transparancy later clears the lime, so any pixel the patches below do not cover ends
            ' up see-through.
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            ' The body copy is 11×28, one row short of the canvas. Row 28 keeps the lime fill, so
            ' Transparancy clears it and the bottom row of the overlay is see-through.
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
            ' Each setting pastes its own 9×8 patch over the top of the sprite at (1, 0). One
            ' setting also replaces the whole body first, so that it sits under the patch.
            Select Case PlayerSettings.Streamer
                Case "PixelPilot"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 293, 9, 8), Color.White)
                Case "OrbitOwl"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 293, 9, 8), Color.White)
                Case "NovaNate"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 293, 9, 8), Color.White)
                Case "CometCat"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 293, 9, 8), Color.White)
                Case "LunarLark"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 293, 9, 8), Color.White)
                Case "QuietQuasar"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(247, 302, 9, 8), Color.White)
                Case "VoltVixen"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(257, 302, 9, 8), Color.White)
                Case "DawnDrifter"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(381, 302, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(267, 302, 9, 8), Color.White)
                Case "RocketRex"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(277, 302, 9, 8), Color.White)
                Case "StarCrewHQ"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(287, 302, 9, 8), Color.White)
            End Select
            ' Retrieve must come after all the Modify calls, and Transparancy after Retrieve, or
            ' the lime background stays visible.
            playertex = DrawLive.Retrieve
            playertex = DrawLive.Transparancy(playertex, Color.Lime)
            ' The second texture is the pose used while the Lore Book screen is open. It is built
            ' in the same way from different sheet areas.
            playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
            DrawLive.Send(playertexb)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
            ' Unlike the first texture, this body copy covers all 29 rows, so no lime row is left
            ' at the bottom. Where one setting pastes an 11×28 body over it, the last row still
            ' comes from this copy.
            DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
            Select Case PlayerSettings.Streamer
                Case "PixelPilot"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 291, 9, 8), Color.White)
                Case "OrbitOwl"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 291, 9, 8), Color.White)
                Case "NovaNate"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 291, 9, 8), Color.White)
                Case "CometCat"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 291, 9, 8), Color.White)
                Case "LunarLark"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(365, 300, 9, 8), Color.White)
                Case "QuietQuasar"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 300, 9, 8), Color.White)
                Case "VoltVixen"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 300, 9, 8), Color.White)
                Case "DawnDrifter"
                    DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(393, 295, 11, 28), Color.White)
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(355, 300, 9, 8), Color.White)
                Case "RocketRex"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(335, 282, 9, 8), Color.White)
                Case "StarCrewHQ"
                    DrawLive.Modify(Textures.SS, New Rectangle(1, 0, 9, 8), New Rectangle(345, 282, 9, 8), Color.White)
            End Select
            playertexb = DrawLive.Retrieve
            playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        End If


        ' Bodies with these exact names get a fixed species, whatever star they orbit. Every other
        ' name goes through the star-module rules in Case Else.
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

                ' Unlisted bodies of the star named "Sun" skip all the rules below. DBalien then
                ' keeps the value left by the previous visit, and destroyed stays False.
                If PCInfo.StarName <> "Sun" Then
                    ' Species above 15 are used as they stand. They are drawn through the Case
                    ' Else paths, which read colours, sprites and sizes from DataBase.Aliens.
                    If DataBase.CB_StarModule(PCInfo.Body).Species > 15 Then
                        DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
                    Else
                        DBalien = -1
                        ' The tests run in order and the first match wins. For example, "Raq"
                        ' starts with R, so it gets species 2 even though it contains a Q. The Q
                        ' test only decides names whose first letter is not B, S or R.
                        If PCInfo.BodyName.ToUpper.StartsWith("B") Then
                            DBalien = 4
                        ElseIf PCInfo.BodyName.ToUpper.StartsWith("S") Then
                            DBalien = 3
                        ElseIf PCInfo.BodyName.ToUpper.StartsWith("R") Then
                            DBalien = 2
                        ElseIf PCInfo.BodyName.ToUpper.Contains("Q") Then
                            DBalien = 10
                        Else
                            ' Names that fail the letter tests count as a ruined city. The species
                            ' comes from Body Mod 4; for example Body 6 gives 6 Mod 4 = 2, so
                            ' DBalien 2.
                            destroyed = True
                            Select Case PCInfo.Body Mod 4
                                Case 0
                                    DBalien = 4
                                Case 1
                                    DBalien = 3
                                Case 2
                                    DBalien = 2
                                Case Else
                                    DBalien = 10
                            End Select
                        End If
                        ' Asteroid bodies override the ruin: they get species 13 with a single
                        ' resident and a shop.
                        If PCInfo.BodyName.Contains("Asteroid") Then
                            destroyed = False
                            DBalien = 13
                        End If
                        ' A non-zero species from the star module overrides the species chosen
                        ' by the name tests above.
                        If DataBase.CB_StarModule(PCInfo.Body).Species <> 0 Then DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
                        ' Outside galaxy 0 the ruin flag depends only on the star module's Qst.
                        ' False means ruined, whatever the name tests decided.
                        If PCInfo.Galaxy > 0 Then
                            destroyed = False
                            If DataBase.CB_StarModule(PCInfo.Body).Qst = False Then destroyed = True
                        End If

                    End If
                End If

        End Select
        ' Each visit starts at the left edge, right next to the exit, while the rest of the shared
        ' rectangle stays as it was.
        player.X = 0
        ' Species 1 always shows a ruined city.
        If DBalien = 1 Then destroyed = True
        ' Hasshop is the index of the building that holds the shop, and -1 means none. Each range
        ' must stay in step with the building count and spacing drawn in Draw and with the hit
        ' tests in Update. Species 0, for example, draws nine buildings 161 apart and tests
        ' Hasshop * 161.
        If destroyed = False Then
            ' Species 7, 12 and every species above 15 fall to Case Else and get no shop. For
            ' species 13 the index is fixed at 1; Update does not use it, because that species is
            ' tested against a fixed span.
            Select Case DBalien
                Case 0
                    Hasshop = RNG.Free(0, 8)
                Case 2
                    Hasshop = RNG.Free(0, 5)
                Case 3
                    Hasshop = RNG.Free(0, 6)
                Case 4
                    Hasshop = RNG.Free(0, 13)
                Case 1
                    Hasshop = RNG.Free(0, 7)
                Case 5
                    Hasshop = RNG.Free(0, 5)
                Case 6
                    Hasshop = RNG.Free(0, 12)
                Case 8
                    Hasshop = RNG.Free(0, 6)
                Case 9
                    Hasshop = RNG.Free(0, 6)
                Case 11
                    Hasshop = RNG.Free(0, 8)
                Case 13
                    Hasshop = 1
                    ' Species 13 has exactly one resident, placed at X 660 below. That puts the
                    ' resident in front of the single shop drawn at 640–732.
                    ReDim Residents(0)
                Case 14
                    Hasshop = RNG.Free(0, 6)
                Case 15
                    Hasshop = RNG.Free(0, 6)
                Case 10
                    Hasshop = RNG.Free(0, 15)
                Case Else
                    Hasshop = -1
            End Select
            ' The loop runs eleven times normally, and once for species 13 after the ReDim above.
            ' Each slot gets a fresh Entity, so in an intact city no resident slot is Nothing.
            For I = 0 To Residents.Length - 1
                Residents(I) = New Entity
                ' Every resident stands on the same row, y 490, with X drawn independently, so two
                ' residents can overlap. When the player touches both, Update selects the later
                ' one.
                Residents(I).Location = New Vector2(RNG.Free(100, 1150), 490)
                ' Species 7 residents stand in a fixed row 110 px apart, from 50 to 1150, instead
                ' of at random spots.
                If DBalien = 7 Then Residents(I).Location = New Vector2(50 + (I * 110), 490)
                ' Species with their own speech module are handled here. All others, including
                ' those above 15, pass DBalien to Speech_Module.Sellin.
                Select Case DBalien
                    Case 0
                        Residents(I).Speech = Human_Speech.Sellin()
                    Case 2
                        Residents(I).Speech = Djelv_Speech.Sellin()
                    Case 3
                        Residents(I).Speech = Ourti_Speech.Sellin()
                    Case 4
                        Residents(I).Speech = Blob_Speech.Sellin()
                    Case 13
                        Residents(I).Speech = Smokg_Speech.Sellin()
                        Residents(I).Location.X = 660
                    Case 10
                        Residents(I).Speech = Ryz_Speech.Sellin()
                    Case Else
                        Residents(I).Speech = Speech_Module.Sellin(DBalien)
                End Select
                ' The String/CBool round trip gives the same result as Contains("race"). Only
                ' species 10 turns such lines into quests, and for that species a quest starts a
                ' race in HandleInput.
                If CBool(Residents(I).Speech.Contains("race").ToString.ToLower) And DBalien = 10 Then
                    Residents(I).Quest = True
                Else
                    Residents(I).Quest = False
                End If
                ' Any resident of any species may also get a quest from this separate roll (values
                ' above 290).
                If RNG.Free(0, 300) > 290 Then Residents(I).Quest = True
            Next
        Else
            ' A ruined city keeps one slot so the array is never empty, but the slot is left
            ' Nothing. Code that reads Residents has to check destroyed first.
            ReDim Residents(0)
            Select Case DBalien
                Case 0
                    Hasshop = RNG.Free(0, 8)
                Case 2
                    Hasshop = RNG.Free(0, 5)
                Case 3
                    Hasshop = RNG.Free(0, 6)
                Case 4
                    Hasshop = RNG.Free(0, 13)
                Case 1
                    Hasshop = RNG.Free(0, 7)
                Case 5
                    Hasshop = RNG.Free(0, 5)
                Case 6
                    Hasshop = RNG.Free(0, 12)
                Case 8
                    Hasshop = RNG.Free(0, 6)
                Case 9
                    Hasshop = RNG.Free(0, 6)
                Case 11
                    Hasshop = RNG.Free(0, 8)
                Case 13
                    Hasshop = 1
                Case 14
                    Hasshop = RNG.Free(0, 6)
                Case 15
                    Hasshop = RNG.Free(0, 6)
                Case 10
                    Hasshop = RNG.Free(0, 15)
                Case Else
                    Hasshop = -1
            End Select
        End If

        ' extrng is chosen once per visit. Draw reseeds the fixed sequence with it every frame, so
        ' the skyline and the shirt colours stay the same for the whole visit.
        extrng = RNG.Free(-1000000, 10000000)
        FoundTXT = ""
        ' This check runs last, so a star-module species above 15 is what DBalien holds when the
        ' constructor ends, whatever the earlier steps chose.
        If PCInfo.StarName <> "Sun" Then
            If DataBase.CB_StarModule(PCInfo.Body).Species > 15 Then DBalien = DataBase.CB_StarModule(PCInfo.Body).Species
        End If
    End Sub
    ''' <summary>
    ''' Reloads the Weather screen. Update calls this once, on its first tick.
    ''' </summary>
    Public Sub swap()

        ' The Weather screen is unloaded and then added again. The Find test stops a second copy
        ' being added if one is still registered after the unload.
        ScreenManager.UnloadScreen("Weather")
        If ScreenManager.Find("Weather") = False Then ScreenManager.AddScreen(New Weather)


    End Sub
    ''' <summary>
    ''' Movement, Enter and Q are read here. Selection and shop detection come from Update's last
    ''' tick, so a key press acts on the state that tick left.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Only rightward movement is capped, at 1250. Moving left is free because walking past -8
        ' leaves the city in Update.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1250 Then
            ' Holding both directions moves +2 and -2 in the same call, so X does not change while
            ' walking stays -1 and the walk animation plays in place. The cap is tested before
            ' adding, and X takes only even values from 0, so the furthest right position is
            ' exactly 1250.
            player.X += 2
            walking = -1
        End If
        ' There is no lower bound here. Update unloads the screen as soon as X drops below -8.
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) Then
            player.X -= 2
            walking = -1
        End If
        ' walking goes back to 0 only when neither direction key is down, so any held movement key
        ' keeps the walk frames running.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then walking = 0

        ' Talking and shopping share one key press. If the player overlaps a resident while inside
        ' the shop span, both blocks below run.
        If Input.KeyPressed(Keys.Enter) Then

            ' sel is -1 when no resident overlaps the player.
            If sel <> -1 And Not destroyed Then
                Select Case DBalien
                    Case 10
                        ' The quest flag is cleared so the same resident cannot start a second
                        ' race.
                        If Residents(sel).Quest = True Then
                            Residents(sel).Quest = False
                            ' Interacted is stored on the DataBase.Aliens entry for the species,
                            ' so the flag belongs to the species, not to the resident.
                            DataBase.Aliens(DBalien).Interacted = True
                            ScreenManager.AddScreen(New Racing)
                        End If
                    Case Else

                        If Residents(sel).Quest = True Then
                            ' The new speech stays on this resident for the rest of the visit, so
                            ' its bubble keeps showing it. The flag is cleared after RNGQ, so the
                            ' same resident cannot hand out a second quest.
                            Residents(sel).Speech = "I gave you a quest!"
                            Quest_Menu.RNGQ("Destination", -1)
                            Residents(sel).Quest = False
                        End If
                        DataBase.Aliens(DBalien).Interacted = True

                End Select
            End If
            ' atshop is the value from the last Update tick and applies to ruined and intact
            ' cities alike. The branch below chooses between searching and opening a shop.
            If atshop Then
                ' A ruined city can be searched once per visit. FoundTXT never returns to ""
                ' afterwards, because once the countdown ends it becomes "!".
                If destroyed And FoundTXT = "" Then
                    ' ftcd counts Update ticks, so the result text stays up for 200 ticks.
                    ftcd = 200
                    ' Species with no case here, such as 1, leave FoundTXT empty. The search icon
                    ' then stays up, and Enter can be pressed again, setting ftcd back to 200 each
                    ' time.
                    Select Case DBalien
                        Case 0
                            ' "Found Nothing" still counts as a result: it fills FoundTXT and adds
                            ' nothing to the inventory, so a species 0 ruin can be searched only
                            ' once.
                            FoundTXT = "Found Nothing"
                        Case 2

                            ' Each ElseIf rolls again, so a later item is reached only after every
                            ' earlier roll fails.
                            If RNG.Free(0, 5) > 3 Then
                                Dim buf2 As Integer = RNG.Free(1, 15)
                                PlayerSettings.AddToInv("Vladle", buf2)
                                FoundTXT = "Found " & buf2 & " Vladle"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                Dim buf As Integer = RNG.Free(1, 5)
                                PlayerSettings.AddToInv("Staluble", buf)
                                FoundTXT = "Found " & buf & " Staluble"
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
                        ' Species 3 has a single roll, with the lower threshold of above 2, so a
                        ' search always yields one of two items.
                        Case 3
                            If RNG.Free(0, 5) > 2 Then
                                PlayerSettings.AddToInv("Door Checker", 1)
                                FoundTXT = "Found a Door Checker"
                            Else
                                PlayerSettings.AddToInv("OrderButton", 1)
                                FoundTXT = "Found an OrderButton"
                            End If
                        ' This follows the same chained pattern as species 2, with five outcomes.
                        ' The necklace in the Else branch is reached only when all four rolls
                        ' miss.
                        Case 4

                            If RNG.Free(0, 5) > 3 Then
                                PlayerSettings.AddToInv("Blebvella", 1)
                                FoundTXT = "Found a Blebvella"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                Dim buf5 As Integer = RNG.Free(1, 25)
                                PlayerSettings.AddToInv("Blence", buf5)
                                FoundTXT = "Found " & buf5 & " Blence"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                Dim buf6 As Integer = RNG.Free(1, 4)
                                PlayerSettings.AddToInv("Blob Promise Cookie", buf6)
                                FoundTXT = "Found " & buf6 & " Blob Promise Cookie"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                PlayerSettings.AddToInv("Subatomic Blob Theory", 1)
                                FoundTXT = "Found a Subatomic Blob Theory"
                            Else
                                PlayerSettings.AddToInv("Bleblian Necklace", 1)
                                FoundTXT = "Found a Bleblian Necklace"
                            End If
                        ' There are three outcomes. The second roll uses the threshold above 2
                        ' instead of above 3, and the badge comes only when both rolls miss.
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
                        Case 1

                    End Select
                ElseIf Not destroyed Then
                    ' Shop_Menu.menunum is set before each AddScreen, so the new Shop_Menu is
                    ' created with that species' number already in place. Species without a case
                    ' here, including 1, open no shop even when atshop is True.
                    Select Case DBalien
                        Case 0
                            Shop_Menu.menunum = 12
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
                        Case 1

                    End Select
                End If

            End If
        End If
        ' Quest_Menu opens only when no "Lore Book" screen is registered. FreezeAll("Shop Menu")
        ' is called right after it is added.
        If Input.KeyPressed(Keys.Q) And Not ScreenManager.Find("Lore Book") Then
            ScreenManager.AddScreen(New Quest_Menu)
            ScreenManager.FreezeAll("Shop Menu")
        End If
    End Sub
    ''' <summary>
    ''' Each logic tick refreshes sel, atshop and the search countdown, checks the exit, and pauses
    ''' or resumes the surrounding screens. Drawing is left entirely to Draw.
    ''' </summary>
    Public Overrides Sub Update()
        ' swap runs on the first Update tick instead of during construction.
        If notswap Then
            swap()
            notswap = False
        End If
        ' Logic advances only after more than 2 ms have gone by. At normal frame rates that means
        ' once per frame.
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' ElapsedGameTime covers one game step, so any step longer than 2 ms passes the gate at
        ' once. The gate never allows more than one tick per call.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' amination cycles 0–99. Draw uses it for the walk frames (Mod 20) and for species 7's
            ' two poses (above 50).
            If amination = 100 Then amination = 0
            ' sel is recomputed each tick, and the last overlapping resident in array order wins.
            ' The overlap test, for example: player 100 and resident 110 gives 100 < 130 and 120 >
            ' 110, so the resident is selected.
            sel = -1
            ' The loop is skipped in a ruined city because its single Residents slot is Nothing.
            If destroyed = False Then
                For I = 0 To Residents.Length - 1
                    ' Both spans count as 20 px wide, whatever width the resident's sprite is
                    ' drawn at. A wide species such as 7, drawn 56 px wide, can be selected only
                    ' near its left edge.
                    If player.X < (Residents(I).Location.X + 20) And (player.X + 20) > (Residents(I).Location.X) Then
                        sel = I
                        ' Walking up to a resident marks the species as interacted with, even
                        ' without pressing Enter.
                        DataBase.Aliens(DBalien).Interacted = True
                    End If
                Next
            End If
            ' Cleared first, so leaving the span, or a species with no span test below, leaves it
            ' False.
            atshop = False
            ' The countdown runs only once a search has produced text, so ftcd starting at 1
            ' cannot turn FoundTXT into "!" before a search.
            If ftcd > 0 And FoundTXT <> "" Then ftcd -= 1
            ' Each span starts at Hasshop times the building spacing and is as wide as the
            ' building. For species 4, Hasshop 5 gives 400 to 500; for species 10, Hasshop 5 gives
            ' 350 to 450. Species 1 and every unlisted species never set atshop.
            Select Case DBalien
                Case 0
                    ' Shop span for species 0: Hasshop 3 gives 483–623. A player at X 470 counts
                    ' as at the shop because 470 < 623 and 490 > 483.
                    If player.X < (Hasshop * 161) + 140 And (player.X + 20) > (Hasshop * 161) Then atshop = True
                Case 2
                    ' Species 2 span: Hasshop 2 gives 400 to 625, matching the 225-px width of
                    ' each building in Draw.
                    If player.X < (Hasshop * 200) + 225 And (player.X + 20) > (Hasshop * 200) Then atshop = True
                Case 3
                    If player.X < (Hasshop * 180) + 162 And (player.X + 20) > (Hasshop * 180) Then atshop = True
                Case 4
                    If player.X < (Hasshop * 80) + 100 And (player.X + 20) > (Hasshop * 80) Then atshop = True
                Case 13
                    ' Fixed span matching the 92-px Smokg building drawn at 640.
                    If player.X < 732 And (player.X + 20) > (640) Then atshop = True
                Case 10
                    If player.X < (Hasshop * 70) + 100 And (player.X + 20) > (Hasshop * 70) Then atshop = True
                Case 1


            End Select
            ' The player starts at 0 and moves 2 px per tick, so five steps left (X -10) leave the
            ' city. The screens paused on every other tick are resumed here, and the GUI format
            ' depends on Landing.released.
            If player.X < -8 Then
                ScreenManager.UnloadScreen("CityView")
                ' Pitch is set to 0 on leaving. Nothing else in this class sets it.
                MusicKeeper.Exploring.Pitch = 0
                ScreenManager.ResumeA("MPS2")
                ScreenManager.ResumeA("Rover")
                ScreenManager.ResumeA("GUI")
                GUI.Format = 6
                If Landing.released = True Then GUI.Format = 7
            Else
                ' While in the city these screens are resumed and the rover screens paused on
                ' every tick.
                ScreenManager.ResumeA("Weather")
                ScreenManager.ResumeA("Landing")
                ScreenManager.PauseA("MPS2")
                ScreenManager.PauseA("Rover")
            End If

            ' "!" hides the result bubble and still blocks another search, because it is not
            ' empty.
            If ftcd = 0 Then FoundTXT = "!"

        End If

    End Sub

    ''' <summary>
    ''' Draw rebuilds the whole street every frame from the fixed RNG sequence and the stored state.
    ''' The only values it changes are circolour, circol and the RNG position.
    ''' </summary>
    Public Overrides Sub Draw()
        ' PointClamp keeps the scaled pixel art sharp. Immediate mode draws in call order: ground,
        ' buildings, residents, bubbles, player, then markers on top.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        If PCInfo.StarName = "Sun" Then


        Else

        End If




        ' Every frame starts the fixed sequence from seed 0. Layouts that never reseed with extrng
        ' therefore come out identical in every frame and on every visit.
        RNG.Fixed(0, 1, 0, True)

        ' Each ruined layout paints the same ground colours as its intact version. Species 2, 3
        ' and 4 take their buildings from different sheet rows than their intact streets.
        If destroyed Then
            Select Case DBalien
                Case 0
                    ' Reseeding with extrng before any other RNG.Fixed call in this branch is what
                    ' fixes this skyline for the visit. Moving it after the loop would give the
                    ' same skyline on every visit.
                    RNG.Fixed(0, 1, extrng, True)
                    For I = 0 To 20
                        Dim T As Integer = RNG.Fixed(0, 200, 0, False)
                        Dim C As Integer = 350 - T
                        ' Each of the 21 passes takes three values from the sequence in a fixed
                        ' order: T, the variant, then X inside the Draw call. Changing that order
                        ' reshuffles every later sprite and every building height.
                        Select Case RNG.Fixed(0, 2, 0, False)
                            Case 0
                                ' C = 350 - T brightens sprites drawn higher up. T = 200 gives
                                ' grey 150, and T = 0 gives 350, which the XNA Color constructor
                                ' clamps to 255.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 44, 14), New Rectangle(218, 196, 44, 14), New Color(C, C, C))
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 63, 13), New Rectangle(218, 210, 63, 13), New Color(C, C, C))
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 76, 18), New Rectangle(218, 223, 76, 18), New Color(C, C, C))

                        End Select

                    Next
                    ' The ground layers are drawn after the sky sprites and before the buildings.
                    ' The road runs 200 px down from y 520, the sidewalk covers 500 to 520 with a
                    ' darker strip from 515 to 520, and a band covers 490 to 500.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(23, 23, 23))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 515, 1280, 5), New Color(110, 110, 110))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 490, 1280, 10), New Color(100, 100, 100))
                    ' There are 22 dashes, each 20 px long and 60 px apart, so the last starts at
                    ' 1260 and ends at 1280, the right edge of the ground.
                    For J = 0 To 21
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(J * 60, 550, 20, 5), New Color(224, 189, 0))
                    Next

                    ' Nine buildings sit at J * 161, from 0 to 1288, each 140 wide, which leaves a
                    ' 21-px gap between neighbours. The intact species 0 street shifts the same
                    ' row 10 px to the right.
                    For J = 0 To 8
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        ' Building height is 60 + 40 * buf. For buf 3 that is 180 px, with the top
                        ' at 320. The source slice grows upward with buf and always ends at sheet
                        ' row 693 (685 - 7b + 8 + 7b), so the base of every building comes from
                        ' the same rows.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 161, 500 - (60 + (buf * 40)), 140, 60 + (buf * 40)), New Rectangle(396, 685 - (7 * buf), 21, 8 + (buf * 7)), Color.White)
                        ' Roof strip: a single sheet row stretched to 6 px across the top of the
                        ' building.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 161, 500 - (60 + (buf * 40)), 140, 6), New Rectangle(396, 615, 21, 1), Color.White)

                    Next

                ' This branch does not reseed with extrng, so the species 2 ruin looks the same on
                ' every visit.
                Case 2
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For J = 0 To 5
                        ' buf is taken from the sequence before buf2, so each building's variant
                        ' is the second value of its pair. Dropping or reordering the buf call
                        ' would change which variant every building gets.
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        Dim buf2 As Integer = RNG.Fixed(0, 100, 0, False)

                        ' buf2 picks one of three sheet rectangles: 0 to 30, 31 to 60, or anything
                        ' above. Buildings are 225 wide at 200 spacing, so neighbours overlap by
                        ' 25 px.
                        Select Case buf2
                            Case 0 To 30
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 200, 350, 225, 150), New Rectangle(459, 673, 27, 18), Color.White)
                            Case 31 To 60
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 200, 350, 225, 150), New Rectangle(459, 692, 27, 18), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 200, 350, 225, 150), New Rectangle(459, 711, 27, 18), Color.White)
                        End Select

                    Next
                Case 3
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(230, 230, 230))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(200, 200, 200))
                    ' Seven towers sit 180 apart, each 162 wide, spanning the full height from y 0
                    ' to 500.
                    For J = 0 To 6
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        Dim buf2 As Integer = RNG.Fixed(0, 100, 0, False)
                        ' As in species 2, buf is taken first, so buf2 stays the second value of
                        ' each pair.
                        If buf2 >= 0 AndAlso buf2 <= 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 180, 0, 162, 500), New Rectangle(418, 666, 18, 50), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 180, 0, 162, 500), New Rectangle(418, 717, 18, 50), Color.White)
                        End If
                        ' A 22×22 tile scaled ×2 is placed 18 px in from each tower's left edge
                        ' and rests on the sidewalk (456 + 44 = 500).
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((J * 180) + 18, 456, 44, 44), New Rectangle(436, 661, 22, 22), Color.White)
                    Next

                Case 4
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 0, 216))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(130, 0, 191))
                    ' Fifteen slots 80 apart. J 0 to 13 draw a low 70-px building with a random
                    ' variant, and J 14 draws a taller 140-px one at 1120. All bottoms sit at 500.
                    For J = 0 To 14
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case J
                            Case 0 To 13
                                Dim buf2 As Integer = RNG.Fixed(0, 100, 0, False)
                                If buf2 >= 0 AndAlso buf2 <= 50 Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 80, 430, 100, 70), New Rectangle(375, 655, 20, 13), Color.White)
                                Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 80, 430, 100, 70), New Rectangle(375, 669, 20, 13), Color.White)

                                End If
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 80, 360, 100, 140), New Rectangle(375, 642, 20, 26), Color.White)
                        End Select
                    Next
                ' Eight tall structures stand 150 apart from x 50, each 120 wide and 486 tall, so
                ' they run from y 14 down to the sidewalk. Intact species 1 cities draw the same
                ' picture.
                Case 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For J = 0 To 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + (J * 150), 14, 120, 486), New Rectangle(692, 615, 20, 81), Color.White)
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
        Else 'So there actually are people 
            Select Case DBalien
                Case 0
                    ' The building heights in the Else branch below continue this same sequence
                    ' after the 21 sky sprites, so this reseed fixes them per visit too.
                    RNG.Fixed(0, 1, extrng, True)
                    For I = 0 To 20
                        Dim T As Integer = RNG.Fixed(0, 200, 0, False)
                        Dim C As Integer = 350 - T
                        Select Case RNG.Fixed(0, 2, 0, False)
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 44, 14), New Rectangle(218, 196, 44, 14), New Color(C, C, C))
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 63, 13), New Rectangle(218, 210, 63, 13), New Color(C, C, C))
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(RNG.Fixed(0, 1200, 0, False), T, 76, 18), New Rectangle(218, 223, 76, 18), New Color(C, C, C))
                        End Select
                    Next
                    ' The road, sidewalk and dashes match the ruined species 0 street exactly.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(23, 23, 23))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 515, 1280, 5), New Color(110, 110, 110))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 490, 1280, 10), New Color(100, 100, 100))
                    For J = 0 To 21
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(J * 60, 550, 20, 5), New Color(224, 189, 0))
                    Next
                    ' circolour steps once per Draw call through bands of 255: R down, G down, R
                    ' up, B down, G up, R down, B up, R up. At 2040 it resets to white. Each
                    ' branch also checks its channel limit, so a channel that is already at its
                    ' limit falls through to the next band's change. At circolour 300, for
                    ' example, green is falling.
                    If CityName = "Las Vegas" Then
                        ' circolour advances once per Draw call, not per logic tick, so the colour
                        ' cycle speed follows the frame rate. Starting from white, the first band
                        ' runs from circolour 1 to 254 and leaves red at 1. The green band then
                        ' needs all 255 calls, from 255 to 509, to bring green to 0.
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
                        ' The Las Vegas street takes no values from the RNG and has no building
                        ' loop. Every sprite has a fixed position and scale.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(156, 0, 24, 450), New Rectangle(216, 730, 4, 6), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 272, 312, 228), New Rectangle(127, 824, 104, 76), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(40, 412, 108, 88), New Rectangle(219, 758, 27, 22), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200, 260, 312, 240), New Rectangle(267, 789, 39, 30), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(906, 50, 153, 450), New Rectangle(229, 708, 17, 50), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(515, 290, 390, 210), New Rectangle(207, 687, 39, 21), Color.White)
                        ' Only this sprite takes the cycling colour; the rest of the street is
                        ' drawn untinted.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1056, 262, 203, 203), New Rectangle(207, 780, 29, 29), circol)
                        ' Drawn after the tinted sprite, so it covers it where the two overlap,
                        ' from 1084 to 1231 across and 360 to 465 down.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1084, 360, 147, 140), New Rectangle(236, 794, 21, 20), Color.White)
                    Else
                        ' This uses the same height formula as the ruined street, shifted 10 px
                        ' right. J 0 to 8 gives left edges from 10 to 1298.
                        For J = 0 To 8
                            Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 161), 500 - (60 + (buf * 40)), 140, 60 + (buf * 40)), New Rectangle(396, 685 - (7 * buf), 21, 8 + (buf * 7)), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 161), 500 - (60 + (buf * 40)), 140, 6), New Rectangle(396, 615, 21, 1), Color.White)
                        Next
                    End If

                ' There is no reseed here either, so the intact species 2 street is the same on
                ' every visit. It takes its buildings from different sheet rows than the ruined
                ' version.
                Case 2
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For J = 0 To 5
                        ' As in the ruined branch, buf is taken first so buf2 keeps the same
                        ' position in the sequence.
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        Dim buf2 As Integer = RNG.Fixed(0, 100, 0, False)

                        Select Case buf2
                            Case 0 To 30
                                ' Shifted 20 px right of the ruined layout, so left edges run from
                                ' 20 to 1020.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20 + (J * 200), 350, 225, 150), New Rectangle(459, 616, 27, 18), Color.White)
                            Case 31 To 60
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20 + (J * 200), 350, 225, 150), New Rectangle(459, 635, 27, 18), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20 + (J * 200), 350, 225, 150), New Rectangle(459, 654, 27, 18), Color.White)
                        End Select

                    Next
                Case 3
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(230, 230, 230))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(200, 200, 200))
                    ' Here the tower always uses one sheet rectangle, and buf2 chooses only
                    ' between two 22×22 tiles at its foot. This is the reverse of the ruined
                    ' layout, where buf2 chooses the tower.
                    For J = 0 To 6
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        ' Towers sit 20 px right of the ruined positions. The foot tile keeps the
                        ' unshifted (J * 180) + 18, so it lands 2 px left of the tower's edge.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20 + (J * 180), 0, 162, 500), New Rectangle(418, 615, 18, 50), Color.White)
                        Dim buf2 As Integer = RNG.Fixed(0, 100, 0, False)
                        If buf2 >= 0 AndAlso buf2 <= 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((J * 180) + 18, 456, 44, 44), New Rectangle(436, 617, 22, 22), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((J * 180) + 18, 456, 44, 44), New Rectangle(436, 639, 22, 22), Color.White)
                        End If
                    Next

                Case 4
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 0, 216))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(130, 0, 191))
                    ' There is no variant roll: J 0 to 13 draw one low building and J 14 the tall
                    ' one. buf is still taken from the sequence on every pass.
                    For J = 0 To 14
                        Dim buf As Integer = RNG.Fixed(0, 10, 0, False)
                        Select Case J
                            Case 0 To 13
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 80, 430, 100, 70), New Rectangle(375, 628, 20, 13), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 80, 360, 100, 140), New Rectangle(375, 615, 20, 26), Color.White)
                        End Select
                    Next
                ' Identical to the ruined species 1 street.
                Case 1
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    For J = 0 To 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + (J * 150), 14, 120, 486), New Rectangle(692, 615, 20, 81), Color.White)
                    Next
                ' A black road and a near-black sidewalk, with six 100×100 sprites 200 apart from
                ' x 50, each resting on the sidewalk.
                Case 5
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(0, 0, 0))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(15, 15, 15))
                    For J = 0 To 5
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + (J * 200), 400, 100, 100), New Rectangle(561, 617, 15, 19), Color.White)
                    Next
                Case 6
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(216, 163, 127))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(193, 114, 77))
                    ' Thirteen slots 165 apart run from 0 to 1980, so only J 0 to 7 start on the
                    ' 1280-px screen. Each slot draws a small 55×45 sprite, whose bottom is at 500
                    ' for odd J and 490 for even J, and a 110×370 building to its right, from y
                    ' 130 down to the sidewalk.
                    For J = 0 To 12
                        ' J Mod 2 converts to Boolean, so odd J draws one building pair and even J
                        ' the other.
                        If J Mod 2 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 165, 455, 55, 45), New Rectangle(632, 693, 11, 9), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(55 + (J * 165), 130, 110, 370), New Rectangle(632, 617, 11, 37), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 165, 445, 55, 45), New Rectangle(632, 704, 11, 9), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(55 + (J * 165), 130, 110, 370), New Rectangle(632, 655, 11, 37), Color.White)
                        End If

                    Next
                ' Only the ground is drawn. Species 7 residents stand in the fixed row set in the
                ' constructor.
                Case 7
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                Case 8
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(49, 94, 94))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(39, 73, 73))
                    ' Seven buildings sit 200 apart from x 10. Each is either 460 px or 370 px
                    ' tall, and both end at the sidewalk (40 + 460 and 130 + 370 both give 500).
                    ' The roll comes from the seed-0 sequence, so the pattern is the same on every
                    ' visit.
                    For J = 0 To 6
                        Dim buf As Integer = RNG.Fixed(0, 100, 0, False)
                        If buf >= 0 AndAlso buf <= 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 200), 40, 180, 460), New Rectangle(577, 617, 18, 46), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 200), 130, 180, 370), New Rectangle(577, 664, 18, 37), Color.White)
                        End If

                    Next
                ' Seven identical buildings stand 220 apart, each 210 wide and 470 tall, with a
                ' 10-px gap between them. The last one starts at 1330, past the right edge.
                Case 9
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(49, 94, 94))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(39, 73, 73))
                    For J = 0 To 6
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 220), 30, 210, 470), New Rectangle(596, 617, 21, 47), Color.White)

                    Next
                ' Only the light ground is drawn for species 12.
                Case 12
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(255, 253, 244))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(243, 241, 232))
                Case 11
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    ' There are four variants of different heights, each placed with its bottom at
                    ' 500: 390 + 110, 395 + 105 and 385 + 115. Buildings are 145 wide at 145
                    ' spacing, so they touch without gaps.
                    For J = 0 To 8
                        Dim buf As Integer = RNG.Fixed(0, 100, 0, False)
                        If buf >= 0 AndAlso buf <= 25 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 145), 390, 145, 110), New Rectangle(644, 617, 29, 22), Color.White)
                        ElseIf buf >= 26 AndAlso buf <= 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 145), 395, 145, 105), New Rectangle(644, 642, 29, 21), Color.White)
                        ElseIf buf >= 51 AndAlso buf <= 75 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 145), 385, 145, 115), New Rectangle(644, 664, 29, 23), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 145), 395, 145, 105), New Rectangle(644, 688, 29, 21), Color.White)
                        End If

                    Next
                ' The single building covers 640 to 732, the span Update tests for the shop. 418 +
                ' 84 puts its bottom at 502, 2 px into the sidewalk.
                Case 13
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 148, 148))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))

                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640, 418, 92, 84), New Rectangle(537, 617, 23, 21), Color.White)

                Case 14
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(96, 96, 96))
                    ' Seven slots sit 260 apart from x 10. Each 130-wide variant has its bottom at
                    ' 500: 240 + 260, 370 + 130 or 250 + 250.
                    For J = 0 To 6
                        Dim buf As Integer = RNG.Fixed(0, 100, 0, False)
                        If buf >= 0 AndAlso buf <= 25 Then

                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 260), 240, 130, 260), New Rectangle(618, 617, 13, 26), Color.White)


                        ElseIf buf >= 26 AndAlso buf <= 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 260), 370, 130, 130), New Rectangle(618, 644, 13, 13), Color.White)
                        ElseIf buf >= 51 AndAlso buf <= 75 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 260), 250, 130, 250), New Rectangle(618, 658, 13, 25), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10 + (J * 260), 370, 130, 130), New Rectangle(618, 684, 13, 13), Color.White)

                        End If
                    Next

                ' A two-storey backdrop: a dark band from 200 to 500, split by a 5-px line at 350.
                ' Each pass puts one 36×60 sprite on each level at 50 + 180J, with bottoms at 500
                ' and 350.
                Case 15
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(128, 128, 128))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(115, 115, 115))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 200, 1280, 300), New Color(80, 80, 80))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 350, 1280, 5), New Color(115, 115, 115))
                    For J = 0 To 6
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + (180 * J), 440, 36, 60), New Rectangle(679, 673, 9, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50 + (180 * J), 290, 36, 60), New Rectangle(679, 673, 9, 15), Color.White)

                        ' Fourteen small sprites have fixed coordinates, one over each of the
                        ' seven columns on each level. The upper row ends at 286, just above the
                        ' sprites at 290, and the lower row ends at 436, just above the sprites at
                        ' 440.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(56, 264, 24, 22), New Rectangle(677, 618, 12, 11), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 270, 26, 16), New Rectangle(677, 630, 13, 8), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(415, 264, 26, 22), New Rectangle(677, 640, 13, 11), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 270, 26, 16), New Rectangle(677, 652, 13, 8), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(775, 276, 26, 10), New Rectangle(677, 661, 13, 5), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(955, 276, 26, 10), New Rectangle(677, 667, 13, 5), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1135, 260, 26, 26), New Rectangle(677, 689, 13, 13), Color.White)

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(56, 414, 24, 22), New Rectangle(677, 618, 12, 11), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 420, 26, 16), New Rectangle(677, 630, 13, 8), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(415, 414, 26, 22), New Rectangle(677, 640, 13, 11), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(595, 420, 26, 16), New Rectangle(677, 652, 13, 8), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(775, 426, 26, 10), New Rectangle(677, 661, 13, 5), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(955, 426, 26, 10), New Rectangle(677, 667, 13, 5), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1135, 410, 26, 26), New Rectangle(677, 689, 13, 13), Color.White)
                    Next

                ' Eighteen buildings stand 70 apart, each 100 wide, so each overlaps the next by
                ' 30 px and later ones are drawn over earlier ones. Update's species 10 shop span
                ' uses the same 70 spacing and 100 width.
                Case 10
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(148, 148, 148))
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), New Color(120, 120, 120))

                    For J = 0 To 17
                        ' 410 + 96 puts each bottom at 506, slightly into the sidewalk.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(J * 70, 410, 100, 96), New Rectangle(155, 726, 25, 23), Color.White)
                    Next

                Case Else
                    ' Road and sidewalk colours come from the species' DataBase.Aliens entry, so
                    ' species above 15 define their own street through that entry.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), DataBase.Aliens(DBalien).CityRoad)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 20), DataBase.Aliens(DBalien).CitySidewalk)
                    ' VB "/" divides as Double, and the Integer assignment rounds. With 6
                    ' buildings, 1300 / 6 = 216.67 becomes 217. CityBuildings must be above zero,
                    ' because Infinity cannot convert to Integer and the conversion throws.
                    Dim Xdif As Integer = 1300 / DataBase.Aliens(DBalien).CityBuildings
                    ' The loop runs 0 To CityBuildings, so it draws CityBuildings + 1 buildings.
                    ' With 6 that is seven, at 0, 217, … 1302, plus CityOffset. Each is scaled ×4
                    ' from its sheet rectangle and sits on the sidewalk at y 500.
                    For I = 0 To DataBase.Aliens(DBalien).CityBuildings
                        ' A Modsheet outside 0–2 draws no buildings.
                        Select Case DataBase.Aliens(DBalien).Modsheet
                            Case 0
                                ' Example: a CityBuilding of 20×30 sheet pixels is drawn 80×120,
                                ' with its top at 500 - 120 = 380. CityOffset shifts every
                                ' building by the same amount.
                                Globals.SpriteBatch.Draw(Textures.ModSS0, New Rectangle((I * Xdif) + DataBase.Aliens(DBalien).CityOffset, 500 - DataBase.Aliens(DBalien).CityBuilding.Height * 4, DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)

                            Case 1
                                Globals.SpriteBatch.Draw(Textures.ModSS1, New Rectangle((I * Xdif) + DataBase.Aliens(DBalien).CityOffset, 500 - DataBase.Aliens(DBalien).CityBuilding.Height * 4, DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.ModSS2, New Rectangle((I * Xdif) + DataBase.Aliens(DBalien).CityOffset, 500 - DataBase.Aliens(DBalien).CityBuilding.Height * 4, DataBase.Aliens(DBalien).CityBuilding.Width * 4, DataBase.Aliens(DBalien).CityBuilding.Height * 4), DataBase.Aliens(DBalien).CityBuilding, Color.White)
                        End Select
                    Next

            End Select
        End If



        ' Residents are drawn after the street and before the speech bubbles and the player, so
        ' the player always appears in front of them.
        If Not destroyed Then
            Dim Vertiador = 30
            Dim Horiator = 0
            For I = 0 To Residents.Length - 1
                Select Case DBalien

                    ' I Mod 3 gives each resident one of three looks in turn, so residents 0, 3, 6
                    ' and 9 share the first look.
                    Case 0 'Human
                        Horiator = -1
                        Vertiador = 25
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(314, 121, 11, 28), Color.White)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 12, 22, 24), New Rectangle(314, 149, 11, 11), New Color(RNG.Fixed(0, 255, extrng + I, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(325, 121, 11, 28), Color.White)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 12, 22, 24), New Rectangle(325, 149, 11, 11), New Color(RNG.Fixed(0, 255, extrng + I, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(336, 121, 11, 28), Color.White)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 12, 22, 24), New Rectangle(336, 149, 11, 11), New Color(RNG.Fixed(0, 255, extrng + I, True), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                                ' The third look adds a second tinted patch. Its colours continue
                                ' the sequence after the shirt's three values, so it is also fixed
                                ' for the visit.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 32, 22, 24), New Rectangle(336, 159, 11, 11), New Color(RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False), RNG.Fixed(0, 255, 0, False)))
                        End Select
                    Case 2
                        Horiator = -1
                        Vertiador = 26
                        Select Case I Mod 3


                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(302, 55, 11, 29), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(385, 145, 11, 29), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(397, 145, 11, 29), Color.White)
                        End Select
                    Case 3 'Ourti
                        Vertiador = 26
                        Horiator = 5
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 32, 56), New Rectangle(314, 56, 16, 28), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 32, 56), New Rectangle(409, 145, 16, 28), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 32, 56), New Rectangle(426, 145, 16, 28), Color.White)
                        End Select
                    Case 4 'Blebbing
                        Vertiador = -9
                        Horiator = -5
                        Select Case I Mod 3
                            Case 0
                                ' Drawn 35 px lower and only 16×20. With a lift of -9, the quest
                                ' marker is drawn from Location.Y + 9 and ends at + 33, just above
                                ' the body at + 35.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 35, 16, 20), New Rectangle(331, 64, 8, 10), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 35, 16, 20), New Rectangle(443, 152, 8, 10), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 35, 16, 20), New Rectangle(443, 163, 8, 10), Color.White)
                        End Select
                    ' Species 1 alternates between two looks with I Mod 2.
                    Case 1
                        Vertiador = 44
                        Select Case I Mod 2
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 32, 60), New Rectangle(395, 54, 16, 30), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 32, 60), New Rectangle(510, 60, 16, 30), Color.White)
                        End Select

                    Case 5
                        Vertiador = 51
                        Horiator = 7
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y - 25, 42, 90), New Rectangle(340, 39, 21, 45), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y - 25, 42, 90), New Rectangle(384, 175, 21, 45), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y - 25, 42, 90), New Rectangle(406, 175, 21, 45), Color.White)
                        End Select
                    Case 6
                        Vertiador = 26
                        Horiator = 1
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 58), New Rectangle(412, 55, 13, 29), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 58), New Rectangle(427, 191, 13, 29), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 58), New Rectangle(441, 191, 13, 29), Color.White)
                        End Select
                    Case 7
                        Vertiador = 61
                        Horiator = 9
                        ' The 56×102 body is drawn first, then one of two 38×92 overlays on top, 2
                        ' px right and 8 px down. amination above 50 picks the first overlay, so
                        ' each overlay shows for about half of the 100-tick cycle.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y - 35, 56, 102), New Rectangle(510, 91, 28, 51), Color.White)
                        If amination > 50 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X + 2, Residents(I).Location.Y - 27, 38, 92), New Rectangle(539, 95, 19, 46), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X + 2, Residents(I).Location.Y - 27, 38, 92), New Rectangle(559, 95, 19, 46), Color.White)
                        End If
                    Case 9
                        Vertiador = 26
                        Horiator = -1
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(486, 60, 11, 30), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(486, 145, 11, 30), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 60), New Rectangle(498, 145, 11, 30), Color.White)
                        End Select
                    Case 8
                        Vertiador = 28
                        Horiator = -1
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(498, 61, 11, 29), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(510, 145, 11, 29), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 22, 58), New Rectangle(522, 145, 11, 29), Color.White)
                        End Select
                    Case 12
                        Vertiador = 54
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 52, 70), New Rectangle(449, 55, 26, 35), Color.White)
                    Case 11
                        Vertiador = -4
                        Horiator = -3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 30, 19, 32), New Rectangle(178, 251, 19, 32), Color.White)
                    Case 13 'Smokg
                        Vertiador = 50
                        Horiator = -1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y - 20, 24, 68), New Rectangle(302, 115, 12, 34), Color.White)
                    Case 14
                        Vertiador = -4
                        Horiator = 9
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y + 30, 42, 36), New Rectangle(557, 72, 21, 18), Color.White)
                    Case 15
                        Vertiador = 26
                        Horiator = 1
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 60), New Rectangle(579, 60, 13, 30), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 60), New Rectangle(455, 177, 13, 30), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 26, 60), New Rectangle(469, 177, 13, 30), Color.White)
                        End Select
                    Case 10 'Donk
                        Vertiador = 9
                        Horiator = -3
                        Select Case I Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 24, 46), New Rectangle(348, 118, 16, 31), Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 24, 46), New Rectangle(452, 145, 16, 31), Color.White)
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, 24, 46), New Rectangle(469, 145, 16, 31), Color.White)
                        End Select
                    ' For species outside the fixed list, the marker offsets come from alidth and
                    ' Alight in the species' DataBase.Aliens entry, and the sprite from Alimage on
                    ' the sheet chosen by Modsheet. A Modsheet outside 0 to 2 draws no resident,
                    ' but the marker is still drawn.
                    Case Else
                        Horiator = DataBase.Aliens(DBalien).alidth
                        Vertiador = DataBase.Aliens(DBalien).Alight
                        Select Case DataBase.Aliens(DBalien).Modsheet
                            Case 0
                                ' The rectangle takes hit as its width and wid as its height.
                                Globals.SpriteBatch.Draw(Textures.ModSS0, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, DataBase.Aliens(DBalien).hit, DataBase.Aliens(DBalien).wid), DataBase.Aliens(DBalien).Alimage, Color.White)
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.ModSS1, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, DataBase.Aliens(DBalien).hit, DataBase.Aliens(DBalien).wid), DataBase.Aliens(DBalien).Alimage, Color.White)
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.ModSS2, New Rectangle(Residents(I).Location.X, Residents(I).Location.Y, DataBase.Aliens(DBalien).hit, DataBase.Aliens(DBalien).wid), DataBase.Aliens(DBalien).Alimage, Color.White)
                        End Select
                End Select
                ' Vertiador lifts the quest marker above the head, and Horiator shifts it
                ' sideways, per species. Both are declared outside the loop. Species 1 and 12
                ' never set Horiator, so for them it stays at 0.
                If Residents(I).Quest Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((Residents(I).Location.X) + 8 + Horiator, Residents(I).Location.Y - Vertiador, 8, 24), New Rectangle(174, 33, 4, 12), Color.White)
            Next
        End If
        ' The speech bubble is centred on the resident: X minus half the text width, plus a few
        ' pixels. Species 13 and species 5/7, whose sprites are drawn higher or taller, get larger
        ' lifts. The white box is 3 px wider than the text, and the text starts 2 px inside it.
        If sel > -1 Then
            If DBalien = 13 Then
                ' Species 13 uses a 25-px lift instead of 5 to clear its figure, which is drawn 20
                ' px higher.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 8, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 25, Fonts.Arial_8.MeasureString(Residents(sel).Speech).X + 3, Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Residents(sel).Speech, New Vector2(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 10, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 25), Color.Black)
            ElseIf (DBalien = 5 Or DBalien = 7) Then
                ' Species 5 and 7 add 18 and 20 instead of 8 and 10, moving the bubble 10 px right
                ' for their wider sprites (42 and 56 px), and lift it by 30.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 18, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 30, Fonts.Arial_8.MeasureString(Residents(sel).Speech).X + 3, Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Residents(sel).Speech, New Vector2(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 20, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 30), Color.Black)
            Else
                ' Worked example for the default case: a resident at X 300, Y 490 whose speech
                ' measures 60×13 gets a box from x 278 to 341 and y 472 to 485, with the text
                ' starting at x 280.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 8, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 5, Fonts.Arial_8.MeasureString(Residents(sel).Speech).X + 3, Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Residents(sel).Speech, New Vector2(Residents(sel).Location.X - (Fonts.Arial_8.MeasureString(Residents(sel).Speech).X / 2) + 10, Residents(sel).Location.Y - Fonts.Arial_8.MeasureString(Residents(sel).Speech).Y - 5), Color.Black)
            End If
        End If

        ' The origin (5.5, 0) is in source pixels, half of the 11-px frame, so the sprite is
        ' centred on player.X + 10. The 22-px figure covers about player.X - 1 to player.X + 21,
        ' which matches the 20-px hit width used in Update.
        Dim Ploc As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)

        ' walking holds -1 or 0, and -1 converts to True. The two walk frames alternate every 10
        ' ticks of amination.
        If walking Then
            ' amination 0 to 9, 20 to 29 and so on show the first frame, and 10 to 19, 30 to 39
            ' the second. The frame follows the logic-tick counter, not Draw calls.
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, Ploc, New Rectangle(302, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, Ploc, New Rectangle(314, 85, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            End If
        Else
            ' The idle pose switches whenever a "Lore Book" screen is registered. The walk frames
            ' above do not switch.
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(Textures.SS, Ploc, New Rectangle(364, 55, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, Ploc, New Rectangle(545, 61, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            End If
        End If
        ' The overlay uses the same rectangle and origin as the base sprite so the two line up.
        ' playertexb pairs with the Lore Book pose drawn above.
        If PlayerSettings.Streamer <> "NYET" Then
            If Not ScreenManager.Find("Lore Book") Then
                Globals.SpriteBatch.Draw(playertex, Ploc, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            Else
                Globals.SpriteBatch.Draw(playertexb, Ploc, New Rectangle(0, 0, 11, 29), Color.White, 0, New Vector2(5.5, 0), 0, 0)
            End If
        End If
        ' Ruined cities show the search icon until the first search. The result bubble then stays
        ' up until ftcd runs out and FoundTXT becomes "!". Intact cities show the shop icon
        ' instead.
        If atshop Then
            If destroyed Then
                ' The icon is 18 wide at Ploc.X - 9, so it is centred on Ploc.X, which is player.X
                ' + 10, the middle of the drawn figure.
                If FoundTXT = "" Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ploc.X - 9, Ploc.Y - 30, 18, 28), New Rectangle(135, 298, 9, 14), Color.White)
                If FoundTXT <> "" And FoundTXT <> "!" Then

                    ' The result bubble uses player.X with the same +8 and +10 offsets and the
                    ' same 25-px lift as a species 13 resident bubble, so it sits over the player
                    ' like speech.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(player.X - (Fonts.Arial_8.MeasureString(FoundTXT).X / 2) + 8, player.Y - Fonts.Arial_8.MeasureString(FoundTXT).Y - 25, Fonts.Arial_8.MeasureString(FoundTXT).X + 3, Fonts.Arial_8.MeasureString(FoundTXT).Y), Color.White)
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, FoundTXT, New Vector2(player.X - (Fonts.Arial_8.MeasureString(FoundTXT).X / 2) + 10, player.Y - Fonts.Arial_8.MeasureString(FoundTXT).Y - 25), Color.Black)
                End If

            Else
                ' The shop icon is 14 wide at Ploc.X - 7, also centred over the figure. It shows
                ' whenever atshop is True in an intact city, whether or not this species opens a
                ' shop on Enter.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Ploc.X - 7, Ploc.Y - 30, 14, 26), New Rectangle(127, 298, 7, 13), Color.White)
            End If
        End If

        ' Every path through Draw reaches this End, which pairs with the Begin at the top.
        ' SpriteBatch does not allow another Begin until End has been called.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

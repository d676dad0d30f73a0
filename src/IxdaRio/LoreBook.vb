' Runs the in-game tablet: a home grid of menus, an alien contacts book, an inventory grid, a
' guide list, an options page, and a comms screen that plays timed conversations with aliens.
' HandleInput moves selections and changes scenes, and Update drives the animation counters and
' the countdowns that move a call from one scene to the next. The two share the call fields
' (Comsc, ComAl, ComCD, ComDialing, ComDiOp, talkingsides, speech). A call goes from scene 0 (pick
' a contact) to 1 (dialing), 2 (greeting), 3 (pick a reply), 4 (the player's line) and 5 (the
' alien's answer), then back to 2 or 0. FindProgress scores completion for the progress display
' and records each goal as a "0" or "1" flag in Objectives.
Imports IxdaRio
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Partial Public Class LoreBook
    Inherits BaseScreen

    ''' <summary>
    ''' Shared, so it keeps its value between openings: a new LoreBook starts on whichever menu was
    ''' left open, unless an incoming call forces menu 6.
    ''' </summary>
    Public Shared menu As Integer = 0
    ''' <summary>
    ''' Milliseconds since the last animation tick. Update resets it to 0 rather than subtracting,
    ''' so there is at most one tick per Update call.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Home-screen cursor, 0 to 7, laid out as two columns of four (0–3 and 4–7). Enter opens menu
    ''' menuselect + 1.
    ''' </summary>
    Dim menuselect As Integer = 0
    ''' <summary>
    ''' Inventory cursor, with X kept in 0..20 and Y in 0..10.
    ''' </summary>
    Dim invsel As Point

#Region "Properties"
    ''' <summary>
    ''' Read only when the player asks for quests (reply option 1). It is cleared at the end of
    ''' every alien reply, so later requests in the same opening get the no-quest text, except for
    ''' alien 0 early in the story.
    ''' </summary>
    Dim Qavail As Boolean = False 'Quest available?
    Dim IC As Boolean = False 'Incoming call
    Dim GuideSel As Point
    ''' <summary>
    ''' Score from FindProgress, recomputed each time a menu is entered from the home screen.
    ''' </summary>
    Dim progrs As Integer = 0
    Dim optsel As Integer = 0
    ''' <summary>
    ''' One "0"/"1" character per goal that FindProgress checks, in the order it checks them. It is
    ''' rebuilt from empty on every call.
    ''' </summary>
    Public Shared Objectives As String
    Dim lbsel As New Point(0, -1) 'Selected alien and whether it's opened
    'Transmissions
    Dim Comsc As Integer = 0 'Scene
    Dim ComAl As Integer = 0 'Alien
    Dim ComCD As Integer = 0 'Dialogue countdown
    ''' <summary>
    ''' Ticks left before the dialed alien answers. It is set to 200 when a contact is dialed.
    ''' </summary>
    Dim ComDialing As Integer = 0 'Pre-dialing countdown
    Dim ComDiOp As Integer = 0 'Dialogue option
    '-------------Animations---------------
    Dim talkanim As Integer
    Dim idleanim As Integer
    ''' <summary>
    ''' X is set while the player's chosen line plays, Y while the alien's text plays, and (0,0)
    ''' while nobody speaks.
    ''' </summary>
    Dim talkingsides As Point
    '-------------Transmission Screen--------
    Dim talkalien As Integer
    ''' <summary>
    ''' Starts as a blank 1×1 texture so it is never Nothing before the first generated alien line.
    ''' It is replaced by LanguageGen.DrawLang output on each alien line.
    ''' </summary>
    Dim speech As Texture2D
    ''' <summary>
    ''' Index of the first contact row drawn. HandleInput scrolls it so that about 25 rows stay in
    ''' view around lbsel.X.
    ''' </summary>
    Dim LBscroll As Integer = 0
#End Region

    ''' <summary>
    ''' Opens the book, decides once whether a quest is on offer, and, if an incoming call is
    ''' pending, jumps straight to the call screen.
    ''' </summary>
    Sub New()
        MyBase.New()
        Name = "Lore Book"
        State = ScreenState.Active
        speech = New Texture2D(Graphics.GraphicsDevice, 1, 1)
        ' The quest is offered only when the RNG.Fixed value built from the current minute is
        ' above 50 and Quest_Menu.DIIQ is False.
        If RNG.Fixed(0, 100, DateTime.Now.Minute, False) > 50 Then If Not Quest_Menu.DIIQ Then Qavail = True 'Available? 50% chance
        ' An incoming call skips dialing and the reply menu. It starts at scene 4 with option 1
        ' (quests), so the next countdown lands in the incoming-call quest branch of Update.
        If GUI.IncomingCall = True Then
            Qavail = True
            menu = 6
            Comsc = 4
            ComDiOp = 1
            ComAl = CommsNotif.Alien
            talkalien = CommsNotif.Alien
            ' Marks the caller as contacted, which both the contacts book and the dial screen
            ' require before Enter works on that alien.
            Aliens(CommsNotif.Alien).Interacted = True
            IC = True
        End If
        ' Settings volumes run 0–100. Dividing by 100 gives the 0–1 volume Play expects, followed
        ' by pitch and pan of 0.
        Sounds.Tablet.Play(PlayerSettings.Sounds / 100, 0, 0)
    End Sub
    ''' <summary>
    ''' Handles Escape first, then the arrows and WASD for the current menu, then Enter. Scene and
    ''' menu changes made earlier in the call are visible to the later blocks.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Taken before any changes because Enter in scene 3 moves the call to scene 4 in the same
        ' pass. The final Enter block must still see 3 so it does not cut the player's new line to
        ' one tick.
        Dim comSceneAtStart As Integer = Comsc
        If Input.KeyPressed(Keys.Escape) Then
            Select Case menu
                Case 0
                    ScreenManager.ResumeAll()
                    ScreenManager.UnloadScreen("Lore Book")
                Case Else
                    ' With a contacts entry open (lbsel.Y > -1) the menu stays on 1, and the Case
                    ' 1 block below then closes the entry. So the first Escape closes the page and
                    ' the second returns home.
                    If lbsel.Y = -1 Then
                        menu = 0
                    End If
                    ' Escape from any submenu ends any call in progress. It clears the
                    ' incoming-call flag so the constructor will not reopen the call.
                    Comsc = 0
                    ComAl = 0
                    ComCD = 0
                    ComDialing = 0
                    ComDiOp = 0
                    talkanim = 0
                    idleanim = 0
                    talkingsides = New Point(0, 0)
                    talkalien = 0
                    GUI.IncomingCall = False
            End Select
        End If

        Select Case menu
            Case 0
                'Homescreen
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case menuselect
                        Case 0
                            menuselect = 3
                        Case 4
                            menuselect = 7
                        Case Else
                            menuselect -= 1
                    End Select
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case menuselect
                        Case 3
                            menuselect = 0
                        Case 7
                            menuselect = 4
                        Case Else
                            menuselect += 1
                    End Select
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' Left and Right both jump to the other column at the same row, e.g. 2 ↔ 6.
                    If menuselect > 3 Then
                        menuselect -= 4
                    Else
                        menuselect += 4
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If menuselect > 3 Then
                        menuselect -= 4
                    Else
                        menuselect += 4
                    End If
                End If
            Case 1
                'Contacts
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    ' The selection moves only while no entry is open. The scroll follows when the
                    ' cursor reaches the top visible row, e.g. LBscroll 3, X 4 → 3 makes LBscroll
                    ' 2, keeping one row above the cursor.
                    If lbsel.X > 0 And lbsel.Y = -1 Then lbsel.X -= 1
                    If lbsel.X = LBscroll And LBscroll > 0 Then
                        LBscroll -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If lbsel.X < Aliens.Length - 1 And lbsel.Y = -1 Then lbsel.X += 1
                    ' Scrolls down when the cursor reaches the 26th row from the top, e.g.
                    ' LBscroll 0, X 24 → 25 makes LBscroll 1.
                    If lbsel.X = LBscroll + 25 Then
                        LBscroll += 1
                    End If
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If lbsel.Y > 0 Then lbsel.Y -= 1
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    ' Pages 0..10 of an open entry. A closed entry (Y = -1) cannot be paged.
                    If lbsel.Y < 10 And lbsel.Y > -1 Then lbsel.Y += 1
                End If
                ' Reached after the Escape block above, which leaves menu at 1 in this case.
                If Input.KeyPressed(Keys.Escape) And lbsel.Y > -1 Then
                    lbsel.Y = -1
                End If
            Case 2
                'Inventory
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If invsel.Y > 0 Then invsel.Y -= 1
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If invsel.Y < 10 Then invsel.Y += 1
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If invsel.X > 0 Then invsel.X -= 1
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    If invsel.X < 20 Then invsel.X += 1
                End If
            Case 4
                ' Guide entries run 0..6. The beep plays only when the selection actually moves.
                If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And GuideSel.X > 0 Then
                    GuideSel.X -= 1
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
                If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And GuideSel.X < 6 Then
                    GuideSel.X += 1
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                End If
            Case 5
                If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And optsel > 0 Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    optsel -= 1
                End If
                If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And optsel < 4 Then
                    MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    optsel += 1
                End If
                ' The volume rows use KeyDown, not KeyPressed, so holding a key changes the value
                ' by 1 every frame, clamped to 0..100.
                Select Case optsel
                    Case 2
                        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And PlayerSettings.Music > 0 Then
                            PlayerSettings.Music -= 1
                            ' Music volume is reapplied at once. Sounds and vocal values are read
                            ' where they are used.
                            Moosiki.Volume()
                        End If
                        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And PlayerSettings.Music < 100 Then
                            PlayerSettings.Music += 1
                            Moosiki.Volume()
                        End If
                    Case 3
                        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And PlayerSettings.Sounds > 0 Then
                            PlayerSettings.Sounds -= 1
                        End If
                        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And PlayerSettings.Sounds < 100 Then
                            PlayerSettings.Sounds += 1
                        End If
                    Case 4
                        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And PlayerSettings.VocalTracks > 0 Then
                            PlayerSettings.VocalTracks -= 1
                        End If
                        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And PlayerSettings.VocalTracks < 100 Then
                            PlayerSettings.VocalTracks += 1
                        End If
                End Select
            Case 6
                Select Case Comsc
                    Case 0
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            ' Contacts form a grid 13 wide with indices 0..77 (six rows). Up and
                            ' Down move by a whole row, e.g. 14 → 1, and stay inside the grid.
                            If ComAl > 12 Then
                                ComAl -= 13
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            If ComAl < 65 Then
                                ComAl += 13
                            End If
                        End If
                        If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                            If ComAl > 0 Then
                                ComAl -= 1
                            End If
                        End If
                        If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                            If ComAl < 77 Then
                                ComAl += 1
                            End If
                        End If
                        ' Only aliens already contacted can be called. Dialing stores the callee
                        ' in talkalien and starts the 200-tick ring before scene 2.
                        If Input.KeyPressed(Keys.Enter) And Aliens(ComAl).Interacted Then
                            Comsc = 1
                            talkalien = ComAl
                            ComDialing = 200
                        End If
                    Case 3
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            ' The three reply options wrap: up from 0 gives 2, and down from 2
                            ' gives 0.
                            ComDiOp -= 1
                            If ComDiOp = -1 Then ComDiOp = 2
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            ComDiOp += 1
                            If ComDiOp > 2 Then ComDiOp = 0
                        End If
                        If Input.KeyPressed(Keys.Enter) Then
                            Comsc = 4
                            talkingsides = New Point(1, 0)
                            Select Case ComDiOp
                                Case 0
                                    ComCD = "Tell me a little bit about your species.".Length * 5
                                Case 1
                                    ComCD = "Do you have any quests for me?".Length * 5
                                Case 2
                                    ComCD = "Nevermind.".Length * 5
                                    speech = LanguageGen.DrawLang(LanguageGen.LangProcedural("", ComAl), ComAl, Color.Black)
                            End Select
                        End If
                End Select
            Case 8
        End Select
        ' Enter on the home screen opens menu 1 to 8. It resets the guide and inventory cursors
        ' and rescores progress.
        If Input.KeyPressed(Keys.Enter) Then
            Select Case menu
                Case 0
                    menu = menuselect + 1
                    GuideSel = New Point(0, 0)
                    invsel = New Point(0, 0)
                    progrs = FindProgress()
                Case 1
                    ' An entry opens at page 0, and only for a contacted alien.
                    If lbsel.Y = -1 And Aliens(lbsel.X).Interacted Then lbsel.Y = 0
                Case 5
                    Select Case optsel
                        Case 0
                            If PlayerSettings.Hints Then
                                PlayerSettings.Hints = False
                            Else
                                PlayerSettings.Hints = True
                            End If
                            GUI.refresh()
                        Case 1
                            ' Difficulty cycles 0→1→2→3→0. A value outside 0..3 is left unchanged.
                            Select Case PlayerSettings.Difficulty
                                Case 0
                                    PlayerSettings.Difficulty = 1
                                Case 1
                                    PlayerSettings.Difficulty = 2
                                Case 2
                                    PlayerSettings.Difficulty = 3
                                Case 3
                                    PlayerSettings.Difficulty = 0
                            End Select
                        Case 5
                            PlayerSettings.Moneys += 2000000
                        Case 6
                            PlayerSettings.EngineType = 4
                        Case 7
                            PlayerSettings.Skins = "111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111"
                    End Select
                Case 6
                    ' Enter on the call screen sets the countdown to 1, so the current line ends
                    ' on the next tick, except when it picks a reply option in scene 3. A call
                    ' opened from the constructor waits at scene 4 with ComCD at 0 and only moves
                    ' on through this.
                    If comSceneAtStart <> 3 Then ComCD = 1
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Scores completion across story, upgrades, items, engine, contacts, achievements and
    ''' collections. It appends one flag per goal to Objectives and returns the points scaled by
    ''' 1.7.
    ''' </summary>
    Shared Function FindProgress() As Integer
        Objectives = ""
        Dim a As Integer

        'Main Quest
        'Story Quest - 1 pt
        If PlayerSettings.Skins.Contains("0") = False Then
            a += 1
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If

        ' Needs every upgrade true except indices 3, 19 and the last. The 2 points are given only
        ' when the loop reaches index Length-2, and the first false entry records "0" and stops
        ' the loop.
        For b = 0 To PlayerSettings.Upgrades.Length - 2 'Last one is HULLS
            If b = 3 Or b = 19 Then
                'Skip floor upgs
            Else
                If PlayerSettings.Upgrades(b) = False Then
                    Objectives &= "0"
                    Exit For
                Else
                    If b = PlayerSettings.Upgrades.Length - 2 Then
                        a += 2
                        Objectives &= "1"
                    End If
                End If
            End If
        Next
        ' Checks only the first two items: a false one records "0", and reaching index 1 with both
        ' true gives 1 point.
        For c = 0 To PlayerSettings.OurtiItems.Length - 1
            If PlayerSettings.OurtiItems(c) = False Then
                Objectives &= "0"
                Exit For
            Else
                If c = 1 Then
                    a += 1
                    Objectives &= "1"
                    Exit For
                End If
            End If
        Next
        If PlayerSettings.EngineType >= 3 Then
            a += 3
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If
        ' Worth 5 points: aliens 0, 2, 3, 4, 5, 6 and 11 must all have been contacted.
        If Aliens(0).Interacted = True And Aliens(2).Interacted = True And Aliens(3).Interacted = True And Aliens(4).Interacted = True And Aliens(5).Interacted = True And Aliens(6).Interacted = True And Aliens(11).Interacted = True Then
            a += 5
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If
        ' Achievements 1 to 7 must be nonzero and achievement 8 must equal 1 for the point. The
        ' first zero records "0" and stops the loop.
        For d = 1 To 8
            If d = 8 And PlayerSettings.Achievements(d) = 1 Then
                a += 1
                Objectives &= "1"
            Else
                If PlayerSettings.Achievements(d) = 0 Then
                    Objectives &= "0"
                    Exit For
                End If
            End If
        Next
        If PlayerSettings.StoryProg >= 100 Then
            a += 1
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If
        ' Needs aliens 0 to 15 all contacted for 5 points. The first one not contacted records
        ' "0".
        For e = 0 To Aliens.Length - 1
            If Aliens(e).Interacted = False Then
                Objectives &= "0"
                Exit For
            Else
                If e = 15 Then
                    a += 5
                    Objectives &= "1"
                    Exit For
                End If
            End If
        Next

        Dim WeapCount As Integer = 0
        Dim StickerCount As Integer = 0
        Dim ShipCount As Integer = 0
        ' WeapCount counts inventory entries that Inventory_Database.GrabInvInfo returns non-empty
        ' text for. The goal needs exactly 88.
        For f2 = 0 To PlayerSettings.Inventory.Length - 1
            If Inventory_Database.GrabInvInfo(PlayerSettings.Inventory(f2).Name) <> "" Then WeapCount += 1
            ' The four playing cards and the sixteen ship stickers are counted by item name.
            If PlayerSettings.Inventory(f2).Name.Contains("Playing Card") Then StickerCount += 1
            If PlayerSettings.Inventory(f2).Name.Contains(" Sticker") Then ShipCount += 1
        Next
        If WeapCount = 88 Then
            a += 10
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If
        If StickerCount = 4 Then
            a += 3
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If
        If ShipCount = 16 Then
            a += 3
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If

        If PlayerSettings.StoryProg >= 1000 Then
            a += 10
            Objectives &= "1"
        Else
            Objectives &= "0"
        End If

        ' a is an Integer, so the Double product is rounded back to an Integer: 10 points give 17,
        ' and the full 45 points give 76.5, which rounds to the even 76.
        a = a * 1.7
        Return a
    End Function
    ''' <summary>
    ''' On each animation tick, advances the talk and idle counters and counts down the current
    ''' line. When a line ends it moves the call to its next scene, and it also finishes the dialing
    ''' countdown.
    ''' </summary>
    Public Overrides Sub Update()
        ' Ticks need more than 2 ms since the last one. At normal frame rates every frame
        ' qualifies, so the 5-ticks-per-character timings count frames.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            talkanim += 2
            idleanim += 1
            ' The talking animation restarts at a random multiple of 10 instead of 0.
            If talkanim > 200 Then talkanim = RNG.Free(0, 10) * 10
            If idleanim > 200 Then idleanim = 0
            If ComCD > 0 Then
                ComCD -= 1
                ' The last 500 ticks of an alien reply are a silent pause: nobody is shown
                ' speaking, and the tutorial replay flag is cleared.
                If Comsc = 5 And ComCD < 500 Then
                    talkingsides = New Point(0, 0)
                    Tutorial.REplay = False
                End If
                ' Scene 3 waits for input and scene 4 with ComCD 0 waits for Enter, so only a
                ' countdown reaching 0 moves these scenes on.
                If ComCD = 0 Then
                    talkingsides = New Point(0, 0)
                    Select Case Comsc
                        Case 2
                            Comsc = 3
                        Case 3
                        Case 4
                            ' The player's line has ended, so the alien's answer to ComDiOp is
                            ' chosen here. Every branch adds the 500-tick pause afterwards.
                            Comsc = 5
                            Select Case ComDiOp
                                Case 0
                                    ' Dialogue text 1 answers the species question. Alien 0 gets
                                    ' no generated speech texture, so speech keeps its previous
                                    ' texture.
                                    ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 1, ComAl).Length * 5
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 1, ComAl), ComAl), ComAl, Color.Black)
                                    ' Asking alien 0 about its species starts the tutorial once,
                                    ' by setting step 1 and freezing this screen.
                                    If talkalien = 0 Then
                                        If Tutorial.REplay = False Then
                                            Tutorial.REplay = True
                                            Tutorial.TaskStep = 1
                                            If Tutorial.TaskStep = 1 Then State = ScreenState.Frozen
                                        End If
                                    End If
                                Case 1
                                    ' Alien 0 always offers a quest while StoryProg is 0 to 7,
                                    ' whatever the constructor chose.
                                    If talkalien = 0 Then
                                        Select Case PlayerSettings.StoryProg
                                            Case 0 To 7
                                                Qavail = True
                                        End Select
                                    End If
                                    ' An incoming call carries its own quest and dialogue in
                                    ' CommsNotif instead of using Dialogue.GrabText.
                                    If GUI.IncomingCall Then
                                        If Not CommsNotif.Quest.Name = "N/a" Then
                                            Quest_Menu.Items.Add(CommsNotif.Quest)
                                            If CommsNotif.Quest.Objective = 0 Then
                                                Galaxy_Map.WrShip.Alien = RNG.Free(1, 5)
                                                Galaxy_Map.WrShip.Galaxy = PCInfo.Galaxy
                                                ' Reads the wreck position from the description's
                                                ' "(x,y)": the text between "(" and "," gives X and
                                                ' the text between "," and ")" gives Y, e.g.
                                                ' "(120,45)" gives (120,45).
                                                Galaxy_Map.WrShip.Pos = New Vector2(CommsNotif.Quest.Description.Substring(CommsNotif.Quest.Description.IndexOf("(") + 1, CommsNotif.Quest.Description.IndexOf(",") - CommsNotif.Quest.Description.IndexOf("(") - 1), CommsNotif.Quest.Description.Substring(CommsNotif.Quest.Description.IndexOf(",") + 1, CommsNotif.Quest.Description.IndexOf(")") - CommsNotif.Quest.Description.IndexOf(",") - 1))
                                                WreckedShip.alientype = Galaxy_Map.WrShip.Alien
                                            End If
                                        Else
                                            ' A call with no quest advances only these story
                                            ' steps: 7 to 8, 9 to 10 and 999 to 1000.
                                            Select Case PlayerSettings.StoryProg
                                                Case 7
                                                    PlayerSettings.StoryProg = 8
                                                Case 9
                                                    PlayerSettings.StoryProg = 10
                                                Case 999
                                                    PlayerSettings.StoryProg = 1000
                                            End Select
                                        End If
                                        ' Sets the talk state again for the caller's dialogue and
                                        ' leaves Comsc at 5 (the outer Select already set it), so
                                        ' the reply ends as a normal scene 5 line.
                                        ComCD = CommsNotif.Dialogue.Length * 5
                                        Comsc = 5 : talkingsides = New Point(0, 1)
                                    Else
                                        ' Text 2 is the quest offer and text 4 the refusal.
                                        If Qavail = True Then
                                            ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 2, ComAl).Length * 5
                                            If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 2, ComAl), ComAl), ComAl, Color.Black)
                                            If talkalien = 0 Then
                                                ' Each quest alien 0 gives adds 1 to StoryProg
                                                ' unless it is negative. Steps 1 to 3 hand out the
                                                ' fixed story quests, and later steps give random
                                                ' destination quests.
                                                If PlayerSettings.StoryProg > -1 Then PlayerSettings.StoryProg += 1
                                                Select Case PlayerSettings.StoryProg
                                                    Case 1
                                                        Quest_Menu.Items.Add(Quest_Menu.SLcreate("Investigate Oceanic Planet", "A large ocean planet spotted, signs of possible life detected.", 5, -1, 0, "Octopopoulos, Kalamari", "N/a", 0, 10000.0F, 0, "StQ", 0))
                                                    Case 2
                                                        Quest_Menu.Items.Add(Quest_Menu.SLcreate("Investigate Odd Planet", "Found some strange chemical signatures, suggesting possible life.", 5, 2, 0, "Sovyett, Proletaria", "N/a", 1, 35.0F, 8, "StQ", 0))
                                                    Case 3
                                                        Quest_Menu.Items.Add(Quest_Menu.SLcreate("Investigate Protoplanet", "A planet is still in proto phase despite being older than Earth.", 5, -1, 0, "Hel, Thanatos", "N/a", 0, 6000.0F, 0, "StQ", 0))
                                                    Case Else
                                                        Quest_Menu.RNGQ("Destination", -1)
                                                End Select
                                            Else
                                                ' Other aliens mostly give SOS quests tagged with
                                                ' their own index for 1 to 5, or -1 for any other
                                                ' alien. The remaining rolls give a destination
                                                ' quest.
                                                Select Case RNG.Free(0, 10)
                                                    Case 0 To 5
                                                        Select Case talkalien
                                                            Case 2
                                                                Quest_Menu.RNGQ("SOS", 2)
                                                            Case 1
                                                                Quest_Menu.RNGQ("SOS", 1)
                                                            Case 4
                                                                Quest_Menu.RNGQ("SOS", 4)
                                                            Case 3
                                                                Quest_Menu.RNGQ("SOS", 3)
                                                            Case 5
                                                                Quest_Menu.RNGQ("SOS", 5)
                                                            Case Else
                                                                Quest_Menu.RNGQ("SOS", -1)
                                                        End Select
                                                    Case Else : Quest_Menu.RNGQ("Destination", -1)
                                                End Select
                                            End If
                                            ' Quests are saved as soon as one is handed out.
                                            Quest_Menu.SaveQ()
                                        Else
                                            ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 4, ComAl).Length * 5
                                            If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 4, ComAl), ComAl), ComAl, Color.Black)
                                        End If
                                    End If
                                Case 2
                                    ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 3, ComAl).Length * 5
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 3, ComAl), ComAl), ComAl, Color.Black)
                            End Select
                            ' Added after every branch, including the incoming-call one, to give
                            ' the 500-tick pause handled above.
                            ComCD += 500
                        ' After the species or quest answer the call returns to the greeting
                        ' (scene 2). "Nevermind." hangs up to the contact grid.
                        Case 5
                            Select Case ComDiOp
                                Case 0
                                    Comsc = 2
                                    ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl).Length * 5
                                    talkingsides = New Point(0, 1)
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                                Case 1
                                    ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl).Length * 5
                                    talkingsides = New Point(0, 1)
                                    Comsc = 2
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                                Case 2
                                    Comsc = 0
                            End Select
                            ' The reply option resets to 0, and the quest offer is used up whether
                            ' or not one was given.
                            ComDiOp = 0
                            Qavail = False
                            ' An incoming call does not return to the greeting. All call state is
                            ' cleared, other screens resume, and the book closes itself.
                            If GUI.IncomingCall Then
                                GUI.IncomingCall = False
                                If lbsel.Y = -1 Then
                                    menu = 0
                                End If
                                Comsc = 0
                                ComAl = 0
                                ComCD = 0
                                ComDialing = 0
                                ComDiOp = 0
                                talkanim = 0
                                idleanim = 0
                                talkingsides = New Point(0, 0)
                                talkalien = 0
                                ScreenManager.ResumeAll()
                                ScreenManager.UnloadScreen("Lore Book")
                            End If
                    End Select
                End If
            End If
            ' Dialing runs on the same ticks as the animations, so 200 ticks pass before the
            ' greeting starts.
            If ComDialing > 0 Then
                ComDialing -= 1
                If ComDialing = 0 Then
                    ' Scene 2 plays greeting text 0 for its length times 5 ticks, then Update
                    ' moves the call to scene 3 for the reply choice.
                    Comsc = 2
                    ComCD = Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl).Length * 5
                    talkingsides = New Point(0, 1)
                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                End If
            End If
        End If
    End Sub

End Class
End Namespace

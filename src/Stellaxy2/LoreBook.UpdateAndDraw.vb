' Computes the game-completion score and its objective flags, steps the communicator conversation
' once per animation tick, and draws the tablet's tabs. FindProgress is shared: it rebuilds the
' shared Objectives string, one character per check, and returns a weighted score; the Guide tab
' draws progrs and one box per Objectives character. Update drives a countdown state machine held
' in Comsc, ComCD and ComDialing, with ComDiOp as the chosen reply. It also fills the speech
' texture and the talkanim and idleanim counters. Draw only reads this state and the player's
' data, and picks its layout by the value of menu.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Partial Public Class LoreBook
    Inherits BaseScreen

    ''' <summary>
    ''' Each check appends "1" when met or "0" when not, and adds its weight to z. The weights sum
    ''' to 45 when all are met: 1, 2, 1, 3, 5, 1, 1, 5, 10, 3, 3 and 10, in order.
    ''' </summary>
    Public Shared Function FindProgress() As Integer
        ' Objectives is shared, so it is cleared first; otherwise the characters of each call
        ' would pile up behind the previous ones.
        Objectives = ""
        Dim z As Integer = 0
        'Core Unlocked
        If PlayerSettings.Skins.Contains("0") = False Then
            z += 1
            Objectives += "1"
        Else
            Objectives += "0"
        End If
        'Ship Upgrades
        For i = 0 To PlayerSettings.Upgrades.Length - 2
            ' Upgrades 3 and 19, and the last element, are left out of the check. The first other
            ' upgrade that is False writes "0" and stops the loop. Reaching index Length - 2 with
            ' it set writes "1".
            If i <> 3 And i <> 19 Then
                If PlayerSettings.Upgrades(i) = False Then
                    Objectives += "0"
                    Exit For
                Else
                    If i = PlayerSettings.Upgrades.Length - 2 Then
                        z += 2
                        Objectives += "1"
                    End If
                End If
            End If
        Next
        'Installed Core Item
        For i = 0 To PlayerSettings.OurtiItems.Length - 1
            ' Only OurtiItems 0 and 1 matter. A False in either writes "0"; both True writes "1"
            ' and stops at index 1.
            If PlayerSettings.OurtiItems(i) = False Then
                Objectives += "0"
                Exit For
            Else
                If i = 1 Then
                    z += 1
                    Objectives += "1"
                    Exit For
                End If
            End If
        Next

        'Engine
        If PlayerSettings.EngineType >= 3 Then
            z += 3
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        ' This fixed set of seven aliens (0, 2 to 6 and 11) must all have been met. Alien 1 and
        ' aliens 7 to 10 are not required.
        If DataBase.Aliens(0).Interacted = True And DataBase.Aliens(2).Interacted = True And DataBase.Aliens(3).Interacted = True And DataBase.Aliens(4).Interacted = True And DataBase.Aliens(5).Interacted = True And DataBase.Aliens(6).Interacted = True And DataBase.Aliens(11).Interacted = True Then
            z += 5
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        ' Achievements 1 to 7 only need to be non-zero to continue. The first zero writes "0" and
        ' ends the loop, and only achievement 8 equal to 1 earns the "1".
        For i = 1 To 8
            If i = 8 And PlayerSettings.Achievements(i) = 1 Then
                z += 1
                Objectives += "1"
            ElseIf PlayerSettings.Achievements(i) = 0 Then
                Objectives += "0"
                Exit For
            End If
        Next

        ' Story progress gates two objectives: at least 100 here, and at least 1000 for the final
        ' check.
        If PlayerSettings.StoryProg >= 100 Then
            z += 1
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        'All Allies
        For i = 0 To DataBase.Aliens.Length - 1
            ' Walks aliens from 0 and stops at the first one not met. Reaching alien 15 met scores
            ' 5, so only aliens 0 to 15 count toward "All Allies".
            If DataBase.Aliens(i).Interacted = False Then
                Objectives += "0"
                Exit For
            Else
                If i = 15 Then
                    z += 5
                    Objectives += "1"
                    Exit For
                End If
            End If
        Next

        'Items
        Dim DSt = 0
        Dim DSp = 0
        Dim DCa = 0
        'items
        For i As Integer = 0 To PlayerSettings.Inventory.Length - 1
            ' A slot counts when its info text is non-empty. The four cards and the sixteen
            ' stickers are counted by substring match on the item name.
            If Inventory_Database.GrabInvInfo(PlayerSettings.Inventory(i).Name) <> "" Then
                DSt += 1
            End If
            If PlayerSettings.Inventory(i).Name.Contains("Playing Card") Then
                DSp += 1
            End If
            If PlayerSettings.Inventory(i).Name.Contains(" Sticker") Then
                DCa += 1
            End If
        Next
        ' The counts must match exactly: 88 slots with info text, 4 playing-card names and 16
        ' sticker names. Holding one extra matching item fails the check just as one too few does.
        If DSt = 88 Then
            z += 10
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        If DSp = 4 Then
            z += 3
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        If DCa = 16 Then
            z += 3
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        'Finished
        If PlayerSettings.StoryProg >= 1000 Then
            z += 10
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        ' z is an Integer, so the product is rounded back to the nearest whole number, with halves
        ' going to the even neighbour. A full 45 gives 76.5, which becomes 76. A score of 10 gives
        ' 17.
        z = (z * 1.7)
        Return z
    End Function
    ''' <summary>
    ''' Runs the talk and idle animation counters and the communicator conversation. ComDialing
    ''' counts down to the greeting (Comsc 2), then the options (3). The player's chosen line (4)
    ''' leads to the alien's reply (5), which loops back to the greeting or closes the call. Every
    ''' countdown is in ticks, not milliseconds.
    ''' </summary>
    Public Overrides Sub Update()
        'Talk
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' One tick passes when more than 2 ms have built up. The leftover time is dropped, so at
        ' 60 frames a second there is about one tick per frame.
        If AniTime > 2 Then
            AniTime = 0
            talkanim += 2
            idleanim += 1

            ' The counters stay between 0 and 200, and Draw divides them by 20 to pick a frame
            ' from 0 to 10. The talk cycle restarts at a random multiple of ten, so repeated lines
            ' do not start on the same mouth frame.
            If talkanim > 200 Then
                talkanim = RNG.Free(0, 10) * 10
            End If
            If idleanim > 200 Then
                idleanim = 0
            End If

            ' ComCD is the time left in the current line, set to its text length times 5 ticks. A
            ' 40-character line lasts 200 ticks.
            If ComCD > 0 Then
                ComCD -= 1
                ' A reply carries 500 extra ticks of pause. Once under 500, the text has finished,
                ' so the alien's talking pose is dropped while the reply stays on screen.
                If Comsc = 5 And ComCD < 500 Then
                    talkingsides = New Point(0, 0)
                    Tutorial.REplay = False
                End If

                If ComCD = 0 Then
                    talkingsides = New Point(0, 0)
                    ' Only an expiring timer moves the state. Comsc 3 waits here unchanged until a
                    ' reply is chosen and the state is set to 4.
                    Select Case Comsc
                        Case 2
                            Comsc = 3
                        Case 3
                        Case 4
                            Comsc = 5
                            ' ComDiOp follows the option lines Draw shows. 0 asks about the
                            ' species and plays dialogue 1, 1 asks for quests, and 2 is
                            ' "Nevermind." and plays dialogue 3.
                            Select Case ComDiOp
                                Case 0
                                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 1, ComAl).Length * 5
                                    ' Alien 0 gets no generated speech texture. Draw only draws
                                    ' speech for ComAl above 0, so this alien's lines show no text
                                    ' unless it is an incoming call.
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 1, ComAl), ComAl), ComAl, Color.Black)
                                    If talkalien = 0 Then
                                        If Tutorial.REplay = False Then
                                            Tutorial.REplay = True
                                            Tutorial.TaskStep = 1
                                            ' Talking about alien 0's species outside a tutorial
                                            ' replay starts tutorial step 1 and freezes this
                                            ' screen.
                                            If Tutorial.TaskStep = 1 Then State = ScreenState.Frozen
                                        End If
                                    End If
                                Case 1
                                    'Quest Options
                                    If talkalien = 0 And Quest_Menu.SIIQ = False Then
                                        Select Case PlayerSettings.StoryProg
                                            Case 0 To 7
                                                Qavail = True
                                                Qstay = True
                                        End Select
                                    End If
                                    ' Qstay cannot stay set once no quest is available.
                                    If Qavail = False Then Qstay = False
                                    If GUI.IncomingCall = True Then
                                        If CommsNotif.USeM = True Then
                                            ' "N/a" marks an empty quest. A quest whose name is
                                            ' already listed is not added twice.
                                            If CommsNotif.QuestM.Name <> "N/a" Then

                                                Dim q As Boolean = False
                                                For i As Integer = 0 To Quest_Menu.QSTS.Count - 1
                                                    If CommsNotif.QuestM.Name = Quest_Menu.QSTS(i).Name Then q = True
                                                Next
                                                If q = False Then Quest_Menu.QSTS.Add(CommsNotif.QuestM)

                                                If CommsNotif.QuestM.Type = 0 Then
                                                    Galaxy_Map.WrShip.Alien = CommsNotif.QuestM.Goal
                                                    Galaxy_Map.WrShip.Galaxy = PCInfo.Galaxy
                                                    ' X and Y are cut from the description between the
                                                    ' first "(", "," and ")". For "Go to (12,34)", "("
                                                    ' is at 6, "," at 9 and ")" at 12. That gives
                                                    ' Substring(7, 2) = "12" and Substring(10, 2) =
                                                    ' "34", so the description must hold that pair
                                                    ' before any other comma.
                                                    Galaxy_Map.WrShip.Pos = New Vector2(CommsNotif.QuestM.Description.Substring((CommsNotif.QuestM.Description.IndexOf("(") + 1), (CommsNotif.QuestM.Description.IndexOf(",") - CommsNotif.QuestM.Description.IndexOf("(")) - 1), CommsNotif.QuestM.Description.Substring((CommsNotif.QuestM.Description.IndexOf(",") + 1), (CommsNotif.QuestM.Description.IndexOf(")") - CommsNotif.QuestM.Description.IndexOf(",")) - 1))
                                                    WreckedShip.alientype = Galaxy_Map.WrShip.Alien
                                                End If
                                            End If
                                        Else
                                            If CommsNotif.Quest.Name <> "N/a" Then
                                                Dim q As Boolean = False
                                                For i As Integer = 0 To Quest_Menu.Items.Count - 1
                                                    If CommsNotif.Quest.Name = Quest_Menu.Items(i).Name Then q = True
                                                Next
                                                If q = False Then Quest_Menu.Items.Add(CommsNotif.Quest)
                                                If CommsNotif.Quest.Objective = 0 Then
                                                    ' For ordinary quests the wrecked ship's alien is
                                                    ' random rather than taken from the quest goal.
                                                    Galaxy_Map.WrShip.Alien = RNG.Free(1, 5)
                                                    Galaxy_Map.WrShip.Galaxy = PCInfo.Galaxy
                                                    Galaxy_Map.WrShip.Pos = New Vector2(CommsNotif.Quest.Description.Substring((CommsNotif.Quest.Description.IndexOf("(") + 1), (CommsNotif.Quest.Description.IndexOf(",") - CommsNotif.Quest.Description.IndexOf("(")) - 1), CommsNotif.Quest.Description.Substring((CommsNotif.Quest.Description.IndexOf(",") + 1), (CommsNotif.Quest.Description.IndexOf(")") - CommsNotif.Quest.Description.IndexOf(",")) - 1))
                                                    WreckedShip.alientype = Galaxy_Map.WrShip.Alien
                                                End If
                                            Else
                                                ' A call with no quest advances the story at its
                                                ' fixed points: 7 becomes 8 and 999 becomes 1000.
                                                ' Progress 9 is left for the end of the call to
                                                ' handle.
                                                Select Case PlayerSettings.StoryProg
                                                    Case 7
                                                        PlayerSettings.StoryProg = 8
                                                    Case 9

                                                    Case 999
                                                        PlayerSettings.StoryProg = 1000
                                                End Select
                                            End If
                                        End If

                                        ' Incoming calls show CommsNotif.Dialogue as plain text,
                                        ' so its length sets the timer, and the alien is shown
                                        ' talking.
                                        ComCD = CommsNotif.Dialogue.Length * 5
                                        Comsc = 5
                                        talkingsides = New Point(0, 1)

                                    Else
                                        ' Each quest request uses up Qavail, so asking again
                                        ' without a new offer plays the refusal line, dialogue 4.
                                        If Qavail = True Then
                                            ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 2, ComAl).Length * 5
                                            If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 2, ComAl), ComAl), ComAl, Color.Black)
                                            If talkalien = 0 Then
                                                Quest_Menu.RNGQuest("Destination", -1, ComAl)
                                            Else
                                                ' Other aliens give SOS, Hitch Hiker or Destination
                                                ' quests by random roll. For SOS, talkalien 1 to 5
                                                ' is passed through and any other value becomes 1.
                                                ' For Hitch Hiker, 2 to 4 is passed through and any
                                                ' other value becomes 2.
                                                Select Case RNG.Free(0, 30)
                                                    Case 0 To 10
                                                        Select Case talkalien
                                                            Case 2
                                                                Quest_Menu.RNGQuest("SOS", 2, ComAl)
                                                            Case 1
                                                                Quest_Menu.RNGQuest("SOS", 1, ComAl)
                                                            Case 4
                                                                Quest_Menu.RNGQuest("SOS", 4, ComAl)
                                                            Case 3
                                                                Quest_Menu.RNGQuest("SOS", 3, ComAl)
                                                            Case 5
                                                                Quest_Menu.RNGQuest("SOS", 5, ComAl)
                                                            Case Else
                                                                Quest_Menu.RNGQuest("SOS", 1, ComAl)
                                                        End Select
                                                    Case 11 To 20
                                                        Select Case talkalien
                                                            Case 2
                                                                Quest_Menu.RNGQuest("Hitch Hiker", 2, ComAl)
                                                            Case 3
                                                                Quest_Menu.RNGQuest("Hitch Hiker", 3, ComAl)
                                                            Case 4
                                                                Quest_Menu.RNGQuest("Hitch Hiker", 4, ComAl)
                                                            Case Else
                                                                Quest_Menu.RNGQuest("Hitch Hiker", 2, ComAl)
                                                        End Select
                                                    Case Else
                                                        Quest_Menu.RNGQuest("Destination", -1, ComAl)
                                                End Select
                                                Qavail = False
                                            End If
                                            ' The new quest is saved at once, so it is kept even
                                            ' if the conversation is left early.
                                            Quest_Menu.SaveQ()
                                            Qavail = False
                                        Else
                                            ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 4, ComAl).Length * 5
                                            If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 4, ComAl), ComAl), ComAl, Color.Black)
                                        End If
                                    End If
                                Case 2
                                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 3, ComAl).Length * 5
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 3, ComAl), ComAl), ComAl, Color.Black)
                            End Select
                            ComCD += 500
                        Case 5
                            ' Replies 0 and 1 return to the greeting, which leads back to the
                            ' options, so the player can keep asking. "Nevermind." returns to the
                            ' alien grid.
                            Select Case ComDiOp
                                Case 0
                                    Comsc = 2
                                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl).Length * 5

                                    talkingsides = New Point(0, 1)
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                                Case 1
                                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl).Length * 5
                                    talkingsides = New Point(0, 1)
                                    Comsc = 2
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                                ' Comsc 0 is the alien grid in Draw, so the conversation closes.
                                Case 2
                                    Comsc = 0
                            End Select

                            ' An incoming call ends fully after its single reply. Every
                            ' communicator field is reset, the paused screens resume, and this
                            ' screen unloads itself.
                            ComDiOp = 0
                            Qavail = False
                            If GUI.IncomingCall = True Then
                                GUI.IncomingCall = False
                                ' The tablet only returns to the tab grid when no artifact page
                                ' was open.
                                If lbsel.Y = -1 Then menu = 0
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
                                ' This exact message at story progress 9 moves the story to 10 and
                                ' sets every alien's own progress to 1.
                                If PlayerSettings.StoryProg = 9 And CommsNotif.Dialogue = "Head to the Trade Centre for your gift, we have been holding onto it for a very long time." Then
                                    PlayerSettings.StoryProg = 10
                                    For i = 0 To DataBase.Aliens.Length - 1
                                        DataBase.Aliens(i).StoryProg = 1
                                    Next
                                End If
                                CommsNotif.Dialogue = ""
                                ScreenManager.UnloadScreen("Lore Book")
                            End If
                    End Select
                End If
            End If

            ' ComDialing is the dialling delay. When it runs out, the greeting, dialogue 0, starts
            ' as if state 5 had looped back.
            If ComDialing > 0 Then
                ComDialing -= 1
                If ComDialing = 0 Then
                    Comsc = 2
                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl).Length * 5

                    talkingsides = New Point(0, 1)
                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 0, ComAl), ComAl), ComAl, Color.Black)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tab names in menuselect order (left column 0 to 4, right column 5 to 9), and the menu each
    ''' one opens, as the Enter handling in HandleInput maps them.
    ''' </summary>
    Shared ReadOnly Tabs As String() = {"Lore Book", "Inventory", "Help", "Guide", "Studies", "Settings", "Communicator", "Colonies", "Constellation", "Scanner"}
    ''' <summary>
    ''' Parallel to Tabs: TabMenus(i) is the menu value opened by tab i. Draw also runs IndexOf over
    ''' it to find the title for the open menu.
    ''' </summary>
    Shared ReadOnly TabMenus As Integer() = {1, 2, 3, 4, 9, 5, 6, 12, 8, 13}
    ''' <summary>
    ''' Draws the tablet over the dimmed screen: the tab grid, or the open tab with its list and the
    ''' selection in gold, in the style of the shop and option menus.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Everything is drawn in one immediate-mode batch with point sampling, so the sprite sheet
        ' stays sharp when scaled.
        Dim sb = Globals.SpriteBatch
        sb.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' The 1280 by 720 screen is dimmed to 80% black. A grey 900 by 580 panel then sits behind
        ' a dark 880 by 560 one, leaving a 10-pixel frame.
        sb.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.Black * 0.8)
        sb.Draw(Textures.Null, New Rectangle(190, 70, 900, 580), Color.Gray)
        sb.Draw(Textures.Null, New Rectangle(200, 80, 880, 560), New Color(20, 20, 30))
        ' The tab grid (menu 0) is not in TabMenus, so it gets no title. A menu with no case below
        ' shows only the frame and title.
        If Array.IndexOf(TabMenus, menu) > -1 Then
            sb.DrawString(Fonts.OCRAEXT, Tabs(Array.IndexOf(TabMenus, menu)), New Vector2(210, 85), Color.Gold)
        End If
        Select Case menu
            Case 0
                For i = 0 To 9
                    Dim c As Color = Color.White
                    If i = 9 And ScannerApp = False Then c = Color.Gray
                    If i = menuselect Then c = Color.Gold
                    ' i \ 5 picks the column and i Mod 5 the row. Tab 7 ("Colonies") is column 1,
                    ' row 2, so it is drawn at (700, 340).
                    sb.DrawString(Fonts.OCRAEXT, Tabs(i), New Vector2(300 + (i \ 5) * 400, 160 + (i Mod 5) * 90), c)
                Next
            Case 1 'Lore: the alien list, and the selected entry's bio and artifact pages
                ' Shows up to 25 names from LBscroll, each 20 pixels apart. Unmet aliens are grey,
                ' met ones white and the selected one gold.
                For i = LBscroll To Math.Min(LBscroll + 24, DataBase.Aliens.Length - 1)
                    Dim c As Color = Color.Gray
                    If DataBase.Aliens(i).Interacted Then c = Color.White
                    If i = lbsel.X Then c = Color.Gold
                    sb.DrawString(Fonts.Arial_14, i & " " & DataBase.Aliens(i).Name, New Vector2(210, 120 + (i - LBscroll) * 20), c)
                Next
                ' lbsel.X is the selected alien. Its home planet, bio and artifacts only show once
                ' it has been met.
                Dim al As Alien = DataBase.Aliens(lbsel.X)
                If al.Interacted Then
                    sb.DrawString(Fonts.OCRAEXT, al.Name, New Vector2(450, 120), Color.White)
                    sb.DrawString(Fonts.Arial_14, al.HomePlanet & vbNewLine & al.bio, New Vector2(450, 150), Color.LightGray)
                    ' lbsel.Y is the artifact page, with -1 for none. It is shown one-based, and
                    ' the bounds and Nothing test skip pages without an artifact.
                    If lbsel.Y > -1 Then
                        sb.DrawString(Fonts.Arial_14, "< " & (lbsel.Y + 1) & " >", New Vector2(450, 330), Color.Gold)
                        If lbsel.Y < al.Artifacts.Length AndAlso al.Artifacts(lbsel.Y) IsNot Nothing Then
                            sb.Draw(Textures.SS, New Rectangle(450, 360, 58, 58), al.Artifacts(lbsel.Y).texture, Color.White)
                            sb.DrawString(Fonts.Arial_14, al.Artifacts(lbsel.Y).name, New Vector2(520, 360), Color.White)
                            sb.DrawString(Fonts.Arial_14, al.Artifacts(lbsel.Y).loretext, New Vector2(450, 430), Color.LightGray)
                        End If
                    End If
                End If
            Case 2 'Inventory: invsel moves over 21 by 11 cells; slot i sits at its Loc (i Mod 20, i \ 20)
                ' Column 20 is an extra empty cell with no inventory slot behind it. Slot numbers
                ' run y * 20 + x, so cell (3, 2) is slot 43.
                For y = 0 To 10
                    For x = 0 To 20
                        Dim it As InventoryItem = If(x < 20, PlayerSettings.Inventory(y * 20 + x), New InventoryItem With {.Name = ""})
                        Dim r As New Rectangle(210 + x * 41, 120 + y * 41, 40, 40)
                        ' The selected cell gets a 1-pixel red border drawn under its white
                        ' square.
                        If x = invsel.X And y = invsel.Y Then sb.Draw(Textures.Null, New Rectangle(r.X - 1, r.Y - 1, 42, 42), Color.Red)
                        sb.Draw(Textures.Null, r, Color.White)
                        If it.Name <> "" Then
                            sb.Draw(Textures.SS, r, ItemImages.Inentory(it.Name), Color.White)
                            sb.DrawString(Fonts.Arial_8, it.value, New Vector2(r.X + 1, r.Y + 28), Color.Black)
                        End If
                    Next
                Next
                Dim sel As InventoryItem = PlayerSettings.Inventory(invsel.Y * 20 + invsel.X)
                ' The name and info line only show for a real column that holds an item.
                If invsel.X < 20 AndAlso sel.Name <> "" Then
                    sb.DrawString(Fonts.Arial_14, sel.Name & " x" & sel.value, New Vector2(210, 575), Color.Gold)
                    sb.DrawString(Fonts.Arial_8, Inventory_Database.GrabInvInfo(sel.Name), New Vector2(210, 595), Color.LightGray)
                End If
            Case 4 'Guide: overall progress and one box per objective FindProgress counted
                sb.DrawString(Fonts.OCRAEXT, progrs & "%", New Vector2(210, 130), Color.White)
                sb.Draw(Textures.Null, New Rectangle(210, 170, 860, 20), Color.Gray)
                ' The bar is capped at 100%. At 76% it is 860 * 76 / 100 = 653.6, rounded to 654
                ' pixels.
                sb.Draw(Textures.Null, New Rectangle(210, 170, 860 * Math.Min(progrs, 100) / 100, 20), Color.Lime)
                ' Boxes are 50 pixels apart in the order FindProgress appends them, lime when met.
                For i = 0 To Objectives.Length - 1
                    sb.Draw(Textures.Null, New Rectangle(210 + i * 50, 210, 40, 40), If(Objectives(i) = "1", Color.Lime, Color.DimGray))
                Next
            Case 5 'Settings: hints, difficulty, music, sounds and vocal tracks
                Dim rows As String() = {"Hints: " & If(PlayerSettings.Hints, "On", "Off"), "Difficulty: " & PlayerSettings.Difficulty, "Music: " & PlayerSettings.Music, "Sounds: " & PlayerSettings.Sounds, "Vocal Tracks: " & PlayerSettings.VocalTracks}
                ' -1 means the row has no volume bar. Volumes are scaled by 3, so 100 fills the
                ' 300-pixel bar and 40 gives 120 pixels.
                Dim vols As Integer() = {-1, -1, PlayerSettings.Music, PlayerSettings.Sounds, PlayerSettings.VocalTracks}
                For i = 0 To 4
                    sb.DrawString(Fonts.OCRAEXT, rows(i), New Vector2(260, 150 + i * 80), If(i = optsel, Color.Gold, Color.White))
                    If vols(i) > -1 Then
                        sb.Draw(Textures.Null, New Rectangle(650, 155 + i * 80, 300, 16), Color.Gray)
                        sb.Draw(Textures.Null, New Rectangle(650, 155 + i * 80, vols(i) * 3, 16), If(i = optsel, Color.Gold, Color.White))
                    End If
                Next
            Case 6 'Communicator
                If Comsc = 0 Then
                    ' The 13-wide grid of 78 aliens; only the ones met can be called.
                    For i = 0 To 77
                        ' 13 columns by 6 rows covers the 78 aliens. Alien 27 sits in column 1,
                        ' row 2, at (294, 268).
                        Dim r As New Rectangle(230 + (i Mod 13) * 64, 120 + (i \ 13) * 74, 60, 70)
                        If i = ComAl Then sb.Draw(Textures.Null, New Rectangle(r.X - 2, r.Y - 2, 64, 74), Color.Red)
                        sb.Draw(Textures.SS, r, DataBase.Aliens(i).CommsImg, Color.White)
                        If Not DataBase.Aliens(i).Interacted Then sb.Draw(Textures.Null, r, Color.Black * 0.7)
                    Next
                    If DataBase.Aliens(ComAl).Interacted Then sb.DrawString(Fonts.OCRAEXT, DataBase.Aliens(ComAl).Name, New Vector2(230, 580), Color.Gold)
                Else
                    ' The player on the left and the alien on the right, as TradeView draws them;
                    ' talkingsides.Y is 1 while the alien speaks.
                    Dim al As Alien = DataBase.Aliens(ComAl)
                    sb.Draw(IplayerSettings.PlayerTexComms, New Rectangle(210, 120, 215, 265), New Rectangle(0, 0, 43, 53), Color.White)
                    ' Aliens without idle frames fall back to their still comms image. Otherwise
                    ' the 43 by 53 source frame is scaled five times to 215 by 265.
                    If al.Idle(0) Is Nothing Then
                        sb.Draw(Textures.SS, New Rectangle(855, 120, 215, 265), al.CommsImg, Color.White)
                    ElseIf talkingsides.Y = 1 Then
                        ' talkingsides.Y is 1 while the alien speaks; the frame index is the
                        ' counter divided by 20.
                        sb.Draw(al.Talk(talkanim \ 20), New Rectangle(855, 120, 215, 265), New Rectangle(0, 0, 43, 53), Color.White)
                    Else
                        sb.Draw(al.Idle(idleanim \ 20), New Rectangle(855, 120, 215, 265), New Rectangle(0, 0, 43, 53), Color.White)
                    End If
                    sb.DrawString(Fonts.OCRAEXT, al.Name, New Vector2(855, 390), Color.White)
                    sb.Draw(Textures.Null, New Rectangle(210, 430, 860, 200), Color.White)
                    ' These lines are indexed by ComDiOp, so their order must match the reply
                    ' cases in Update.
                    Dim lines As String() = {"Tell me a little bit about your species.", "Do you have any quests for me?", "Nevermind."}
                    Select Case Comsc
                        Case 2, 5
                            ' Call messages are plain text. Ordinary replies are the speech
                            ' texture built in Update, drawn at its own size.
                            If GUI.IncomingCall And Comsc = 5 Then
                                sb.DrawString(Fonts.Arial_14, CommsNotif.Dialogue, New Vector2(220, 440), Color.Black)
                            ElseIf ComAl > 0 Then
                                sb.Draw(speech, New Rectangle(220, 440, speech.Width, speech.Height), Color.White)
                            End If
                        Case 3
                            For i = 0 To 2
                                ' The highlighted option is drawn dark red.
                                sb.DrawString(Fonts.Arial_14, lines(i), New Vector2(220, 440 + i * 30), If(i = ComDiOp, Color.DarkRed, Color.Black))
                            Next
                        Case 4
                            sb.DrawString(Fonts.Arial_14, lines(ComDiOp), New Vector2(220, 440), Color.Black)
                    End Select
                End If
            Case 12 'Colonies: four bases from Colosel, each with its place, ore and storage
                ' Shows four bases starting at Colosel, 120 pixels apart.
                For i = Colosel To Math.Min(Colosel + 3, PlayerSettings.Bases.Length - 1)
                    Dim b As PlanetBase = PlayerSettings.Bases(i)
                    ' Location.X of -1 marks an unused base. It is skipped, but its row stays
                    ' empty rather than being filled by the next base.
                    If b.Location.X <> -1 Then
                        sb.Draw(Textures.Null, New Rectangle(210, 130 + (i - Colosel) * 120, 860, 110), New Color(60, 60, 70))
                        sb.DrawString(Fonts.Arial_14, b.Location.X & ", " & b.Location.Y & ", " & b.Location.Z, New Vector2(220, 135 + (i - Colosel) * 120), Color.White)
                        sb.Draw(Textures.Null, New Rectangle(220, 165 + (i - Colosel) * 120, 30, 30), DataBase.OresINDEX(b.Production).Colour)
                        sb.DrawString(Fonts.Arial_14, DataBase.OresINDEX(b.Production).Name & " x" & b.Storage.value, New Vector2(260, 170 + (i - Colosel) * 120), Color.White)
                    End If
                Next
            Case 13 'Scanner: the inventory list, and the value read by Enter
                ' Lists ten items either side of scansel, placed relative to it so the selected
                ' item stays at y 330. With scansel 15, items 5 to 25 are drawn and item 5 lands
                ' at y 130.
                For i = Math.Max(0, scansel - 10) To Math.Min(scansel + 10, PlayerSettings.Inventory.Length - 1)
                    sb.DrawString(Fonts.Arial_14, PlayerSettings.Inventory(i).Name, New Vector2(210, 330 + (i - scansel) * 20), If(i = scansel, Color.Gold, Color.White))
                Next
                ' A scan value of 0 counts as nothing scanned. Any other value shows as dollars,
                ' rounded to two decimals.
                If scanval <> 0 Then sb.DrawString(Fonts.OCRAEXT, "$" & Math.Round(scanval, 2), New Vector2(700, 330), Color.Lime)
        End Select
        sb.End()
    End Sub
    'Talking
End Class
End Namespace

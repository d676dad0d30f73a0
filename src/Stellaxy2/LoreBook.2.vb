Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Partial Public Class LoreBook
    Inherits BaseScreen

    ''' <summary>
    ''' Rebuilds Objectives from scratch with one "0" or "1" per objective block, in the order
    ''' below, and returns the weighted score.
    ''' </summary>
    Public Shared Function FindPorgress() As Integer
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
            ' Indexes 3 and 19 are skipped. The loop stops at Length - 2, so the last element is
            ' never checked. The first missing upgrade appends "0" and ends the block.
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
            If PlayerSettings.OurtiItems(i) = False Then
                Objectives += "0"
                Exit For
            Else
                ' Only the first two items count, so the loop exits at index 1.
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

        If DataBase.Aliens(0).Interacted = True And DataBase.Aliens(2).Interacted = True And DataBase.Aliens(3).Interacted = True And DataBase.Aliens(4).Interacted = True And DataBase.Aliens(5).Interacted = True And DataBase.Aliens(6).Interacted = True And DataBase.Aliens(11).Interacted = True Then
            z += 5
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        For i = 1 To 8
            ' Only indexes 1 to 8 are checked, and index 0 is ignored. The first 0 appends "0" and
            ' stops the block. Index 8 equal to 1 scores.
            If i = 8 And PlayerSettings.Achievements(i) = 1 Then
                z += 1
                Objectives += "1"
            ElseIf PlayerSettings.Achievements(i) = 0 Then
                Objectives += "0"
                Exit For
            End If
        Next

        If PlayerSettings.StoryProg >= 100 Then
            z += 1
            Objectives += "1"
        Else
            Objectives += "0"
        End If

        'All Allies
        For i = 0 To DataBase.Aliens.Length - 1
            If DataBase.Aliens(i).Interacted = False Then
                Objectives += "0"
                Exit For
            Else
                ' Scoring needs aliens 0 to 15 all interacted. If the array holds fewer than 16
                ' entries, the loop ends without appending anything.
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
            ' A slot counts when its info text is non-empty. Cards and stickers are counted by
            ' substring match on that same text.
            If Inventory_Database.GrabInvInfo(PlayerSettings.Inventory(i).Name) <> "" Then
                DSt += 1
            End If
            If Inventory_Database.GrabInvInfo(PlayerSettings.Inventory(i).Name).Contains("Playing Card") Then
                DCa += 1
            End If
            If Inventory_Database.GrabInvInfo(PlayerSettings.Inventory(i).Name).Contains(" Sticker") Then
                DSp += 1
            End If
        Next
        ' These counts must match exactly. A higher count does not score.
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

        ' The twelve objectives add up to at most 45 raw points. The Double result is rounded to
        ' even when stored back in the Integer: 45 gives 76.5, stored as 76; 15 gives 25.5, stored
        ' as 26.
        z = (z * 1.7)
        Return z
    End Function
    Public Overrides Sub Update()
        'Talk
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' A tick fires once any time has passed, and the leftover time is dropped. The counters
        ' below therefore advance once per frame, so their speed depends on frame rate.
        If AniTime > 2 Then
            AniTime = 0
            talkanim += 2
            idleanim += 1

            ' After wrapping, the talk animation restarts at a multiple of 10 picked by RNG.Free
            ' instead of at 0.
            If talkanim > 200 Then
                talkanim = RNG.Free(0, 10) * 10
            End If
            If idleanim > 200 Then
                idleanim = 0
            End If

            If ComCD > 0 Then
                ComCD -= 1
                If Comsc = 5 And ComCD < 500 Then
                    talkingsides = New Point(0, 0)
                    Tutorial.REplay = False
                End If

                If ComCD = 0 Then
                    talkingsides = New Point(0, 0)
                    ' State flow: 2 (greeting) goes to 3. 3 waits. 4 plays the reply to ComDiOp
                    ' and moves to 5. 5 either restarts the greeting or ends the conversation.
                    Select Case Comsc
                        Case 2
                            Comsc = 3
                        Case 3
                        Case 4
                            Comsc = 5
                            Select Case ComDiOp
                                Case 0
                                    ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 1, ComAl).Length * 5
                                    ' For ComAl 0 no speech texture is built, so speech keeps its
                                    ' previous value.
                                    If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 1, ComAl), ComAl), ComAl, Color.Black)
                                    If talkalien = 0 Then
                                        If Tutorial.REplay = False Then
                                            Tutorial.REplay = True
                                            Tutorial.TaskStep = 1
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
                                            If CommsNotif.QuestM.Name <> "N/a" Then

                                                Dim q As Boolean = False
                                                ' Quests are deduplicated by name before they are
                                                ' added.
                                                For i As Integer = 0 To Quest_Menu.QSTS.Count - 1
                                                    If CommsNotif.QuestM.Name = Quest_Menu.QSTS(i).Name Then q = True
                                                Next
                                                If q = False Then Quest_Menu.QSTS.Add(CommsNotif.QuestM)

                                                If CommsNotif.QuestM.Type = 0 Then
                                                    Galaxy_Map.WrShip.Alien = CommsNotif.QuestM.Goal
                                                    Galaxy_Map.WrShip.Galaxy = PCInfo.Galaxy
                                                    ' The description must contain "(x,y)" with its
                                                    ' first comma inside the parentheses, e.g. "Wreck at
                                                    ' (120,45)" gives Vector2(120, 45). A comma before
                                                    ' "(" or a missing ")" makes Substring throw, and
                                                    ' non-numeric text fails the conversion to Single.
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
                                                    Galaxy_Map.WrShip.Alien = RNG.Free(1, 5)
                                                    Galaxy_Map.WrShip.Galaxy = PCInfo.Galaxy
                                                    Galaxy_Map.WrShip.Pos = New Vector2(CommsNotif.Quest.Description.Substring((CommsNotif.Quest.Description.IndexOf("(") + 1), (CommsNotif.Quest.Description.IndexOf(",") - CommsNotif.Quest.Description.IndexOf("(")) - 1), CommsNotif.Quest.Description.Substring((CommsNotif.Quest.Description.IndexOf(",") + 1), (CommsNotif.Quest.Description.IndexOf(")") - CommsNotif.Quest.Description.IndexOf(",")) - 1))
                                                    WreckedShip.alientype = Galaxy_Map.WrShip.Alien
                                                End If
                                            Else
                                                Select Case PlayerSettings.StoryProg
                                                    Case 7
                                                        PlayerSettings.StoryProg = 8
                                                    Case 9

                                                    Case 999
                                                        PlayerSettings.StoryProg = 1000
                                                End Select
                                            End If
                                        End If

                                        ComCD = CommsNotif.Dialogue.Length * 5
                                        Comsc = 5
                                        talkingsides = New Point(0, 1)

                                    Else
                                        If Qavail = True Then
                                            ComCD = Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 2, ComAl).Length * 5
                                            If ComAl > 0 Then speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(ComAl).Name, 2, ComAl), ComAl), ComAl, Color.Black)
                                            If talkalien = 0 Then
                                                ' Alien 0 always gives a Destination quest. Other
                                                ' aliens roll to pick SOS, Hitch Hiker or
                                                ' Destination, and unlisted talkalien values fall
                                                ' back to a default variant.
                                                Quest_Menu.RNGQuest("Destination", -1, ComAl)
                                            Else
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
                                            ' Any quest just offered is saved before Qavail is
                                            ' cleared.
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
                            ' Every reply chosen in state 4 gets 500 extra ticks. State 5 uses
                            ' those ticks as the pause before it acts.
                            ComCD += 500
                        ' After the pause, options 0 and 1 replay the greeting (state 2), and
                        ' option 2 ends the talk (state 0).
                        Case 5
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
                                Case 2
                                    Comsc = 0
                            End Select

                            ComDiOp = 0
                            Qavail = False
                            ' An incoming call ends with a full reset of conversation state,
                            ' resumes the other screens, and unloads this screen.
                            If GUI.IncomingCall = True Then
                                GUI.IncomingCall = False
                                ' The menu is reset only when no lore book entry is selected (Y =
                                ' -1).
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
                                ' StoryProg moves from 9 to 10 only when the call text matches
                                ' this exact line. This check must run before Dialogue is cleared
                                ' below, and it sets every alien's StoryProg to 1.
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

            ' When dialing finishes, the alien answers with its greeting (text 0), entering state
            ' 2.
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
    'Talking
End Class
End Namespace

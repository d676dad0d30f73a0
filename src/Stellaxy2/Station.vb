' Runs a conversation with an alien at a station: a hologram panel opens, the alien greets the
' player, and Enter steps through a small state machine of menus and replies kept in the shared
' DiologueTree. HandleInput moves between states and rebuilds the text textures, Update counts
' animation ticks and rerolls the alien's pose in talkstate for the current state, and Draw
' renders panel, alien and text for that state. The shared Species must be set before the screen
' is constructed, because New builds the greeting textures from it. Choosing trade opens a
' TradeView screen, during which this screen ignores input, and Nevermind on the main menu returns
' to Galaxy_View and unloads this screen.
Option Explicit On
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Station
    Inherits BaseScreen
    Public Shared SpeciesVariant As Integer = 0
    ''' <summary>
    ''' Conversation state: 0 while the panel opens, 1 greeting, 2 main menu, 3, 4 and 5 the replies
    ''' about species, quest and trade, 6 the topic menu, 7, 8 and 9 the replies on economy,
    ''' religion and government.
    ''' </summary>
    Public Shared DiologueTree As Integer
    ''' <summary>
    ''' Animation counter shared by all Station instances, running from 0 to 100; Draw divides it by
    ''' 11 to pick a frame.
    ''' </summary>
    Public Shared aminate As Integer = 0
    ''' <summary>
    ''' Translation is swapped with each new reply, while Translation2 keeps the greeting text and
    ''' is drawn only in state 1.
    ''' </summary>
    Public Shared Translation As Texture2D
    Public Shared Translation2 As Texture2D
    Public Shared Translation3 As Texture2D
    Public Shared Translation4 As Texture2D
    Public Shared Diogue As Texture2D
    ''' <summary>
    ''' Pose chosen in Draw: 0 Idle, 1 IdleBlink, 2 Talk, 3 TalkBlink, 4 Angry, 5 Happy; any other
    ''' value draws neither the alien nor the text box.
    ''' </summary>
    Public Shared talkstate As Integer = 0
    ''' <summary>
    ''' Index into DataBase.Aliens, read by New and by every text rebuild in HandleInput.
    ''' </summary>
    Public Shared Species As Integer
    ''' <summary>
    ''' Highlighted menu row from 0 to menumax; it is not reset when a different menu opens, so the
    ''' highlight keeps its row.
    ''' </summary>
    Private Menuoption As Integer = 0
    ''' <summary>
    ''' Highest selectable row: 0 until a menu opens, then 3 for the four-row menus.
    ''' </summary>
    Private menumax As Integer = 0
    ''' <summary>
    ''' Label textures for the four menu rows, drawn top to bottom in 20 px steps.
    ''' </summary>
    Private MenuDraw As Texture2D
    Private MenuDraw2 As Texture2D
    Private MenuDraw3 As Texture2D
    Private MenuDraw4 As Texture2D
    ''' <summary>
    ''' DiologueTree is not set here, so a new screen starts in whatever shared state was left,
    ''' which is 0 after leaving through the main menu.
    ''' </summary>
    Public Sub New()
        Name = "Station"
        State = ScreenState.Active
        ' Diogue is text id 6 put through LangProcedural and drawn with Species. The Translation
        ' textures hold the same text passed to DrawLang with 0 instead, and are drawn above it.
        Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), Species), Species, Color.White)
        Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
        Translation2 = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
        Translation3 = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
        Translation4 = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
    End Sub
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Countdown from 50 for the panel-opening animation; Update lowers it once per tick and Draw
    ''' reads it while DiologueTree is 0.
    ''' </summary>
    Dim cscd As Integer = 50
    Dim TalkCD As Integer = 0
    ''' <summary>
    ''' Disposes the current reply and its translation; every caller here assigns new textures to
    ''' both right after, which Draw needs because it draws them each frame.
    ''' </summary>
    Public Shared Sub ReleaseDialogue()
        Diogue.Dispose()
        Translation.Dispose()
    End Sub
    ''' <summary>
    ''' Enter advances DiologueTree first, then the arrow keys move the highlight for the resulting
    ''' state, so a menu opened by Enter already takes arrow input in the same call.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Nothing here runs while a TradeView screen is present, so the trade screen has the
        ' keyboard to itself.
        If ScreenManager.Find("TradeView") = False Then
            If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Enter) = True Then
                Select Case DiologueTree
                    ' Greeting to main menu; the four labels built here stay in MenuDraw while the
                    ' player visits the quest and trade replies.
                    Case 1
                        DiologueTree = 2
                        menumax = 3
                        talkstate = RNG.Free(0, 1)
                        MenuDraw = LanguageGen.DrawLang("Ask about species", 0, Color.White)
                        MenuDraw2 = LanguageGen.DrawLang("Ask for quest", 0, Color.White)
                        MenuDraw3 = LanguageGen.DrawLang("Ask to trade", 0, Color.White)
                        MenuDraw4 = LanguageGen.DrawLang("Nevermind", 0, Color.White)
                    Case 2
                        ' Main menu choice: rows 0 to 2 swap in reply text 7, 15 or 8 and enter
                        ' states 3, 4 or 5; row 3 leaves the station.
                        Select Case Menuoption
                            Case 0
                                DiologueTree = 3
                                talkstate = RNG.Free(2, 3)
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 7, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 7, Species), 0, Color.White)
                            Case 1
                                DiologueTree = 4
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 15, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 15, Species), 0, Color.White)
                                talkstate = RNG.Free(2, 3)
                            Case 2
                                DiologueTree = 5
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 8, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 8, Species), 0, Color.White)
                                talkstate = RNG.Free(2, 3)
                                ' Trade also pushes a TradeView, which blocks this handler until
                                ' it is gone; meanwhile Update takes the pose from
                                ' TradeView.statei.
                                ScreenManager.AddScreen(New TradeView)
                            ' Leaving resets the shared DiologueTree to 0 so the next Station
                            ' opens with the panel animation again.
                            Case 3
                                ScreenManager.AddScreen(New Galaxy_View)
                                ScreenManager.ShowGUI = True
                                DiologueTree = 0
                                ScreenManager.UnloadScreen("Station")
                        End Select

                    ' After the species reply, Enter opens the topic menu and replaces the labels
                    ' with the topic names.
                    Case 3
                        DiologueTree = 6
                        menumax = 3
                        talkstate = RNG.Free(0, 1)
                        MenuDraw = LanguageGen.DrawLang("Economy", 0, Color.White)
                        MenuDraw2 = LanguageGen.DrawLang("Religion", 0, Color.White)
                        MenuDraw3 = LanguageGen.DrawLang("Government", 0, Color.White)
                        MenuDraw4 = LanguageGen.DrawLang("Nevermind", 0, Color.White)
                    ' The quest reply returns to the main menu and restores greeting text 6;
                    ' MenuDraw still holds the main menu labels, so they are not rebuilt.
                    Case 4
                        DiologueTree = 2
                        talkstate = RNG.Free(0, 1)
                        ReleaseDialogue()
                        Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), Species), Species, Color.White)
                        Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
                    ' The trade reply takes the same way back to the main menu.
                    Case 5
                        DiologueTree = 2
                        talkstate = RNG.Free(0, 1)
                        ReleaseDialogue()
                        Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), Species), Species, Color.White)
                        Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
                    Case 6
                        ' Topic menu: rows 0 to 2 show reply texts 9, 10 and 11 in states 7 to 9;
                        ' row 3 goes back to the main menu.
                        Select Case Menuoption
                            Case 0
                                DiologueTree = 7
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 9, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 9, Species), 0, Color.White)
                                talkstate = RNG.Free(2, 3)
                            Case 1
                                DiologueTree = 8
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 10, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 10, Species), 0, Color.White)
                                talkstate = RNG.Free(2, 3)
                            Case 2
                                DiologueTree = 9
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 11, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 11, Species), 0, Color.White)
                                talkstate = RNG.Free(2, 3)
                            ' The main menu labels must be rebuilt here, because state 3 overwrote
                            ' MenuDraw with the topic labels.
                            Case 3
                                DiologueTree = 2
                                ReleaseDialogue()
                                Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), Species), Species, Color.White)
                                Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Species).Name, 6, Species), 0, Color.White)
                                MenuDraw = LanguageGen.DrawLang("Ask about species", 0, Color.White)
                                MenuDraw2 = LanguageGen.DrawLang("Ask for quest", 0, Color.White)
                                MenuDraw3 = LanguageGen.DrawLang("Ask to trade", 0, Color.White)
                                MenuDraw4 = LanguageGen.DrawLang("Nevermind", 0, Color.White)
                        End Select
                    ' Topic replies return to the topic menu, whose labels are still in MenuDraw.
                    Case 7
                        DiologueTree = 6
                        talkstate = RNG.Free(0, 1)
                    Case 8
                        DiologueTree = 6
                        talkstate = RNG.Free(0, 1)
                    Case 9
                        DiologueTree = 6
                        talkstate = RNG.Free(0, 1)
                End Select
            End If
            ' Both menus move the highlight the same way, clamped to 0 through menumax; with
            ' menumax 3, Down on row 3 leaves it on row 3 and Up on row 0 leaves it on row 0.
            Select Case DiologueTree
                Case 2
                    If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.W) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Up) Then
                        If Menuoption > 0 Then
                            Menuoption -= 1
                        End If
                    End If
                    If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.S) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Down) Then
                        If Menuoption < menumax Then
                            Menuoption += 1
                        End If
                    End If
                Case 6
                    If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.W) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Up) Then
                        If Menuoption > 0 Then
                            Menuoption -= 1
                        End If
                    End If
                    If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.S) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Down) Then
                        If Menuoption < menumax Then
                            Menuoption += 1
                        End If
                    End If
            End Select


        End If
    End Sub

    ''' <summary>
    ''' Work happens in ticks: once more than 2 ms have built up, one tick runs and the total drops
    ''' to 0, so an update of 16.7 ms counts as one tick and the rest of its time is discarded.
    ''' </summary>
    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            ' cscd stops at 0, the value Draw waits for to finish opening the panel.
            If cscd > 0 Then
                cscd -= 1
            End If
            aminate += 1
            ' aminate wraps after 101 ticks, and only then is the pose rerolled: reply states draw
            ' from RNG.Free(2, 3), the talking poses, and menu states from RNG.Free(0, 1), the
            ' idle ones.
            If aminate > 100 Then
                aminate = 0
                Select Case DiologueTree
                    Case 1
                        talkstate = RNG.Free(2, 3)
                    Case 2
                        talkstate = RNG.Free(0, 1)
                    Case 3, 4
                        talkstate = RNG.Free(2, 3)
                    Case 5
                        ' During trade the pose follows TradeView.statei: 0 gives a talking pose,
                        ' 1 an idle one, and any other value keeps the last pose.
                        Select Case TradeView.statei
                            Case 0
                                talkstate = RNG.Free(2, 3)
                            Case 1
                                talkstate = RNG.Free(0, 1)
                        End Select
                    Case 6
                        talkstate = RNG.Free(0, 1)
                    Case 7, 8, 9
                        talkstate = RNG.Free(2, 3)
                End Select
            End If

        End If
    End Sub
    ''' <summary>
    ''' Draws the backdrop, then the hologram panel and, once it is open, the alien and the text for
    ''' the current DiologueTree state.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Stretches one region of the Textures.SS sheet over the full 1280 by 720 screen as the
        ' backdrop.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(947, 243, 149, 89), Color.White)
        ' State 0 animates the panel opening: its height is 560 / cscd rounded to an integer, so
        ' it grows as cscd counts down, for example 11 px at cscd 49 and 280 px at cscd 2; at 50
        ' nothing is drawn.
        If DiologueTree = 0 Then
            If cscd < 50 And cscd > 0 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560 / cscd), New Rectangle(1097, 276, 81, 56), Color.White)
            ElseIf cscd = 0 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
                DiologueTree = 1
                talkstate = 2
                Sounds.HoloOpen.Play(CSng(PlayerSettings.Sounds / 100), 0, 0)
            End If
        ElseIf DiologueTree > 0 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
            ' The pose picks which frame list of the alien to draw; aminate / 11 rounds to an
            ' index from 0 to 9, for example 100 gives 9 and 6 gives 1.
            Select Case talkstate
                Case 0
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).Idle(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    ' Each pose also draws the text box strip under the text, tinted by 0.8 so it
                    ' is partly see-through.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
                Case 1
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).IdleBlink(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
                Case 2
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).Talk(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
                Case 3
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).TalkBlink(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
                Case 4
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).Angry(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
                Case 5
                    Globals.SpriteBatch.Draw(DataBase.Aliens(Species).Happy(aminate / 11), New Rectangle(425, 50, 430, 530), New Rectangle(0, 0, 43, 53), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 580, 810, 140), New Rectangle(1231, 510, 79, 17), Color.White * 0.8)
            End Select
            ' Text layer for the current state, drawn in black over the text box.
            Select Case DiologueTree
                Case 1
                    Globals.SpriteBatch.Draw(Translation, New Rectangle(255, 596, Translation.Width, Translation.Height), Color.Black)
                    Globals.SpriteBatch.Draw(Translation2, New Rectangle(255, 626, Translation.Width, Translation.Height), Color.Black)
                    Globals.SpriteBatch.Draw(Diogue, New Rectangle(255, 600 + Translation.Height, Diogue.Width, Diogue.Height), Color.Black)
                Case 2
                    Globals.SpriteBatch.Draw(MenuDraw, New Rectangle(255, 596, MenuDraw.Width, MenuDraw.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw2, New Rectangle(255, 616, MenuDraw2.Width, MenuDraw2.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw3, New Rectangle(255, 636, MenuDraw3.Width, MenuDraw3.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw4, New Rectangle(255, 656, MenuDraw4.Width, MenuDraw4.Height), Color.Black)
                    ' The highlight bar sits 1 px above and left of the selected row's label, in
                    ' the same 20 px steps as the rows.
                    Select Case Menuoption
                        Case 0
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 595, 169, 20), Color.Yellow * 0.4)
                        Case 1
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 615, 129, 20), Color.Yellow * 0.4)
                        Case 2
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 635, 120, 20), Color.Yellow * 0.4)
                        Case 3
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 655, 91, 20), Color.Yellow * 0.4)
                    End Select
                ' Reply states show one translation line with the alien script placed just below
                ' it.
                Case 3, 4, 5
                    Globals.SpriteBatch.Draw(Translation, New Rectangle(255, 596, Translation.Width, Translation.Height), Color.Black)

                    Globals.SpriteBatch.Draw(Diogue, New Rectangle(255, 600 + Translation.Height, Diogue.Width, Diogue.Height), Color.Black)
                Case 6

                    Globals.SpriteBatch.Draw(MenuDraw, New Rectangle(255, 596, MenuDraw.Width, MenuDraw.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw2, New Rectangle(255, 616, MenuDraw2.Width, MenuDraw2.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw3, New Rectangle(255, 636, MenuDraw3.Width, MenuDraw3.Height), Color.Black)
                    Globals.SpriteBatch.Draw(MenuDraw4, New Rectangle(255, 656, MenuDraw4.Width, MenuDraw4.Height), Color.Black)
                    ' Same highlight layout as the main menu, since both menus use the same four
                    ' row positions.
                    Select Case Menuoption
                        Case 0
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 595, 169, 20), Color.Yellow * 0.4)
                        Case 1
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 615, 129, 20), Color.Yellow * 0.4)
                        Case 2
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 635, 120, 20), Color.Yellow * 0.4)
                        Case 3
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(254, 655, 91, 20), Color.Yellow * 0.4)
                    End Select
                Case 7, 8, 9
                    Globals.SpriteBatch.Draw(Translation, New Rectangle(255, 596, Translation.Width, Translation.Height), Color.Black)

                    Globals.SpriteBatch.Draw(Diogue, New Rectangle(255, 600 + Translation.Height, Diogue.Width, Diogue.Height), Color.Black)
            End Select

        End If



        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Draws on-screen hints that depend on which other screens are open, and runs a scripted
' introduction dialogue driven by the shared TaskStep counter. Update sets the cutscene and
' fighting flags and lowers the shared cscd timer by one per call. Draw uses that timer to animate
' the dialogue panel opening, the figure's frames and the panel closing, and HandleInput moves
' TaskStep forward on Enter. Step 1 only ends in Draw once cscd reaches 0, and steps 2 to 12
' advance on Enter. Step 12 also ends by itself when the closing countdown runs out, after which
' the Lore Book screen is made active.
Option Strict On

Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
    Public Class Tutorial
        Inherits BaseScreen
        'Tutorial
        'Stepped quests enforced into the game
        Dim AniTime As Double = 0
        ''' <summary>
        ''' TaskStep 0 means the tutorial has not started, 1 to 12 are its stages, and at 13 or
        ''' above nothing is drawn. cscd is a per-Update countdown that Draw and HandleInput load
        ''' and Update lowers to a floor of 0.
        ''' </summary>
        Public Shared TaskStep As Integer = 0, cutscene As Boolean = False, fighting As Boolean = False, REplay As Boolean = False, cscd As Integer = 0
        Public Sub New()
            Me.Name = "Tutorial"
            Me.State = ScreenState.Active
        End Sub
        Public Overrides Sub HandleInput()
            If Input.KeyPressed(Keys.Enter) Then
                ' Enter is ignored at steps 0, 1 and 13 or above. Step 1 advances from Draw when
                ' its opening countdown ends.
                Select Case TaskStep
                    Case 2
                        TaskStep = 3
                    Case 3
                        TaskStep = 4
                    Case 4
                        TaskStep = 5
                    Case 5
                        TaskStep = 6
                    Case 6
                        TaskStep = 7
                    Case 7
                        TaskStep = 8
                    Case 8
                        TaskStep = 9
                    Case 9
                        TaskStep = 10
                    Case 10
                        TaskStep = 11
                    Case 11
                        TaskStep = 12
                        ' Volume is the sound setting divided by 100, so a setting of 80 plays at
                        ' 0.8. CSng is needed because Option Strict allows no implicit narrowing
                        ' to Single.
                        Sounds.HoloClose.Play(CSng(PlayerSettings.Sounds / 100), 0, 0)
                        ' 49 starts the closing animation drawn at step 12. It must stay below 50
                        ' because Draw divides by 50 - cscd.
                        cscd = 49
                    Case 12
                        ' Enter at step 12 skips the rest of the closing animation and ends the
                        ' tutorial the same way Draw does when cscd reaches 0. Find guards FindSc,
                        ' so a missing Lore Book screen is just skipped.
                        If ScreenManager.Find("Lore Book") Then
                            ScreenManager.FindSc("Lore Book").State = ScreenState.Active
                        End If
                        TaskStep = 13
                End Select
            End If
        End Sub
        Public Overrides Sub Update()
            ' A cutscene counts only while the GUI is hidden and one of these transition or
            ' game-over screens is open. Or evaluates every Find call, with no short circuit.
            If ScreenManager.ShowGUI = False Then
                If ScreenManager.Find("Descend") Or ScreenManager.Find("Ascend") Or ScreenManager.Find("HyperDrive") Or ScreenManager.Find("Enter") Or ScreenManager.Find("Exitin") Or ScreenManager.Find("GameOver") Then
                    cutscene = True
                Else
                    cutscene = False
                End If
            Else
                cutscene = False
            End If
            ' fighting is only ever set to True here, so it stays True after these screens close.
            If ScreenManager.Find("Battle") Or ScreenManager.Find("Fight_Drone") Then
                fighting = True
            End If
            ' Clamped at 0 so the checks for cscd = 0 in Draw can fire.
            If cscd > 0 Then
                cscd -= 1
            End If
        End Sub
        Public Overrides Sub Draw()
            ' Immediate mode draws in call order, so each later Draw here lays over the earlier
            ' ones. PointClamp keeps the enlarged sprite-sheet cells free of smoothing.
            Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
            ' With hints off, only the Quest key tip remains, and only in SunSS before the
            ' tutorial starts.
            If PlayerSettings.Hints = True Then 'Hints Enabled
                'Controls
                If ScreenManager.Find("Customize") Or ScreenManager.Find("TCCustomize") Then
                    If ShipCustomization.Steps = 0 Then
                        ' Each hint is centred on a point (640, y) with x = 640 - width / 2, so a
                        ' string 400 pixels wide starts at 440 on the 1280-wide screen. The y
                        ' position is offset by half the height the same way.
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to select a Ship, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select a Ship, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select a Ship, and Enter to choose.").Y / 2), Color.Yellow)
                    ElseIf ShipCustomization.Steps = 1 Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.").Y / 2), Color.Yellow)
                    End If
                End If
                If ScreenManager.Find("Shop Menu") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to select an Item, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an Item, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an Item, and Enter to choose.").Y / 2), Color.Yellow)
                End If
                'Cutscenes
                If cutscene Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Enter to skip Cutscene", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press Enter to skip Cutscene").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Press Enter to skip Cutscene").Y / 2), Color.Yellow)
                End If
                'Missions/Battle
                If ScreenManager.Find("Fight_Drone") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Defeat all the drone ships!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Defeat all the drone ships!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Defeat all the drone ships!").Y / 2), Color.Yellow)
                End If
                If ScreenManager.Find("Battle") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Defeat the drone ships and attack the mothership!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Defeat the drone ships and attack the mothership!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Defeat the drone ships and attack the mothership!").Y / 2), Color.Yellow)
                End If
                If ScreenManager.Find("Supernova") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Collect as much free ores as you can!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Collect as much free ores as you can!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Collect as much free ores as you can!").Y / 2), Color.Yellow)
                End If
                If ScreenManager.Find("Rover") And Not ScreenManager.Find("CityView") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Don't forget to return to the probe!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").Y / 2), Color.Yellow)
                End If
                'Misc
                If PCInfo.BodyName.Contains("Asteroid") And (ScreenManager.Find("SunSS") Or ScreenManager.Find("StarModule")) Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "You can shoot asteroids with missiles!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You can shoot asteroids with missiles!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("You can shoot asteroids with missiles!").Y / 2), Color.Yellow)
                End If
                ' Shown only while GUI.openedq1 is False.
                If (ScreenManager.Find("SunSS") Or ScreenManager.Find("Orbit") Or ScreenManager.Find("Rover") Or ScreenManager.Find("CityView")) And GUI.openedq1 = False Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "You can open the Quest menu with 'Q'", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").X / 2, 150 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").Y / 2), Color.Blue)
                End If
            Else
                If ScreenManager.Find("SunSS") And TaskStep < 1 Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "You can open the Quest menu with 'Q'", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").X / 2, 150 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").Y / 2), Color.Blue)
                End If
            End If
            'Tutorial/ Tutorial
            If TaskStep > 0 And GUI.openedq = False And TaskStep < 13 Then
                ' A 149x89 sheet cell is stretched over the full 1280x720 screen as the backdrop.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(947, 243, 149, 89), Color.White)
                If TaskStep = 1 Then
                    ' The opening panel height is 560 / cscd rounded by CInt, so it grows as
                    ' Update counts down: 11 at cscd 49, 56 at 10, and 560 at 1. At cscd 50 or
                    ' above only the backdrop shows.
                    If cscd < 50 And cscd > 0 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, CInt(560 / cscd)), New Rectangle(1097, 276, 81, 56), Color.White)
                    ElseIf cscd = 0 Then
                        ' When the countdown ends, the full panel and first figure frame are drawn
                        ' once, and the step moves to 2 with the open sound.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1223, 279, 43, 53), Color.White)
                        TaskStep = 2
                        Sounds.HoloOpen.Play(CSng(PlayerSettings.Sounds / 100), 0, 0)
                    End If
                ElseIf TaskStep >= 2 And TaskStep <= 11 Then
                    ' During dialogue the timer is reloaded from RNG.Free(100, 300) whenever it
                    ' runs out, so the figure keeps cycling frames.
                    If cscd = 0 Then
                        cscd = RNG.Free(100, 300)
                    End If
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
                    ' Remainders 8 to 19 of cscd Mod 20 show the first cell and 0 to 7 the second.
                    ' For example, cscd 215 gives 15 and 205 gives 5, so the frames alternate as
                    ' cscd falls.
                    If cscd Mod 20 > 7 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1223, 279, 43, 53), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1267, 279, 43, 53), Color.White)
                    End If
                    ' Below 10, a third cell is drawn over the frame chosen above, in the last
                    ' ticks before the reload.
                    If cscd < 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1311, 279, 43, 53), Color.White)
                    End If
                    ' A black strip from y 540 to 560 sits behind each dialogue line, which is
                    ' centred on y 550, the strip's middle.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(235, 540, 810, 20), Color.Black)
                    If TaskStep = 2 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Thank you for taking on this brave mission to venture off into the universe on bahalf of the human race. Press Enter to Progress Dialogue.", New Vector2(640 - Fonts.Arial_14.MeasureString("Thank you for taking on this brave mission to venture off into the universe on bahalf of the human race. Press Enter to Progress Dialogue.").X / 2, 550 - Fonts.Arial_14.MeasureString("Thank you for taking on this brave mission to venture off into the universe on bahalf of the human race. Press Enter to Progress Dialogue.").Y / 2), Color.White)
                    ElseIf TaskStep = 3 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "I, Sean F. Kennedy, wanted to personally deliver the tutorial for your mission and fulfil my role as Prime Minister of Earth.", New Vector2(640 - Fonts.Arial_14.MeasureString("I, Sean F. Kennedy, wanted to personally deliver the tutorial for your mission and fulfil my role as Prime Minister of Earth.").X / 2, 550 - Fonts.Arial_14.MeasureString("I, Sean F. Kennedy, wanted to personally deliver the tutorial for your mission and fulfil my role as Prime Minister of Earth.").Y / 2), Color.White)
                    ElseIf TaskStep = 4 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Let's begin with controls, here's an infographic with everything you need to know in order to pilot your ship.", New Vector2(640 - Fonts.Arial_14.MeasureString("Let's begin with controls, here's an infographic with everything you need to know in order to pilot your ship.").X / 2, 550 - Fonts.Arial_14.MeasureString("Let's begin with controls, here's an infographic with everything you need to know in order to pilot your ship.").Y / 2), Color.White)
                        ' Step 4 adds the controls picture at twice its 122x99 cell size.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 70, 244, 198), New Rectangle(1234, 333, 122, 99), Color.White)
                    ElseIf TaskStep = 5 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "You can Press Enter while at any star to pull up the Galaxy Map, you can find the Trade Centre here, where your progress auto-saves.", New Vector2(640 - Fonts.Arial_14.MeasureString("You can Press Enter while at any star to pull up the Galaxy Map, you can find the Trade Centre here, where your progress auto-saves.").X / 2, 550 - Fonts.Arial_14.MeasureString("You can Press Enter while at any star to pull up the Galaxy Map, you can find the Trade Centre here, where your progress auto-saves.").Y / 2), Color.White)
                        ' A white square sits under the 23x23 cell, which is scaled ten times to
                        ' 230x230.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(235, 70, 230, 230), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 70, 230, 230), New Rectangle(193, 396, 23, 23), Color.White)
                    ElseIf TaskStep = 6 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Now, I'll leave you with a few inspiring words...", New Vector2(640 - Fonts.Arial_14.MeasureString("Now, I'll leave you with a few inspiring words...").X / 2, 550 - Fonts.Arial_14.MeasureString("Now, I'll leave you with a few inspiring words...").Y / 2), Color.White)
                    ElseIf TaskStep = 7 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "'Do not go gentle into that good night'", New Vector2(640 - Fonts.Arial_14.MeasureString("'Do not go gentle into that good night'").X / 2, 550 - Fonts.Arial_14.MeasureString("'Do not go gentle into that good night'").Y / 2), Color.White)
                    ElseIf TaskStep = 8 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "'Old age should burn and rave at close of day'", New Vector2(640 - Fonts.Arial_14.MeasureString("'Old age should burn and rave at close of day'").X / 2, 550 - Fonts.Arial_14.MeasureString("'Old age should burn and rave at close of day'").Y / 2), Color.White)
                    ElseIf TaskStep = 9 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "'Rage, rage against the dying of the light'", New Vector2(640 - Fonts.Arial_14.MeasureString("'Rage, rage against the dying of the light'").X / 2, 550 - Fonts.Arial_14.MeasureString("'Rage, rage against the dying of the light'").Y / 2), Color.White)
                    ElseIf TaskStep = 10 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "-Dylan Thomas", New Vector2(640 - Fonts.Arial_14.MeasureString("-Dylan Thomas").X / 2, 550 - Fonts.Arial_14.MeasureString("-Dylan Thomas").Y / 2), Color.White)
                    ElseIf TaskStep = 11 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "I heard it in a really good movie when I was just a young man. God Speed to you!", New Vector2(640 - Fonts.Arial_14.MeasureString("I heard it in a really good movie when I was just a young man. God Speed to you!").X / 2, 550 - Fonts.Arial_14.MeasureString("I heard it in a really good movie when I was just a young man. God Speed to you!").Y / 2), Color.White)
                    End If
                End If
                ' The closing height is 560 / (50 - cscd), so the panel shrinks from 560 at cscd
                ' 49 to 22 at 25 and 11 at 0. This relies on the Enter handler having set cscd to
                ' 49, below 50.
                If TaskStep = 12 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, CInt(560 / (50 - cscd))), New Rectangle(1097, 276, 81, 56), Color.White)
                    ' When the countdown runs out, the tutorial ends as if Enter had been pressed
                    ' at step 12.
                    If cscd = 0 Then
                        TaskStep = 13
                        If ScreenManager.Find("Lore Book") Then
                            ScreenManager.FindSc("Lore Book").State = ScreenState.Active
                        End If
                    End If
                End If
            End If
            ' Closes the batch opened at the start of Draw, on every path through the method.
            Globals.SpriteBatch.End()
        End Sub
    End Class
End Namespace

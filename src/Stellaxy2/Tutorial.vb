' Drives the tutorial hologram and the on-screen hint text. TaskStep is a shared stage counter: 1
' plays an opening animation, 2 to 11 are pages that HandleInput advances on Enter, 12 plays a
' closing animation and 13 ends the sequence. Some of these transitions happen inside Draw. The
' shared countdown cscd links them: Update lowers it once per call, and Draw reads it for
' animation timing. Update also recomputes the shared cutscene and fighting flags from the screens
' ScreenManager holds, and Draw uses cutscene for the skip prompt.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Tutorial
    Inherits BaseScreen
    ''' <summary>
    ''' Stage of the tutorial hologram; Draw shows it only for values 1 to 12, and only while
    ''' GUI.openedq is False.
    ''' </summary>
    Public Shared TaskStep As Integer = 0
    Public Shared cutscene As Boolean = False
    Public Shared fighting As Boolean = False
    Public Shared REplay As Boolean = False
    ''' <summary>
    ''' Frame countdown shared by the animations; Update lowers it by one per call down to 0, and
    ''' Draw reads it to size, blink and finish the hologram.
    ''' </summary>
    Public Shared cscd As Integer = 0
    Public Shared CTY As Boolean = False
    Public Sub New()
        Name = "Tutorial"
        State = ScreenState.Active
    End Sub
    Dim AniTime As Double = 0
    Dim isasteroid As Boolean = False
    Public Overrides Sub HandleInput()
        ' Enter advances only from page 2 onward; steps 0, 1 and anything above 12 fall outside
        ' the Select, so the opening animation is not skipped this way.
        If Input.KeyPressed(Keys.Enter) Then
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
                    ' Dividing by 100 maps the setting into the 0 to 1 volume range that
                    ' SoundEffect.Play takes, e.g. 80 gives 0.8. Setting cscd to 49 starts the
                    ' closing animation at full height, since its divisor 50 - 49 is 1.
                    Sounds.HoloClose.Play(PlayerSettings.Sounds / 100, 0, 0)
                    cscd = 49
                Case 12
                    ' Enter during the closing animation skips it and does the same Lore Book
                    ' activation and move to 13 that Draw does when cscd runs out.
                    If ScreenManager.Find("Lore Book") Then
                        ScreenManager.FindSc("Lore Book").State = ScreenState.Active
                    End If
                    TaskStep = 13
            End Select
        End If
    End Sub
    Public Overrides Sub Update()
        ' cutscene is True only when the GUI is hidden and at least one of the listed transition
        ' screens is open; while the GUI is shown it is False.
        If ScreenManager.ShowGUI = False Then
            If ScreenManager.Find("Descend") Or ScreenManager.Find("Ascend") Or ScreenManager.Find("HyperDrive") Or ScreenManager.Find("Enter") Or ScreenManager.Find("Exitin") Or ScreenManager.Find("GameOver") Then
                cutscene = True
            Else
                cutscene = False
            End If
        Else
            cutscene = False
        End If
        ' fighting is True while any listed combat or scripted-sequence screen is open and False
        ' otherwise, and it is recomputed on every Update.
        If ScreenManager.Find("Battle") Or ScreenManager.Find("Fight_Drone") Or ScreenManager.Find("Drone Chase") Or ScreenManager.Find("FS_PhaseII") Or ScreenManager.Find("InsideArm") Or ScreenManager.Find("MS_Standoff") Or ScreenManager.Find("FlyingIntoArm") Or ScreenManager.Find("FlyingOutArm") Or ScreenManager.Find("FlyingThroughFS") Or ScreenManager.Find("FSboom") Or ScreenManager.Find("Intro") Then
            fighting = True
        Else
            fighting = False
        End If
        ' The countdown stops at 0 instead of going negative, which the cscd = 0 checks in Draw
        ' rely on.
        If cscd > 0 Then cscd -= 1
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' With hints on, the hints shown depend on which screens are open; with hints off, only
        ' the quest-menu reminder remains, and only before the tutorial has started.
        If PlayerSettings.Hints Then
            If ScreenManager.Find("Customize") Or ScreenManager.Find("TCCustomize") Then
                If ShipCustomization.Steps = 0 Then
                    ' Each hint is centred by subtracting half its measured size from an anchor,
                    ' e.g. a 500-pixel-wide string at anchor x 640 starts at x 390, centring it on
                    ' the 1280-wide screen.
                    SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to select a Ship, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select a Ship, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select a Ship, and Enter to choose.").Y / 2), Color.Yellow)
                ElseIf ShipCustomization.Steps = 1 Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to change the colour of your Ship Decals, and Enter to choose.").Y / 2), Color.Yellow)
                End If
            End If
            If ScreenManager.Find("Shop Menu") Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to select an Item, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an Item, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an Item, and Enter to choose.").Y / 2), Color.Yellow)
            End If
            If cutscene Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Enter to skip Cutscene", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press Enter to skip Cutscene").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Press Enter to skip Cutscene").Y / 2), Color.Yellow)
            End If
            If ScreenManager.Find("Fight_Drone") Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Y to shoot all the drone ships!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press Y to shoot all the drone ships!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Defeat all the drone ships!").Y / 2), Color.Yellow)
            End If
            If ScreenManager.Find("Galaxy Map") Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Hold Left Shift to move around faster!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Hold Left Shift to move around faster!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Hold Left Shift to move around faster!").Y / 2), Color.Yellow)
            End If
            If ScreenManager.Find("Battle") And Battle.oktogo = False Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Defeat the drone ships and attack the mothership!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Defeat the drone ships and attack the mothership!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("Defeat the drone ships and attack the mothership!").Y / 2), Color.Yellow)
            End If
            If ScreenManager.Find("Supernova") Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Collect as much free ores as you can!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Collect as much free ores as you can!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Collect as much free ores as you can!").Y / 2), Color.Yellow)
            End If
            ' The landing hints appear only while neither the rover nor the city view is open; an
            ' unlanded probe gets the automatic-landing notice only on difficulty 0.
            If ScreenManager.Find("Landing") And ScreenManager.Find("CityView") = False And ScreenManager.Find("Rover") = False Then
                If Landing.landed Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Enter to use Rover", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press Enter to use Rover").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").Y / 2), Color.Yellow)
                ElseIf PlayerSettings.Difficulty = 0 And Landing.landed = False Then
                    SpriteBatch.DrawString(Fonts.OCRAEXT, "Landing Automatically!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Landing Automatically!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").Y / 2), Color.Yellow)
                End If
            End If
            ' This block and the next split on MPS2.GuiCity. With the rover open, either the
            ' return reminder and rover prompt or the city prompt is shown, never both.
            If ScreenManager.Find("Rover") And ScreenManager.Find("CityView") = False And MPS2.GuiCity = False Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Don't forget to return to the probe!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").Y / 2), Color.Yellow)
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Press 'Enter' to use Rover", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press 'Enter' to use Rover").X / 2, 575 - Fonts.OCRAEXT.MeasureString("Press 'Enter' to use Rover").Y / 2), Color.Yellow)
            End If
            If ScreenManager.Find("Rover") And ScreenManager.Find("CityView") = False And MPS2.GuiCity = True Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Enter to visit City!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Press Enter to visit City!").X / 2, 550 - Fonts.OCRAEXT.MeasureString("Don't forget to return to the probe!").Y / 2), Color.Yellow)
            End If
            If (ScreenManager.Find("SunSS") Or ScreenManager.Find("Orbit") Or ScreenManager.Find("Rover") Or ScreenManager.Find("CityView")) And GUI.openedq1 = False Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "You can open the Quest menu with 'Q'", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").X / 2, 150 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").Y / 2), Color.Blue)
            End If
        Else
            If ScreenManager.Find("SunSS") And TaskStep < 1 Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, "You can open the Quest menu with 'Q'", New Vector2(640 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").X / 2, 150 - Fonts.OCRAEXT.MeasureString("You can open the Quest menu with 'Q'").Y / 2), Color.Blue)
            End If
        End If
        ' The hologram, and the stage changes made below, run only for stages 1 to 12 while
        ' GUI.openedq is False; HandleInput can still advance pages meanwhile.
        If TaskStep > 0 And GUI.openedq = False And TaskStep < 13 Then
            SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(947, 243, 149, 89), Color.White)
            If TaskStep = 1 Then
                ' In the opening animation the frame's height is 560 / cscd, so it grows as cscd
                ' counts down: 49 gives about 11 pixels, 10 gives 56 and 1 gives the full 560. At
                ' 50 or more, only the backdrop is drawn.
                If cscd < 50 And cscd > 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560 / cscd), New Rectangle(1097, 276, 81, 56), Color.White)
                ElseIf cscd = 0 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
                    SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1223, 279, 43, 53), Color.White)
                    ' Reaching 0 moves to the first page and plays the opening sound; this happens
                    ' in Draw, so the stage advances only on a frame that is drawn.
                    TaskStep = 2
                    Sounds.HoloOpen.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            ElseIf TaskStep >= 2 And TaskStep <= 11 Then
                ' On the pages cscd is reused as a looping timer: once Update runs it down to 0, a
                ' fresh value from RNG.Free(100, 300) restarts it.
                If cscd = 0 Then
                    cscd = RNG.Free(100, 300)
                End If
                SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560), New Rectangle(1097, 276, 81, 56), Color.White)
                ' cscd Mod 20 picks the figure frame: remainders 8 to 19 show the first frame and
                ' 0 to 7 the second, e.g. 128 gives 8 (first) and 127 gives 7 (second).
                If cscd Mod 20 > 7 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1223, 279, 43, 53), Color.White)
                Else
                    SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1267, 279, 43, 53), Color.White)
                End If
                ' For the last few ticks before the timer reloads, a third frame is drawn over
                ' whichever frame was chosen.
                If cscd < 10 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(425, 50, 430, 530), New Rectangle(1311, 279, 43, 53), Color.White)
                End If
                ' A black bar is drawn behind the caption area, and each page's caption is placed
                ' so its centre falls at about x 640, e.g. 246 + 788 / 2 = 640.
                SpriteBatch.Draw(Textures.Null, New Rectangle(235, 540, 810, 20), Color.Black)
                If TaskStep = 2 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(246, 543, 788, 15), New Rectangle(1259, 904, 788, 15), Color.White)
                End If
                If TaskStep = 3 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(293, 543, 694, 15), New Rectangle(1259, 920, 694, 15), Color.White)
                End If
                If TaskStep = 4 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(335, 543, 610, 15), New Rectangle(1259, 936, 610, 15), Color.White)
                    ' Page 4 adds an image at twice its source size, 122x99 drawn as 244x198.
                    SpriteBatch.Draw(Textures.SS, New Rectangle(235, 70, 244, 198), New Rectangle(1234, 333, 122, 99), Color.White)
                End If
                If TaskStep = 5 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(254, 543, 773, 15), New Rectangle(1259, 952, 773, 15), Color.White)
                    ' Page 5 draws a white square first, so the 23x23 sprite, scaled tenfold to
                    ' 230x230, sits on a white background.
                    SpriteBatch.Draw(Textures.Null, New Rectangle(235, 70, 230, 230), Color.White)
                    SpriteBatch.Draw(Textures.SS, New Rectangle(235, 70, 230, 230), New Rectangle(193, 396, 23, 23), Color.White)
                End If
                If TaskStep = 6 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(508, 543, 263, 15), New Rectangle(1259, 968, 263, 15), Color.White)
                End If
                If TaskStep = 7 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(532, 543, 215, 15), New Rectangle(1259, 984, 215, 15), Color.White)
                End If
                If TaskStep = 8 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(509, 543, 262, 15), New Rectangle(1259, 1000, 262, 15), Color.White)
                End If
                If TaskStep = 9 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(522, 543, 235, 15), New Rectangle(1259, 1016, 235, 15), Color.White)
                End If
                If TaskStep = 10 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(596, 543, 88, 15), New Rectangle(1259, 1032, 88, 15), Color.White)
                End If
                If TaskStep = 11 Then
                    SpriteBatch.Draw(Textures.SS, New Rectangle(406, 543, 468, 15), New Rectangle(1259, 1048, 468, 15), Color.White)
                End If
            End If
            If TaskStep = 12 Then
                ' In the closing animation the height is 560 / (50 - cscd), shrinking as cscd
                ' counts down from 49: 49 gives 560, 40 gives 56 and 0 gives about 11.
                SpriteBatch.Draw(Textures.SS, New Rectangle(235, 20, 810, 560 / (50 - cscd)), New Rectangle(1097, 276, 81, 56), Color.White)
                ' When the countdown ends, the tutorial finishes at 13 and the Lore Book screen,
                ' if present, is made active.
                If cscd = 0 Then
                    TaskStep = 13
                    If ScreenManager.Find("Lore Book") Then
                        ScreenManager.FindSc("Lore Book").State = ScreenState.Active
                    End If
                End If
            End If
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

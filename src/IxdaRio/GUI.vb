' Builds and draws the game's bottom status bar and the overlays on top of it. refresh paints a
' 1280 by 132 texture with frames, dividers and buttons. Draw picks a layout from the shared
' Format value and fills its panels with star, body, landing or galaxy data read from shared game
' state, then adds ship stats, ore counts, quest sparks, item notices and a call icon. HandleInput
' switches Format between a compact 201-pixel bar and the full-width bar, and opens the lore book,
' while Update advances the shared timers and counters that Draw reads. The constructor must run
' before Update or Draw, because it fills sparks, Itemsz and Changing.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' A screen that holds nearly all of its state in Shared members, so every instance, and any code
''' that reads GUI's members, sees the same Format, timers and notification slots.
''' </summary>
Public Class GUI
    Inherits BaseScreen
    ''' <summary>
    ''' Rebuilt by refresh. Full layouts stretch the whole texture to 1280 by 132 at y 588. Compact
    ''' layouts cut the 201 by 120 area that starts at texture row 12 and place it at y 600. Both
    ''' put texture row 14 at screen y 602, so the white name strip lines up in every layout.
    ''' </summary>
    Public Shared BottomBar As Texture2D
#Region "Base"
    Overrides Sub HandleInput()
        If (Input.KeyPressed(Keys.I)) Then
            If (Format > 3 And Format < 8) Then
                Format = Format - 4
            ElseIf (Format < 4) Then
                Format = Format + 4
            ElseIf (Format = 8) Then
                Format = 9
            ElseIf (Format = 9) Then
                Format = 8
            End If
        End If

        ' L opens the lore book only while ScreenManager.ShowGUI is set and no screen named Lore
        ' Book is found, so pressing again while one is open adds no second copy. FreezeAll runs
        ' before AddScreen, with "Shop Menu" as its argument, so the new book is added after the
        ' other screens are frozen.
        If (Input.KeyPressed(Keys.L) And ScreenManager.ShowGUI = True) Then
            If (ScreenManager.Find("Lore Book") = False) Then
                ScreenManager.FreezeAll("Shop Menu")
                ScreenManager.AddScreen(New LoreBook())
            End If
        End If
    End Sub
    ''' <summary>
    ''' Advances the shared animation counters. AniTime gathers elapsed milliseconds and, once past
    ''' 2, is reset to 0 rather than reduced by 2, so Aminate moves at most one step per call
    ''' whatever the frame time. At about 16.7 ms per frame it moves every frame, cycling through 0
    ''' to 199, the range the call icon in Draw splits into four frames.
    ''' </summary>
    Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If (AniTime > 2) Then
            AniTime = 0
            Aminate += 1
            If (Aminate > 199) Then
                Aminate = 0
            End If
            ' Formats 3 and 7 advance battlow for their low-battery blink.
            Select Case Format

                Case 0
                Case 1
                Case 2
                Case 4
                Case 5
                Case 6
                Case 3, 7
                    ' battlow counts down by one per step from 100 to 1 and then jumps back to
                    ' 100. That makes the check battlow < 50 in Draw true for 49 of every 100
                    ' steps, which drives the blink. Other formats leave battlow where it stopped.
                    battlow -= 1
                    If (battlow <= 0) Then
                        battlow = 100
                    End If
            End Select
        End If
        ' Each ore highlight timer in Changing drops by one per Update until it reaches 0. Any
        ' value above 5000 is cut to 5000 after the decrement, so a highlight lasts at most 5000
        ' calls. Draw shows full colour while a timer is 10 or more and fades it over the last
        ' nine steps.
        For op = 0 To Changing.Length - 1
            If (Changing(op) > 0) Then
                Changing(op) -= 1
            End If
            If (Changing(op) > 5000) Then
                Changing(op) = 5000
            End If
        Next
        ' Counts down to 0. While it is above 0, Draw puts a lime band behind the money figure.
        If (moneyschange > 0) Then
            moneyschange -= 1
        End If

        ' Every notification slot is stepped each frame: slots with amt above 0 run aminate and
        ' empty ones run rest. Draw shows only slots with amt above 0.
        For h = 0 To Itemsz.Length - 1
            If (Itemsz(h).amt > 0) Then
                Itemsz(h).aminate()
            Else
                Itemsz(h).rest()
            End If
        Next
        ' While completequest is above 0 the sparks move. When it is exactly 0, every spark is
        ' placed back at screen point 640, 360 with a fresh random velocity, so the next burst
        ' starts there. That point is the centre of the completion banner Draw places at 482, 340
        ' with size 316 by 40. Negative values leave the sparks untouched.
        If (Quest_Menu.completequest > 0) Then
            For s = 0 To sparks.Length - 1
                sparks(s).Amination()
            Next
        ElseIf (Quest_Menu.completequest = 0) Then
            For s = 0 To sparks.Length - 1
                sparks(s).Pos = New Vector2(640, 360)
                ' The same RNG.[Free](-100, 100) call is divided by 30 for x and by 60 for y, so
                ' for equal draws the horizontal speed is twice the vertical and the burst spreads
                ' wider than it is tall.
                sparks(s).vel = New Vector2(RNG.[Free](-100, 100) / 30, RNG.[Free](-100, 100) / 60)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole bar in one SpriteBatch pass, in this order: the layout chosen by Format; for
    ''' Formats 5 to 7, the selected body's panel; ship and rover stats with ore counts for every
    ''' layout above 3 except 8; then quest sparks, item notices and the incoming-call icon. Later
    ''' draws cover earlier ones, and several branches rely on this to overwrite icons.
    ''' </summary>
    Overrides Sub Draw()
        ' GUIX draws this version's bar from the state kept here; while it is in use this older
        ' bar draws nothing.
        If GUIX.USeME Then Exit Sub
        ' Point sampling keeps the small sprite-sheet pieces blocky when they are scaled, for
        ' example a 23-pixel icon drawn at 81. Begin is paired with the End at the bottom of this
        ' method, so any exit added after this line must still call End.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)



        ' Formats 0 to 3 and 8 draw the compact bar, and 4 to 7, 9, 86 and 100 draw the full bar.
        ' Within each pair the number picks the content: 0 and 4 show the star summary, 1 and 5
        ' the minimap, 2 and 6 the landing readouts, 3 and 7 the rover ores and battery, and 8 and
        ' 9 the galaxy selection.
        Select Case Format
            Case 0
                ' The compact bar takes the texture area below the 12-pixel button strip and draws
                ' it unscaled at y 600.
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 600, 201, 120), New Rectangle(0, 12, 201, 120), Color.White)
                ' Black box covering x 2 to 199 and y 618 to 718. The later minimap and ore-bar
                ' branches keep their drawing inside this box.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                ' "None Selected" leaves the panel empty, while "TradeCentre*" and "Wormhole*"
                ' draw a fixed icon. Any other name reads its planets from Stars.Locations at
                ' PCInfo.StarGUI. All of these are exact string comparisons.
                If (Not PCInfo.StarName = "None Selected") Then
                    If (PCInfo.StarName = "TradeCentre*") Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Color.Black)
                        ' Both special icons are 81 by 81 at x 60, which centres them on x 100.5,
                        ' the middle of the 2 to 199 box.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(60, 625, 81, 81), New Rectangle(193, 396, 23, 23), Color.White)
                    ElseIf (PCInfo.StarName = "Wormhole*") Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(60, 625, 81, 81), New Rectangle(1029, 423, 31, 31), Color.White)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 602), Color.Black) 'star Name
                        If (Stars.Locations(PCInfo.StarGUI).Planets > 0) Then
                            ' Thirteen planet squares, f from 1 to 13, at x = -10 + 15f, so the
                            ' first sits at 5 and the last at 185. Each is coloured by
                            ' PlanetData(f).
                            For f = 1 To 13
                                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-10 + (f * 15), 705, 10, 10), Stars.Locations(PCInfo.StarGUI).PlanetData(f))
                            Next
                            If (Stars.Locations(PCInfo.StarGUI).Aliens > 0) Then
                                If (Stars.Locations(PCInfo.StarGUI).Aliens > 5) Then
                                End If
                            End If
                        End If
                    End If
                End If
            Case 1
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 600, 201, 120), New Rectangle(0, 12, 201, 120), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                Select Case (PCInfo.StarName)
                    Case "Sun"
                        For r = 0 To 9
                            If (DataBase.CB_SunSS(r).Showing = True) Then
                                ' A body is drawn only if its dot origin, 92 + MiniMap.X across
                                ' and 662 + MiniMap.Y down, falls strictly inside 2 to 197 and 618
                                ' to 718. MiniMap offsets are therefore relative to the point 92,
                                ' 662; for example MiniMap.X = 110 gives 202, and that body is
                                ' skipped.
                                If (92 + DataBase.CB_SunSS(r).MiniMap.X > 2 And 92 + DataBase.CB_SunSS(r).MiniMap.X < 197 And 662 + DataBase.CB_SunSS(r).MiniMap.Y < 718 And 662 + DataBase.CB_SunSS(r).MiniMap.Y > 618) Then
                                    ' Entry 0 uses a 7 by 7 source piece and the other entries a 5
                                    ' by 5 piece, all drawn into 5 by 5.
                                    If (r = 0) Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(r).MiniMap.X, 662 + DataBase.CB_SunSS(r).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(r).Colour)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(r).MiniMap.X, 662 + DataBase.CB_SunSS(r).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(r).Colour)
                                    End If
                                End If
                            End If
                        Next
                        ' Entry 91 is checked on its own after entries 0 to 9, with the same
                        ' bounds and small sprite. No other CB_SunSS entries appear on this
                        ' minimap.
                        If (DataBase.CB_SunSS(91).Showing = True) Then
                            If (92 + DataBase.CB_SunSS(91).MiniMap.X > 2 And 92 + DataBase.CB_SunSS(91).MiniMap.X < 197 And 662 + DataBase.CB_SunSS(91).MiniMap.Y < 718 And 662 + DataBase.CB_SunSS(91).MiniMap.Y > 618) Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(91).MiniMap.X, 662 + DataBase.CB_SunSS(91).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour)
                            End If
                        End If
                        ' Drawn after the dots so it sits on top of them at the minimap origin.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(91, 660, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
                        If (Not PCInfo.BodyName = "None") Then
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName, New Vector2(2, 601), Color.Black) 'star Name
                        End If
                    Case Else

                        ' The loop bound comes from entry 0's satts, so indices 0 to that value
                        ' are read. Only bodies with parint 0, Showing and showme set, and no
                        ' "Asteroid" in the name become dots. VB's And evaluates every operand, so
                        ' Name must not be Nothing for any entry in that range.
                        For r = 0 To DataBase.CB_StarModule(0).satts
                            If (DataBase.CB_StarModule(r).Showing = True And (Not DataBase.CB_StarModule(r).Name.Contains("Asteroid") And DataBase.CB_StarModule(r).showme = True) And DataBase.CB_StarModule(r).parint = 0) Then
                                If (92 + DataBase.CB_StarModule(r).MiniMap.X > 2 And 92 + DataBase.CB_StarModule(r).MiniMap.X < 197 And 662 + DataBase.CB_StarModule(r).MiniMap.Y < 718 And 662 + DataBase.CB_StarModule(r).MiniMap.Y > 618) Then
                                    If (r = 0) Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_StarModule(r).MiniMap.X, 662 + DataBase.CB_StarModule(r).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_StarModule(r).Colour)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_StarModule(r).MiniMap.X, 662 + DataBase.CB_StarModule(r).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_StarModule(r).Colour)
                                    End If
                                End If
                            End If
                        Next
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(91, 660, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
                        If (Not PCInfo.BodyName = "None") Then
                            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName, New Vector2(2, 601), Color.Black) 'star Name
                        End If
                End Select
            Case 2
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 600, 201, 120), New Rectangle(0, 12, 201, 120), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                If (Not PCInfo.BodyName = "None") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName, New Vector2(2, 601), Color.Black) 'star Name
                End If
                ' The terrain height is read at index 640 - Pos.X of the current chunk, the column
                ' under screen x 640, and Landing.Height and the chunk Offset are added to it. For
                ' example, Pos.X = 100 reads Terr(540), so Terr must cover that index for the
                ' current Pos.X.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Height: " + CStr(MPS2.Chunks(MPS2.CurrChunk).Terr(640 - MPS2.Chunks(MPS2.CurrChunk).Pos.X) + Landing.Height + MPS2.Chunks(MPS2.CurrChunk).Offset), New Vector2(63, 687), Color.Red)
                ' The dial face, a 26-pixel piece scaled to 80, sits at 59, 618. The needle pivot
                ' below, at 99, 660, lies near the dial's centre.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(59, 618, 80, 80), New Rectangle(229, 420, 26, 26), Color.White)

                ' tmp is the vertical velocity held to -80 to 80 for the needle. tmp2 is its
                ' square held to 4900, and that is the number printed under "Velocity". Assigning
                ' the Single to Integer rounds it.
                Dim tmp As Integer = Landing.Vel.Y
                If (tmp > 80) Then
                    tmp = 80
                End If
                If (tmp < -80) Then
                    tmp = -80
                End If
                Dim tmp2 As Integer = Landing.Vel.Y ^ 2
                If (tmp2 > 4900) Then
                    tmp2 = 4900
                End If
                If (tmp2 < -4900) Then
                    tmp2 = -4900
                End If

                ' The needle is drawn with width -40 and height 1, pivoting on its mid-height at
                ' 99, 660. Its angle is Abs(tmp / 20) - 0.5 radians: tmp = 0 gives -0.5, tmp = 40
                ' or -40 gives 1.5, and the ±80 limit stops it at 3.5. Upward and downward speeds
                ' of the same size give the same angle.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(99, 660, -40, 1), New Rectangle(229, 449, 26, 1), Color.White, Math.Abs(tmp / 20) - 0.5, New Vector2(0, 0.5), SpriteEffects.None, 0)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Velocity: " + vbCrLf + CStr(tmp2) + "mps", New Vector2(79, 631), Color.Red)


                Select Case PCInfo.StarName
                    Case "Sun"
                        ' The ground strip along the bottom of the box takes the first Colous
                        ' entry of the body at PCInfo.Body. Sun bodies come from CB_SunSS and
                        ' bodies of any other star from CB_StarModule.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), DataBase.CB_SunSS(PCInfo.Body).Colous(0))
                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), DataBase.CB_StarModule(PCInfo.Body).Colous(0))
                End Select
                ' A one-pixel red mark at x 2, the left end of the height marker's track.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 706, 1, 12), Color.Red)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 706, 1, 12), Color.Red)
                ' The marker moves along 186 pixels from x 2, at x = 2 + Height / PermaHeight *
                ' 186. Half of PermaHeight puts it at 95. Any height above PermaHeight pins it at
                ' 188, the same spot the formula gives when Height equals PermaHeight.
                If (Landing.Height > Landing.PermaHeight) Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(188, 701, 7, 9), New Rectangle(131, 43, 7, 9), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(2 + (Landing.Height / Landing.PermaHeight * 186), 701, 7, 9), New Rectangle(131, 43, 7, 9), Color.White)
                End If
            Case 3
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 600, 201, 120), New Rectangle(0, 12, 201, 120), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                If (Not PCInfo.BodyName = "None") Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName, New Vector2(2, 601), Color.Black) 'star Name
                End If
                ' RNG.Fixed is called once here for its effect on RNG, with the flag True and
                ' Landing.Height / 10. This happens before the per-ore calls, which pass False.
                RNG.Fixed(0, 1, Landing.Height / 10, True)
                ' One bar per ore, f from 0 to 23, 5 pixels apart from x 2 with width 4 and its
                ' base at y 718. The height is -1 + Ores(f) * Fixed(...) * -0.25; it is negative,
                ' so the bar runs upward. Ores(f) = 2 with a Fixed result of 40 gives -21, a bar
                ' 21 pixels tall. The Fixed argument mixes height, ore index and Rover.xhi, so
                ' each ore gets its own value.
                For f = 0 To 23
                    If (PCInfo.StarName = "Sun") Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + (f * 5), 718, 4, -1 + (DataBase.CB_SunSS(PCInfo.Body).Ores(f) * RNG.Fixed(0, 100, Landing.Height * (f + 1) * Rover.xhi / 10, False) * -0.25)), DataBase.OresINDEX(f).Colour)
                    Else
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + (f * 5), 718, 4, -1 + (DataBase.CB_StarModule(PCInfo.Body).Ores(f) * RNG.Fixed(0, 100, Landing.Height * (f + 1) * Rover.xhi / 10, False) * -0.25)), DataBase.OresINDEX(f).Colour)
                    End If
                Next

                ' Battery gauge: an 8 by 16 piece scaled six times to 48 by 96 at x 151. Six 24 by
                ' 6 segments stack every 12 pixels from y 640 to 700.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(151, 622, 48, 96), New Rectangle(163, 29, 8, 16), Color.White)
                Dim e As Integer = PlayerSettings.energy
                Dim emax As Integer = PlayerSettings.emax
                ' Each segment lights when energy is strictly above its share of emax, from top to
                ' bottom: all of it, five sixths, two thirds, half, one third and one sixth. With
                ' emax = 60 the limits are 60, 50, 40, 30, 20 and 10, so energy 45 lights the four
                ' lowest segments, and the top one needs more than 60. The divisions are floating
                ' point, so 55 / 6 * 5 is about 45.8, not a truncated whole number.
                If (e > emax) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 640, 24, 6), New Color(0, 255, 0))
                If (e > emax / 6 * 5) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 652, 24, 6), New Color(150, 255, 0))
                If (e > emax / 3 * 2) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 664, 24, 6), New Color(255, 255, 0))
                If (e > emax / 2) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 676, 24, 6), New Color(255, 160, 0))
                If (e > emax / 3) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 688, 24, 6), New Color(255, 100, 0))
                If (e > emax / 6) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(255, 0, 0))
                ' At or below one sixth, the bottom segment is drawn red only while battlow is
                ' under 50, which makes it blink. At 0 or less a grey segment is drawn over the
                ' same spot afterwards, so an empty battery stays grey through the whole cycle.
                If ((e <= emax / 6) And battlow < 50) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(255, 0, 0))
                If (e <= 0) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(48, 48, 48))
            Case 4
                'bar outline
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                ' Black box for the picture, x 201 to 296 and y 602 to 685, between the dividers
                ' refresh paints at 199 and 296. The property icons sit in the grid below it.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(201, 602, 95, 83), Color.Black) 'SS Background

                If Not PCInfo.StarName = "None Selected" Then
                    If PCInfo.StarName = "TradeCentre*" Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 601), Color.Black) 'star Name
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(193, 396, 23, 23), Color.White)
                    ElseIf PCInfo.StarName = "Wormhole*" Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Color.Black)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1029, 423, 31, 31), Color.White)
                    ElseIf PCInfo.StarName = "Wrecked Ship!" Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Color.Black) 'star Name
                        Select Case (Galaxy_Map.WrShip.Alien)
                            Case 0 'Human
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(167, 272, 11, 11), Color.White)
                            Case 1 'fog
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 613, 81, 60), New Rectangle(608, 25, 27, 20), Color.White)
                            Case 2 'cloud
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(588, 1, 19, 19), Color.White)
                            Case 3 'skia
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 608, 81, 69), New Rectangle(608, 1, 27, 23), Color.White)
                            Case 4 'steiner
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(218, 603, 65, 81), New Rectangle(636, 1, 13, 16), Color.White)
                            Case 5 'rash
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(210, 613, 76, 68), New Rectangle(650, 1, 19, 17), Color.White)
                            Case Else
                                ' Alien values not listed draw the case 0 sprite tinted red.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(167, 272, 11, 11), Color.Red)
                        End Select
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 601), Color.Black) 'star Name
                        ' A Size of exactly 50 draws three 94 by 95 layers tinted colour3, colour2
                        ' and colour, in that order, plus a fixed icon set. Any other size draws
                        ' one 62 by 62 sprite, with icons chosen from the star's data.
                        If (Stars.Locations(PCInfo.StarGUI).Size = 50) Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(934, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour3)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(839, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour2)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(744, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour)

                            ' Icons fill 15 by 15 cells at x 201, 217 and 233 (249 and 265 are
                            ' added in the body panel) and at y 687 and 703. These cells sit
                            ' between the one-pixel lines refresh paints at texture x 216 to 280
                            ' and row 114; texture rows 99 and 114 map to screen y 687 and 702 in
                            ' the full bar.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(382, 425, 15, 15), Color.White)

                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(398, 457, 15, 15), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)

                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(366, 441, 15, 15), Color.White)
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(256, 425, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
                            If (Stars.Locations(PCInfo.StarGUI).Planets > 0) Then
                                ' f runs from 0 to 13 here, so the squares start at x -10, one
                                ' step left of Format 0's squares, which start at f = 1.
                                For f = 0 To 13
                                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-10 + (f * 15), 705, 10, 10), Stars.Locations(PCInfo.StarGUI).PlanetData(f))
                                Next
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(398, 425, 15, 15), Color.White)
                                ' The alien count picks the two lower cells. None gives both unlit
                                ' sprites, 1 to 5 gives one pair, and above 5 a different sprite
                                ' fills the right cell.
                                If (Stars.Locations(PCInfo.StarGUI).Aliens > 0) Then
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(334, 441, 15, 15), Color.White)
                                    If (Stars.Locations(PCInfo.StarGUI).Aliens > 5) Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 441, 15, 15), Color.White)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                                    End If
                                Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                                End If
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(398, 457, 15, 15), Color.White)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                            End If
                            ' The top-left cell is tinted by Maths.RGBtoK of the star colour
                            ' instead of being drawn white.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(382, 425, 15, 15), Maths.RGBtoK(Stars.Locations(PCInfo.StarGUI).colour))

                            Dim iband As Boolean = False
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(366, 473, 15, 15), Color.White)
                            ' QQ picks the lit or unlit sprite for the cell at 233, 703.
                            If (Stars.Locations(PCInfo.StarGUI).QQ = True) Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(382, 441, 15, 15), Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)
                            End If
                        End If
                    End If
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(382, 457, 15, 15), Color.White) 'atmos
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White) 'Life
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White) 'Ocean
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(398, 457, 15, 15), Color.White) 'LandBase
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(366, 473, 15, 15), Color.White) 'SpaceBase
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White) 'Qness
                End If
            Case 5
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background

                ' The same minimap as Format 1 without the body name line. The origin marker is
                ' drawn after the Select, so both star branches share it.
                Select Case (PCInfo.StarName)
                    Case "Sun"
                        For r = 0 To 9
                            If (DataBase.CB_SunSS(r).Showing = True) Then
                                If (92 + DataBase.CB_SunSS(r).MiniMap.X > 2 And 92 + DataBase.CB_SunSS(r).MiniMap.X < 197 And 662 + DataBase.CB_SunSS(r).MiniMap.Y < 718 And 662 + DataBase.CB_SunSS(r).MiniMap.Y > 618) Then
                                    If (r = 0) Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(r).MiniMap.X, 662 + DataBase.CB_SunSS(r).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_SunSS(r).Colour)
                                    Else
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(r).MiniMap.X, 662 + DataBase.CB_SunSS(r).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(r).Colour)
                                    End If
                                End If
                            End If
                        Next
                        If (DataBase.CB_SunSS(91).Showing = True) Then
                            If (92 + DataBase.CB_SunSS(91).MiniMap.X > 2 And 92 + DataBase.CB_SunSS(91).MiniMap.X < 197 And 662 + DataBase.CB_SunSS(91).MiniMap.Y < 718 And 662 + DataBase.CB_SunSS(91).MiniMap.Y > 618) Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_SunSS(91).MiniMap.X, 662 + DataBase.CB_SunSS(91).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_SunSS(91).Colour)
                            End If
                        End If
                    Case Else

                        For r = 0 To DataBase.CB_StarModule(0).satts
                            If (DataBase.CB_StarModule(r).Showing = True And (Not DataBase.CB_StarModule(r).Name.Contains("Asteroid") And DataBase.CB_StarModule(r).showme = True) And DataBase.CB_StarModule(r).parint = 0) Then
                                If (92 + DataBase.CB_StarModule(r).MiniMap.X > 2 And 92 + DataBase.CB_StarModule(r).MiniMap.X < 197 And 662 + DataBase.CB_StarModule(r).MiniMap.Y < 718 And 662 + DataBase.CB_StarModule(r).MiniMap.Y > 618) Then

                                    If (r = 0) Then
                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_StarModule(r).MiniMap.X, 662 + DataBase.CB_StarModule(r).MiniMap.Y, 5, 5), New Rectangle(101, 2, 7, 7), DataBase.CB_StarModule(r).Colour)
                                    Else

                                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(92 + DataBase.CB_StarModule(r).MiniMap.X, 662 + DataBase.CB_StarModule(r).MiniMap.Y, 5, 5), New Rectangle(84, 2, 5, 5), DataBase.CB_StarModule(r).Colour)

                                    End If
                                End If
                            End If
                        Next
                End Select
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(91, 660, 10, 10), New Rectangle(72, 2, 10, 10), Color.Red)
            Case 6
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                ' The same readouts as Format 2 without the body name. The second red mark at x 2
                ' is drawn once here.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Height: " + CStr(MPS2.Chunks(MPS2.CurrChunk).Terr(640 - MPS2.Chunks(MPS2.CurrChunk).Pos.X) + Landing.Height + MPS2.Chunks(MPS2.CurrChunk).Offset), New Vector2(63, 687), Color.Red)
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(59, 618, 80, 80), New Rectangle(229, 420, 26, 26), Color.White)

                Dim tmp As Integer = Landing.Vel.Y
                If (tmp > 80) Then
                    tmp = 80
                End If
                If (tmp < -80) Then
                    tmp = -80
                End If
                Dim tmp2 As Integer = Landing.Vel.Y ^ 2
                If (tmp2 > 4900) Then
                    tmp2 = 4900
                End If
                If (tmp2 < -4900) Then
                    tmp2 = -4900
                End If

                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(99, 660, -40, 1), New Rectangle(229, 449, 26, 1), Color.White, Math.Abs(tmp / 20) - 0.5, New Vector2(0, 0.5), SpriteEffects.None, 0)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Velocity: " + vbCrLf + CStr(tmp2) + "mps", New Vector2(79, 631), Color.Red)
                Select Case PCInfo.StarName
                    Case "Sun"
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), DataBase.CB_SunSS(PCInfo.Body).Colous(0))
                        ' Gravity is multiplied by 10 and printed with "g", so a Gravity of 1.5
                        ' prints as 15g.
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Gravity: " + vbCrLf + CStr(DataBase.CB_SunSS(PCInfo.Body).Gravity * 10) + "g", New Vector2(150, 631), Color.Red)

                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), DataBase.CB_StarModule(PCInfo.Body).Colous(0))
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Gravity: " + vbCrLf + CStr(DataBase.CB_StarModule(PCInfo.Body).Gravity * 10) + "g", New Vector2(150, 631), Color.Red)
                End Select
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 706, 1, 12), Color.Red)
                If (Landing.Height > Landing.PermaHeight) Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(188, 701, 7, 9), New Rectangle(131, 43, 7, 9), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(2 + (Landing.Height / Landing.PermaHeight * 186), 701, 7, 9), New Rectangle(131, 43, 7, 9), Color.White)
                End If
            Case 7
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                ' The rover ore bars and battery gauge as in Format 3, without the body name,
                ' using the same shares of emax.
                RNG.Fixed(0, 1, Landing.Height / 10, True)
                For f = 0 To 23
                    If (PCInfo.StarName = "Sun") Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + (f * 5), 718, 4, -1 + (DataBase.CB_SunSS(PCInfo.Body).Ores(f) * RNG.Fixed(0, 100, Landing.Height * (f + 1) * Rover.xhi / 10, False) * -0.25)), DataBase.OresINDEX(f).Colour)
                    Else
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + (f * 5), 718, 4, -1 + (DataBase.CB_StarModule(PCInfo.Body).Ores(f) * RNG.Fixed(0, 100, Landing.Height * (f + 1) * Rover.xhi / 10, False) * -0.25)), DataBase.OresINDEX(f).Colour)
                    End If
                Next

                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(151, 622, 48, 96), New Rectangle(163, 29, 8, 16), Color.White)
                Dim e As Integer = PlayerSettings.energy
                Dim emax As Integer = PlayerSettings.emax
                If (e > emax) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 640, 24, 6), New Color(0, 255, 0))
                If (e > emax / 6 * 5) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 652, 24, 6), New Color(150, 255, 0))
                If (e > emax / 3 * 2) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 664, 24, 6), New Color(255, 255, 0))
                If (e > emax / 2) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 676, 24, 6), New Color(255, 160, 0))
                If (e > emax / 3) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 688, 24, 6), New Color(255, 100, 0))
                If (e > emax / 6) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(255, 0, 0))
                If (e <= emax / 6 And battlow < 50) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(255, 0, 0))
                If (e <= 0) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Color(48, 48, 48))
            Case 8
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 600, 201, 120), New Rectangle(0, 12, 201, 120), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                ' A Galaxy_View.selected of -1 or lower leaves the name blank; any other value
                ' indexes Galaxies.GA.
                If (Galaxy_View.selected > -1) Then Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, Galaxies.GA(Galaxy_View.selected).Name, New Vector2(2, 601), Color.Black) 'star Name
            Case 9
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(201, 602, 95, 83), Color.Black) 'SS Background
                If (Galaxy_View.selected > -1) Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, Galaxies.GA(Galaxy_View.selected).Name, New Vector2(2, 601), Color.Black) 'star Name

                    Dim iband As Boolean = False
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(366, 473, 15, 15), Color.White)

                    Dim shipo As Boolean = False
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)

                    ' Type picks the sprite row and column. Types 10 to 13 use row y 519, 20 to 23
                    ' use y 551 and 30 to 33 use y 583. The last digit moves 32 pixels across from
                    ' x 375, and each tinted layer sits 128 pixels further right. For example,
                    ' type 12 starts at 439 and draws layers at 439, 567, 695 and 823, tinted
                    ' colours(0) to colours(3). Types in the 20s draw only two layers, and values
                    ' not listed draw no picture.
                    Select Case (Galaxies.GA(Galaxy_View.selected).Type)
                        Case 10 'star
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(375, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(503, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(631, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(759, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
                        Case 11 ' trinary
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(407, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(535, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(663, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(791, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
                        Case 12 'double
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(439, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(567, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(695, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(823, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
                        Case 13 'quadr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(471, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(599, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(727, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(855, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))

                        Case 20 'bw
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(375, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(503, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                        Case 21 ' btr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(407, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(535, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                        Case 22 'bbb
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(439, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(567, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                        Case 23 'bdd
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(471, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(599, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                        Case 30 'btbr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(375, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(503, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(631, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(759, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
                        Case 31 'bbmr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(407, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(535, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(663, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(791, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))

                        Case 32 'bbbr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(439, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(567, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(695, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(823, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))

                        Case 33 'bmrr
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(471, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(599, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(727, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(855, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
                        ' Types 40 to 43 draw one layer from row y 677, 32 pixels apart from x
                        ' 247.
                        Case 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(247, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                        Case 41
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(279, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                        Case 42
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(311, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                        Case 43
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(343, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                        Case 50
                            ' Types 50, 60 and 70 are rotated by the entry's rotate value. The
                            ' origin 15.5, 15.5 is the middle of the 31-pixel source, so the
                            ' sprite spins about its centre, and the point 248, 645 becomes that
                            ' centre, near the middle of the 81-pixel box at 208, 603.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(248, 645, 62, 62), New Rectangle(247, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Case 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(248, 645, 62, 62), New Rectangle(279, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Case 70
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(248, 645, 62, 62), New Rectangle(311, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5F, 15.5F), SpriteEffects.None, 0)
                        Case 80 'Anomali
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(343, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
                    End Select
                ElseIf (Galaxy_View.selected = -69) Then
                    ' A selected value of -69 shows a fixed name and one icon, without any
                    ' Galaxies.GA lookup.
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Skia Fathership*", New Vector2(2, 601), Color.Black) 'star Name

                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(366, 441, 15, 15), Color.White)
                End If
            Case 86
                'bar outline
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(201, 602, 95, 83), Color.Black) 'SS Background
            Case 100
                'bar outline
                Globals.SpriteBatch.Draw(BottomBar, New Rectangle(0, 588, 1280, 132), Color.White)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 618, 197, 100), Color.Black) 'Message Background
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(201, 602, 95, 83), Color.Black) 'SS Background
        End Select
        ' Formats 5, 6 and 7 add the selected body's picture and property icons. Format 4 is left
        ' out because it has its own star panel above. The picture box is blacked again first,
        ' since these formats did not draw it.
        If (Format > 4 And Format < 8) Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(201, 602, 95, 83), Color.Black) 'SS Background
            Select Case PCInfo.StarName
                Case "Sun"
                    If Not PCInfo.BodyName = "None" Then
                        ' " - Press Enter" is added to the body name. A BodyName of "None" skips
                        ' the name and picture, but the property icons below still run.
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName + " - Press Enter", New Vector2(2, 601), Color.Black) 'star Name
                        If PCInfo.BodyName = "Comet*" Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(671, 570, 12, 12), Color.SaddleBrown)
                        Else

                            ' In the Sun system, Body 0 is the star sprite tinted by entry 0's
                            ' Colour. Bodies 1 to 10 have fixed sprites, and higher indices are
                            ' matched by BodyName. An unmatched name gets the sized generic
                            ' sprite.
                            Select Case PCInfo.Body
                                Case 0
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(256, 425, 62, 62), DataBase.CB_SunSS(0).Colour)
                                Case 1 'mercury1
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 30, 31, 31), Color.White)
                                Case 2 'Venus
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 30, 31, 31), Color.White)
                                Case 3 'earth
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 61, 31, 31), Color.White)
                                Case 4 'mars
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 61, 31, 31), Color.White)
                                Case 5 'jupiter
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 61, 31, 31), Color.White)
                                Case 6 'saturn
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 620, 81, 40), New Rectangle(158, 195, 59, 31), Color.White)
                                Case 7 'uranus
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 78, 81), New Rectangle(148, 296, 31, 35), Color.White)
                                Case 8 'neptune
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 92, 31, 31), Color.White)
                                Case 9 'pluto
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 216, 31, 31), Color.White)
                                Case 10 'erra
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 92, 31, 31), Color.White)
                                Case Else
                                    Select Case PCInfo.BodyName
                                        Case "Io"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 371, 31, 31), Color.White)
                                        Case "Europa"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 371, 31, 31), Color.White)
                                        Case "Ganymede"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 371, 31, 31), Color.White)
                                        Case "Callisto"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 402, 31, 31), Color.White)
                                        Case "April"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 526, 31, 31), Color.White)
                                        Case "Mimas"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 402, 31, 31), Color.White)
                                        Case "Enceladus"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 402, 31, 31), Color.White)
                                        Case "Tethys"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(94, 402, 31, 31), Color.White)
                                        Case "Dione"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 433, 31, 31), Color.White)
                                        Case "Rhea"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 433, 31, 31), Color.White)
                                        Case "Titan"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 433, 31, 31), Color.White)
                                        Case "Miranda"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(94, 433, 31, 31), Color.White)
                                        Case "Ariel"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 464, 31, 31), Color.White)
                                        Case "Umbriel"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 464, 31, 31), Color.White)
                                        Case "Titania"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 464, 31, 31), Color.White)
                                        Case "Oberon"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(94, 464, 31, 31), Color.White)
                                        Case "Saber"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 526, 31, 31), Color.White)
                                        Case "Angelo"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(94, 495, 31, 31), Color.White)
                                        Case "Triton"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 495, 31, 31), Color.White)
                                        Case "Charon"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 495, 31, 31), Color.White)
                                        Case "Ceres"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 371, 31, 31), Color.White)
                                        Case Else
                                            ' Generic bodies scale a 20 by 24 piece by Size at
                                            ' 20.25 pixels per unit, shifted 10.125 per unit below
                                            ' 4 so the piece stays centred in the 81-pixel box.
                                            ' Size 4 fills the box from 208. Size 2 gives x 228.25
                                            ' and width 40.5, centred on 248.5 like the full box.
                                            ' The Doubles are rounded to Integer when the
                                            ' Rectangle is built.
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208 + (10.125 * ((4) - (DataBase.CB_SunSS(PCInfo.Body).Size.X))), 603 + (10.125 * ((4) - (DataBase.CB_SunSS(PCInfo.Body).Size.Y))), 20.25 * DataBase.CB_SunSS(PCInfo.Body).Size.X, 20.25 * DataBase.CB_SunSS(PCInfo.Body).Size.Y), New Rectangle(31, 2, 20, 24), DataBase.CB_SunSS(PCInfo.Body).Colour)

                                    End Select
                            End Select
                        End If
                    End If
                Case Else
                    If Not PCInfo.BodyName = "None" Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName + " - Press Enter", New Vector2(2, 601), Color.Black) 'star Name
                        ' Outside the Sun system, Body 0 is the star. For Bodies 1 to entry 0's
                        ' satts, manual bodies are matched by name and the others show their
                        ' Photigropho picture under a frame. Beyond satts, the picture is used
                        ' only for manual bodies whose Size.X equals Size.Y, and every other body
                        ' gets the sized generic piece.
                        If PCInfo.Body = 0 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(256, 425, 62, 62), DataBase.CB_StarModule(0).Colour)
                        Else
                            If (PCInfo.Body <= DataBase.CB_StarModule(0).satts) Then
                                If DataBase.CB_StarModule(PCInfo.Body).manual = True Then
                                    ' Most names map to a fixed 31 by 31 sprite. Gilly, Minmas and
                                    ' Bop instead draw the 21 by 18 generic piece tinted by the
                                    ' body's Colour, and unmatched names fall back to the sized
                                    ' generic sprite.
                                    Select Case DataBase.CB_StarModule(PCInfo.Body).Name
                                        Case "Ekzerra" 'wrong
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 247, 31, 31), Color.White)
                                        Case "Moho"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 123, 31, 31), Color.White)
                                        Case "Eve"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 154, 31, 31), Color.White)
                                        Case "Gilly"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                        Case "Kerbin"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 154, 31, 31), Color.White)
                                        Case "Mun"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 154, 31, 31), Color.White)
                                        Case "Minmas"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                        Case "Duna"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 154, 31, 31), Color.White)
                                        Case "Ike"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 92, 31, 31), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                        Case "Dres"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 185, 31, 31), Color.White)
                                        Case "Jool"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 185, 31, 31), Color.White)
                                        Case "Vall"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 185, 31, 31), Color.White)
                                        Case "Laythe"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 185, 31, 31), Color.White)
                                        Case "Tylo"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 216, 31, 31), Color.White)
                                        Case "Pol"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 216, 31, 31), Color.White)
                                        Case "Bop"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                        Case "Eeloo"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 216, 31, 31), Color.White)
                                        Case "Mann"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 247, 31, 31), Color.White)
                                        Case "Pandora"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 123, 31, 31), Color.White)
                                        Case "Polyphemus"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 123, 31, 31), Color.White)
                                        Case "Hel"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 247, 31, 31), Color.White)
                                        Case "Octopopoulos"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 278, 31, 31), Color.White)
                                        Case "Sovyett"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 278, 31, 31), Color.White)
                                        Case "Blob"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 278, 31, 31), Color.White)
                                        Case "Home"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(95, 278, 31, 31), Color.White)
                                        Case "Proxima Centauri b"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(1, 309, 31, 31), Color.White)
                                        Case "Gallifrey"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(32, 309, 31, 31), Color.White)
                                        Case "Donk"
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(64, 309, 31, 31), Color.White)
                                        Case Else
                                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208 + (10.125 * ((4) - (DataBase.CB_StarModule(PCInfo.Body).Size.X))), 603 + (10.125 * ((4) - (DataBase.CB_StarModule(PCInfo.Body).Size.Y))), 20.25 * DataBase.CB_StarModule(PCInfo.Body).Size.X, 20.25 * DataBase.CB_StarModule(PCInfo.Body).Size.Y), New Rectangle(31, 2, 20, 24), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                    End Select
                                Else
                                    ' The picture is the Photigropho texture at the body's own
                                    ' index, cropped to its top-left 31 by 31 pixels, with a frame
                                    ' from Textures.SS drawn over it.
                                    Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(208, 603, 81, 81), New Rectangle(0, 0, 31, 31), Color.White)
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(129, 396, 31, 31), Color.White)
                                End If
                            Else
                                If (DataBase.CB_StarModule(PCInfo.Body).manual = True And DataBase.CB_StarModule(PCInfo.Body).Size.X = DataBase.CB_StarModule(PCInfo.Body).Size.Y) Then
                                    Globals.SpriteBatch.Draw(DataBase.Photigropho(PCInfo.Body), New Rectangle(208, 603, 81, 81), New Rectangle(0, 0, 31, 31), Color.White)
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208, 603, 81, 81), New Rectangle(129, 396, 31, 31), Color.White)
                                Else
                                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(208 + (10.125 * ((4) - (DataBase.CB_StarModule(PCInfo.Body).Size.X))), 603 + (10.125 * ((4) - (DataBase.CB_StarModule(PCInfo.Body).Size.Y))), 20.25 * DataBase.CB_StarModule(PCInfo.Body).Size.X, 20.25 * DataBase.CB_StarModule(PCInfo.Body).Size.Y), New Rectangle(3, 8, 21, 18), DataBase.CB_StarModule(PCInfo.Body).Colour)
                                End If
                            End If
                        End If
                    End If
            End Select
            ' Each cell draws its lit or unlit sprite. Atmosphere sets both 201, 687 and 233, 687;
            ' ocean sets 201, 703; landable sets 217, 687, but not for Body 0, and in the Sun
            ' system not for a comet. Life above 0 lights 217, 703, and above 3 also 233, 703. Qst
            ' sets 265, 703 and comet status sets 265, 687. The cell at 249, 703 always gets the
            ' same sprite.
            Select Case PCInfo.StarName
                Case "Sun"
                    If (DataBase.CB_SunSS(PCInfo.Body).atmosphere = True) Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 425, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 425, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 457, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_SunSS(PCInfo.Body).hasocean = True) Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 473, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_SunSS(PCInfo.Body).landable = True And PCInfo.Body > 0 And PCInfo.BodyName <> "Comet*") Then 'landable
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 425, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 457, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_SunSS(PCInfo.Body).Life > 0) Then 'life/animals
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_SunSS(PCInfo.Body).Life > 3) Then ' non-animal life
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                    End If
                    Dim infoboi As Boolean = False


                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 703, 15, 15), New Rectangle(366, 473, 15, 15), Color.White) ' Enemy Ships

                    If (DataBase.CB_SunSS(PCInfo.Body).Qst = True) Then 'quest
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)
                    End If
                    If (PCInfo.BodyName = "Comet*") Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 687, 15, 15), New Rectangle(429, 432, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 687, 15, 15), New Rectangle(414, 432, 15, 15), Color.White)
                    End If

                    ' With no body selected, every cell is drawn again with its unlit sprite,
                    ' covering the icons just drawn from entry PCInfo.Body. The 249, 687 cell gets
                    ' the dark blue of the farthest distance band.
                    If (PCInfo.BodyName = "None") Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 703, 15, 15), New Rectangle(366, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 74, 127))
                    Else
                        ' The 249, 687 cell is coloured by a distance band. The body's Dist and
                        ' its parent's Dist (entry parint) are added, divided by 10 and rounded
                        ' half to even by Math.Round; an atmosphere then takes away 5 and an ocean
                        ' adds 3. For example, Dist values 40 and 75 give 11.5, which rounds to
                        ' 12, and an atmosphere makes that 7, shown as 255, 193, 0. A comet is
                        ' forced to 200 before the adjustments, which keeps it in the last band.
                        Dim dist As Integer = Math.Round(((DataBase.CB_SunSS(DataBase.CB_SunSS(PCInfo.Body).parint).Dist + DataBase.CB_SunSS(PCInfo.Body).Dist) / 10))
                        If (PCInfo.BodyName = "Comet*") Then dist = 200
                        If (DataBase.CB_SunSS(PCInfo.Body).atmosphere = True) Then dist -= 5
                        If (DataBase.CB_SunSS(PCInfo.Body).hasocean = True) Then dist += 3
                        ' Bands run from reds at 0 to 4, through oranges and yellow-greens, to
                        ' greens and then blues from 12 up. Anything above 69, and any negative
                        ' result, falls to Case Else and gets the same dark blue.
                        Select Case (dist)
                            Case 0 To 1 'Ice
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(127, 0, 0))
                            Case 2 'deadCO2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(177, 0, 0))
                            Case 3 'deadSi
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 0, 0))
                            Case 4 'deadFe
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 63, 0))
                            Case 5 To 6 'dead Al
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 127, 0))
                            Case 7 'deadcharcoal
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 193, 0))
                            Case 8 To 9 'dead limes
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(183, 231, 0))
                            Case 10 To 11 'deadCL
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(76, 255, 0))
                            Case 12 'goodCL
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(30, 255, 86))
                            Case 13 To 14 'goodZork
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 255, 165))
                            Case 15 To 17 'goodB
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 255, 232))
                            Case 18 To 30 'goodS
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 212, 255))
                            Case 31 To 45 'goodC
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 148, 255))
                            Case 46 To 69 'goodO
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 103, 178))
                            Case Else ' good N
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 74, 127))
                        End Select
                    End If
                Case Else
                    If (DataBase.CB_StarModule(PCInfo.Body).atmosphere = True) Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 425, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 425, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 457, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_StarModule(PCInfo.Body).hasocean = True) Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 473, 15, 15), Color.White)
                    End If
                    ' The same landable rule as the Sun branch, with no comet exception.
                    If (DataBase.CB_StarModule(PCInfo.Body).landable = True And PCInfo.Body > 0) Then 'landable
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 425, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 457, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_StarModule(PCInfo.Body).Life > 0) Then 'life/animals
                        ' Drawing sets Qst on any body with Life above 0 before the quest cell is
                        ' chosen. Such a body therefore always shows the lit quest sprite here and
                        ' keeps the flag afterwards. The Sun branch does not do this.
                        DataBase.CB_StarModule(PCInfo.Body).Qst = True
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                    End If
                    If (DataBase.CB_StarModule(PCInfo.Body).Life > 3) Then ' non-animal life
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                    End If
                    Dim infoboi As Boolean = False


                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 703, 15, 15), New Rectangle(366, 473, 15, 15), Color.White) ' Enemy Ships
                    If (DataBase.CB_StarModule(PCInfo.Body).Qst = True) Then 'quest
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 441, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)
                    End If
                    If (PCInfo.BodyName = "Comet*") Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 687, 15, 15), New Rectangle(429, 432, 15, 15), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 687, 15, 15), New Rectangle(414, 432, 15, 15), Color.White)
                    End If
                    If (PCInfo.BodyName = "None") Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 687, 15, 15), New Rectangle(318, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 687, 15, 15), New Rectangle(350, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(201, 703, 15, 15), New Rectangle(318, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 687, 15, 15), New Rectangle(334, 457, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(217, 703, 15, 15), New Rectangle(334, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(233, 703, 15, 15), New Rectangle(350, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 703, 15, 15), New Rectangle(366, 473, 15, 15), Color.White)
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(265, 703, 15, 15), New Rectangle(382, 473, 15, 15), Color.White)

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 74, 127))
                    Else
                        ' The same band calculation as the Sun branch, without the comet override.
                        Dim dist As Integer = Math.Round(((DataBase.CB_StarModule(DataBase.CB_StarModule(PCInfo.Body).parint).Dist + DataBase.CB_StarModule(PCInfo.Body).Dist) / 10))
                        If (DataBase.CB_StarModule(PCInfo.Body).atmosphere = True) Then dist -= 5
                        If (DataBase.CB_StarModule(PCInfo.Body).hasocean = True) Then dist += 3
                        Select Case (dist)
                            Case 0 To 1 'Ice
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(127, 0, 0))
                            Case 2 'deadCO2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(177, 0, 0))
                            Case 3 'deadSi
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 0, 0))
                            Case 4 'deadFe
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 63, 0))
                            Case 5 To 6 'dead Al
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 127, 0))
                            Case 7 'deadcharcoal
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(255, 193, 0))
                            Case 8 To 9 'dead limes
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(183, 231, 0))
                            Case 10 To 11 'deadCL
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(76, 255, 0))
                            Case 12 'goodCL
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(30, 255, 86))
                            Case 13 To 14 'goodZork
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 255, 165))
                            Case 15 To 17 'goodB
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 255, 232))
                            Case 18 To 30 'goodS
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 212, 255))
                            Case 31 To 45 'goodC
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 148, 255))
                            Case 46 To 69 'goodO
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 103, 178))
                            Case Else ' good N
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(249, 687, 15, 15), New Rectangle(366, 425, 15, 15), New Color(0, 74, 127))
                        End Select
                    End If
            End Select

        End If

        ' Every layout above 3 except Format 8 gets the stat columns, which means 4 to 7, 9, 86
        ' and 100. Bar widths scale the current value to the column: HP / HPmax * 137, so 50 of
        ' 200 HP gives 34.25, drawn 34 pixels wide.
        If (Format > 3 And Format <> 8) Then 'Aka not galaxy Map
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(316, 606, PlayerSettings.HP / PlayerSettings.HPmax * 137, 10), New Rectangle(183, 1, 1, 5), New Color(0, 216, 25)) 'health
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(300, 604, 26, 14), New Rectangle(170, 0, 13, 7), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.HP.ToString("0.00") + "/" + PlayerSettings.HPmax.ToString("0.00"), New Vector2(328, 604), Color.White)
            ' Ship fuel uses the same 137-pixel scale as health.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(316, 621, PlayerSettings.ShipFuel / PlayerSettings.ShipFuelmax * 137, 10), New Rectangle(183, 1, 1, 5), New Color(158, 101, 63)) 'Ship Fuel
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(300, 619, 46, 14), New Rectangle(167, 16, 23, 7), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.ShipFuel.ToString("0") + "un/" + PlayerSettings.ShipFuelmax.ToString("0") + "un", New Vector2(348, 619), Color.White)

            ' The lime band is drawn before the text, so the figure stays on top. It shows while
            ' moneyschange, counted down in Update, is above 0.
            If (moneyschange > 0) Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(314, 634, 141, 14), Color.Lime * 0.4F)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.Moneys.ToString("0.00"), New Vector2(314, 634), Color.White)
            If (PlayerSettings.EngineType = 0) Then
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Engine: Liquid Fuel (Default)", New Vector2(300, 647), Color.White)
            Else
                ' EngineType 0 is the default engine, and any other value n names Upgrades(n - 1).
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Engine: " + DataBase.Upgrades(PlayerSettings.EngineType - 1).Name, New Vector2(300, 647), Color.White)
            End If

            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Missiles: " + CStr(PlayerSettings.Missile), New Vector2(300, 659), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Comsumption Rate: " + PlayerSettings.consumption.ToString("0.00") + " Un/Up", New Vector2(300, 669), Color.White)
            ' One icon per probe, 17 pixels apart from x 460. A probe count of 0 or less draws
            ' none.
            For ue = 0 To PlayerSettings.probes - 1
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(460 + (ue * 17), 603, 16, 15), New Rectangle(129, 268, 16, 15), Color.White)
            Next
            ' Rover fuel uses a 175-pixel width, so a full tank reaches x 651, inside the divider
            ' refresh paints at 655.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(476, 622, PlayerSettings.fuel / PlayerSettings.fuelmax * 175, 10), New Rectangle(183, 1, 1, 5), New Color(158, 101, 63)) 'rover fuel
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(460, 620, 46, 14), New Rectangle(167, 16, 23, 7), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.fuel.ToString("0") + "un/" + PlayerSettings.fuelmax.ToString("0") + "un", New Vector2(508, 620), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Thrust Power: " + PlayerSettings.Thrust.ToString("0.0") + "kN", New Vector2(460, 634), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Water Tolerance: None", New Vector2(460, 646), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Landing Gear Tolerance: " + PlayerSettings.maxsped.ToString("0.0") + " mps", New Vector2(460, 656), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Fuel Consumption: " + PlayerSettings.consumption.ToString("0.00") + "Un/Up", New Vector2(460, 666), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Parachute Drag: " + PlayerSettings.Parachutu.ToString("0.0") + "mps", New Vector2(460, 676), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Raft Upgrade: " + CStr(PlayerSettings.HasFloatie), New Vector2(659, 602), Color.White)

            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Battery: " + PlayerSettings.energy.ToString("0") + "Ah/" + (PlayerSettings.emax + 20).ToString("0") + "Ah", New Vector2(659, 612), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Solar Efficiency: " + PlayerSettings.Chargerate.ToString("0.0") + "Ah", New Vector2(659, 622), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Power usage: " + PlayerSettings.UsageRate.ToString("0.00") + "Ah", New Vector2(659, 632), Color.White)

            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Ore Chances: " + PlayerSettings.MiningMult.ToString("0.0") + "%", New Vector2(659, 642), Color.White)

            ' The ore counts shown depend on Format: 4 and 5 show PlayerSettings.Ores, 100 shows
            ' every count as 0000, and 6, 7 and 9 show Rover.Ores. Format 86 matches none of these
            ' and is drawn after the item notices. The loops run over the 24 entries of OreNames,
            ' while names and colours come from DataBase.OresINDEX, so OresINDEX and Changing need
            ' at least 24 entries.
            If (Format < 6) Then
                For c = 0 To OreNames.Length - 1
                    If (Changing(c) > 0 And Changing(c) < 10) Then
                        ' Eight ores per column: column = Floor(c / 8) and row = c Mod 8. For
                        ' example, c = 10 gives x 906 and y 630. The 96-pixel column step lines up
                        ' with the dividers at 807, 903 and 999 drawn in refresh. A Changing value
                        ' from 1 to 9 fades the highlight by Changing / 10, and values from 10 up
                        ' show it at full colour.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour * (Changing(c) / 10)) 'name bloop
                    ElseIf (Changing(c) >= 10) Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour) 'name bloop
                    End If
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, DataBase.OresINDEX(c).Name, New Vector2(811 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                    ' Counts are padded to four digits, so 7 shows as :0007.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(c).ToString("0000"), New Vector2(876 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                Next
            ElseIf (Format = 100) Then 'BLANK
                For c = 0 To OreNames.Length - 1
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, DataBase.OresINDEX(c).Name, New Vector2(811 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":0000", New Vector2(876 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                Next
            ElseIf (Format < 20) Then
                For c = 0 To OreNames.Length - 1
                    If (Changing(c) > 0 And Changing(c) < 10) Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour * (Changing(c) / 10)) 'name bloop
                    ElseIf (Changing(c) >= 10) Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour) 'name bloop
                    End If
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, DataBase.OresINDEX(c).Name, New Vector2(811 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + Rover.Ores(c).ToString("0000"), New Vector2(876 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                Next
            End If
        End If

        ' The completion banner, a 79 by 10 piece scaled four times, is centred on 640, 360, the
        ' point the sparks start from.
        If (Quest_Menu.completequest > 0) Then
            For o = 0 To sparks.Length - 1
                ' Each spark is a 13 by 13 sprite at its current position, converted to Integer by
                ' the Rectangle.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(sparks(o).Pos.X, sparks(o).Pos.Y, 13, 13), New Rectangle(933, 262, 13, 13), Color.White)
            Next
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(482, 340, 316, 40), New Rectangle(867, 276, 79, 10), Color.White)
        End If
        ' Each active notice gets a black box 4 pixels wider than its text, measured in the same
        ' font, with the text inset by 2 at the slot's own position.
        For h = 0 To Itemsz.Length - 1
            If (Itemsz(h).amt > 0) Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Itemsz(h).pos.X, Itemsz(h).pos.Y, Fonts.Arial_8.MeasureString(Itemsz(h).name).X + 4, 13), Color.Black * 0.8F)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Itemsz(h).name, New Vector2(Itemsz(h).pos.X + 2, Itemsz(h).pos.Y), Color.White)
            End If
        Next

        ' Format 86 lists PlayerSettings.Ores with highlights after the item notices, so in this
        ' layout the ore columns are drawn over any notice that overlaps them.
        If (Format = 86) Then
            For c = 0 To OreNames.Length - 1
                If (Changing(c) > 0 And Changing(c) < 10) Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour * (Changing(c) / 10)) 'name bloop
                ElseIf (Changing(c) >= 10) Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(810 + (Math.Floor(c / 8) * 96), 602 + (14 * (c Mod 8)), 93, 12), DataBase.OresINDEX(c).Colour) 'name bloop
                End If
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, DataBase.OresINDEX(c).Name, New Vector2(811 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(c).ToString("0000"), New Vector2(876 + (Math.Floor(c / 8) * 96), 600 + (14 * (c Mod 8))), Color.White)
            Next
        End If


        ' The call icon cycles four 18 by 18 frames, one per 50 steps of Aminate. With hints on it
        ' sits at y 634. In that case refresh paints a 52 by 12 piece at bar row 66, which is
        ' screen y 654 to 666 over x 1161 to 1213, and the higher spot keeps the icon clear of it.
        ' Without hints the icon sits at y 651.
        If (IncomingCall = True) Then
            If (PlayerSettings.Hints = True) Then
                Select Case (Aminate)
                    Case 0 To 49
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 634, 18, 18), New Rectangle(1231, 491, 18, 18), Color.White)
                    Case 50 To 99
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 634, 18, 18), New Rectangle(1250, 491, 18, 18), Color.White)
                    Case 100 To 149
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 634, 18, 18), New Rectangle(1269, 491, 18, 18), Color.White)
                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 634, 18, 18), New Rectangle(1288, 491, 18, 18), Color.White)
                End Select
            Else
                Select Case (Aminate)
                    Case 0 To 49
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 651, 18, 18), New Rectangle(1231, 491, 18, 18), Color.White)
                    Case 50 To 99
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 651, 18, 18), New Rectangle(1250, 491, 18, 18), Color.White)
                    Case 100 To 149
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 651, 18, 18), New Rectangle(1269, 491, 18, 18), Color.White)
                    Case Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1178, 651, 18, 18), New Rectangle(1288, 491, 18, 18), Color.White)
                End Select
            End If
        End If

        ' Closes the batch opened at the top of Draw.
        Globals.SpriteBatch.End()
    End Sub

#End Region

    ''' <summary>
    ''' Milliseconds since Aminate last stepped. It is kept per instance, unlike the shared
    ''' counters.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Layout selector, starting at 4, the full star view. Draw has branches for 0 to 9, 86 and
    ''' 100. Any other value above 3 still gets the stat columns but no layout or ore list.
    ''' </summary>
    Public Shared Format As Integer = 4
    ''' <summary>
    ''' Upper bound 50, so there are 51 sparks. The elements stay Nothing until a GUI is
    ''' constructed.
    ''' </summary>
    Public Shared sparks(50) As QuestSparks
    Public Shared LoadMe As Boolean = False
    ''' <summary>
    ''' Eleven notification slots, indices 0 to 10, filled by the constructor.
    ''' </summary>
    Public Shared Itemsz(10) As ItemNotif
    ''' <summary>
    ''' While set, Draw shows the animated call icon.
    ''' </summary>
    Public Shared IncomingCall As Boolean = False
    ''' <summary>
    ''' Starts at 1, so the first Format 3 or 7 step takes it to 0 and it resets to 100. The blink is on
    ''' for the half of the cycle below 50.
    ''' </summary>
    Public Shared battlow As Integer = 1
    ''' <summary>
    ''' One highlight timer per ore. The constructor sizes it to DataBase.OresINDEX.Length + 1
    ''' entries, since ReDim takes an upper bound. It is Nothing until then, so Update must not run
    ''' before a GUI is constructed.
    ''' </summary>
    Public Shared Changing() As Integer
    ''' <summary>
    ''' Update calls left for the lime band behind the money figure.
    ''' </summary>
    Public Shared moneyschange As Integer = 0
    Public Shared openedq As Boolean = False
    Public Shared openedq1 As Boolean = False
    ''' <summary>
    ''' Animation step from 0 to 199, advanced in Update and read by the call icon.
    ''' </summary>
    Public Shared Aminate As Integer

    ''' <summary>
    ''' Sets up the screen and resets the shared arrays. refresh runs first so BottomBar exists
    ''' before any Draw, and a Quest_Menu screen is added each time. Because sparks, Itemsz and
    ''' Changing are Shared, building another GUI replaces every spark and notice and clears all
    ''' highlight timers.
    ''' </summary>
    Public Sub New()
        Name = "GUI"
        Me.State = ScreenState.Active
        GUI.refresh()
        ScreenManager.AddScreen(New Quest_Menu)
        For s = 0 To sparks.Length - 1
            sparks(s) = New QuestSparks
        Next
        For hh = 0 To Itemsz.Length - 1
            Itemsz(hh) = New ItemNotif
        Next
        ReDim Changing(DataBase.OresINDEX.Length)
        For c = 0 To Changing.Length - 1
            Changing(c) = 0
        Next
    End Sub

    ''' <summary>
    ''' Only its length, 24, is read here, as the bound of the ore loops in Draw. The names on
    ''' screen come from DataBase.OresINDEX.
    ''' </summary>
    Dim OreNames() As String = {"Ro", "Fe", "Al", "Sn", "S", "K", "Cu", "Ni", "Ag", "P", "Li", "Mg", "Cr", "Pb", "Pt", "Au", "Co", "Si", "U", "Ou", "Zn", "Ga", "Cs", "Hg"}

    ''' <summary>
    ''' Paints the bar through DrawLive. A new 1280 by 132 texture goes to Send, each Modify copies
    ''' a source rectangle onto it, Retrieve returns the result, and Transparancy is applied with
    ''' cyan. Calling it again rebuilds the bar from the current PlayerSettings.Hints.
    ''' </summary>
    Public Shared Sub refresh()
        GUI.BottomBar = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 132)
        DrawLive.Send(GUI.BottomBar)
        ' The whole texture starts as 0, 255, 255, the same colour later passed to Transparancy.
        ' The top 12 rows keep it except where the buttons are painted.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 132), New Rectangle(0, 0, 1, 1), New Color(0, 255, 255))

        ' Grey from row 12 down, then a dark fill from 2, 14 at 1276 by 116, which leaves a
        ' 2-pixel grey border round the bar's body.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 12, 1280, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(2, 14, 1276, 116), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))
        ' Two-pixel column dividers at x 199, 296, 456, 655, 807, 903, 999 and 1095. Draw places
        ' its panels between them: the message box from 2, the picture box from 201, ship stats
        ' from 300, rover stats from 460, battery text from 659, and ore columns from 810, 906 and
        ' 1002.
        DrawLive.Modify(Textures.Null, New Rectangle(199, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(296, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(456, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(655, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(807, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(903, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(999, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(1095, 12, 2, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))

        ' Icon grid under the picture box: a 2-pixel line at row 97, then a dark area from row 99
        ' to 129. One-pixel lines every 16 from x 216 to 280 and at row 114 split it into 15-pixel
        ' cells, which Draw fills at screen y 687 and 703.
        DrawLive.Modify(Textures.Null, New Rectangle(201, 97, 95, 2), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(201, 99, 95, 31), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))
        DrawLive.Modify(Textures.Null, New Rectangle(216, 99, 1, 31), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(232, 99, 1, 31), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(248, 99, 1, 31), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(264, 99, 1, 31), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(280, 99, 1, 31), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(201, 114, 95, 1), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))

        ' White name strip over rows 14 to 27 with a grey line beneath. The black names Draw
        ' writes at screen y 600 to 602 land on it in both bar sizes.
        DrawLive.Modify(Textures.Null, New Rectangle(2, 14, 197, 14), New Rectangle(0, 0, 1, 1), Color.White)
        DrawLive.Modify(Textures.Null, New Rectangle(2, 28, 197, 2), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))

        'EXIT BUTTON
        DrawLive.Modify(Textures.SS, New Rectangle(300, 46, 13, 14), New Rectangle(221, 181, 13, 14), Color.White)


        'Question Button
        DrawLive.Modify(Textures.SS, New Rectangle(298, 0, 48, 12), New Rectangle(191, 175, 24, 6), Color.White)
        'Message Button
        DrawLive.Modify(Textures.SS, New Rectangle(458, 0, 56, 12), New Rectangle(191, 181, 28, 6), Color.White)
        'Ship Button
        DrawLive.Modify(Textures.SS, New Rectangle(657, 0, 60, 12), New Rectangle(191, 187, 30, 6), Color.White)
        'Rover Button
        DrawLive.Modify(Textures.SS, New Rectangle(809, 0, 50, 12), New Rectangle(215, 175, 25, 6), Color.White)

        'MiniMap
        DrawLive.Modify(Textures.SS, New Rectangle(1113, 28, 149, 89), New Rectangle(934, 333, 149, 89), Color.White)
        ' Painted only if hints are on when refresh runs.
        If (PlayerSettings.Hints = True) Then DrawLive.Modify(Textures.SS, New Rectangle(1161, 66, 52, 12), New Rectangle(887, 519, 52, 12), Color.White)
        ' Retrieve replaces the texture created at the top of this method with the painted result.
        GUI.BottomBar = DrawLive.Retrieve
        GUI.BottomBar = DrawLive.Transparancy(GUI.BottomBar, New Color(0, 255, 255))
    End Sub
End Class

End Namespace

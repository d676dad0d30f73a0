' Presents a ship customisation screen. The player picks one of six hulls and one of seventeen
' skin choices, where skin 0 is the bare hull, then tints the skin overlay with an RGB colour.
' HandleInput drives a two-step state held in Steps: step 0 moves ShipSel and skinsel, and step 1
' edits one channel of C at a time. Enter in either step goes ahead only when the skin's character
' in PlayerSettings.Skins reads 1 or the skin is 0. Draw reads the same fields every frame to lay
' out the hull row, the selected hull's scrolling skin column, lock marks and, in step 1, three
' colour bars. On confirmation Assemble composes PCInfo.Ship, ShipF1 and ShipF2 through DrawLive,
' the choice is stored in PlayerSettings, TC_Main is added and this screen unloads itself by name.
Imports Microsoft.Xna.Framework, Microsoft.Xna.Framework.Graphics, Microsoft.Xna.Framework.Audio, Microsoft.Xna.Framework.Content, Microsoft.Xna.Framework.GamerServices, Microsoft.Xna.Framework.Input, Microsoft.Xna.Framework.Media

Namespace Stellaxy2
''' <summary>
''' Screen subclass of BaseScreen whose selection state lives in instance fields. Assemble is Shared
''' and takes everything it needs as arguments, so it can be called without an instance of this
''' screen.
''' </summary>
Public Class NewTC_CustomizeShip
    Inherits BaseScreen
    ''' <summary>
    ''' Steps is 0 while choosing hull and skin and 1 while editing the colour. ShipSel stays in 0
    ''' to 5 and skinsel in 0 to 16, limits kept by HandleInput that match the six hull cases and
    ''' seventeen preview rows in Draw and Assemble. colsel picks the edited channel: 2 is red, 1
    ''' green, 0 blue. bonus is the step added or removed per call, 1 or 10. A hull's x is i*spacing
    ''' + offset plus its shift. C starts as white, which leaves the tinted overlay at its own
    ''' colours until edited.
    ''' </summary>
    Dim AniTime As Double = 0, Steps As Integer = 0, ShipSel As Integer = 0, skinsel As Integer = 0, C As Color = Color.White, colsel As Integer = 2, bonus As Integer = 1, offset As Integer = 150, spacing As Integer = 190

    Sub New()
        ' This Name must stay equal to the string passed to ScreenManager.UnloadScreen in
        ' HandleInput, because that call finds this screen by name.
        Name = "TCCustomize"
        State = ScreenState.Active
    End Sub

    ''' <summary>
    ''' Handles one input pass for the current step. A and D use Input.KeyDown in step 1, so the
    ''' colour moves by bonus on every call while the key reads as down. Every other key is read
    ''' with Input.KeyPressed.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Only Steps values 0 and 1 have a case, and only this method changes Steps, so input
        ' always lands in one of the two branches.
        Select Case Steps
            Case 0
                ' In step 0, A and D move ShipSel across the six hulls, and S and W move skinsel
                ' down and up through skins 0 to 16. Each guard stops at the ends instead of
                ' wrapping, so pressing D with ShipSel at 5 leaves it at 5.
                If Input.KeyPressed(Keys.A) And ShipSel > 0 Then ShipSel -= 1
                If Input.KeyPressed(Keys.D) And ShipSel < 5 Then ShipSel += 1
                If Input.KeyPressed(Keys.S) And skinsel > 0 Then skinsel -= 1
                If Input.KeyPressed(Keys.W) And skinsel < 16 Then skinsel += 1
                ' Enter allows colour editing only for an owned skin. PlayerSettings.Skins holds
                ' one character per skin at index skinsel + 16*ShipSel, and CDbl turns that
                ' character into a number compared with 1; skin 0 is always allowed. Example:
                ' ShipSel 2, skinsel 5 reads index 37. Or does not short-circuit, so Substring
                ' runs even when skinsel is 0. ShipSel 5 with skinsel 16 reads index 96, so Skins
                ' needs at least 97 characters. Steps = 1 and colsel = 2 both sit inside the inner
                ' If, so editing always begins on red.
                If Input.KeyPressed(Keys.Enter) Then If CDbl(PlayerSettings.Skins.Substring(skinsel + (16 * ShipSel), 1)) = 1 Or skinsel = 0 Then Steps = 1 : colsel = 2
            Case 1
                ' bonus is recomputed on every call: while Left Shift reads as down, each step is
                ' ten units, and after release it is one again.
                If Input.KeyDown(Keys.LeftShift) = True Then bonus = 10 Else bonus = 1
                ' A lowers the selected channel only if the result stays at or above 0. The Byte
                ' channel is widened to Integer for the test, so the check itself cannot wrap.
                ' With R at 5 and Shift held, 5 - 10 = -5 fails and R stays 5; the last units need
                ' Shift released.
                If Input.KeyDown(Keys.A) Then
                    Select Case colsel
                        Case 2
                            If C.R - bonus >= 0 Then C.R -= bonus
                        Case 1
                            If C.G - bonus >= 0 Then C.G -= bonus
                        Case 0
                            If C.B - bonus >= 0 Then C.B -= bonus
                    End Select
                End If
                ' D mirrors the rule with an upper limit of 255, written as < 256. With G at 250
                ' and Shift held, 260 fails and G stays 250. Without Shift, G climbs one unit per
                ' call up to 255.
                If Input.KeyDown(Keys.D) Then
                    Select Case colsel
                        Case 2
                            If C.R + bonus < 256 Then C.R += bonus
                        Case 1
                            If C.G + bonus < 256 Then C.G += bonus
                        Case 0
                            If C.B + bonus < 256 Then C.B += bonus
                    End Select
                End If
                ' W moves colsel toward 2, red, which Draw shows as the top bar. S moves it toward
                ' 0, blue, the bottom bar. Both stop at the ends.
                If Input.KeyPressed(Keys.S) And colsel > 0 Then colsel -= 1
                If Input.KeyPressed(Keys.W) And colsel < 2 Then colsel += 1
                ' Escape returns to hull and skin selection but keeps C, so the colour carries
                ' over to whichever skin is picked next. Enter in step 0 resets colsel to 2 again.
                If Input.KeyPressed(Keys.Escape) Then Steps = 0
                ' Enter repeats the ownership test from step 0 with the same index formula.
                ' ShipSel and skinsel cannot change during step 1, because only the step 0 branch
                ' alters them.
                If Input.KeyPressed(Keys.Enter) Then
                    If CDbl(PlayerSettings.Skins.Substring(skinsel + (16 * ShipSel), 1)) = 1 Or skinsel = 0 Then
                        ' Assemble paints every canvas Magenta and later hands Magenta to
                        ' DrawLive.Transparancy. A tint exactly equal to Magenta (255, 0, 255) is
                        ' therefore moved to R 254 so it differs from that background value. The
                        ' stored ShipCol carries the adjusted value too.
                        If C = Color.Magenta Then C.R -= 1
                        ' Assemble runs before PlayerSettings is updated and before TC_Main is
                        ' created. PCInfo.Ship, ShipF1 and ShipF2 are therefore already rebuilt
                        ' for this hull, skin and colour when the next screen is constructed.
                        Assemble(ShipSel, skinsel, C)
                        ' Save.Loading is set to False before the next screen is added.
                        Save.Loading = False
                        ' The choice is recorded in PlayerSettings. Color is a structure, so
                        ' ShipCol receives a copy of C rather than a link to this screen's field.
                        PlayerSettings.ShipType = ShipSel : PlayerSettings.SkinNum = skinsel : PlayerSettings.ShipCol = C
                        ' TC_Main is constructed and added first. Its Shared entering field is
                        ' then set to -4, so any value its constructor put there is overwritten.
                        ScreenManager.AddScreen(New TC_Main)
                        TC_Main.entering = -4
                        ' This screen removes itself last, by the Name set in New. Up to this
                        ' point its fields are still valid for the calls above.
                        ScreenManager.UnloadScreen("TCCustomize")
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Draws the same scene for steps 0 and 1 from the fields alone and adds the colour editor in
    ''' step 1. All sprites come from Textures.SC and Textures.SS by source rectangle. Within the
    ''' batch, later draws cover earlier ones, which is how the overlays, lock marks and marker sit
    ''' on the hulls.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate mode submits each Draw in call order. PointClamp samples the nearest texel, so
        ' sprites scaled up to 2.5 times keep hard pixel edges. AlphaBlend lets transparent parts
        ' of the overlay and lock regions show the hull underneath.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Select Case Steps
            ' Case 0 To 1 covers both steps. Any other Steps value would draw nothing between
            ' Begin and End.
            Case 0 To 1
                ' Region (744, 287, 150, 135) of Textures.SS is stretched over the whole 1280x720
                ' area as the backdrop. It is drawn first so everything else lies on top.
                SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(744, 287, 150, 135), Color.White)
                For i = 0 To 5
                    ' Each hull gets a horizontal shift offX, a scale multi and a vertical lift
                    ' sizeY. Hulls left of the selection move 50 left and those right of it move
                    ' 50 right. The selected hull moves 75 left, is drawn 2.5 times larger and
                    ' rises 80 pixels.
                    Dim offX As Integer = 0, sizeY As Integer = 0, multi As Single = 1
                    If i < ShipSel Then offX = -50
                    If i > ShipSel Then offX = 50
                    If i = ShipSel Then offX = -75 : multi = 2.5 : sizeY = -80

                    ' Each hull has its own case because their frame sizes and source regions
                    ' differ. With ShipSel 2 the x positions are 100, 290, 455, 770, 1160 and
                    ' 1350. The last of these, 1150 + 50 + 150, starts beyond the 1280-wide
                    ' backdrop.
                    Select Case i
                        Case 0
                            ' Hull 0's base is drawn untinted at 90x100, or 225x250 at y 220 when
                            ' selected. Visual Basic converts the Single products to Integer when
                            ' building a Rectangle, rounding halves to even; for example, hull 2's
                            ' 77*2.5 = 192.5 becomes 192.
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(58, 1, 18, 20), Color.White)
                            ' Only the selected hull gets a skin overlay, a skin column, lock
                            ' marks and the marker; the others show the bare base.
                            If i = ShipSel Then
                                ' skinsel picks the overlay region, tinted with C; skin 0 has no
                                ' case and shows just the base. Each skin number uses the same
                                ' region here, in the preview loop below and in Assemble for this
                                ' hull. Skins 15 and 16 use regions left of skin 2 (x 115 and 77),
                                ' so source x does not follow the skin number.
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(1, 1, 18, 20), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(96, 1, 18, 20), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(134, 1, 18, 20), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(153, 1, 18, 20), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(172, 1, 18, 20), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(191, 1, 18, 20), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(210, 1, 18, 20), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(229, 1, 18, 20), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(248, 1, 18, 20), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(267, 1, 18, 20), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(286, 1, 18, 20), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(305, 1, 18, 20), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(324, 1, 18, 20), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(343, 1, 18, 20), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(115, 1, 18, 20), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(77, 1, 18, 20), C)
                                End Select
                                Dim rec As Rectangle
                                ' The preview column draws all seventeen skins of the selected
                                ' hull, one row per j. The rows are offset by skinsel, so the
                                ' current skin stays at one height and the list slides as W and S
                                ' change skinsel.
                                For j = 0 To 16
                                    ' Row y is 400 + sizeY - (j - skinsel)*60, so row skinsel
                                    ' lands at 320 and higher skins go upward. With skinsel 3, j =
                                    ' 5 is at 320 - 120 = 200 and j = 0 is at 320 + 180 = 500.
                                    ' Rows are not clipped, so distant rows simply fall off
                                    ' screen. Each row is 18*2.5 by 20*2.5 = 45x50, placed 50
                                    ' pixels left of the big hull.
                                    rec = New Rectangle((i * spacing) + offX + offset - 50, 400 + sizeY - ((j - skinsel) * 60), 18 * multi, 20 * multi)
                                    ' Each row repeats the big hull's layering: untinted base
                                    ' first, then the tinted overlay, then a lock mark if needed.
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(58, 1, 18, 20), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(1, 1, 18, 20), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(96, 1, 18, 20), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(134, 1, 18, 20), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(153, 1, 18, 20), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(172, 1, 18, 20), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(191, 1, 18, 20), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(210, 1, 18, 20), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(229, 1, 18, 20), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(248, 1, 18, 20), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(267, 1, 18, 20), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(286, 1, 18, 20), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(305, 1, 18, 20), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(324, 1, 18, 20), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(343, 1, 18, 20), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(115, 1, 18, 20), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(77, 1, 18, 20), C)
                                    End Select
                                    ' The lock region covers row j when its Skins character reads
                                    ' 0; skin 0 never gets one. For hull 0 the index is just j,
                                    ' because the 16*ShipSel term is 0. CDbl still reads index 0
                                    ' for j = 0, because And does not short-circuit.
                                    If CDbl(PlayerSettings.Skins.Substring(j, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(363, 1, 18, 20), Color.White)
                                Next
                                ' The same lock region is stretched over the big hull when the
                                ' current skin is locked. That matches HandleInput, where Enter
                                ' does nothing for such a skin.
                                If CDbl(PlayerSettings.Skins.Substring(skinsel, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(363, 1, 18, 20), Color.White)
                                ' The marker region (473, 363, 29, 29) of Textures.SS goes to y
                                ' 400 + sizeY, exactly the row where j equals skinsel. It is drawn
                                ' after the loop so it covers that row.
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 50, 400 + sizeY, 18 * multi, 20 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                            End If
                        ' Hull 1 follows hull 0's pattern with 24x26 regions, drawn at 92x100 and
                        ' 230x250 when selected. Rows are 65 apart and shifted 65 left, and the
                        ' lock region is (558, 25, 24, 26).
                        Case 1
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(76, 24, 24, 26), Color.White)
                            If i = ShipSel Then
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(1, 24, 24, 26), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(132, 26, 24, 26), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(163, 26, 24, 26), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(194, 26, 24, 26), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(226, 26, 24, 26), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(256, 26, 24, 26), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(287, 26, 24, 26), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(318, 26, 24, 26), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(349, 26, 24, 26), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(380, 26, 24, 26), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(411, 26, 24, 26), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(444, 26, 24, 26), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(475, 26, 24, 26), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(506, 26, 24, 26), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(530, 26, 24, 26), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(101, 26, 24, 26), C)
                                End Select
                                Dim rec As Rectangle
                                For j = 0 To 16
                                    ' The 65-pixel row spacing equals the scaled row height 26*2.5
                                    ' = 65, so neighbouring previews touch without overlapping.
                                    rec = New Rectangle((i * spacing) + offX + offset - 65, 400 + sizeY - ((j - skinsel) * 65), 24 * multi, 26 * multi)
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(76, 24, 24, 26), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(1, 24, 24, 26), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(132, 26, 24, 26), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(163, 26, 24, 26), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(194, 26, 24, 26), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(226, 26, 24, 26), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(256, 26, 24, 26), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(287, 26, 24, 26), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(318, 26, 24, 26), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(349, 26, 24, 26), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(380, 26, 24, 26), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(411, 26, 24, 26), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(444, 26, 24, 26), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(475, 26, 24, 26), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(506, 26, 24, 26), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(530, 26, 24, 26), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(101, 26, 24, 26), C)
                                    End Select
                                    ' Hull 1 reads index j + 16, the same as skinsel + 16*ShipSel
                                    ' with ShipSel 1. Skins 1 to 16 of hull s use indices 16s+1 to
                                    ' 16s+16. Index 16s therefore decides only hull s-1's skin 16,
                                    ' because skin 0 is exempt in every test.
                                    If CDbl(PlayerSettings.Skins.Substring(j + 16, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(558, 25, 24, 26), Color.White)
                                Next
                                ' As with hull 0, the marker lands on the row where j equals
                                ' skinsel, whose y is 400 + sizeY.
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 65, 400 + sizeY, 24 * multi, 26 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                                If CDbl(PlayerSettings.Skins.Substring(skinsel + 16, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 92 * multi, 100 * multi), New Rectangle(558, 25, 24, 26), Color.White)
                            End If
                        ' Hull 2 uses 20x26 regions, drawn at 77x100 or 192x250 when selected.
                        ' Rows are 70 apart and 65 left, and the lock region is (542, 53, 20, 26).
                        ' Most of its overlay regions start one row lower (y 52) than the base and
                        ' skin 1 (y 51).
                        Case 2
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(64, 51, 20, 26), Color.White)
                            If i = ShipSel Then
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(1, 51, 20, 26), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(117, 52, 20, 26), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(147, 52, 20, 26), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(179, 52, 20, 26), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(210, 52, 20, 26), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(241, 52, 20, 26), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(271, 52, 20, 26), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(303, 52, 20, 26), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(334, 52, 20, 26), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(364, 52, 20, 26), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(395, 52, 20, 26), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(428, 52, 20, 26), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(459, 52, 20, 26), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(490, 52, 20, 26), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(514, 52, 20, 26), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(85, 52, 20, 26), C)
                                End Select
                                Dim rec As Rectangle
                                For j = 0 To 16
                                    ' With skinsel 16 on hull 2, row 16 sits at 320 and row 0 at
                                    ' 320 + 16*70 = 1440, far below the 720-pixel backdrop.
                                    rec = New Rectangle((i * spacing) + offX + offset - 65, 400 + sizeY - ((j - skinsel) * 70), 20 * multi, 26 * multi)
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(64, 51, 20, 26), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(1, 51, 20, 26), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(117, 52, 20, 26), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(147, 52, 20, 26), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(179, 52, 20, 26), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(210, 52, 20, 26), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(241, 52, 20, 26), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(271, 52, 20, 26), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(303, 52, 20, 26), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(334, 52, 20, 26), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(364, 52, 20, 26), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(395, 52, 20, 26), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(428, 52, 20, 26), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(459, 52, 20, 26), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(490, 52, 20, 26), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(514, 52, 20, 26), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(85, 52, 20, 26), C)
                                    End Select
                                    ' Hull 2's skins read indices 33 to 48, that is j + 32.
                                    If CDbl(PlayerSettings.Skins.Substring(j + 32, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(542, 53, 20, 26), Color.White)
                                Next
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 65, 400 + sizeY, 20 * multi, 26 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                                If CDbl(PlayerSettings.Skins.Substring(skinsel + 32, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(542, 53, 20, 26), Color.White)
                            End If
                        ' Hull 3 uses 19x26 regions, drawn at 73x100 or 182x250 when selected.
                        ' Rows are 70 apart and 75 left, and the lock region is (550, 85, 19, 26).
                        Case 3
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(61, 85, 19, 26), Color.White)
                            If i = ShipSel Then
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(1, 85, 19, 26), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(112, 85, 19, 26), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(143, 85, 19, 26), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(174, 85, 19, 26), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(206, 85, 19, 26), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(236, 85, 19, 26), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(267, 85, 19, 26), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(298, 85, 19, 26), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(329, 85, 19, 26), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(360, 85, 19, 26), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(391, 85, 19, 26), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(424, 85, 19, 26), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(455, 85, 19, 26), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(486, 85, 19, 26), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(517, 85, 19, 26), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(81, 85, 19, 26), C)
                                End Select
                                Dim rec As Rectangle
                                For j = 0 To 16
                                    ' Row size is 19*2.5 = 47.5, rounded to 48, by 26*2.5 = 65, so
                                    ' the 70-pixel spacing leaves a 5-pixel gap between rows.
                                    rec = New Rectangle((i * spacing) + offX + offset - 75, 400 + sizeY - ((j - skinsel) * 70), 19 * multi, 26 * multi)
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(61, 85, 19, 26), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(1, 85, 19, 26), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(112, 85, 19, 26), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(143, 85, 19, 26), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(174, 85, 19, 26), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(206, 85, 19, 26), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(236, 85, 19, 26), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(267, 85, 19, 26), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(298, 85, 19, 26), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(329, 85, 19, 26), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(360, 85, 19, 26), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(391, 85, 19, 26), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(424, 85, 19, 26), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(455, 85, 19, 26), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(486, 85, 19, 26), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(517, 85, 19, 26), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(81, 85, 19, 26), C)
                                    End Select
                                    ' Hull 3's skins read indices 49 to 64, that is j + 48.
                                    If CDbl(PlayerSettings.Skins.Substring(j + 48, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(550, 85, 19, 26), Color.White)
                                Next
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 75, 400 + sizeY, 19 * multi, 26 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                                If CDbl(PlayerSettings.Skins.Substring(skinsel + 48, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 73 * multi, 100 * multi), New Rectangle(550, 85, 19, 26), Color.White)
                            End If
                        ' Hull 4 uses 27x30 regions, drawn at 90x100 or 225x250 when selected.
                        ' Rows are 80 apart and 80 left, and the lock region is (578, 116, 27,
                        ' 30). Its skin 1 region starts at x 0, where hulls 0 to 3 start at x 1.
                        Case 4
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(84, 116, 27, 30), Color.White)
                            If i = ShipSel Then
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(0, 116, 27, 30), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(143, 116, 27, 30), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(174, 116, 27, 30), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(206, 116, 27, 30), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(237, 116, 27, 30), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(267, 116, 27, 30), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(299, 116, 27, 30), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(330, 116, 27, 30), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(361, 116, 27, 30), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(391, 116, 27, 30), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(422, 116, 27, 30), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(455, 116, 27, 30), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(486, 116, 27, 30), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(517, 116, 27, 30), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(546, 116, 27, 30), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(112, 116, 27, 30), C)
                                End Select
                                Dim rec As Rectangle
                                For j = 0 To 16
                                    ' Rows are 27*2.5 = 67.5, rounded to 68, by 75, so the
                                    ' 80-pixel spacing leaves 5 pixels between them.
                                    rec = New Rectangle((i * spacing) + offX + offset - 80, 400 + sizeY - ((j - skinsel) * 80), 27 * multi, 30 * multi)
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(84, 116, 27, 30), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(0, 116, 27, 30), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(143, 116, 27, 30), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(174, 116, 27, 30), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(206, 116, 27, 30), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(237, 116, 27, 30), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(267, 116, 27, 30), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(299, 116, 27, 30), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(330, 116, 27, 30), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(361, 116, 27, 30), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(391, 116, 27, 30), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(422, 116, 27, 30), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(455, 116, 27, 30), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(486, 116, 27, 30), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(517, 116, 27, 30), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(546, 116, 27, 30), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(112, 116, 27, 30), C)
                                    End Select
                                    ' Hull 4's skins read indices 65 to 80, that is j + 64.
                                    If CDbl(PlayerSettings.Skins.Substring(j + 64, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(578, 116, 27, 30), Color.White)
                                Next
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 80, 400 + sizeY, 27 * multi, 30 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                                If CDbl(PlayerSettings.Skins.Substring(skinsel + 64, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset, 300 + sizeY, 90 * multi, 100 * multi), New Rectangle(578, 116, 27, 30), Color.White)
                            End If
                        ' Hull 5 uses 30x39 regions, drawn at 77x100 or 192x250 when selected.
                        ' Rows are 100 apart and 67 left, and the lock region is (597, 148, 30,
                        ' 39). Its big-hull draws carry an extra +20 on x.
                        Case 5
                            ' The +20 appears in all three big-hull draws of hull 5 (base, overlay
                            ' and lock) so they line up. The preview column and marker are placed
                            ' without it.
                            SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(93, 151, 30, 39), Color.White)
                            If i = ShipSel Then
                                Select Case skinsel
                                    Case 1 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(0, 151, 30, 39), C)
                                    Case 2 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(155, 148, 30, 39), C)
                                    Case 3 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(186, 148, 30, 39), C)
                                    Case 4 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(217, 148, 30, 39), C)
                                    Case 5 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(249, 148, 30, 39), C)
                                    Case 6 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(281, 148, 30, 39), C)
                                    Case 7 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(312, 148, 30, 39), C)
                                    Case 8 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(343, 148, 30, 39), C)
                                    Case 9 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(374, 148, 30, 39), C)
                                    Case 10 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(405, 148, 30, 39), C)
                                    Case 11 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(436, 148, 30, 39), C)
                                    Case 12 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(467, 148, 30, 39), C)
                                    Case 13 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(498, 148, 30, 39), C)
                                    Case 14 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(529, 148, 30, 39), C)
                                    Case 15 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(562, 148, 30, 39), C)
                                    Case 16 : SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(124, 148, 30, 39), C)
                                End Select
                                Dim rec As Rectangle
                                For j = 0 To 16
                                    ' Row height is 39*2.5 = 97.5, rounded to 98, just under the
                                    ' 100-pixel spacing.
                                    rec = New Rectangle((i * spacing) + offX + offset - 67, 400 + sizeY - ((j - skinsel) * 100), 30 * multi, 39 * multi)
                                    SpriteBatch.Draw(Textures.SC, rec, New Rectangle(93, 151, 30, 39), Color.White)
                                    Select Case j
                                        Case 1 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(0, 151, 30, 39), C)
                                        Case 2 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(155, 148, 30, 39), C)
                                        Case 3 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(186, 148, 30, 39), C)
                                        Case 4 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(217, 148, 30, 39), C)
                                        Case 5 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(249, 148, 30, 39), C)
                                        Case 6 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(281, 148, 30, 39), C)
                                        Case 7 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(312, 148, 30, 39), C)
                                        Case 8 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(343, 148, 30, 39), C)
                                        Case 9 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(374, 148, 30, 39), C)
                                        Case 10 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(405, 148, 30, 39), C)
                                        Case 11 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(436, 148, 30, 39), C)
                                        Case 12 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(467, 148, 30, 39), C)
                                        Case 13 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(498, 148, 30, 39), C)
                                        Case 14 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(529, 148, 30, 39), C)
                                        Case 15 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(562, 148, 30, 39), C)
                                        Case 16 : SpriteBatch.Draw(Textures.SC, rec, New Rectangle(124, 148, 30, 39), C)
                                    End Select
                                    ' Hull 5 reads indices 81 to 96, the highest used anywhere
                                    ' here. This is why Skins must be at least 97 characters long.
                                    If CDbl(PlayerSettings.Skins.Substring(j + 80, 1)) = 0 And j <> 0 Then SpriteBatch.Draw(Textures.SC, rec, New Rectangle(597, 148, 30, 39), Color.White)
                                Next
                                SpriteBatch.Draw(Textures.SS, New Rectangle((i * spacing) + offX + offset - 67, 400 + sizeY, 30 * multi, 39 * multi), New Rectangle(473, 363, 29, 29), Color.White)
                                If CDbl(PlayerSettings.Skins.Substring(skinsel + 80, 1)) = 0 And skinsel <> 0 Then SpriteBatch.Draw(Textures.SC, New Rectangle((i * spacing) + offX + offset + 20, 300 + sizeY, 77 * multi, 100 * multi), New Rectangle(597, 148, 30, 39), Color.White)
                            End If
                    End Select
                Next
                ' The colour editor is drawn only in step 1, after the hull loop, so it lies on
                ' top of any preview rows that reach this area.
                If Steps = 1 Then
                    ' A black strip at x 189 and a white strip at x 1051, each 10x74, bound the
                    ' 850-pixel track from x 200 to 1050. They span the full height of the three
                    ' stacked bars, y 500 to 574.
                    SpriteBatch.Draw(Textures.Null, New Rectangle(189, 500, 10, 74), Color.Black)
                    SpriteBatch.Draw(Textures.Null, New Rectangle(1051, 500, 10, 74), Color.White)
                    ' Each bar's width is the channel value over 255 times 850. The / operator
                    ' yields a Double, which is converted to Integer for the Rectangle. Red 128
                    ' gives 426.67, drawn 427 wide, and 255 fills the track exactly. The bar
                    ' chosen by colsel is 50 high and the other two are 10, stacked with 2-pixel
                    ' gaps.
                    Select Case colsel
                        Case 2
                            ' With red selected, red spans y 500 to 550, green 552 to 562 and blue
                            ' 564 to 574.
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, ((C.R / 255) * 850), 50), Color.Red)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 552, ((C.G / 255) * 850), 10), Color.Green)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 564, ((C.B / 255) * 850), 10), Color.Blue)
                            ' The grey ticks at x 631 sit 431 pixels along the track, about
                            ' channel value 129. Each tick's height follows its bar.
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 50), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 552, 10, 10), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 564, 10, 10), New Color(128, 128, 128))
                        ' With green selected, the tall bar moves to y 512 to 562, with thin red
                        ' above at 500 and thin blue below at 564.
                        Case 1
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, ((C.R / 255) * 850), 10), Color.Red)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 512, ((C.G / 255) * 850), 50), Color.Green)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 564, ((C.B / 255) * 850), 10), Color.Blue)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 10), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 512, 10, 50), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 564, 10, 10), New Color(128, 128, 128))
                        ' With blue selected, red at 500 and green at 512 stay thin, and blue
                        ' takes y 524 to 574.
                        Case 0
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, ((C.R / 255) * 850), 10), Color.Red)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 512, ((C.G / 255) * 850), 10), Color.Green)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(200, 524, ((C.B / 255) * 850), 50), Color.Blue)
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 10), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 512, 10, 10), New Color(128, 128, 128))
                            SpriteBatch.Draw(Textures.Null, New Rectangle(631, 524, 10, 50), New Color(128, 128, 128))
                    End Select
                End If
        End Select
        ' Every path through the Select reaches this End, so each Begin above is paired with one
        ' End per frame.
        SpriteBatch.End()
    End Sub

    ''' <summary>
    ''' Builds three textures for a hull: PCInfo.Ship, the base plus the skin overlay tinted by co,
    ''' and PCInfo.ShipF1 and ShipF2, untinted and without an overlay. Each uses the same DrawLive
    ''' sequence: create a Texture2D of the frame size, Send it, Modify it with a Magenta fill and
    ''' then the sprite regions, Retrieve the result and pass it with Magenta to Transparancy. Being
    ''' Shared, it reads no screen fields; everything comes from the arguments.
    ''' </summary>
    Shared Sub Assemble(Optional ship As Integer = 0, Optional skin As Integer = 0, Optional co As Color = Nothing)
        ' ship selects the frame size and source regions. A value outside 0 to 5 matches no case,
        ' so no canvas is created or sent before the Retrieve that follows.
        Select Case ship
            Case 0
                ' The canvas matches hull 0's 18x20 region. Each Modify below passes destination
                ' and source rectangles of equal size, so these sizes must stay in step with the
                ' regions in Draw.
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 18, 20)
                ' Send comes before every Modify for this canvas, and Retrieve below collects the
                ' result. The same Send, Modify, Retrieve order repeats for each of the three
                ' textures.
                DrawLive.Send(PCInfo.Ship)
                ' The whole canvas, sized from PCInfo.Ship's Width and Height, first gets the (0,
                ' 0, 1, 1) region of Textures.Null tinted Magenta. Magenta is the value later
                ' passed to Transparancy, which is why HandleInput nudges a Magenta tint off that
                ' value.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' The untinted base comes next and the tinted overlay last, the same layering Draw
                ' uses for the preview.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(58, 1, 18, 20), Color.White)
                ' The skin regions must match Draw's table for the same hull, or the assembled
                ' ship will differ from the preview. Skin 0, or any value above 16, leaves just
                ' the base.
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(1, 1, 18, 20), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(96, 1, 18, 20), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(134, 1, 18, 20), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(153, 1, 18, 20), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(172, 1, 18, 20), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(191, 1, 18, 20), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(210, 1, 18, 20), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(229, 1, 18, 20), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(248, 1, 18, 20), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(267, 1, 18, 20), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(286, 1, 18, 20), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(305, 1, 18, 20), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(324, 1, 18, 20), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(343, 1, 18, 20), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(115, 1, 18, 20), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(77, 1, 18, 20), co)
                End Select
            ' Hull 1 repeats the steps with a 24x26 canvas and the hull 1 regions from Draw.
            Case 1
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(76, 24, 24, 26), Color.White)
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(1, 24, 24, 26), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(132, 26, 24, 26), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(163, 26, 24, 26), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(194, 26, 24, 26), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(226, 26, 24, 26), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(256, 26, 24, 26), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(287, 26, 24, 26), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(318, 26, 24, 26), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(349, 26, 24, 26), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(380, 26, 24, 26), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(411, 26, 24, 26), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(444, 26, 24, 26), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(475, 26, 24, 26), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(506, 26, 24, 26), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(530, 26, 24, 26), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(101, 26, 24, 26), co)
                End Select
            Case 2
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 20, 26)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(64, 51, 20, 26), Color.White)
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(1, 51, 20, 26), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(117, 52, 20, 26), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(147, 52, 20, 26), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(179, 52, 20, 26), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(210, 52, 20, 26), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(241, 52, 20, 26), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(271, 52, 20, 26), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(303, 52, 20, 26), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(334, 52, 20, 26), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(364, 52, 20, 26), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(395, 52, 20, 26), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(428, 52, 20, 26), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(459, 52, 20, 26), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(490, 52, 20, 26), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(514, 52, 20, 26), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(85, 52, 20, 26), co)
                End Select
            Case 3
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 19, 26)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(61, 85, 19, 26), Color.White)
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(1, 85, 19, 26), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(112, 85, 19, 26), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(143, 85, 19, 26), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(174, 85, 19, 26), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(206, 85, 19, 26), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(236, 85, 19, 26), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(267, 85, 19, 26), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(298, 85, 19, 26), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(329, 85, 19, 26), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(360, 85, 19, 26), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(391, 85, 19, 26), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(424, 85, 19, 26), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(455, 85, 19, 26), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(486, 85, 19, 26), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(517, 85, 19, 26), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(81, 85, 19, 26), co)
                End Select
            Case 4
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 27, 30)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(84, 116, 27, 30), Color.White)
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(0, 116, 27, 30), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(143, 116, 27, 30), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(174, 116, 27, 30), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(206, 116, 27, 30), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(237, 116, 27, 30), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(267, 116, 27, 30), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(299, 116, 27, 30), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(330, 116, 27, 30), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(361, 116, 27, 30), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(391, 116, 27, 30), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(422, 116, 27, 30), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(455, 116, 27, 30), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(486, 116, 27, 30), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(517, 116, 27, 30), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(546, 116, 27, 30), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(112, 116, 27, 30), co)
                End Select
            Case 5
                PCInfo.Ship = New Texture2D(Graphics.GraphicsDevice, 30, 39)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(93, 151, 30, 39), Color.White)
                Select Case skin
                    Case 1 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(0, 151, 30, 39), co)
                    Case 2 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(155, 148, 30, 39), co)
                    Case 3 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(186, 148, 30, 39), co)
                    Case 4 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(217, 148, 30, 39), co)
                    Case 5 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(249, 148, 30, 39), co)
                    Case 6 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(281, 148, 30, 39), co)
                    Case 7 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(312, 148, 30, 39), co)
                    Case 8 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(343, 148, 30, 39), co)
                    Case 9 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(374, 148, 30, 39), co)
                    Case 10 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(405, 148, 30, 39), co)
                    Case 11 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(436, 148, 30, 39), co)
                    Case 12 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(467, 148, 30, 39), co)
                    Case 13 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(498, 148, 30, 39), co)
                    Case 14 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(529, 148, 30, 39), co)
                    Case 15 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(562, 148, 30, 39), co)
                    Case 16 : DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(124, 148, 30, 39), co)
                End Select
        End Select

        ' PCInfo.Ship is reassigned twice: first to what DrawLive.Retrieve returns, then to the
        ' result of Transparancy with Magenta. Both replace the Texture2D created in the Select
        ' above.
        PCInfo.Ship = DrawLive.Retrieve
        PCInfo.Ship = DrawLive.Transparancy(PCInfo.Ship, Color.Magenta)

        ' The two extra frames have their own sizes, which differ from Ship for most hulls; hull 0
        ' uses 18x21 and 18x22 against 18x20. They get only the untinted region with no skin
        ' overlay, so skin and co affect Ship alone.
        Select Case ship
            Case 0
                ' Each extra-frame canvas is again filled Magenta before its region is drawn, so
                ' uncovered pixels hold the value Transparancy is given.
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 18, 21)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 21), New Rectangle(20, 1, 18, 21), Color.White)
            Case 1
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(26, 24, 24, 26), Color.White)
            Case 2
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 20, 32)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 32), New Rectangle(22, 51, 20, 32), Color.White)
            Case 3
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 19, 30)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 30), New Rectangle(21, 85, 19, 30), Color.White)
            Case 4
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 27, 34)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' Hull 4's ShipF1 canvas is 34 rows tall but the source is 33, drawn from y 1. Row
                ' 0 keeps only the Magenta fill. Hull 5 does the same with 43 rows drawn from y 2
                ' into 45.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 33), New Rectangle(28, 116, 27, 33), Color.White)
            Case 5
                PCInfo.ShipF1 = New Texture2D(Graphics.GraphicsDevice, 30, 45)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 43), New Rectangle(31, 151, 30, 43), Color.White)
        End Select

        ' ShipF1 finishes its Retrieve and Transparancy pair before ShipF2's Send, so DrawLive
        ' handles one canvas at a time.
        PCInfo.ShipF1 = DrawLive.Retrieve
        PCInfo.ShipF1 = DrawLive.Transparancy(PCInfo.ShipF1, Color.Magenta)

        ' ShipF2 repeats the ShipF1 pattern one row taller for hulls 0, 2, 3, 4 and 5, and keeps
        ' 24x26 for hull 1.
        Select Case ship
            Case 0
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 18, 22)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 22), New Rectangle(39, 1, 18, 22), Color.White)
            Case 1
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(51, 24, 24, 26), Color.White)
            Case 2
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 20, 33)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 33), New Rectangle(43, 51, 20, 33), Color.White)
            Case 3
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 19, 31)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 31), New Rectangle(41, 85, 19, 31), Color.White)
            Case 4
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 27, 35)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' Hull 4 again starts its region at y 1 (34 rows in a 35-row canvas), and hull 5
                ' starts at y 2 (44 in 46).
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 34), New Rectangle(56, 116, 27, 34), Color.White)
            Case 5
                PCInfo.ShipF2 = New Texture2D(Graphics.GraphicsDevice, 30, 46)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 44), New Rectangle(62, 151, 30, 44), Color.White)
        End Select

        ' After this pair all three PCInfo textures hold the same hull. HandleInput calls Assemble
        ' before adding TC_Main, so that screen finds them in this state.
        PCInfo.ShipF2 = DrawLive.Retrieve
        PCInfo.ShipF2 = DrawLive.Transparancy(PCInfo.ShipF2, Color.Magenta)
    End Sub
End Class
End Namespace

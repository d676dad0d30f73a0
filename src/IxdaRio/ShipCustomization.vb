Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' Screen for choosing hull, skin and paint colour. Its choices live in Shared fields, so they
''' outlast the screen. Unlock state is read from PlayerSettings.Skins, and the result goes to
''' PCInfo and PlayerSettings.
''' </summary>
Public Class ShipCustomization : Inherits BaseScreen

    ''' <summary>
    ''' 0 picks hull and skin, 1 tunes the colour. Draw handles both and draws nothing for any other
    ''' value. Like the fields below it is Shared, so a new instance starts with whatever the last
    ''' one left. Confirming in step 1 does not set it back to 0.
    ''' </summary>
    Public Shared Steps As Integer = 0

    ''' <summary>
    ''' 0 to 5, one per hull. HandleInput, the id loop in Draw and the cases in Assemble all rely on
    ''' this range.
    ''' </summary>
    Public Shared ShipSel As Integer = 0
    ''' <summary>
    ''' 0 to 16. Skin 0 is the bare hull with no tinted layer and needs no unlock flag.
    ''' </summary>
    Public Shared skinsel As Integer = 0
    ''' <summary>
    ''' Starts white, which as a SpriteBatch tint leaves the skin layer in its sheet colours.
    ''' Because C is a field, its channels can be assigned one at a time in HandleInput.
    ''' </summary>
    Public Shared C As Color = Color.White

    Dim AniTime As Double = 0
    ''' <summary>
    ''' 2 is red, 1 green, 0 blue, the bars from top to bottom in Draw.
    ''' </summary>
    Dim colsel As Integer = 2

    ''' <summary>
    ''' Step added to a channel per change: 1, or 10 while left Shift is held.
    ''' </summary>
    Dim bonus As Integer = 1

    ''' <summary>
    ''' x where hull 0 starts; together with spacing it places hull id at id * 190 + 150 before its
    ''' manup shift.
    ''' </summary>
    Dim offset As Integer = 150
    ''' <summary>
    ''' Gap between neighbouring hull slots. With offset 150, the unshifted slots start at x 150,
    ''' 340, 530, 720, 910 and 1100, and the manup shift in Draw then moves each one left or right
    ''' of that.
    ''' </summary>
    Dim spacing As Integer = 190

    ''' <summary>
    ''' The Name given here is the one UnloadScreen is called with on confirm.
    ''' </summary>
    Public Sub New()
        'Shiptype
        MyBase.Name = "Customize"

        MyBase.State = ScreenState.Active
    End Sub

    ''' <summary>
    ''' Step 0 moves between hulls with left and right and between skins with up and down, and Enter
    ''' goes on only for an unlocked skin. Step 1 edits one colour channel at a time; Escape goes
    ''' back, and Enter builds the ship and hands over to SunSS.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Steps is Shared, so a value left by an earlier instance decides which branch runs here.
        ' A value other than 0 or 1 matches no case, and then every key is ignored, just as Draw
        ' then shows nothing.
        Select Case Steps
            Case 0
                ' ShipSel stays in 0 to 5. Presses at either end do nothing rather than wrap.
                If (Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left)) And ShipSel > 0 Then ShipSel -= 1  'when pressed left then the sellection will be minused by 1
                If (Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right)) And ShipSel < 5 Then ShipSel += 1 'When pressed right the selection will be plused by 1
                ' skinsel is not reset when ShipSel changes, so the same skin number carries over
                ' to the next hull even though each hull has its own block of unlock flags. The
                ' lock marks in Draw show the new hull's flag for it at once.
                If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And skinsel > 0 Then skinsel -= 1
                ' Up raises skinsel, and Draw places higher skins higher in the column, so the
                ' list follows the key. 16 is the last skin any table has a case for.
                If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And skinsel < 16 Then skinsel += 1
                ' Moving onto a locked skin is allowed; only confirming it is refused.
                If Input.KeyPressed(Keys.Enter) Then
                    ' Unlock flags are one character per skin at index skinsel + 16 * ShipSel, so
                    ' hull 2 with skin 3 reads index 35. The character is compared with the number
                    ' 1, so it must be a digit or the conversion throws. Skin 0 is always
                    ' accepted. Because Or evaluates both sides, Substring still runs for skin 0,
                    ' so Skins needs at least 97 characters (5 * 16 + 16 + 1) or this throws even
                    ' then.
                    If PlayerSettings.Skins.Substring(skinsel + 16 * ShipSel, 1) = 1 Or skinsel = 0 Then
                        ' Select Case tested Steps once, at the top, so the rest of this call
                        ' stays in Case 0. This same Enter press cannot also reach the confirm
                        ' branch of Case 1 during this call.
                        Steps = 1
                        ' Every entry into the colour step starts on the red row. C is not reset,
                        ' so a colour chosen earlier carries over.
                        colsel = 2
                    End If
                End If
            ' In this step the hull and skin keys are not read, so ShipSel and skinsel cannot
            ' change until Escape returns to step 0.
            Case 1
                ' Only left Shift gives the larger step.
                If Input.KeyDown(Keys.LeftShift) Then
                    ' bonus is worked out again on every call, so releasing Shift returns to
                    ' single steps from the very next call.
                    bonus = 10
                Else
                    bonus = 1
                End If
                ' Channels use KeyDown, not KeyPressed like the row keys, so the change applies on
                ' every call in which the key reads as down, not once per press.
                If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                    ' Only the channel named by colsel changes; the other two keep their values.
                    Select Case colsel
                        Case 2
                            ' C.R is a Byte and bonus an Integer, so the subtraction runs in
                            ' Integer and the check sees a negative number instead of wrapping.
                            ' Without the check, assigning a value below 0 back to the Byte would
                            ' throw an overflow exception. The check does not clamp: with R at 5
                            ' and Shift held, 5 - 10 is -5, so R stays 5 instead of dropping to 0.
                            If C.R - bonus >= 0 Then C.R -= bonus
                        ' Green follows the same lower bound as red. With G at 3 and bonus 1 it
                        ' drops to 2, but with bonus 10 it stays at 3.
                        Case 1
                            If C.G - bonus >= 0 Then C.G -= bonus
                        ' Blue, the bottom bar, uses the same rule.
                        Case 0
                            If C.B - bonus >= 0 Then C.B -= bonus
                    End Select
                End If
                ' This runs after the decrease block, so with both directions held the channel
                ' drops and then rises by the same step and ends unchanged. At a bound the result
                ' differs: with R at 0 the decrease is refused and the increase still makes it 1.
                If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                    Select Case colsel
                        Case 2
                            ' Mirrors the lower bound, since 255 is the largest Byte. With R at
                            ' 250 and Shift held, 260 is not below 256, so R stays at 250.
                            If C.R + bonus < 256 Then C.R += bonus
                        ' Green and blue keep the same upper bound of 255.
                        Case 1
                            If C.G + bonus < 256 Then C.G += bonus
                        Case 0
                            If C.B + bonus < 256 Then C.B += bonus
                    End Select
                End If

                ' Down moves toward blue (0) and up toward red (2), matching the order of the bars
                ' on screen.
                If (Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down)) And colsel > 0 Then colsel -= 1
                ' colsel stays within 0 to 2. Pressing past either end does nothing, like the hull
                ' and skin keys in step 0.
                If (Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up)) And colsel < 2 Then colsel += 1

                ' Goes back to hull and skin choice. C keeps its value, and colsel is reset only
                ' by the next Enter in step 0.
                If Input.KeyPressed(Keys.Escape) Then Steps = 0
                ' Escape is checked first, but this check does not look at Steps. Pressing Escape
                ' and Enter in the same call therefore sets Steps to 0 and still builds the ship
                ' and leaves the screen.
                If Input.KeyPressed(Keys.Enter) Then
                    ' Same unlock rule as in step 0, checked again when the ship is built.
                    If PlayerSettings.Skins.Substring(skinsel + 16 * ShipSel, 1) = 1 Or skinsel = 0 Then
                        ' Color.Magenta has G at 0, so the nudge gives 255, 1, 255 with no
                        ' overflow. C then no longer equals the colour Assemble passes to
                        ' Transparancy, and the colour copied to PlayerSettings.ShipCol below is
                        ' the nudged one too. Any other colour, even one a single step away, is
                        ' left as it is.
                        If C = Color.Magenta Then C.G += 1 'Transparancy color
                        ' Assemble runs first, so PCInfo.Ship, ShipF1 and ShipF2 are already
                        ' rebuilt from ShipSel, skinsel and C before SunSS is created. The same
                        ' three values are then copied into PlayerSettings.
                        Assemble(ShipSel, skinsel, C)
                        ' A new SunSS is added on every confirm. This screen then removes itself a
                        ' few lines later by name.
                        ScreenManager.AddScreen(New SunSS)
                        ScreenManager.ShowGUI = True
                        ' These copies happen after Assemble and after SunSS is constructed.
                        ' Anything in SunSS's constructor that reads PlayerSettings still sees the
                        ' previous ship type, skin and colour, while the textures in PCInfo are
                        ' already the new ones.
                        PlayerSettings.ShipType = ShipSel
                        ' SkinNum gets the skinsel that the check above has just accepted.
                        PlayerSettings.SkinNum = skinsel
                        ' ShipCol gets C as it stands after the magenta nudge, the same value
                        ' Assemble was given.
                        PlayerSettings.ShipCol = C
                        ' Names this screen by the string given to MyBase.Name in New, so the two
                        ' strings have to change together.
                        ScreenManager.UnloadScreen("Customize")
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Steps 0 and 1 both draw the hulls and the skin column; step 1 adds the colour bars below.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, and the layering below depends on it: background,
        ' white hull, tinted skin, then lock. PointClamp keeps the small sheet sprites blocky when
        ' stretched up to 2.5 times.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        'Manuever
        Select Case Steps
            ' Both steps share this drawing, so the hull row and skin column stay visible while
            ' the colour is edited. For any other value of Steps only the Begin and End pair runs.
            Case 0, 1
                'Ship
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(744, 287, 150, 135), Color.White) ' A bit lame but we need to remove the old back frame :/

                ' All six hulls are drawn every frame. Only the one at ShipSel gets the skin
                ' layer, the skin column, the frame and the lock marks.
                For id = 0 To 5
                    ' manup is always replaced by one of the three tests below, since id is always
                    ' less than, greater than or equal to ShipSel.
                    Dim manup As Integer = 0
                    ' manup2 and scal keep 0 and 1 for every hull but the selected one, so those
                    ' hulls draw at y 300 at their base box size. With ShipSel 0, hull 3 lands at
                    ' x 3 * 190 + 50 + 150 = 770 with a 73x100 box.
                    Dim manup2 As Integer = 0
                    ' The column and the frame are drawn only for the selected hull, where scal is
                    ' always 2.5. Their sizes are therefore always the sprite size times 2.5,
                    ' while their x offsets and row steps are fixed numbers that do not scale.
                    Dim scal As Single = 1
                    ' Hulls left of the pick move 50 left and those to the right move 50 right,
                    ' clearing room for the enlarged one, which moves 75 left and 80 up. With
                    ' ShipSel 0, hull 0 sits at x 0 * 190 - 75 + 150 = 75, y 220, size 225x250,
                    ' and hull 1 at 190 + 50 + 150 = 390.
                    If id < ShipSel Then manup = -50 ' We want right & left button 
                    If id > ShipSel Then manup = 50
                    If id = ShipSel Then manup = -75 ' But only if not selected
                    If id = ShipSel Then scal = 2.5
                    If id = ShipSel Then manup2 = -80

                    ' Each case repeats one pattern with its own sheet rectangles. Every hull gets
                    ' the white base hull. The selected hull also gets the tinted skin, the column
                    ' of all skins, the lock marks and the frame. Sizes, column steps and x
                    ' offsets differ per hull, so a new hull needs its own case here and in
                    ' Assemble.
                    Select Case id
                        Case 0
                            ' Every hull is fitted to a box about 100 high. This 18x20 sprite
                            ' becomes 90x100 (5 times), while hull 5's 30x39 becomes 77x100.
                            ' Rectangle takes Integers, so width * scal is rounded on conversion,
                            ' to the even number on a .5.
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(58, 1, 18, 20), Color.White)
                            ' Everything in this block is drawn only for the selected hull, and
                            ' only after its white base, so the skin layer tints over the base in
                            ' call order.
                            If id = ShipSel Then
                                ' No case for skin 0, so it shows only the white base hull.
                                Select Case skinsel
                                    Case 1
                                        ' These source rectangles are repeated in Assemble and in
                                        ' the column below. Changing one table without the others
                                        ' makes the preview differ from the built ship.
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(1, 1, 18, 20), C)
                                    ' Hull 0's sprites all come from one row at y 1, in cells 19
                                    ' px apart (18 wide plus 1). Skin 1 is at 1, ShipF1 at 20,
                                    ' ShipF2 at 39, the base at 58, skin 16 at 77, skin 2 at 96
                                    ' and skin 15 at 115. Skins 3 to 14 then run from 134 to 343.
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(96, 1, 18, 20), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(134, 1, 18, 20), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(153, 1, 18, 20), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(172, 1, 18, 20), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(191, 1, 18, 20), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(210, 1, 18, 20), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(229, 1, 18, 20), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(248, 1, 18, 20), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(267, 1, 18, 20), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(286, 1, 18, 20), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(305, 1, 18, 20), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(324, 1, 18, 20), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(343, 1, 18, 20), C)
                                    Case 15
                                        ' Skins 15 and 16 come from x 115 and 77, out of step with
                                        ' the others, so the source x does not grow with the skin
                                        ' number.
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(115, 1, 18, 20), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(77, 1, 18, 20), C)
                                End Select
                                ' All 17 skins are drawn every frame, including those that land
                                ' off screen.
                                For y = 0 To 16
                                    ' The column is anchored on the pick. Entry skinsel sits at y
                                    ' 400 + manup2, and every step above it moves the next entry
                                    ' 60 higher. With hull 0 picked and skinsel 3, entry 5 lands
                                    ' at 320 - 120 = 200 and entry 0 at 500. x is 75 - 50 = 25 and
                                    ' the width is 18 * 2.5 = 45, which ends 5 px left of the
                                    ' preview at 75.
                                    Dim x As New Rectangle(id * spacing + manup + offset - 50, 400 + manup2 - (y - skinsel) * 60, 18 * scal, 20 * scal)
                                    ' Each entry repeats the preview's layering: white base, then
                                    ' the tinted skin, then the lock.
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(58, 1, 18, 20), Color.White)
                                    ' Entry 0 gets no case, so, like the big preview, it shows
                                    ' only the white base.
                                    Select Case y
                                        Case 1
                                            ' These are the preview's source rectangles again,
                                            ' drawn into the small rectangle x instead of the
                                            ' preview box.
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1, 1, 18, 20), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(96, 1, 18, 20), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(134, 1, 18, 20), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(153, 1, 18, 20), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(172, 1, 18, 20), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(191, 1, 18, 20), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(210, 1, 18, 20), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(229, 1, 18, 20), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(248, 1, 18, 20), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(267, 1, 18, 20), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(286, 1, 18, 20), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(305, 1, 18, 20), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(324, 1, 18, 20), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(343, 1, 18, 20), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(115, 1, 18, 20), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(77, 1, 18, 20), C)
                                    End Select
                                    ' Same index rule as the Enter check, with the hull part fixed
                                    ' at 0 for hull 0. Only a flag of 0 draws the lock, while
                                    ' Enter accepts only 1. A skin whose flag is some other digit
                                    ' therefore shows no lock yet cannot be confirmed. Skin 0
                                    ' never gets the lock.
                                    If PlayerSettings.Skins.Substring(y, 1) = 0 And y <> 0 Then
                                        ' The lock sprite is drawn in white after the tinted skin,
                                        ' so it keeps its sheet colours over whatever tint C
                                        ' holds.
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(363, 1, 18, 20), Color.White)
                                    End If
                                Next
                                ' The lock over the big preview reads the same flag as the column,
                                ' and skin 0 is again exempt.
                                If PlayerSettings.Skins.Substring(skinsel, 1) = 0 And skinsel <> 0 Then
                                    ' This lock is stretched to the preview's box, 90x100 times
                                    ' 2.5, which is 225x250, from the same 18x20 lock sprite used
                                    ' in the column.
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(363, 1, 18, 20), Color.White)
                                End If
                                ' The frame goes at y 400 + manup2 with no skin offset, the spot
                                ' where entry skinsel always lands, so it marks the selected
                                ' entry. Its size follows the hull's sprite, not the 29x29 source.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 50, 400 + manup2, 18 * scal, 20 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                            End If
                        Case 1
                            ' Hull 1 gets a 92-wide box for its 24x26 sprite, 230x250 at 2.5.
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(76, 24, 24, 26), Color.White)
                            ' Hull 1's row starts at y 24, with cells 25 px apart for skin 1,
                            ' ShipF1, ShipF2, the base and skin 16 (x 1, 26, 51, 76 and 101).
                            ' Skins 2 to 15 are read from y 26, and Assemble uses the same
                            ' rectangles.
                            If id = ShipSel Then
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(1, 24, 24, 26), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(132, 26, 24, 26), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(163, 26, 24, 26), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(194, 26, 24, 26), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(226, 26, 24, 26), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(256, 26, 24, 26), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(287, 26, 24, 26), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(318, 26, 24, 26), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(349, 26, 24, 26), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(380, 26, 24, 26), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(411, 26, 24, 26), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(444, 26, 24, 26), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(475, 26, 24, 26), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(506, 26, 24, 26), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(530, 26, 24, 26), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(101, 26, 24, 26), C)
                                End Select
                                ' With hull 1 picked, the column sits at x 1 * 190 - 75 + 150 - 65
                                ' = 200. It is 60 wide (24 * 2.5), so it ends at 260, 5 px left of
                                ' the preview at 265. Entries are 65 high (26 * 2.5) on a 65 step,
                                ' so they touch with no gap.
                                For y = 0 To 16
                                    ' Hull 1 uses a column step of 65 and an x offset of -65.
                                    ' Hulls 2 to 5 use steps of 70, 70, 80 and 100 with offsets
                                    ' -65, -75, -80 and -67, each matched to its sprite size.
                                    Dim x As New Rectangle(id * spacing + manup + offset - 65, 400 + manup2 - (y - skinsel) * 65, 24 * scal, 26 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(76, 24, 24, 26), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1, 24, 24, 26), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(132, 26, 24, 26), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(163, 26, 24, 26), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(194, 26, 24, 26), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(226, 26, 24, 26), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(256, 26, 24, 26), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(287, 26, 24, 26), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(318, 26, 24, 26), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(349, 26, 24, 26), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(380, 26, 24, 26), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(411, 26, 24, 26), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(444, 26, 24, 26), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(475, 26, 24, 26), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(506, 26, 24, 26), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(530, 26, 24, 26), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(101, 26, 24, 26), C)
                                    End Select
                                    ' Hull 1's flags start at 16, which is ShipSel * 16. Hulls 2
                                    ' to 5 start at 32, 48, 64 and 80. Each hull has its own lock
                                    ' sprite sized to it.
                                    If PlayerSettings.Skins.Substring(y + 16, 1) = 0 And y <> 0 Then
                                        ' Hull 1's lock is a 24x26 sprite from x 558 on its own
                                        ' row, sized to match this hull.
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(558, 25, 24, 26), Color.White)
                                    End If
                                Next
                                ' The frame uses the same x and size as the column entries, so it
                                ' covers entry skinsel exactly.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 65, 400 + manup2, 24 * scal, 26 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                ' Index skinsel + 16 is the same value the Enter check computes
                                ' with ShipSel 1.
                                If PlayerSettings.Skins.Substring(skinsel + 16, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 92 * scal, 100 * scal), New Rectangle(558, 25, 24, 26), Color.White)
                                End If
                            End If
                        Case 2
                            ' 77x100 box for a 20x26 sprite; 77 * 2.5 = 192.5 rounds to 192.
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(64, 51, 20, 26), Color.White)
                            ' Hull 2's row is at y 51, with skin 1, ShipF1, ShipF2, the base and
                            ' skin 16 at x 1, 22, 43, 64 and 85, 21 apart. Skins 2 to 15 are read
                            ' one row lower, from y 52.
                            If id = ShipSel Then
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(1, 51, 20, 26), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(117, 52, 20, 26), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(147, 52, 20, 26), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(179, 52, 20, 26), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(210, 52, 20, 26), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(241, 52, 20, 26), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(271, 52, 20, 26), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(303, 52, 20, 26), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(334, 52, 20, 26), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(364, 52, 20, 26), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(395, 52, 20, 26), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(428, 52, 20, 26), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(459, 52, 20, 26), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(490, 52, 20, 26), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(514, 52, 20, 26), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(85, 52, 20, 26), C)
                                End Select
                                ' With hull 2 picked, the preview is at 2 * 190 - 75 + 150 = 455
                                ' and the column at 390. The column is 50 wide, so it ends 15 px
                                ' short of the preview. Entries are 65 high on a 70 step, leaving
                                ' 5 px between them.
                                For y = 0 To 16
                                    Dim x As New Rectangle(id * spacing + manup + offset - 65, 400 + manup2 - (y - skinsel) * 70, 20 * scal, 26 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(64, 51, 20, 26), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1, 51, 20, 26), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(117, 52, 20, 26), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(147, 52, 20, 26), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(179, 52, 20, 26), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(210, 52, 20, 26), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(241, 52, 20, 26), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(271, 52, 20, 26), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(303, 52, 20, 26), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(334, 52, 20, 26), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(364, 52, 20, 26), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(395, 52, 20, 26), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(428, 52, 20, 26), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(459, 52, 20, 26), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(490, 52, 20, 26), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(514, 52, 20, 26), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(85, 52, 20, 26), C)
                                    End Select
                                    ' Index y + 32 is hull 2's flag block, matching the Enter
                                    ' check's skinsel + 16 * 2.
                                    If PlayerSettings.Skins.Substring(y + 32, 1) = 0 And y <> 0 Then
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(542, 53, 20, 26), Color.White)
                                    End If
                                Next
                                ' The frame again shares the column's x of -65 and its size.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 65, 400 + manup2, 20 * scal, 26 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                ' The preview lock reads the same index as the Enter check for
                                ' hull 2.
                                If PlayerSettings.Skins.Substring(skinsel + 32, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(542, 53, 20, 26), Color.White)
                                End If
                            End If
                        Case 3
                            ' 73x100 box for a 19x26 sprite; 73 * 2.5 = 182.5 rounds to 182.
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(61, 85, 19, 26), Color.White)
                            ' Hull 3's row at y 85 holds skin 1, ShipF1, ShipF2, the base and skin
                            ' 16 at x 1, 21, 41, 61 and 81, 20 apart. Every skin of this hull
                            ' shares that y.
                            If id = ShipSel Then
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(1, 85, 19, 26), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(112, 85, 19, 26), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(143, 85, 19, 26), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(174, 85, 19, 26), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(206, 85, 19, 26), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(236, 85, 19, 26), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(267, 85, 19, 26), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(298, 85, 19, 26), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(329, 85, 19, 26), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(360, 85, 19, 26), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(391, 85, 19, 26), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(424, 85, 19, 26), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(455, 85, 19, 26), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(486, 85, 19, 26), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(517, 85, 19, 26), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(81, 85, 19, 26), C)
                                End Select
                                ' With hull 3 picked, the preview is at 3 * 190 - 75 + 150 = 645
                                ' and the column at 570. The width 19 * 2.5 = 47.5 rounds to the
                                ' even 48, so the column ends at 618, 27 px short of the preview.
                                ' Entries are 65 high on a 70 step.
                                For y = 0 To 16
                                    Dim x As New Rectangle(id * spacing + manup + offset - 75, 400 + manup2 - (y - skinsel) * 70, 19 * scal, 26 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(61, 85, 19, 26), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1, 85, 19, 26), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(112, 85, 19, 26), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(143, 85, 19, 26), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(174, 85, 19, 26), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(206, 85, 19, 26), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(236, 85, 19, 26), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(267, 85, 19, 26), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(298, 85, 19, 26), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(329, 85, 19, 26), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(360, 85, 19, 26), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(391, 85, 19, 26), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(424, 85, 19, 26), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(455, 85, 19, 26), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(486, 85, 19, 26), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(517, 85, 19, 26), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(81, 85, 19, 26), C)
                                    End Select
                                    ' Index y + 48 is hull 3's flag block.
                                    If PlayerSettings.Skins.Substring(y + 48, 1) = 0 And y <> 0 Then
                                        ' Hull 3's lock is a 19x26 sprite from x 550 on its row.
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(550, 85, 19, 26), Color.White)
                                    End If
                                Next
                                ' The frame uses the column's x offset of -75 and its size.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 75, 400 + manup2, 19 * scal, 26 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                If PlayerSettings.Skins.Substring(skinsel + 48, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 73 * scal, 100 * scal), New Rectangle(550, 85, 19, 26), Color.White)
                                End If
                            End If
                        ' Hull 4 uses a 90x100 box for its 27x30 sprite, the same box as hull 0,
                        ' so it is 225x250 when selected.
                        Case 4
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(84, 116, 27, 30), Color.White)
                            ' Hull 4's row at y 116 holds skin 1, ShipF1, ShipF2, the base and
                            ' skin 16 at x 0, 28, 56, 84 and 112, 28 apart.
                            If id = ShipSel Then
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(0, 116, 27, 30), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(143, 116, 27, 30), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(174, 116, 27, 30), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(206, 116, 27, 30), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(237, 116, 27, 30), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(267, 116, 27, 30), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(299, 116, 27, 30), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(330, 116, 27, 30), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(361, 116, 27, 30), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(391, 116, 27, 30), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(422, 116, 27, 30), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(455, 116, 27, 30), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(486, 116, 27, 30), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(517, 116, 27, 30), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(546, 116, 27, 30), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(112, 116, 27, 30), C)
                                End Select
                                For y = 0 To 16
                                    ' With hull 4 picked, the preview is at 4 * 190 - 75 + 150 =
                                    ' 835 and the column at 755. The width 27 * 2.5 = 67.5 rounds
                                    ' to 68, so the column ends at 823, 12 px short of the
                                    ' preview. Entries are 75 high on an 80 step.
                                    Dim x As New Rectangle(id * spacing + manup + offset - 80, 400 + manup2 - (y - skinsel) * 80, 27 * scal, 30 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(84, 116, 27, 30), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(0, 116, 27, 30), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(143, 116, 27, 30), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(174, 116, 27, 30), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(206, 116, 27, 30), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(237, 116, 27, 30), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(267, 116, 27, 30), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(299, 116, 27, 30), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(330, 116, 27, 30), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(361, 116, 27, 30), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(391, 116, 27, 30), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(422, 116, 27, 30), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(455, 116, 27, 30), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(486, 116, 27, 30), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(517, 116, 27, 30), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(546, 116, 27, 30), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(112, 116, 27, 30), C)
                                    End Select
                                    ' Index y + 64 is hull 4's flag block.
                                    If PlayerSettings.Skins.Substring(y + 64, 1) = 0 And y <> 0 Then
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(578, 116, 27, 30), Color.White)
                                    End If
                                Next
                                ' The frame uses the column's x offset of -80 and its size.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 80, 400 + manup2, 27 * scal, 30 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                If PlayerSettings.Skins.Substring(skinsel + 64, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 90 * scal, 100 * scal), New Rectangle(578, 116, 27, 30), Color.White)
                                End If
                            End If
                        Case 5
                            ' Hull 5's preview sits 20 px right of the common x, with its column
                            ' offset at -67. With ShipSel 5 the preview spans 1045 to 1237 (77 *
                            ' 2.5 rounds to 192) and the column 958 to 1033, all inside the 1280
                            ' width.
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(93, 151, 30, 39), Color.White)
                            ' Hull 5's row at y 151 holds skin 1, ShipF1, ShipF2 and the base at x
                            ' 0, 31, 62 and 93. Skin 16 at 124 and skins 2 to 15 are read from y
                            ' 148, three rows higher.
                            If id = ShipSel Then
                                ' Each skin layer repeats the +20 shift of the base, so it stays
                                ' aligned over it.
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(0, 151, 30, 39), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(155, 148, 30, 39), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(186, 148, 30, 39), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(217, 148, 30, 39), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(249, 148, 30, 39), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(281, 148, 30, 39), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(312, 148, 30, 39), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(343, 148, 30, 39), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(374, 148, 30, 39), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(405, 148, 30, 39), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(436, 148, 30, 39), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(467, 148, 30, 39), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(498, 148, 30, 39), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(529, 148, 30, 39), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(562, 148, 30, 39), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(124, 148, 30, 39), C)
                                End Select
                                For y = 0 To 16
                                    ' Entries are 39 * 2.5 = 97.5 high, rounded to 98, on a 100
                                    ' step, so they sit 2 px apart. With skinsel 0, entry 0 is at
                                    ' y 320 and entry 1 at 220.
                                    Dim x As New Rectangle(id * spacing + manup + offset - 67, 400 + manup2 - (y - skinsel) * 100, 30 * scal, 39 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(93, 151, 30, 39), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(0, 151, 30, 39), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(155, 148, 30, 39), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(186, 148, 30, 39), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(217, 148, 30, 39), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(249, 148, 30, 39), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(281, 148, 30, 39), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(312, 148, 30, 39), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(343, 148, 30, 39), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(374, 148, 30, 39), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(405, 148, 30, 39), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(436, 148, 30, 39), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(467, 148, 30, 39), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(498, 148, 30, 39), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(529, 148, 30, 39), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(562, 148, 30, 39), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(124, 148, 30, 39), C)
                                    End Select
                                    ' Index y + 80 is the last block. Entry 16 reads index 96, the
                                    ' highest index any check here uses.
                                    If PlayerSettings.Skins.Substring(y + 80, 1) = 0 And y <> 0 Then
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(597, 148, 30, 39), Color.White)
                                    End If
                                Next
                                ' The frame follows the column's x of -67, without the +20 shift
                                ' that the preview has.
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 67, 400 + manup2, 30 * scal, 39 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                ' The preview lock, unlike the frame, carries the +20 shift so
                                ' that it covers the preview.
                                If PlayerSettings.Skins.Substring(skinsel + 80, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset + 20, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(597, 148, 30, 39), Color.White)
                                End If
                            End If
                        Case 6
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(64, 196, 20, 26), Color.White)
                            If id = ShipSel Then
                                Select Case skinsel
                                    Case 1
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(1, 196, 20, 26), C)
                                    Case 2
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(117, 196, 20, 26), C)
                                    Case 3
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(147, 196, 20, 26), C)
                                    Case 4
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(179, 196, 20, 26), C)
                                    Case 5
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(210, 196, 20, 26), C)
                                    Case 6
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(241, 196, 20, 26), C)
                                    Case 7
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(271, 196, 20, 26), C)
                                    Case 8
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(303, 196, 20, 26), C)
                                    Case 9
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(334, 196, 20, 26), C)
                                    Case 10
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(364, 196, 20, 26), C)
                                    Case 11
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(395, 196, 20, 26), C)
                                    Case 12
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(428, 196, 20, 26), C)
                                    Case 13
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(459, 196, 20, 26), C)
                                    Case 14
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(490, 196, 20, 26), C)
                                    Case 15
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(1964, 196, 20, 26), C)
                                    Case 16
                                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(85, 196, 20, 26), C)
                                End Select
                                For y = 0 To 16
                                    Dim x As New Rectangle(id * spacing + manup + offset - 65, 400 + manup2 - (y - skinsel) * 70, 20 * scal, 26 * scal)
                                    Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(64, 196, 20, 26), Color.White)
                                    Select Case y
                                        Case 1
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1, 196, 20, 26), C)
                                        Case 2
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(117, 196, 20, 26), C)
                                        Case 3
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(147, 196, 20, 26), C)
                                        Case 4
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(179, 196, 20, 26), C)
                                        Case 5
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(210, 196, 20, 26), C)
                                        Case 6
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(241, 196, 20, 26), C)
                                        Case 7
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(271, 196, 20, 26), C)
                                        Case 8
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(303, 196, 20, 26), C)
                                        Case 9
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(334, 196, 20, 26), C)
                                        Case 10
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(364, 196, 20, 26), C)
                                        Case 11
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(395, 196, 20, 26), C)
                                        Case 12
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(428, 196, 20, 26), C)
                                        Case 13
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(459, 196, 20, 26), C)
                                        Case 14
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(490, 196, 20, 26), C)
                                        Case 15
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(1964, 196, 20, 26), C)
                                        Case 16
                                            Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(85, 196, 20, 26), C)
                                    End Select
                                    If PlayerSettings.Skins.Substring(y + 32, 1) = 0 And y <> 0 Then
                                        Globals.SpriteBatch.Draw(Textures.SC, x, New Rectangle(542, 53, 20, 26), Color.White)
                                    End If
                                Next
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(id * spacing + manup + offset - 65, 400 + manup2, 20 * scal, 26 * scal), New Rectangle(473, 363, 29, 29), Color.White)
                                If PlayerSettings.Skins.Substring(skinsel + 32, 1) = 0 And skinsel <> 0 Then
                                    Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(id * spacing + manup + offset, 300 + manup2, 77 * scal, 100 * scal), New Rectangle(542, 53, 20, 26), Color.White)
                                End If
                            End If
                    End Select
                Next
                ' The hulls above keep drawing with C, so a channel change shows on the preview in
                ' the same frame as the bars.
                If Steps = 1 Then
                    ' End markers: black at x 189 to 199 just before the bars start at 200, and
                    ' white from 1051, just after a full bar ends at 1050. Both are 74 high, the
                    ' stack of one 50 px row and two 10 px rows with 2 px gaps: 50 + 2 + 10 + 2 +
                    ' 10.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(189, 500, 10, 74), Color.Black)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1051, 500, 10, 74), Color.White)
                    ' Only the row named by colsel is 50 high. The rows are always stacked red,
                    ' green, blue, so the tall row pushes the rows below it down.
                    Select Case colsel
                        Case 2
                            ' Width is C.R / 255 * 850. / divides as Double, so 128 gives 426.67,
                            ' rounded to 427 when the Rectangle takes it, and 255 gives the full
                            ' 850. The selected channel's bar is 50 high and the others 10.
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, C.R / 255 * 850, 50), Color.Red)
                            ' With red selected, green starts at 552 (500 + 50 + 2) and blue at
                            ' 564, each 10 high.
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 52, C.G / 255 * 850, 10), Color.Green)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 64, C.B / 255 * 850, 10), Color.Blue)
                            ' Grey ticks sit at a fixed x of 631 and follow the same row heights
                            ' as the bars.
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 50), New Color(128, 128, 128))
                            ' The ticks are drawn after the bars, so they stay on top. x 631 is
                            ' 431 px into the track. A bar reaches it from a channel of 130 (130 /
                            ' 255 * 850 = 433.3), while 129 gives 430 and stops 1 px short.
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 52, 10, 10), New Color(128, 128, 128))
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 64, 10, 10), New Color(128, 128, 128))
                        ' With green selected, the rows are red 500 to 510, green 512 to 562 and
                        ' blue 564 to 574, still 74 in all.
                        Case 1
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, C.R / 255 * 850, 10), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 12, C.G / 255 * 850, 50), Color.Green)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 64, C.B / 255 * 850, 10), Color.Blue)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 10), New Color(128, 128, 128))
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 12, 10, 50), New Color(128, 128, 128))
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 64, 10, 10), New Color(128, 128, 128))
                        ' With blue selected, red is at 500, green at 512, and blue runs from 524
                        ' to 574.
                        Case 0
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500, C.R / 255 * 850, 10), Color.Red)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 12, C.G / 255 * 850, 10), Color.Green)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(200, 500 + 24, C.B / 255 * 850, 50), Color.Blue)
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500, 10, 10), New Color(128, 128, 128))
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 12, 10, 10), New Color(128, 128, 128))
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(631, 500 + 24, 10, 50), New Color(128, 128, 128))
                    End Select
                End If
        End Select
        ' Every path through Draw reaches this line, so the Begin above is always paired with this
        ' End.
        Globals.SpriteBatch.End()
    End Sub
    ''' <summary>
    ''' Builds PCInfo.Ship, ShipF1 and ShipF2 for hull ship (0 to 5) and skin (0 to 16), tinting
    ''' only the skin layer of Ship with co. Every texture is made the same way: a new canvas the
    ''' size of the sprite, handed to DrawLive.Send, filled with magenta, drawn on, read back with
    ''' Retrieve and passed to Transparancy with magenta. For a ship outside 0 to 5 no case matches,
    ''' so no canvas is created before Retrieve. It is Shared and needs no instance of the screen.
    ''' </summary>
    Public Shared Sub Assemble(Optional ByVal ship As Integer = 0, Optional ByVal skin As Integer = 0, Optional ByVal co As Color = Nothing)
        ' ship picks the canvas size and the sheet row. An omitted co is the default Color, with
        ' every channel 0, while HandleInput always passes C.
        Select Case ship
            Case 0
                ' The canvas matches the 18x20 source exactly, so the sprites are copied at 1:1
                ' with no scaling.
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 18, 20) : DrawLive.Send(PCInfo.Ship)
                ' Covers the whole canvas from the 1x1 patch at (0,0) of Textures.Null tinted
                ' magenta. That is the same colour later passed to Transparancy, so any pixel the
                ' hull leaves uncovered stays that colour.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' The base hull goes first in white, then the skin layer tinted with co on top of
                ' it. Only this layer and the skin layer write hull pixels into Ship.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(58, 1, 18, 20), Color.White)
                ' Skin 0, or any value above 16, adds no layer and leaves the plain hull.
                Select Case skin
                    ' Each skin case reads the same source rectangle that Draw uses for this hull
                    ' and skin, and draws it at 1:1 into the canvas at (0, 0).
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(1, 1, 18, 20), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(96, 1, 18, 20), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(134, 1, 18, 20), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(153, 1, 18, 20), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(172, 1, 18, 20), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(191, 1, 18, 20), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(210, 1, 18, 20), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(229, 1, 18, 20), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(248, 1, 18, 20), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(267, 1, 18, 20), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(286, 1, 18, 20), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(305, 1, 18, 20), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(324, 1, 18, 20), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(343, 1, 18, 20), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(115, 1, 18, 20), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(77, 1, 18, 20), co)
                End Select
            ' Hull 1 uses a 24x26 canvas, with the white base from x 76 on row 24, the same cells
            ' the preview reads.
            Case 1
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 24, 26) : DrawLive.Send(PCInfo.Ship)
                ' The fill takes its size from the texture just created, so it always covers the
                ' whole canvas.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(76, 24, 24, 26), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(1, 24, 24, 26), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(132, 26, 24, 26), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(163, 26, 24, 26), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(194, 26, 24, 26), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(226, 26, 24, 26), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(256, 26, 24, 26), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(287, 26, 24, 26), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(318, 26, 24, 26), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(349, 26, 24, 26), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(380, 26, 24, 26), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(411, 26, 24, 26), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(444, 26, 24, 26), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(475, 26, 24, 26), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(506, 26, 24, 26), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(530, 26, 24, 26), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(101, 26, 24, 26), co)
                End Select
            ' Hull 2 uses a 20x26 canvas with the base from (64, 51). Its skins 2 to 16 come from
            ' y 52.
            Case 2
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 20, 26) : DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(64, 51, 20, 26), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(1, 51, 20, 26), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(117, 52, 20, 26), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(147, 52, 20, 26), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(179, 52, 20, 26), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(210, 52, 20, 26), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(241, 52, 20, 26), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(271, 52, 20, 26), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(303, 52, 20, 26), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(334, 52, 20, 26), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(364, 52, 20, 26), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(395, 52, 20, 26), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(428, 52, 20, 26), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(459, 52, 20, 26), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(490, 52, 20, 26), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(514, 52, 20, 26), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(85, 52, 20, 26), co)
                End Select
            ' Hull 3 uses a 19x26 canvas with the base from (61, 85). All its skins come from the
            ' same y.
            Case 3
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 19, 26) : DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(61, 85, 19, 26), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(1, 85, 19, 26), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(112, 85, 19, 26), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(143, 85, 19, 26), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(174, 85, 19, 26), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(206, 85, 19, 26), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(236, 85, 19, 26), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(267, 85, 19, 26), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(298, 85, 19, 26), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(329, 85, 19, 26), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(360, 85, 19, 26), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(391, 85, 19, 26), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(424, 85, 19, 26), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(455, 85, 19, 26), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(486, 85, 19, 26), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(517, 85, 19, 26), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 26), New Rectangle(81, 85, 19, 26), co)
                End Select
            ' Hull 4 uses a 27x30 canvas with the base from (84, 116). Its skin 1 is read from x
            ' 0.
            Case 4
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 27, 30) : DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(84, 116, 27, 30), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(0, 116, 27, 30), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(143, 116, 27, 30), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(174, 116, 27, 30), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(206, 116, 27, 30), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(237, 116, 27, 30), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(267, 116, 27, 30), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(299, 116, 27, 30), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(330, 116, 27, 30), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(361, 116, 27, 30), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(391, 116, 27, 30), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(422, 116, 27, 30), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(455, 116, 27, 30), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(486, 116, 27, 30), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(517, 116, 27, 30), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(546, 116, 27, 30), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 27, 30), New Rectangle(112, 116, 27, 30), co)
                End Select
            ' Hull 5 uses a 30x39 canvas with the base from (93, 151). Its skins 2 to 16 come from
            ' y 148.
            Case 5
                PCInfo.Ship = New Texture2D(Globals.Graphics.GraphicsDevice, 30, 39) : DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(93, 151, 30, 39), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(0, 151, 30, 39), co)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(155, 148, 30, 39), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(186, 148, 30, 39), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(217, 148, 30, 39), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(249, 148, 30, 39), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(281, 148, 30, 39), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(312, 148, 30, 39), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(343, 148, 30, 39), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(374, 148, 30, 39), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(405, 148, 30, 39), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(436, 148, 30, 39), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(467, 148, 30, 39), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(498, 148, 30, 39), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(529, 148, 30, 39), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(562, 148, 30, 39), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 30, 39), New Rectangle(124, 148, 30, 39), co)
                End Select

        End Select
        ' Ship is retrieved and keyed before ShipF1 is sent, so each of the three builds finishes
        ' before the next one starts in DrawLive.
        PCInfo.Ship = DrawLive.Retrieve() : PCInfo.Ship = DrawLive.Transparancy(PCInfo.Ship, Color.Magenta)
        '---------------------------------------------------------------------------------
        Select Case ship
            ' ShipF1 and ShipF2 take no skin and no tint. They are copied in white from their own
            ' sheet regions, so co only reaches PCInfo.Ship.
            Case 0
                ' The canvas height differs from the hull's (18x21 here against 18x20 for Ship),
                ' so the three textures of one hull are not all the same size.
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 18, 21) : DrawLive.Send(PCInfo.ShipF1)
                ' The fill again takes its size from the new ShipF1 texture.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' ShipF1 for hull 0 is copied at 1:1 from x 20, the cell between skin 1 at 1 and
                ' ShipF2 at 39 on the same row.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 21), New Rectangle(20, 1, 18, 21), Color.White)
            ' Hull 1's ShipF1 is the same 24x26 size as its Ship and is read from x 26.
            Case 1
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 24, 26) : DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(26, 24, 24, 26), Color.White)
            ' Hull 2's ShipF1 is 20x32, six rows taller than its Ship's 26.
            Case 2
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 20, 32) : DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 32), New Rectangle(22, 51, 20, 32), Color.White)
            ' Hull 3's ShipF1 is 19x30, against 19x26 for its Ship.
            Case 3
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 19, 30) : DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 30), New Rectangle(21, 85, 19, 30), Color.White)
            Case 4
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 27, 34) : DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' Drawn at y 1 in a 34-high canvas. Since 1 + 33 = 34, the sprite is bottom
                ' aligned and the top row keeps the magenta fill. Hull 5 below does the same with
                ' y 2 and 43 rows in 45.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 33), New Rectangle(28, 116, 27, 33), Color.White)
            ' Hull 5's ShipF1 canvas is 30x45, against 30x39 for its Ship. The sprite inside is 43
            ' rows.
            Case 5
                PCInfo.ShipF1 = New Texture2D(Globals.Graphics.GraphicsDevice, 30, 45) : DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 43), New Rectangle(31, 151, 30, 43), Color.White)
        End Select
        ' The same two assignments as for Ship. Retrieve's texture replaces the canvas reference,
        ' and Transparancy's result then replaces that.
        PCInfo.ShipF1 = DrawLive.Retrieve() : PCInfo.ShipF1 = DrawLive.Transparancy(PCInfo.ShipF1, Color.Magenta)
        '---------------------------------------------------------------------------------
        Select Case ship
            Case 0
                ' ShipF2 is built the same way as ShipF1 from a third set of sheet regions, again
                ' untinted.
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 18, 22) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 22), New Rectangle(39, 1, 18, 22), Color.White)
            ' Hull 1's ShipF2 is again 24x26, read from x 51, the cell after ShipF1 at 26.
            Case 1
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 24, 26) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(51, 24, 24, 26), Color.White)
            ' Hull 2's ShipF2 is 20x33, read from (43, 51), one row taller than its ShipF1.
            Case 2
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 20, 33) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 33), New Rectangle(43, 51, 20, 33), Color.White)
            ' Hull 3's ShipF2 is 19x31, one row taller than its ShipF1's 30.
            Case 3
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 19, 31) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 31), New Rectangle(41, 85, 19, 31), Color.White)
            ' Hull 4's ShipF2 canvas is 35 high, one more than its ShipF1's 34.
            Case 4
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 27, 35) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' Same bottom alignment, 1 + 34 = 35. Hull 5 below uses 2 + 44 = 46.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 34), New Rectangle(56, 116, 27, 34), Color.White)
            ' Hull 5's ShipF2 canvas is 30x46, one row taller than its ShipF1's 45.
            Case 5
                PCInfo.ShipF2 = New Texture2D(Globals.Graphics.GraphicsDevice, 30, 46) : DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 44), New Rectangle(62, 151, 30, 44), Color.White)
        End Select
        ' ShipF2 is the last of the three builds. For a hull 0 to 5, once Assemble returns, Ship,
        ' ShipF1 and ShipF2 have all been passed through Transparancy for the same hull.
        PCInfo.ShipF2 = DrawLive.Retrieve() : PCInfo.ShipF2 = DrawLive.Transparancy(PCInfo.ShipF2, Color.Magenta)
    End Sub

End Class
End Namespace

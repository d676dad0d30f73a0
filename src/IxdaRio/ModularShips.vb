' Runs a three-step ship customiser: the player picks one of seven hulls, then one of seventeen
' skins, then an RGB tint, and the result is baked into the player's ship textures. HandleInput
' moves a per-instance step counter forward and back. Each forward move is guarded by unlock
' digits read from PlayerSettings.Skins. Draw reads the same counter and the shared selection
' fields to show either a sprite carousel or a colour editor, using the source rectangles the
' constructor stores in the shared Ships table. On the final Enter, the shared Assemble method
' composites a body and two extra frames into fresh textures on PCInfo, the choices are written to
' PlayerSettings, and this screen is swapped for TC_Main.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
''' <summary>
''' The hull, skin, tint and channel selections are Shared, so they survive when this screen is
''' unloaded and a new instance is created later. CurrStep and AniTime belong to each instance and
''' restart at 0. Assemble is Shared as well and needs no screen instance, only its three arguments.
''' </summary>
Public Class ModularShips : Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds summed by Update and wrapped back to 0 once the total passes 255.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Selects which step both HandleInput and Draw act on: 0 is hull choice, 1 is skin choice and
    ''' 2 is colour choice. Enter moves forward only after the unlock test passes. Escape moves back
    ''' one step, and Escape at step 0 leaves the screen.
    ''' </summary>
    Private CurrStep As Integer = 0
    ''' <summary>
    ''' An upper bound of 6 gives seven entries, indices 0 to 6. ShipSel's upper limit is read from
    ''' Ships.Length - 1, but the constructor's Select and Assemble only handle indices 0 to 6, so a
    ''' larger array would show blank extra hulls.
    ''' </summary>
    Public Shared Ships(6) As Ship
    ''' <summary>
    ''' Index into Ships, kept between 0 and Ships.Length - 1 by HandleInput. It is also the
    ''' multiplier for the 16-character stride into PlayerSettings.Skins, and the hull that Assemble
    ''' builds.
    ''' </summary>
    Public Shared ShipSel As Integer
    ''' <summary>
    ''' Skin index from 0 to 16. Index 0 means no overlay. Indices 1 to 16 map, in order, to
    ''' Tex_Outline through Tex_Special in Draw's cases and to the matching rectangles in Assemble's
    ''' cases.
    ''' </summary>
    Public Shared SkinSel As Integer
    ''' <summary>
    ''' Tint for the skin overlay, used in the colour preview and passed to Assemble. It starts as
    ''' white, and SpriteBatch multiplies by the tint, so an untouched colour step leaves the
    ''' overlay in its sheet colours.
    ''' </summary>
    Public Shared rgb As Color = Color.White
    ''' <summary>
    ''' Channel of rgb that W/S and Up/Down change: 0 is red, 1 is green and 2 is blue. Draw widens
    ''' the bar of the channel chosen here.
    ''' </summary>
    Public Shared rigib As Integer
    ''' <summary>
    ''' Fills all seven shared Ship entries each time a screen is constructed, overwriting whatever
    ''' the table held before. Each entry holds the hull's pixel Size in Textures.SC and one source
    ''' rectangle per skin layer. Draw stacks these layers at the same destination to preview a
    ''' skin.
    ''' </summary>
    Public Sub New()
        ' HandleInput unloads this screen by calling UnloadScreen("ModularShips"), so that literal
        ' must stay equal to this one.
        Name = "ModularShips"
        State = ScreenState.Active
        ' The loop bound follows the array length, but only cases 0 to 6 assign any fields, so any
        ' further index would hold a Ship with default values.
        For q = 0 To Ships.Length - 1
            Ships(q) = New Ship
            Select Case q
                ' Hull 0 is 18x20 on the sheet's top row at y = 1. Draw scales it by 3 to 54x60
                ' for side thumbnails, and by 10 to 180x200 for the centre slot.
                Case 0
                    Ships(q).Name = "Default"
                    Ships(q).Size = New Vector2(18, 20)
                    ' F1Size and F2Size are 18x21 and 18x22 for every hull here. Assemble sizes
                    ' its two extra frames from its own literals instead, for example 20x32 and
                    ' 20x33 for hull 2.
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    ' Every layer of a hull has the hull's Size, so the layers overlay pixel for
                    ' pixel: Draw paints Tex_Default first and then the skin rectangle at the same
                    ' destination. Assemble repeats these coordinates as literals, so moving a
                    ' sprite on the sheet means editing both places.
                    Ships(q).Tex_Default = New Rectangle(58, 1, 18, 20)
                    Ships(q).Tex_Outline = New Rectangle(1, 1, 18, 20)
                    Ships(q).Tex_Camo = New Rectangle(96, 1, 18, 20)
                    Ships(q).Tex_Stripe = New Rectangle(134, 1, 18, 20)
                    Ships(q).Tex_Gradient = New Rectangle(153, 1, 18, 20)
                    Ships(q).Tex_DNA = New Rectangle(172, 1, 18, 20)
                    Ships(q).Tex_Cracked = New Rectangle(191, 1, 18, 20)
                    Ships(q).Tex_Sides = New Rectangle(210, 1, 18, 20)
                    Ships(q).Tex_Mud = New Rectangle(229, 1, 18, 20)
                    Ships(q).Tex_Centre = New Rectangle(248, 1, 18, 20)
                    Ships(q).Tex_Triangle = New Rectangle(267, 1, 18, 20)
                    Ships(q).Tex_Space = New Rectangle(286, 1, 18, 20)
                    Ships(q).Tex_Stripes = New Rectangle(305, 1, 18, 20)
                    Ships(q).Tex_Galaxy = New Rectangle(324, 1, 18, 20)
                    Ships(q).Tex_Colours = New Rectangle(343, 1, 18, 20)
                    Ships(q).Tex_White = New Rectangle(115, 1, 18, 20)
                    Ships(q).Tex_Special = New Rectangle(77, 1, 18, 20)
                    ' Drawn over a skin slot during step 1 when that slot's unlock digit is 0.
                    ' Assemble never draws this layer.
                    Ships(q).Tex_Locked = New Rectangle(363, 1, 18, 20)
                ' Hull 1 is 24x26, giving 72x78 thumbnails and a 240x260 centre image. Its Default
                ' and Outline sit at y = 24, while the skin layers start at y = 26 and the lock at
                ' y = 25.
                Case 1
                    Ships(q).Name = "Sputnik"
                    Ships(q).Size = New Vector2(24, 26)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(76, 24, 24, 26)
                    Ships(q).Tex_Outline = New Rectangle(1, 24, 24, 26)
                    Ships(q).Tex_Camo = New Rectangle(132, 26, 24, 26)
                    Ships(q).Tex_Stripe = New Rectangle(163, 26, 24, 26)
                    Ships(q).Tex_Gradient = New Rectangle(194, 26, 24, 26)
                    Ships(q).Tex_DNA = New Rectangle(226, 26, 24, 26)
                    Ships(q).Tex_Cracked = New Rectangle(256, 26, 24, 26)
                    Ships(q).Tex_Sides = New Rectangle(287, 26, 24, 26)
                    Ships(q).Tex_Mud = New Rectangle(318, 26, 24, 26)
                    Ships(q).Tex_Centre = New Rectangle(349, 26, 24, 26)
                    Ships(q).Tex_Triangle = New Rectangle(380, 26, 24, 26)
                    Ships(q).Tex_Space = New Rectangle(411, 26, 24, 26)
                    Ships(q).Tex_Stripes = New Rectangle(444, 26, 24, 26)
                    Ships(q).Tex_Galaxy = New Rectangle(475, 26, 24, 26)
                    Ships(q).Tex_Colours = New Rectangle(506, 26, 24, 26)
                    Ships(q).Tex_White = New Rectangle(530, 26, 24, 26)
                    Ships(q).Tex_Special = New Rectangle(101, 26, 24, 26)
                    Ships(q).Tex_Locked = New Rectangle(558, 25, 24, 26)
                ' Hull 2 is 20x26, giving 60x78 thumbnails and a 200x260 centre image. Default and
                ' Outline use row y = 51, the skin layers y = 52, and the lock y = 53.
                Case 2
                    Ships(q).Name = "Gunner"
                    Ships(q).Size = New Vector2(20, 26)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(64, 51, 20, 26)
                    Ships(q).Tex_Outline = New Rectangle(1, 51, 20, 26)
                    Ships(q).Tex_Camo = New Rectangle(117, 52, 20, 26)
                    Ships(q).Tex_Stripe = New Rectangle(147, 52, 20, 26)
                    Ships(q).Tex_Gradient = New Rectangle(179, 52, 20, 26)
                    Ships(q).Tex_DNA = New Rectangle(210, 52, 20, 26)
                    Ships(q).Tex_Cracked = New Rectangle(241, 52, 20, 26)
                    Ships(q).Tex_Sides = New Rectangle(271, 52, 20, 26)
                    Ships(q).Tex_Mud = New Rectangle(303, 52, 20, 26)
                    Ships(q).Tex_Centre = New Rectangle(334, 52, 20, 26)
                    Ships(q).Tex_Triangle = New Rectangle(364, 52, 20, 26)
                    Ships(q).Tex_Space = New Rectangle(395, 52, 20, 26)
                    Ships(q).Tex_Stripes = New Rectangle(428, 52, 20, 26)
                    Ships(q).Tex_Galaxy = New Rectangle(459, 52, 20, 26)
                    Ships(q).Tex_Colours = New Rectangle(490, 52, 20, 26)
                    Ships(q).Tex_White = New Rectangle(514, 52, 20, 26)
                    Ships(q).Tex_Special = New Rectangle(85, 52, 20, 26)
                    Ships(q).Tex_Locked = New Rectangle(542, 53, 20, 26)
                ' Hull 3 is 19x26, with every layer on row y = 85. Thumbnails are 57x78 and the
                ' centre image is 190x260.
                Case 3
                    Ships(q).Name = "Nobody"
                    Ships(q).Size = New Vector2(19, 26)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(61, 85, 19, 26)
                    Ships(q).Tex_Outline = New Rectangle(1, 85, 19, 26)
                    Ships(q).Tex_Camo = New Rectangle(112, 85, 19, 26)
                    Ships(q).Tex_Stripe = New Rectangle(143, 85, 19, 26)
                    Ships(q).Tex_Gradient = New Rectangle(174, 85, 19, 26)
                    Ships(q).Tex_DNA = New Rectangle(206, 85, 19, 26)
                    Ships(q).Tex_Cracked = New Rectangle(236, 85, 19, 26)
                    Ships(q).Tex_Sides = New Rectangle(267, 85, 19, 26)
                    Ships(q).Tex_Mud = New Rectangle(298, 85, 19, 26)
                    Ships(q).Tex_Centre = New Rectangle(329, 85, 19, 26)
                    Ships(q).Tex_Triangle = New Rectangle(360, 85, 19, 26)
                    Ships(q).Tex_Space = New Rectangle(391, 85, 19, 26)
                    Ships(q).Tex_Stripes = New Rectangle(424, 85, 19, 26)
                    Ships(q).Tex_Galaxy = New Rectangle(455, 85, 19, 26)
                    Ships(q).Tex_Colours = New Rectangle(486, 85, 19, 26)
                    Ships(q).Tex_White = New Rectangle(517, 85, 19, 26)
                    Ships(q).Tex_Special = New Rectangle(81, 85, 19, 26)
                    Ships(q).Tex_Locked = New Rectangle(550, 85, 19, 26)
                ' Hull 4 is 27x30 on row y = 116, with Outline starting at x = 0. Thumbnails are
                ' 81x90 and the centre image is 270x300.
                Case 4
                    Ships(q).Name = "Plane"
                    Ships(q).Size = New Vector2(27, 30)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(84, 116, 27, 30)
                    Ships(q).Tex_Outline = New Rectangle(0, 116, 27, 30)
                    Ships(q).Tex_Camo = New Rectangle(143, 116, 27, 30)
                    Ships(q).Tex_Stripe = New Rectangle(174, 116, 27, 30)
                    Ships(q).Tex_Gradient = New Rectangle(206, 116, 27, 30)
                    Ships(q).Tex_DNA = New Rectangle(237, 116, 27, 30)
                    Ships(q).Tex_Cracked = New Rectangle(267, 116, 27, 30)
                    Ships(q).Tex_Sides = New Rectangle(299, 116, 27, 30)
                    Ships(q).Tex_Mud = New Rectangle(330, 116, 27, 30)
                    Ships(q).Tex_Centre = New Rectangle(361, 116, 27, 30)
                    Ships(q).Tex_Triangle = New Rectangle(391, 116, 27, 30)
                    Ships(q).Tex_Space = New Rectangle(422, 116, 27, 30)
                    Ships(q).Tex_Stripes = New Rectangle(455, 116, 27, 30)
                    Ships(q).Tex_Galaxy = New Rectangle(486, 116, 27, 30)
                    Ships(q).Tex_Colours = New Rectangle(517, 116, 27, 30)
                    Ships(q).Tex_White = New Rectangle(546, 116, 27, 30)
                    Ships(q).Tex_Special = New Rectangle(112, 116, 27, 30)
                    Ships(q).Tex_Locked = New Rectangle(578, 116, 27, 30)
                ' Hull 5 is the largest at 30x39, giving 90x117 thumbnails and a 300x390 centre
                ' image. Default and Outline sit at y = 151, and the skin and lock layers at y =
                ' 148.
                Case 5
                    Ships(q).Name = "Spork"
                    Ships(q).Size = New Vector2(30, 39)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(93, 151, 30, 39)
                    Ships(q).Tex_Outline = New Rectangle(0, 151, 30, 39)
                    Ships(q).Tex_Camo = New Rectangle(155, 148, 30, 39)
                    Ships(q).Tex_Stripe = New Rectangle(186, 148, 30, 39)
                    Ships(q).Tex_Gradient = New Rectangle(217, 148, 30, 39)
                    Ships(q).Tex_DNA = New Rectangle(249, 148, 30, 39)
                    Ships(q).Tex_Cracked = New Rectangle(281, 148, 30, 39)
                    Ships(q).Tex_Sides = New Rectangle(312, 148, 30, 39)
                    Ships(q).Tex_Mud = New Rectangle(343, 148, 30, 39)
                    Ships(q).Tex_Centre = New Rectangle(374, 148, 30, 39)
                    Ships(q).Tex_Triangle = New Rectangle(405, 148, 30, 39)
                    Ships(q).Tex_Space = New Rectangle(436, 148, 30, 39)
                    Ships(q).Tex_Stripes = New Rectangle(467, 148, 30, 39)
                    Ships(q).Tex_Galaxy = New Rectangle(498, 148, 30, 39)
                    Ships(q).Tex_Colours = New Rectangle(529, 148, 30, 39)
                    Ships(q).Tex_White = New Rectangle(562, 148, 30, 39)
                    Ships(q).Tex_Special = New Rectangle(124, 148, 30, 39)
                    Ships(q).Tex_Locked = New Rectangle(597, 148, 30, 39)
                ' Hull 6 has hull 2's 20x26 size and most of hull 2's x offsets, on row y = 196.
                ' Its Tex_Locked x of 535 differs from hull 2's 542.
                Case 6
                    Ships(q).Name = "Nightjar"
                    Ships(q).Size = New Vector2(20, 26)
                    Ships(q).F1Size = New Vector2(18, 21)
                    Ships(q).F2Size = New Vector2(18, 22)
                    Ships(q).Tex_Default = New Rectangle(64, 196, 20, 26)
                    Ships(q).Tex_Outline = New Rectangle(1, 196, 20, 26)
                    Ships(q).Tex_Camo = New Rectangle(117, 196, 20, 26)
                    Ships(q).Tex_Stripe = New Rectangle(147, 196, 20, 26)
                    Ships(q).Tex_Gradient = New Rectangle(179, 196, 20, 26)
                    Ships(q).Tex_DNA = New Rectangle(210, 196, 20, 26)
                    Ships(q).Tex_Cracked = New Rectangle(241, 196, 20, 26)
                    Ships(q).Tex_Sides = New Rectangle(271, 196, 20, 26)
                    Ships(q).Tex_Mud = New Rectangle(303, 196, 20, 26)
                    Ships(q).Tex_Centre = New Rectangle(334, 196, 20, 26)
                    Ships(q).Tex_Triangle = New Rectangle(364, 196, 20, 26)
                    Ships(q).Tex_Space = New Rectangle(395, 196, 20, 26)
                    Ships(q).Tex_Stripes = New Rectangle(428, 196, 20, 26)
                    Ships(q).Tex_Galaxy = New Rectangle(459, 196, 20, 26)
                    Ships(q).Tex_Colours = New Rectangle(490, 196, 20, 26)
                    Ships(q).Tex_White = New Rectangle(514, 196, 20, 26)
                    Ships(q).Tex_Special = New Rectangle(85, 196, 20, 26)
                    Ships(q).Tex_Locked = New Rectangle(535, 196, 20, 26)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Called once per update with CurrStep choosing what each key means. Most branches only change
    ''' the shared selection fields or CurrStep. The two exceptions are Escape at step 0 and Enter
    ''' at step 2, which also replace this screen with TC_Main.
    ''' </summary>
    Public Overrides Sub HandleInput()
        Select Case CurrStep
            ' Hull step: A/D or Left/Right step through the hulls, stopping at both ends rather
            ' than wrapping.
            Case 0
                ' Or does not short-circuit, so both keys are polled on every call, and either one
                ' steps left. The > 0 guard stops at hull 0.
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If ShipSel > 0 Then
                        ShipSel -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    ' The limit comes from the array length, so with seven hulls ShipSel stops at
                    ' 6.
                    If ShipSel < Ships.Length - 1 Then
                        ShipSel += 1
                    End If
                End If
                ' Enter at this step only advances CurrStep. Nothing is saved or built until the
                ' step 2 confirm.
                If Input.KeyPressed(Keys.Enter) Then
                    ' Unlock flags live in PlayerSettings.Skins, one character per slot at index
                    ' SkinSel + 16 * ShipSel. For example, hull 2 with skin 3 reads character 35.
                    ' The one-character String is compared with the number 1 by late-bound
                    ' conversion, so "1" passes, "0" fails, and a non-digit throws
                    ' InvalidCastException. Or does not short-circuit, so Substring runs even for
                    ' hull 0. The string must therefore reach that index, or
                    ' ArgumentOutOfRangeException is thrown. Hull 6 needs at least 97
                    ' characters. The check reads the hull's skin 0 slot, not a skin choice.
                    If PlayerSettings.Skins.Substring(16 * ShipSel, 1) = 1 Or ShipSel = 0 Then
                        CurrStep = 1
                    End If
                End If
                ' Leaves without saving. ShipSel, SkinSel and rgb keep their values in the shared
                ' fields, but PlayerSettings and PCInfo are not touched. The new TC_Main is added
                ' before this screen is unloaded by name.
                If Input.KeyPressed(Keys.Escape) Then
                    ScreenManager.AddScreen(New TC_Main)
                    ' A shared field set just after the new screen is added. Both ways out of this
                    ' screen set it to -4.
                    TC_Main.entering = -4
                    ' Play receives volume, pitch and pan. PlayerSettings.Sounds is divided by
                    ' 100, so a setting of 50 plays at volume 0.5. Only this exit plays the sound;
                    ' the step 2 confirm does not.
                    Sounds.Paint.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ScreenManager.UnloadScreen("ModularShips")
                End If
            ' Skin step. SkinSel is not reset when this step is entered, so the carousel opens on
            ' whatever skin was last chosen, possibly for another hull.
            Case 1
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If SkinSel > 0 Then
                        SkinSel -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    ' Seventeen skins, 0 to 16, for every hull. This limit is a literal here
                    ' rather than being derived from Ships.
                    If SkinSel < 16 Then
                        SkinSel += 1
                    End If
                End If
                If Input.KeyPressed(Keys.Enter) Then
                    ' The same digit test as the hull check, now at index SkinSel + 16 * ShipSel.
                    ' Hull 1 with skin 3 reads character 19. Hull 6 with skin 16 reads character
                    ' 112, which needs a string of 113 characters. Skin 0 always passes through
                    ' the second operand, but Substring still runs first.
                    If PlayerSettings.Skins.Substring(SkinSel + (16 * ShipSel), 1) = 1 Or SkinSel = 0 Then
                        CurrStep = 2
                    End If
                End If
                ' Going back keeps SkinSel; the hull check at step 0 does not read it.
                If Input.KeyPressed(Keys.Escape) Then
                    CurrStep = 0
                End If
            ' Colour step: A/D choose a channel, and W/S or Up/Down change that channel by 1
            ' within 0 to 255.
            Case 2
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If rigib > 0 Then
                        rigib -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    ' There are three channels, so rigib tops out at 2.
                    If rigib < 2 Then
                        rigib += 1
                    End If
                End If
                ' W is read with KeyDown and Up with KeyPressed. Holding W therefore changes the
                ' channel on every call, while Up goes through the same call as the other one-step
                ' keys. At one step per call, holding W takes 255 calls to go from 0 to 255.
                If Input.KeyDown(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Select Case rigib
                        Case 0
                            ' Colour channels are bytes. The < 255 guard keeps the increment from
                            ' producing 256, which would not fit in a byte, and the > 0 guards in
                            ' the S block do the same at the bottom.
                            If rgb.R < 255 Then
                                rgb.R += 1
                            End If
                        Case 1
                            If rgb.G < 255 Then
                                rgb.G += 1
                            End If
                        Case 2
                            If rgb.B < 255 Then
                                rgb.B += 1
                            End If
                    End Select
                End If
                ' S mirrors W with KeyDown, and Down mirrors Up with KeyPressed. If W and S are
                ' both held, the W block runs first, so the channel goes up and then back down to
                ' where it started. The exception is 255, where only the decrease applies and the
                ' channel ends at 254.
                If Input.KeyDown(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Select Case rigib
                        Case 0
                            If rgb.R > 0 Then
                                rgb.R -= 1
                            End If
                        Case 1
                            If rgb.G > 0 Then
                                rgb.G -= 1
                            End If
                        Case 2
                            If rgb.B > 0 Then
                                rgb.B -= 1
                            End If
                    End Select
                End If
                ' The unlock test repeats step 1's index, so a skin that passed there passes again
                ' here unless PlayerSettings.Skins changed in between.
                If Input.KeyPressed(Keys.Enter) Then
                    If PlayerSettings.Skins.Substring(SkinSel + (16 * ShipSel), 1) = 1 Or SkinSel = 0 Then
                        ' Assemble fills each canvas with Color.Magenta and passes Color.Magenta
                        ' to DrawLive.Transparancy, so a tint exactly equal to magenta is nudged
                        ' to G = 1. White overlay pixels tinted to (255, 1, 255) then no longer
                        ' equal that key colour.
                        If rgb = Color.Magenta Then rgb.G += 1
                        ' The textures are built before the choices are written to PlayerSettings.
                        ' Both happen only here, so Escape at any step leaves the saved ship
                        ' unchanged.
                        Assemble(ShipSel, SkinSel, rgb)
                        PlayerSettings.ShipType = ShipSel
                        PlayerSettings.SkinNum = SkinSel
                        PlayerSettings.ShipCol = rgb
                        ' Returns to TC_Main the same way as Escape at step 0, but without the
                        ' sound.
                        ScreenManager.AddScreen(New TC_Main)
                        TC_Main.entering = -4
                        ScreenManager.UnloadScreen("ModularShips")
                    End If
                End If
                ' Back to the skin step. rgb and rigib keep their values for the next visit to
                ' this step.
                If Input.KeyPressed(Keys.Escape) Then
                    CurrStep = 1
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Adds each frame's elapsed game time to AniTime and wraps it into a short repeating range.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' The wrap resets to exactly 0 rather than subtracting, so the excess is dropped. At about
        ' 16.7 ms per frame, AniTime reaches about 250 after fifteen frames and about 267 on the
        ' sixteenth, which then resets it to 0.
        If AniTime > 255 Then
            AniTime = 0
        End If
    End Sub
    ''' <summary>
    ''' Draws inside its own Begin/End pair: first a stretched background, then the view for the
    ''' current step, then a centred hint line. The base, skin and lock layers are drawn in call
    ''' order, so a later call lands on top.
    ''' </summary>
    Public Overrides Sub Draw()
        ' PointClamp samples without filtering, so the small sheet sprites keep hard pixel edges
        ' when scaled by 3 or 10.
        Globals.SpriteBatch.Begin(Microsoft.Xna.Framework.Graphics.SpriteSortMode.Immediate, Microsoft.Xna.Framework.Graphics.BlendState.AlphaBlend, Microsoft.Xna.Framework.Graphics.SamplerState.PointClamp, Microsoft.Xna.Framework.Graphics.DepthStencilState.Default, Microsoft.Xna.Framework.Graphics.RasterizerState.CullNone)
        ' A 150x135 source area of Textures.SS is stretched over a fixed 1280x720 area, not over
        ' Globals.GameSize, so a different game size would not be covered exactly.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 720), New Rectangle(744, 287, 150, 135), Color.White)
        Select Case CurrStep
            Case 0
                ' Carousel layout: the selected hull is drawn at 10 times its size in the centre.
                ' Hulls to its left and right are drawn at 3 times size, in 120-pixel steps from x
                ' = 500 going left and x = 750 going right. With ShipSel = 2, hull 0 starts at 500
                ' - 240 = 260 and hull 3 at 750 + 120 = 870.
                For q = 0 To Ships.Length - 1
                    If q < ShipSel Then
                        ' A y of GameSize.Y / 2 - Size.Y * 1.5 centres the 3x image vertically,
                        ' because 1.5 is half of the 3x scale. These expressions yield Double,
                        ' which VB rounds to Integer when it builds the Rectangle.
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (ShipSel - q)), Globals.GameSize.Y / 2 - (Ships(q).Size.Y * 1.5), Ships(q).Size.X * 3, Ships(q).Size.Y * 3), Ships(q).Tex_Default, Color.White)
                    ElseIf q > ShipSel Then
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (q - ShipSel)), Globals.GameSize.Y / 2 - (Ships(q).Size.Y * 1.5), Ships(q).Size.X * 3, Ships(q).Size.Y * 3), Ships(q).Tex_Default, Color.White)
                    Else
                        ' Subtracting Size * 5 from the screen centre centres the 10x image. Hull
                        ' 5's 30x39 becomes 300x390, placed at (GameSize.X / 2 - 150, GameSize.Y /
                        ' 2 - 195).
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Default, Color.White)
                    End If
                Next
                ' Centred by subtracting half the measured text width from half the game width.
                ' The text is measured again on every frame.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use 'A' & 'D' To Select Your Ship Type. Then Hit 'Enter' to Confirm", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use 'A' & 'D' To Select Your Ship Type. Then Hit 'Enter' to Confirm").X / 2, 650), Color.Black)
            Case 1
                ' Every skin of the selected hull is laid out with step 0's carousel geometry,
                ' using w against SkinSel in place of q against ShipSel. Each slot is painted in
                ' up to three layers: Tex_Default, then the skin rectangle for w, then Tex_Locked
                ' if the slot is locked.
                For w = 0 To 16
                    If w < SkinSel Then
                        ' Base layer for every slot, drawn untinted. The skin overlays below reuse
                        ' this exact destination rectangle.
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Default, Color.White)
                    ElseIf w > SkinSel Then
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Default, Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Default, Color.White)
                    End If
                    Select Case w
                        ' Skin 0 adds no overlay, so its slot shows the plain base sprite.
                        Case 0
                        ' Cases 1 to 16 repeat the same three placements with a different Ships
                        ' field. The order that maps w to a field here must match Assemble's skin
                        ' cases and this method's step 2 cases, or the preview and the built ship
                        ' would differ.
                        Case 1
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Outline, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Outline, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Outline, Color.White)
                            End If
                        Case 2
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Camo, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Camo, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Camo, Color.White)
                            End If
                        Case 3
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Stripe, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Stripe, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Stripe, Color.White)
                            End If
                        Case 4
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Gradient, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Gradient, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Gradient, Color.White)
                            End If
                        Case 5
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_DNA, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_DNA, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_DNA, Color.White)
                            End If
                        Case 6
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Cracked, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Cracked, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Cracked, Color.White)
                            End If
                        Case 7
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Sides, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Sides, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Sides, Color.White)
                            End If
                        Case 8
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Mud, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Mud, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Mud, Color.White)
                            End If
                        Case 9
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Centre, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Centre, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Centre, Color.White)
                            End If
                        Case 10
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Triangle, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Triangle, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Triangle, Color.White)
                            End If
                        Case 11
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Space, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Space, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Space, Color.White)
                            End If
                        Case 12
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Stripes, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Stripes, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Stripes, Color.White)
                            End If
                        Case 13
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Galaxy, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Galaxy, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Galaxy, Color.White)
                            End If
                        Case 14
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Colours, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Colours, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Colours, Color.White)
                            End If
                        Case 15
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_White, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_White, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_White, Color.White)
                            End If
                        Case 16
                            If w < SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Special, Color.White)
                            ElseIf w > SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Special, Color.White)
                            Else
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Special, Color.White)
                            End If
                    End Select
                    ' Lock marker. It reads character w of PlayerSettings.Skins at the selected
                    ' hull's offset, and skin 0 never gets it. The digit comparison converts the
                    ' character as in HandleInput, so a non-digit throws here too. And is not
                    ' short-circuited, so Substring runs for w = 0 as well.
                    If PlayerSettings.Skins.Substring(w + (16 * ShipSel), 1) = 0 And w <> 0 Then
                        ' Drawn after both other layers, so the lock sprite sits over the base and
                        ' the skin at the same position and scale.
                        If w < SkinSel Then
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(500 - (120 * (SkinSel - w)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Locked, Color.White)
                        ElseIf w > SkinSel Then
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(750 + (120 * (w - SkinSel)), Globals.GameSize.Y / 2 - (Ships(ShipSel).Size.Y * 1.5), Ships(ShipSel).Size.X * 3, Ships(ShipSel).Size.Y * 3), Ships(ShipSel).Tex_Locked, Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SC, New Rectangle((Globals.GameSize.X / 2) - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Locked, Color.White)
                        End If
                    End If
                Next
                ' Same centring as the hull hint, with the skin wording.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use 'A' & 'D' To Select Your Ship Skin. Then Hit 'Enter' to Confirm", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use 'A' & 'D' To Select Your Ship Skin. Then Hit 'Enter' to Confirm").X / 2, 650), Color.Black)
            Case 2
                ' Shows only the chosen skin, at 10x size and centred on a quarter of the game
                ' width, which leaves the middle and right for the colour bars. The loop visits
                ' all 17 indices but draws only where e equals SkinSel.
                For e = 0 To 16
                    If e = SkinSel Then
                        ' The base is drawn in white and only the overlay gets rgb, matching
                        ' Assemble, which paints the base with Color.White and the skin with the
                        ' chosen colour. With SkinSel = 0 no overlay is drawn, so changing the
                        ' tint has no visible effect on the preview.
                        Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Default, Color.White)
                    End If
                    Select Case e
                        Case 1
                            If e = SkinSel Then
                                ' From here on, the overlay is drawn with rgb rather than white,
                                ' so a channel at 0 removes that component from the overlay's
                                ' sheet colours.
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Outline, rgb)
                            End If
                        Case 2
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Camo, rgb)
                            End If
                        Case 3
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Stripe, rgb)
                            End If
                        Case 4
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Gradient, rgb)
                            End If
                        Case 5
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_DNA, rgb)
                            End If
                        Case 6
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Cracked, rgb)
                            End If
                        Case 7
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Sides, rgb)
                            End If
                        Case 8
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Mud, rgb)
                            End If
                        Case 9
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Centre, rgb)
                            End If
                        Case 10
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Triangle, rgb)
                            End If
                        Case 11
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Space, rgb)
                            End If
                        Case 12
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Stripes, rgb)
                            End If
                        Case 13
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Galaxy, rgb)
                            End If
                        Case 14
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Colours, rgb)
                            End If
                        Case 15
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_White, rgb)
                            End If
                        Case 16
                            If e = SkinSel Then
                                Globals.SpriteBatch.Draw(Textures.SC, New Rectangle(Globals.GameSize.X / 4 - (Ships(ShipSel).Size.X * 5), (Globals.GameSize.Y / 2) - (Ships(ShipSel).Size.Y * 5), Ships(ShipSel).Size.X * 10, Ships(ShipSel).Size.Y * 10), Ships(ShipSel).Tex_Special, rgb)
                            End If
                    End Select
                Next
                ' Three vertical bars at x of about 600, 700 and 800 show the R, G and B values.
                ' Each bar is twice its channel value tall and starts that many pixels above the
                ' middle, so it grows equally up and down. For example, R = 255 gives a 510-pixel
                ' bar starting at GameSize.Y / 2 - 255.
                Select Case rigib
                    Case 0
                        ' The selected channel's bar is 50 wide instead of 25 and starts 12 pixels
                        ' further left, so its centre moves by only half a pixel: 588 + 25 = 613
                        ' against 600 + 12.5 = 612.5.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(588, Globals.GameSize.Y / 2 - rgb.R, 50, rgb.R * 2), Color.Red)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(700, Globals.GameSize.Y / 2 - rgb.G, 25, rgb.G * 2), Color.Lime)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(800, Globals.GameSize.Y / 2 - rgb.B, 25, rgb.B * 2), Color.Blue)
                        ' A 2-pixel line at the middle marks the selected bar's baseline, which
                        ' stays visible even when the channel is 0 and the bar has no height.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(588, Globals.GameSize.Y / 2, 50, 2), Color.Red)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(600, Globals.GameSize.Y / 2 - rgb.R, 25, rgb.R * 2), Color.Red)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(688, Globals.GameSize.Y / 2 - rgb.G, 50, rgb.G * 2), Color.Lime)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(800, Globals.GameSize.Y / 2 - rgb.B, 25, rgb.B * 2), Color.Blue)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(688, Globals.GameSize.Y / 2, 50, 2), Color.Lime)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(600, Globals.GameSize.Y / 2 - rgb.R, 25, rgb.R * 2), Color.Red)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(700, Globals.GameSize.Y / 2 - rgb.G, 25, rgb.G * 2), Color.Lime)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(788, Globals.GameSize.Y / 2 - rgb.B, 50, rgb.B * 2), Color.Blue)
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(788, Globals.GameSize.Y / 2, 50, 2), Color.Blue)
                End Select
                ' Narrow baselines for all three bars, drawn after the Select. For the selected
                ' channel this line falls inside the wider line of the same colour drawn above.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(600, Globals.GameSize.Y / 2, 25, 2), Color.Red)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(700, Globals.GameSize.Y / 2, 25, 2), Color.Lime)
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(800, Globals.GameSize.Y / 2, 25, 2), Color.Blue)

                ' The colour hint takes two centred lines, at y = 650 and y = 680.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use 'A' & 'D' To Select A Colour. Press 'W' & 'S' To Adjust", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Use 'A' & 'D' To Select A Colour. Press 'W' & 'S' To Adjust").X / 2, 650), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Then Hit 'Enter' to Confirm", New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString("Then Hit 'Enter' to Confirm").X / 2, 680), Color.Black)
        End Select
        Globals.SpriteBatch.End()
    End Sub

    ''' <summary>
    ''' Builds the player's ship textures for one hull, skin and tint, storing them in PCInfo.Ship,
    ''' PCInfo.ShipF1 and PCInfo.ShipF2. Each of the three passes creates a Texture2D, hands it to
    ''' DrawLive with Send, fills it with magenta, paints sheet sprites onto it with Modify, then
    ''' reassigns the result from Retrieve and from Transparancy with the same magenta. Only the
    ''' body pass uses skin and co; the two extra frames are the plain hull sprite in white.
    ''' </summary>
    Public Shared Sub Assemble(Optional ship As Integer = 0, Optional skin As Integer = 0, Optional co As Color = Nothing)
        ' A ship value outside 0 to 6 matches no case, so no new canvas is sent before the
        ' Retrieve that follows this Select.
        Select Case ship
            Case 0
                ' The canvas is the same size as Ships(0).Size, so the base sprite below covers it
                ' completely.
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 18, 20)
                DrawLive.Send(PCInfo.Ship)
                ' A 1x1 source area of Textures.Null is stretched over the whole canvas and tinted
                ' magenta, the colour later passed to Transparancy, so any pixel the sprites leave
                ' uncovered keeps that colour.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' The base sprite is drawn in white, then at most one skin overlay in co, in the
                ' same order Draw uses for its preview. A skin of 0, or any value above 16,
                ' matches no case and leaves the plain base.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 20), New Rectangle(58, 1, 18, 20), Color.White)
                Select Case skin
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
            ' Hull 1 uses a 24x26 canvas. Each skin case repeats the constructor's Tex_ rectangle
            ' for that skin on this hull.
            Case 1
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.Ship)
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
            ' Hull 2 uses a 20x26 canvas, with base and outline from row 51 and the other skins
            ' from row 52, as in the constructor.
            Case 2
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 26)
                DrawLive.Send(PCInfo.Ship)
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
            ' Hull 3 uses a 19x26 canvas, with every layer from row 85.
            Case 3
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 19, 26)
                DrawLive.Send(PCInfo.Ship)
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
            ' Hull 4 uses a 27x30 canvas; its outline starts at x = 0 on the sheet.
            Case 4
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 27, 30)
                DrawLive.Send(PCInfo.Ship)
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
            ' Hull 5 uses a 30x39 canvas, with base and outline from row 151 and skins from row
            ' 148.
            Case 5
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 30, 39)
                DrawLive.Send(PCInfo.Ship)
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
            ' Hull 6 uses a 20x26 canvas, with every layer from row 196.
            Case 6
                PCInfo.Ship = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 26)
                DrawLive.Send(PCInfo.Ship)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.Ship.Width, PCInfo.Ship.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(64, 196, 20, 26), Color.White)
                Select Case skin
                    Case 1
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(1, 196, 20, 26), co)
                        ' When PlayerSettings.Streamer equals this literal, an extra 18x9 patch
                        ' from Textures.SS is stamped untinted at (1, 11). It comes after the
                        ' outline overlay, so it lands on top of it, and only skin 1 of this hull
                        ' gets it.
                        If PlayerSettings.Streamer = "NightjarLive" Then DrawLive.Modify(Textures.SS, New Rectangle(1, 11, 18, 9), New Rectangle(940, 519, 18, 9), Color.White)
                    Case 2
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(117, 196, 20, 26), co)
                    Case 3
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(147, 196, 20, 26), co)
                    Case 4
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(179, 196, 20, 26), co)
                    Case 5
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(210, 196, 20, 26), co)
                    Case 6
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(241, 196, 20, 26), co)
                    Case 7
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(271, 196, 20, 26), co)
                    Case 8
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(303, 196, 20, 26), co)
                    Case 9
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(334, 196, 20, 26), co)
                    Case 10
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(364, 196, 20, 26), co)
                    Case 11
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(395, 196, 20, 26), co)
                    Case 12
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(428, 196, 20, 26), co)
                    Case 13
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(459, 196, 20, 26), co)
                    Case 14
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(490, 196, 20, 26), co)
                    Case 15
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(514, 196, 20, 26), co)
                    Case 16
                        DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 26), New Rectangle(85, 196, 20, 26), co)
                End Select
        End Select
        ' PCInfo.Ship is reassigned from Retrieve and then from Transparancy. Both calls come
        ' after every Modify for this texture and before the next Send, which keeps the three
        ' passes from mixing.
        PCInfo.Ship = DrawLive.Retrieve
        PCInfo.Ship = DrawLive.Transparancy(PCInfo.Ship, Color.Magenta)

        ' First extra frame. For most hulls its canvas is taller than the body, for example 20x32
        ' for hull 2 against a 20x26 body. Only a white copy of the sheet frame is drawn, so skin
        ' and tint never reach this texture.
        Select Case ship
            Case 0
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 18, 21)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 21), New Rectangle(20, 1, 18, 21), Color.White)
            Case 1
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(26, 24, 24, 26), Color.White)
            Case 2
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 32)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 32), New Rectangle(22, 51, 20, 32), Color.White)
            Case 3
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 19, 30)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 30), New Rectangle(21, 85, 19, 30), Color.White)
            Case 4
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 27, 34)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' The 33-row frame is drawn at y = 1 on a 34-row canvas, leaving the top row as
                ' magenta fill before Transparancy. Hull 5 below leaves two rows the same way,
                ' with 43 rows drawn at y = 2 on 45.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 33), New Rectangle(28, 116, 27, 33), Color.White)
            Case 5
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 30, 45)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 43), New Rectangle(31, 151, 30, 43), Color.White)
            Case 6
                PCInfo.ShipF1 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 32)
                DrawLive.Send(PCInfo.ShipF1)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF1.Width, PCInfo.ShipF1.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 32), New Rectangle(22, 195, 20, 32), Color.White)
        End Select
        ' The same Retrieve and Transparancy pair as the body, here applied to ShipF1.
        PCInfo.ShipF1 = DrawLive.Retrieve
        PCInfo.ShipF1 = DrawLive.Transparancy(PCInfo.ShipF1, Color.Magenta)

        ' Second extra frame, built like the first. For every hull except hull 1 its canvas is one
        ' row taller than the first frame's, for example 18x22 against 18x21 for hull 0.
        Select Case ship
            Case 0
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 18, 22)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 18, 22), New Rectangle(39, 1, 18, 22), Color.White)
            Case 1
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 24, 26)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 24, 26), New Rectangle(51, 24, 24, 26), Color.White)
            Case 2
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 33)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 33), New Rectangle(43, 51, 20, 33), Color.White)
            Case 3
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 19, 31)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 19, 31), New Rectangle(41, 85, 19, 31), Color.White)
            Case 4
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 27, 35)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' Same one-row top offset as hull 4's first frame: 34 rows drawn at y = 1 on a
                ' 35-row canvas.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 1, 27, 34), New Rectangle(56, 116, 27, 34), Color.White)
            Case 5
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 30, 46)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                ' A two-row top offset: 44 rows drawn at y = 2 on a 46-row canvas.
                DrawLive.Modify(Textures.SC, New Rectangle(0, 2, 30, 44), New Rectangle(62, 151, 30, 44), Color.White)
            Case 6
                PCInfo.ShipF2 = New Graphics.Texture2D(Globals.Graphics.GraphicsDevice, 20, 33)
                DrawLive.Send(PCInfo.ShipF2)
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, PCInfo.ShipF2.Width, PCInfo.ShipF2.Height), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SC, New Rectangle(0, 0, 20, 33), New Rectangle(43, 195, 20, 33), Color.White)
        End Select
        ' Last of the three Send and Retrieve cycles. After it, PCInfo holds the body and both
        ' frames for the chosen hull.
        PCInfo.ShipF2 = DrawLive.Retrieve
        PCInfo.ShipF2 = DrawLive.Transparancy(PCInfo.ShipF2, Color.Magenta)
    End Sub
End Class
End Namespace

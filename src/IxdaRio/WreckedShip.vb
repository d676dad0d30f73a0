' Runs the walk-through of a derelict ship as one screen. The constructor rolls the ship's single
' find and its door width from the shared alientype. HandleInput moves the player, switches
' between an entrance and three side rooms, and grants the find. Update advances an animation
' counter, and Draw paints the scenery for the current alientype and Room, then a message box and
' the player. alientype has to be set before New runs, because doorwidth and the find are fixed
' there, and HandleInput and Draw keep reading it afterwards. Room, talking, itemname and itemam
' are the state HandleInput changes and Draw reads to choose the scene and the message.
Imports System.Text, Microsoft.Xna.Framework, Microsoft.Xna.Framework.Audio, Microsoft.Xna.Framework.Graphics, Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class WreckedShip : Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; Update zeroes it whenever it passes 2.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' 0 is the entrance with three doors; 1, 2 and 3 are the rooms behind the doors at x 230, 550
    ''' and 870. HandleInput changes it, and Draw picks both the scenery and the message text from
    ''' it.
    ''' </summary>
    Dim Room As Integer = 0
    ''' <summary>
    ''' amination counts animation ticks from 0 to 99, and Draw uses it to alternate walking frames.
    ''' walking is -1 after a step and 0 once no left or right key is held, and Draw only tests it
    ''' against 0.
    ''' </summary>
    Dim amination, walking As Integer
    ''' <summary>
    ''' True while the message box is open; Enter toggles it and every room change sets it back to
    ''' False.
    ''' </summary>
    Dim talking As Boolean = False
    ''' <summary>
    ''' Built once in the constructor as a bordered box and drawn across the top of the screen while
    ''' talking is True.
    ''' </summary>
    Dim Textbox As Texture2D
    ''' <summary>
    ''' An empty string means nothing to find, as for alien types the constructor has no find for.
    ''' </summary>
    Dim itemname As String = ""
    ''' <summary>
    ''' Amount of the find. It is shown in the "Found" message, added to PlayerSettings.Moneys for
    ''' alien type 0, or passed as the count to AddToInv for type 2.
    ''' </summary>
    Dim itemam As Integer
    ''' <summary>
    ''' Shared, so it outlives the screen; the constructor resets it to the entrance start. It is 54
    ''' by 136 in the entrance and 44 by 116 in the other rooms, and its width also sets the step
    ''' size in HandleInput. No shown code changes Y, and the movement checks require Y to be 460.
    ''' </summary>
    Public Shared player As Rectangle = New Rectangle(0, 460, 54, 136)
    ''' <summary>
    ''' Shared and read by the constructor, so it has to be set before New. Values outside 0 to 5
    ''' leave doorwidth at 150, roll no alien-specific find, and draw no ship scenery.
    ''' </summary>
    Public Shared alientype As Integer = 0
    ''' <summary>
    ''' Width of each entrance door's entry zone, measured from the door's left x; it stays 150 for
    ''' alien types the constructor's Select does not list.
    ''' </summary>
    Dim doorwidth As Integer = 150
    ' 0 - Human Ship
    ' 1 - Maeji Ship
    ' 2 - Djelv Ship
    ' 3 - Bleb
    ' 4 - Shig Ship
    ' 5 - Slimy Creature
    Public Sub New()
        ' Same name as the one passed to ScreenManager.UnloadScreen when the player leaves the
        ' ship, so both have to change together.
        Name = "WreckedShip"
        State = ScreenState.Active
        Room = 0
        ' Sized to the 1280 by 200 rectangle that Draw later stretches the box over.
        Textbox = New Texture2D(Graphics.GraphicsDevice, 1280, 200)
        ' Textbox goes to DrawLive.Send before the Modify calls and is reassigned from
        ' DrawLive.Retrieve after them, so every Modify that paints the box has to stay between
        ' those two calls.
        DrawLive.Send(Textbox)
        ' Red covers the whole box first, and red is the same color later handed to
        ' DrawLive.Transparancy.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
        ' Edges are 8 pixels thick. The side columns run from y 8 to 192 and the top and bottom
        ' rows from x 8 to 1272, which leaves the four 8 by 8 corners to the four calls that
        ' follow.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 8, 8, 184), New Rectangle(211, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 8, 8, 184), New Rectangle(220, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 0, 1264, 8), New Rectangle(220, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(8, 192, 1264, 8), New Rectangle(211, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 8, 8), New Rectangle(193, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 0, 8, 8), New Rectangle(202, 420, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 192, 8, 8), New Rectangle(202, 429, 8, 8), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 192, 8, 8), New Rectangle(193, 429, 8, 8), Color.White)

        ' Fills exactly the area inside the border, since 8 + 1264 = 1272 and 8 + 184 = 192, so it
        ' touches none of the edge or corner pieces.
        DrawLive.Modify(Textures.Null, New Rectangle(8, 8, 1264, 184), New Rectangle(0, 0, 1, 1), Color.White)
        Textbox = DrawLive.Retrieve
        ' Runs on the retrieved texture with the same red used for the first fill.
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)
        
        ' For types 2 to 5 these widths equal the door widths Draw paints in the entrance (110,
        ' 130, 85 and 210); types 0 and 1 get 300.
        Select Case alientype
            Case 0
                doorwidth = 300
            Case 1
                doorwidth = 300
            Case 2
                doorwidth = 110
            Case 3
                doorwidth = 130
            Case 4
                doorwidth = 85
            Case 5
                doorwidth = 210
        End Select
        ' One roll decides whether the ship holds anything at all. When it fails, the find stays
        ' empty.
        If RNG.Free(0, 1000) < 980 Then
            ' A second roll picks the category. A roll of 0 gives Organic Material, 140 to 150
            ' gives an Advanced Diode, 151 to 200 gives a find that depends on alientype, and
            ' every other value gives nothing.
            Select Case RNG.Free(0, 200)
                Case 0
                    itemam = 1
                    itemname = "Organic Material"
                ' Select Case takes the first matching Case, so a roll of exactly 150 lands here
                ' and never reaches the next range.
                Case 140 To 150
                    itemam = 1
                    itemname = "Advanced Diode"
                Case 150 To 200
                    Select Case alientype
                        Case 0
                            ' For humans the find is credits; HandleInput adds itemam to
                            ' PlayerSettings.Moneys rather than to the inventory.
                            itemam = RNG.Free(1, 500)
                            itemname = "Credit of money"
                        Case 1
                            itemam = 1
                            itemname = "Photograph of Maeji Soldier"
                        Case 2
                            ' Each ElseIf calls RNG.Free again, so a branch is reached only after
                            ' every roll above it fails. The Else is the fallback after four
                            ' failed rolls, which makes later entries rarer than earlier ones.
                            If RNG.Free(0, 5) > 3 Then
                                itemam = RNG.Free(1, 45)
                                itemname = "Vladle"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = RNG.Free(1, 30)
                                itemname = "Staluble"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = 1
                                itemname = "Food Note"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = 1
                                itemname = "Propaganda Poster"
                            Else
                                itemam = 1
                                itemname = "Djelv Ship Key"
                            End If
                        Case 3
                            ' A single roll splits between two finds, each with amount 1.
                            If RNG.Free(0, 5) > 2 Then
                                itemam = 1
                                itemname = "Door Checker"
                            Else
                                itemam = 1
                                itemname = "OrderButton"
                            End If
                        Case 4
                            ' Same chained re-roll pattern as type 2, with five possible finds.
                            If RNG.Free(0, 5) > 3 Then
                                itemam = 1
                                itemname = "Blebvella"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = RNG.Free(1, 45)
                                itemname = "Blence"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = RNG.Free(1, 4)
                                itemname = "Blob Promise Cookie"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = 1
                                itemname = "Subatomic Blob Theory"
                            Else
                                itemam = 1
                                itemname = "Bleblian Necklace"
                            End If
                        Case 5
                            ' Same chained re-roll pattern, with three possible finds.
                            If RNG.Free(0, 5) > 3 Then
                                itemam = RNG.Free(1, 4)
                                itemname = "Slimy Shard"
                            ElseIf RNG.Free(0, 5) > 3 Then
                                itemam = 1
                                itemname = "Horns?"
                            Else
                                itemam = 1
                                itemname = "Photograph of Unknown planet"
                            End If
                        ' Types 7 to 12 assign nothing, so itemname and itemam keep their initial
                        ' "" and 0 from this new instance.
                        Case 7, 8, 9, 10, 11, 12
                        ' Type 6 and any other value not listed gets no find.
                        Case Else
                            itemname = ""
                            itemam = 0
                    End Select
                Case Else
                    itemname = ""
                    itemam = 0
            End Select
        Else
            itemname = ""
            itemam = 0
        End If
        ' player is Shared, so without this reset the position from an earlier visit would carry
        ' into the new screen.
        player = New Rectangle(0, 460, 54, 136)

    End Sub

    Public Overrides Sub HandleInput()
        ' Each step is 2 + (Width - 40) / 2 pixels: 2 + 7 = 9 with the 54-wide entrance rectangle,
        ' and 2 + 2 = 4 with the 44-wide one in rooms 1 to 3. Moving right stops once X reaches
        ' 1260, and both directions need Y at 460.
        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            player.X += 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' The left limit of -40 lies past -20, so the exit checks below can fire. From X = 0 in
        ' the entrance the steps go 0, -9, -18, -27, and the third step triggers the exit.
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -40 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' walking is cleared only when neither direction is held, so holding a key against a limit
        ' leaves it at its last value.
        If Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) Then
            walking = 0
        End If
        Select Case Room
            Case 0
                ' Rooms can be entered only from the entrance, and only with W.
                If Input.KeyPressed(Keys.W) Then
                    ' A door accepts the player when X is past the door's left x and X plus a
                    ' quarter of the width is before that x plus doorwidth. With doorwidth 150 and
                    ' the 54-wide rectangle the test is X > 230 and X + 13.5 < 380, so X from 231
                    ' to 366 enters room 1.
                    If player.X > 230 And player.X + (player.Width / 4) < (230 + doorwidth) Then
                        ' Moving the player to X = 0 makes the later door checks in this same key
                        ' press fail. Only one room is entered, even though the checks are not
                        ' chained with ElseIf.
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 1
                        talking = False
                    End If
                    If player.X > 550 And player.X + (player.Width / 4) < (550 + doorwidth) Then
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 2
                        talking = False
                    End If
                    If player.X > 870 And player.X + (player.Width / 4) < (870 + doorwidth) Then
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 3
                        talking = False
                    End If
                End If
                ' Only the entrance leaves the ship; the side rooms below use the same -20 limit
                ' to return to the entrance instead.
                If player.X < -20 Then
                    ' Swaps the music: the Abandoned track stops and the SS track plays with Pitch
                    ' 0.2.
                    MusicKeeper.Abandoned.Stop()
                    MusicKeeper.SS.Pitch = 0.2
                    MusicKeeper.SS.Play()
                    ' The map screen is added before this one is unloaded under the name set in
                    ' the constructor.
                    ScreenManager.AddScreen(New Galaxy_Map())
                    ScreenManager.UnloadScreen("WreckedShip")
                End If
            Case 1
                If player.X < -20 Then
                    ' Returns the player at full size to the left x of the door they came through.
                    ' The door test needs X strictly greater than that x, so one step right (230
                    ' to 239 for room 1) is needed before W enters again.
                    player = New Rectangle(230, 460, 54, 136)
                    Room = 0
                    talking = False
                End If
            Case 2
                If player.X < -20 Then
                    player = New Rectangle(550, 460, 54, 136)
                    Room = 0
                    talking = False
                End If
            Case 3
                If player.X < -20 Then
                    player = New Rectangle(870, 460, 54, 136)
                    Room = 0
                    talking = False
                End If
        End Select
        ' Enter toggles the message box in every room, but only room 2 ties it to the find.
        If Input.KeyPressed(Keys.Enter) Then
            If talking Then
                talking = False
                ' Clearing itemname in room 2 makes any later box there read "Nothing here.", and
                ' the next opening grants nothing.
                If Room = 2 Then itemname = "" : itemam = 0
            Else
                ' Loot is granted when the box opens, not when it closes, and only in room 2,
                ' where the find is reported.
                talking = True
                ' The two general finds go into the inventory with count 1, whatever the alien
                ' type.
                If Room = 2 AndAlso itemname = "Organic Material" Then
                    PlayerSettings.AddToInv("Organic Material", 1)
                ElseIf Room = 2 AndAlso itemname = "Advanced Diode" Then
                    PlayerSettings.AddToInv("Advanced Diode", 1)
                ElseIf Room = 2 AndAlso itemname <> "" Then
                    ' Other finds are handled per alien type, and this Select covers types 0, 1
                    ' and 2.
                    Select Case alientype
                        Case 0 'Humans
                            ' Credits are not inventory items, so itemam is added both to
                            ' PlayerSettings.Moneys and to GUI.moneyschange.
                            PlayerSettings.Moneys += itemam
                            GUI.moneyschange += itemam
                        Case 1 'Maeji
                            ' For type 1 the only other find the constructor can roll is this
                            ' photograph with amount 1, so the name is passed as a literal.
                            PlayerSettings.AddToInv("Photograph of Maeji Soldier", 1)
                        Case 2 'Djelv
                            ' Both branches make the same AddToInv call with itemname and itemam.
                            If itemname = "Vladle" Then
                                PlayerSettings.AddToInv("Vladle", itemam)
                            Else
                                PlayerSettings.AddToInv(itemname, itemam)
                            End If
                    End Select
                End If
            End If
        End If

    End Sub

    Public Overrides Sub Update()
        ' ElapsedGameTime is the time since the previous update, so AniTime grows by real elapsed
        ' milliseconds.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        ' AniTime is zeroed rather than reduced by 2. amination therefore advances at most once
        ' per Update call, whenever more than 2 ms have passed since the last tick.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' The wrap is at 100, a multiple of 20, so Draw's amination Mod 20 walking cycle runs
            ' unbroken across it.
            If amination = 100 Then amination = 0

            If player.X < -8 Then

            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        ' Immediate mode draws each call in code order, so later calls (the message box, then the
        ' player) cover earlier scenery. PointClamp keeps the small sprite-sheet pieces sharp when
        ' they are scaled up.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Scenery depends on alientype first and Room second. Every room starts with a floor band
        ' from y 520 to 720 and a wall from y 0 to 520, so the player at Y 460 with height 136
        ' ends at y 596, on the floor band.
        Select Case alientype 'Adapter to take certain ship details
            Case 0 'Human Ship
                Select Case Room
                    Case 0 'Entrance Room

                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))
                        ' Door x values 230, 550 and 870 match the entry zones in HandleInput; the
                        ' painted width here is 110.
                        SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120))


                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

                        ' Each 30 by 21 sheet piece is stretched ten times to 300 by 210. The
                        ' three columns are at x 220, 570 and 920, each with one copy at y 370 and
                        ' one at y 160.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)


                        ' A 100 by 100 piece at x 500 is followed by a strip along the top
                        ' starting at x 600.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle?(New Rectangle(570, 237, 9, 9)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle?(New Rectangle(575, 237, 4, 9)), Color.White)

                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

                        ' Ten items in two rows of five: i below 5 goes on the row at y 420 and
                        ' the rest on the row at y 470, each at x 220 + (i Mod 5) * 200. For
                        ' example, i = 7 lands at x 620, y 470.
                        For i = 0 To 9
                            If i < 5 Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 420, 45, 50), New Rectangle?(New Rectangle(580, 246, 9, 10)), Color.White)
                            Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220 + ((i - 5) * 200), 470, 45, 50), New Rectangle?(New Rectangle(580, 246, 9, 10)), Color.White)
                            End If
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle?(New Rectangle(575, 237, 4, 9)), Color.White)

                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211))

                        ' Four items spaced 230 apart, at x 220, 450, 680 and 910.
                        For i = 0 To 3
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 454, 52, 76), New Rectangle?(New Rectangle(590, 237, 13, 19)), Color.White)
                        Next

                        ' Top edge: a corner piece at each end, the right one mirrored with
                        ' FlipHorizontally, and a strip from x 100 to 1180 that exactly fills the
                        ' gap between them.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle?(New Rectangle(570, 237, 9, 9)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle?(New Rectangle(570, 237, 9, 9)), Color.White, 0.0F, New Vector2(0F, 0F), SpriteEffects.FlipHorizontally, 0.0F)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle?(New Rectangle(575, 237, 4, 9)), Color.White)

                End Select

            Case 1 'Maej Ship
                Select Case Room
                    Case 0 'Entrance Room
                        ' The Djelv ship below uses the same colors and the same room layouts,
                        ' apart from the extra small pieces in this ship's kitchen.
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120))

                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))


                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)


                        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)


                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))


                        For i = 0 To 9
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 393, 76, 144), New Rectangle?(New Rectangle(643, 171, 19, 36)), Color.White)
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)

                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 464, 1280, 56), New Rectangle?(New Rectangle(663, 186, 14, 7)), New Color(128, 128, 128))

                        For i = 0 To 3
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 427, 80, 100), New Rectangle?(New Rectangle(622, 165, 20, 25)), Color.White)
                            ' Each of the four kitchen items gets a small 28 by 14 piece drawn 100
                            ' pixels to its right, at y 464.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(320 + (i * 230), 464, 28, 14), New Rectangle?(New Rectangle(663, 186, 14, 7)), Color.White)
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White, 0.0F, New Vector2(0F, 0F), SpriteEffects.FlipHorizontally, 0.0F)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)
                End Select

            Case 2 'Djelv Ship
                Select Case Room
                    Case 0 'Entrance Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120))

                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))


                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle?(New Rectangle(573, 215, 30, 21)), Color.White)


                        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)


                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))


                        For i = 0 To 9
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 393, 76, 144), New Rectangle?(New Rectangle(643, 171, 19, 36)), Color.White)
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)

                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 464, 1280, 56), New Rectangle?(New Rectangle(663, 186, 14, 7)), New Color(128, 128, 128))

                        For i = 0 To 3
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 427, 80, 100), New Rectangle?(New Rectangle(622, 165, 20, 25)), Color.White)
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle?(New Rectangle(663, 195, 13, 13)), Color.White, 0.0F, New Vector2(0F, 0F), SpriteEffects.FlipHorizontally, 0.0F)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle?(New Rectangle(675, 194, 1, 14)), Color.White)


                End Select
            Case 3 'Bleb Ship
                Select Case Room
                    Case 0 'Entrance Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39))
                        
                        ' Bleb doors are 130 wide and 280 tall, starting at y 240, so they end on
                        ' the wall line at y 520.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(230, 240, 130, 280), New Rectangle?(New Rectangle(643, 208, 13, 28)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(550, 240, 130, 280), New Rectangle?(New Rectangle(643, 208, 13, 28)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(870, 240, 130, 280), New Rectangle?(New Rectangle(643, 208, 13, 28)), Color.White)


                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39))
                        
                        ' Three pieces at x 220, 570 and 920, each scaled ten times from a 17 by
                        ' 21 source.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(220, 350, 170, 210), New Rectangle?(New Rectangle(625, 191, 17, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(570, 350, 170, 210), New Rectangle?(New Rectangle(625, 191, 17, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(920, 350, 170, 210), New Rectangle?(New Rectangle(625, 191, 17, 21)), Color.White)


                        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle?(New Rectangle(546, 215, 7, 7)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle?(New Rectangle(554, 215, 3, 7)), Color.White)


                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39))


                        ' Same two rows of five as the human loot room, shifted to start at x 200.
                        For i = 0 To 9
                            If i < 5 Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(200 + (i * 200), 420, 45, 45), New Rectangle?(New Rectangle(607, 192, 13, 13)), Color.White)
                            Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(200 + ((i - 5) * 200), 470, 45, 45), New Rectangle?(New Rectangle(607, 192, 13, 13)), Color.White)
                            End If
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle?(New Rectangle(554, 215, 3, 7)), Color.White)

                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39))


                        For i = 0 To 3
                            ' Four pieces spaced 240 apart, from x 220 to 940, with their bottom
                            ' edge at y 534, just below the wall line.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 240), 304, 170, 230), New Rectangle?(New Rectangle(625, 213, 17, 23)), Color.White)
                        Next

                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle?(New Rectangle(546, 215, 7, 7)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle?(New Rectangle(546, 215, 7, 7)), Color.White, 0.0F, New Vector2(0F, 0F), SpriteEffects.FlipHorizontally, 0.0F)

                        SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle?(New Rectangle(554, 215, 3, 7)), Color.White)

                End Select
            Case 4 'Shig Ship
                Select Case Room
                    Case 0 'Entrance Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186))

                        ' Shig doors are 85 by 105 and end at y 520, the same 85 width that
                        ' doorwidth uses for this type.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(230, 415, 85, 105), New Rectangle?(New Rectangle(604, 259, 17, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(550, 415, 85, 105), New Rectangle?(New Rectangle(604, 259, 17, 21)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(870, 415, 85, 105), New Rectangle?(New Rectangle(604, 259, 17, 21)), Color.White)

                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186))


                        ' Which of three sprites sits at each position rotates with the current
                        ' clock hour. Hour Mod 3 is 0, 1 or 2, so at hour 14 it is 2 and the
                        ' positions show the pieces under Case 2.
                        Select Case DateTime.Now.Hour Mod 3
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle?(New Rectangle(571, 201, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle?(New Rectangle(589, 201, 17, 13)), Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle?(New Rectangle(589, 201, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle?(New Rectangle(571, 201, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                            Case 2
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle?(New Rectangle(589, 201, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle?(New Rectangle(571, 201, 17, 13)), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle?(New Rectangle(607, 206, 17, 13)), Color.White)
                        End Select

                        SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle?(New Rectangle(557, 195, 13, 13)), Color.White)


                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186))


                        ' Two rows of five at x 200 + (i Mod 5) * 200, each piece 68 by 56, four
                        ' times its 17 by 14 source.
                        For i = 0 To 9
                            If i < 5 Then
                                SpriteBatch.Draw(Textures.SS, New Rectangle(200 + (i * 200), 420, 68, 56), New Rectangle?(New Rectangle(571, 186, 17, 14)), Color.White)
                            Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(200 + ((i - 5) * 200), 470, 68, 56), New Rectangle?(New Rectangle(571, 186, 17, 14)), Color.White)
                            End If
                        Next

                        ' Two top pieces, at x 300 and 980.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(300, 0, 100, 100), New Rectangle?(New Rectangle(557, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(980, 0, 100, 100), New Rectangle?(New Rectangle(557, 195, 13, 13)), Color.White)
                      
                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186))

                     
                        
                        ' Seven pieces spaced 140 apart, from x 150 to 990.
                        For i = 0 To 6
                            SpriteBatch.Draw(Textures.SS, New Rectangle(150 + (i * 140), 440, 100, 80), New Rectangle?(New Rectangle(604, 220, 20, 16)), Color.White)
                        Next
                        
                        SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle?(New Rectangle(557, 195, 13, 13)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle?(New Rectangle(557, 195, 13, 13)), Color.White)


                End Select
            Case 5 'Slimy Boy
                Select Case Room
                    Case 0 'Entrance Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24))

                        ' Slimy entrance doors are 210 wide and 460 tall, running from y 60 down
                        ' to the wall line at 520.
                        SpriteBatch.Draw(Textures.SS, New Rectangle(230, 60, 210, 460), New Rectangle?(New Rectangle(720, 192, 21, 46)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(550, 60, 210, 460), New Rectangle?(New Rectangle(720, 192, 21, 46)), Color.White)
                        SpriteBatch.Draw(Textures.SS, New Rectangle(870, 60, 210, 460), New Rectangle?(New Rectangle(720, 192, 21, 46)), Color.White)

                    Case 1 'Sleep Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24))

                        ' Same hour-based rotation as the Shig sleep room. The taller 36 by 54
                        ' piece starts at y 466 and the shorter one at y 482, so both end at y
                        ' 520.
                        Select Case DateTime.Now.Hour Mod 3
                            Case 0
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 466, 36, 54), New Rectangle?(New Rectangle(678, 183, 18, 27)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                            Case 1
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 466, 36, 54), New Rectangle?(New Rectangle(678, 183, 18, 27)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 466, 36, 54), New Rectangle?(New Rectangle(678, 183, 18, 27)), Color.White)
                            Case 2
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 466, 36, 54), New Rectangle?(New Rectangle(678, 183, 18, 27)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                            Case Else
                                SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(570, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle?(New Rectangle(678, 211, 18, 19)), Color.White)
                                
                        End Select


                    Case 2 'Medium Risk Loot Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24))


                        For i = 0 To 9
                            ' Ten pieces in a single row spaced 100 apart, from x 150 to 1050,
                            ' each resting on the wall line (475 + 45 = 520).
                            SpriteBatch.Draw(Textures.SS, New Rectangle(150 + (i * 100), 475, 54, 45), New Rectangle?(New Rectangle(657, 209, 18, 15)), Color.White)
                        Next


                    Case 3 'Kitchen and Boss Room
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16))
                        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24))


                        For i = 0 To 1
                            ' Two tall pieces at x 220 and 620, reaching from y 180 to 530.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 400), 180, 210, 350), New Rectangle?(New Rectangle(697, 195, 21, 35)), Color.White)
                        Next
                        
                End Select
            ' Types 7 to 12 draw no scenery, leaving only the message box and the player.
            Case 7
            Case 8
            Case 9
            Case 10
            Case 11
            Case 12
        End Select
        ' The message box is drawn after the scenery and covers the top 200 pixels of the screen.
        If talking = True Then
            SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            Select Case Room
                Case 0
                    ' Each message is centered by subtracting half its measured width from 640,
                    ' the middle of the 1280-wide box, and is placed at y 50.
                    SpriteBatch.DrawString(Fonts.Arial_16, "What happened here?", New Vector2(640 - (Fonts.Arial_16.MeasureString("What happened here?").X / 2), 50), Color.Black)
                Case 1
                    SpriteBatch.DrawString(Fonts.Arial_16, "These look like beds...", New Vector2(640 - (Fonts.Arial_16.MeasureString("These look like beds...").X / 2), 50), Color.Black)
                Case 2
                    If itemname = "" Then
                        SpriteBatch.DrawString(Fonts.Arial_16, "Nothing here.", New Vector2(640 - (Fonts.Arial_16.MeasureString("Nothing here.").X / 2), 50), Color.Black)
                    Else
                        ' The amount and name are joined into one string, for example "Found 37
                        ' Vladle.", and the same string is measured for centering.
                        SpriteBatch.DrawString(Fonts.Arial_16, "Found " & itemam & " " & itemname & ".", New Vector2(640 - (Fonts.Arial_16.MeasureString("Found " & itemam & " " & itemname & ".").X / 2), 50), Color.Black)
                    End If
                Case 3
                    SpriteBatch.DrawString(Fonts.Arial_16, "No one's here..", New Vector2(640 - (Fonts.Arial_16.MeasureString("No one's here..").X / 2), 50), Color.Black)
            End Select
        End If

        ' playerRect shifts the player 10 pixels right. The origin of 5.5 is half the 11-pixel
        ' source width and is scaled to the destination, so the sprite is centered on player.X +
        ' 10; with X = 0 and width 54 it spans x -17 to 37.
        Dim playerRect As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' amination Mod 20 below 10 shows the first walking frame and 10 to 19 the second, so
            ' the frames alternate every 10 animation ticks.
            If amination Mod 20 < 10 Then
                SpriteBatch.Draw(Textures.SS, playerRect, New Rectangle?(New Rectangle(302, 85, 11, 29)), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(Textures.SS, playerRect, New Rectangle?(New Rectangle(314, 85, 11, 29)), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
            End If
        Else
            ' The standing frame is shown whenever walking is 0.
            SpriteBatch.Draw(Textures.SS, playerRect, New Rectangle?(New Rectangle(364, 55, 11, 29)), Color.White, 0, New Vector2(5.5, 0), SpriteEffects.None, 0)
        End If



        ' Ends the batch started at the top of Draw, so every draw call between the two belongs to
        ' it.
        SpriteBatch.End()
    End Sub

End Class
End Namespace

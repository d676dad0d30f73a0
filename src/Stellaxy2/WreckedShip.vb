' Runs one visit to a wrecked alien ship: a corridor (room 0) with three doors into side rooms 1
' to 3, drawn in a colour scheme and sprite set chosen by the shared alientype. The constructor
' builds a bordered textbox texture and two 11x29 player overlay textures, sets how wide the
' doors' entry zones are, and rolls one loot item once per visit. HandleInput moves the player,
' switches rooms, toggles the textbox with Enter and grants the loot the first time the textbox
' opens in room 2. Update only advances the animation counter, and Draw paints the room, then the
' textbox, then the player. Room, talking, itemname and the shared player rectangle are the state
' these three methods pass between them each frame.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' A screen registered as "WreckedShip", the name HandleInput passes to ScreenManager.UnloadScreen
''' when the player walks off the left edge of the corridor.
''' </summary>
Public Class WreckedShip
    Inherits BaseScreen
    ''' <summary>
    ''' Shared across instances, so the constructor resets it at its end. Y stays 460 throughout,
    ''' and the movement code requires Y = 460 before it will move the player at all.
    ''' </summary>
    Public Shared player As New Rectangle(0, 460, 54, 136)
    ''' <summary>
    ''' Milliseconds gathered since the last animation tick. Update zeroes it whenever it passes 2.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' 0 is the corridor and 1 to 3 are the rooms behind the doors at x 230, 550 and 870. Both
    ''' HandleInput and Draw branch on it.
    ''' </summary>
    Dim Room As Integer = 0
    ''' <summary>
    ''' amination counts from 0 to 99 and picks the walk frame. walking is -1 while a move key is
    ''' held and 0 when none is.
    ''' </summary>
    Dim amination, walking As Integer
    ''' <summary>
    ''' True while the textbox is shown. Every room change clears it, so the textbox never carries
    ''' over into the next room.
    ''' </summary>
    Dim talking As Boolean = False
    ''' <summary>
    ''' The three textures are built once in the constructor and drawn every frame by Draw.
    ''' </summary>
    Dim Textbox, playertex, playertexb As Texture2D
    ''' <summary>
    ''' The loot rolled in the constructor. Closing the textbox in room 2 empties it, and the grant
    ''' only happens while it is non-empty, so loot is granted at most once per visit.
    ''' </summary>
    Dim itemname As String = ""
    Dim OGitemname As String
    ''' <summary>
    ''' How many of itemname are granted, and the number shown in the "Found" message.
    ''' </summary>
    Dim itemam As Integer

    ''' <summary>
    ''' Selects the ship theme for the door widths, the loot table and the art. Being shared, it
    ''' persists between visits, and pressing P raises it.
    ''' </summary>
    Public Shared alientype As Integer = 0
    ''' <summary>
    ''' Width of each door's entry zone in pixels, measured from the door's left x. Theme 0 gives
    ''' 300. Themes without a case in the constructor keep 150.
    ''' </summary>
    Dim doorwidth As Integer = 150

    ''' <summary>
    ''' The order here matters: textures are built first, then the door width and loot are set from
    ''' alientype as it stands now, then the player is placed at the corridor's left end.
    ''' </summary>
    Sub New()
        Name = "WreckedShip"
        State = ScreenState.Active

        Room = 0
        ' The textbox covers the top 1280x200 strip of the screen. The steps are Send, then a
        ' series of Modify calls in order, then Retrieve, then Transparancy. Each Modify paints a
        ' source rectangle over the given target area, and later calls paint over earlier ones.
        Textbox = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 200)
        DrawLive.Send(Textbox)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 200), New Rectangle(0, 0, 1, 1), Color.Red)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 8, 8, 184), New Rectangle(211, 420, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 8, 8, 184), New Rectangle(220, 420, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(8, 0, 1264, 8), New Rectangle(220, 429, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(8, 192, 1264, 8), New Rectangle(211, 429, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 8, 8), New Rectangle(193, 420, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 0, 8, 8), New Rectangle(202, 420, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(1272, 192, 8, 8), New Rectangle(202, 429, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        DrawLive.Modify(Textures.SS, New Rectangle(0, 192, 8, 8), New Rectangle(193, 429, 8, 8), Color.White) 'want these textures to just be white so they can be coloured over without any transparancy issues
        ' Fills the 1264x184 inside the 8-pixel border. The four edge strips and four 8x8 corners
        ' above frame this area exactly.
        DrawLive.Modify(Textures.Null, New Rectangle(8, 8, 1264, 184), New Rectangle(0, 0, 1, 1), Color.White)
        Textbox = DrawLive.Retrieve
        ' Red is both the first full-area fill and the colour handed to Transparancy.
        Textbox = DrawLive.Transparancy(Textbox, Color.Red)

        ' Lime is the base fill and the colour passed to Transparancy for both player overlays.
        playertex = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
        DrawLive.Send(playertex)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
        ' Copies only 28 rows into the 29-row texture, so the bottom row keeps the lime base.
        ' playertexb below copies all 29 rows.
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 28), New Rectangle(311, 279, 11, 28), Color.White)
        playertex = DrawLive.Retrieve
        playertex = DrawLive.Transparancy(playertex, Color.Lime)
        playertexb = New Texture2D(Globals.Graphics.GraphicsDevice, 11, 29)
        DrawLive.Send(playertexb)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 11, 29), New Rectangle(0, 0, 1, 1), Color.Lime)
        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 11, 29), New Rectangle(323, 279, 11, 29), Color.White)
        playertexb = DrawLive.Retrieve
        playertexb = DrawLive.Transparancy(playertexb, Color.Lime)
        ' Only themes 0 to 5 set a width. For themes 3, 4 and 5 the width matches the door art
        ' Draw paints (130, 85 and 210). For example, theme 4 lets the player enter door 1 only
        ' while 230 < X and X + Width/4 < 315.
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
            Case 6
            Case 7
            Case 8
            Case 9
            Case 10
            Case 11

        End Select

        ' VB picks the first Case that matches, so a roll of 140 gives Organic Material and a roll
        ' of 150 reaches the theme table. Other outcomes fall to Case Else and give no item.
        Select Case RNG.Free(0, 199)
            Case 0 To 140
                itemam = 1
                itemname = "Organic Material" ' 140
            Case 140 To 150
                itemam = 1
                itemname = "Advanced Diode" ' 10
            Case 150 To 200
                ' The theme-specific loot. Themes 6 to 12 match either an empty case or Case Else,
                ' so they end with an empty name and an amount of 0 either way.
                Select Case alientype ' 50
                    Case 0
                        ' For theme 0 the amount is the money total that HandleInput adds when the
                        ' loot is granted.
                        itemam = RNG.Free(1, 500)
                        itemname = "Credit of money"
                    Case 1
                        itemam = 1
                        itemname = "Photograph of Maeji Soldier"
                    Case 2
                        ' Each test draws a fresh number. A later item is reached only after every
                        ' earlier draw has failed, and the Else item is taken when all four fail.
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
                        ' Theme 3 chooses between two single items on one draw.
                        If RNG.Free(0, 5) > 2 Then
                            itemam = 1
                            itemname = "Door Checker"
                        Else
                            itemam = 1
                            itemname = "OrderButton"
                        End If
                    Case 4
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
                    ' Empty cases keep the field values, which are the empty name and 0.
                    Case 7
                    Case 8
                    Case 9
                    Case 10
                    Case 11
                    Case 12

                    Case Else
                        itemname = ""
                        itemam = 0
                End Select
            Case Else
                itemname = ""
                itemam = 0
        End Select
        ' HandleInput clears itemname when the textbox in room 2 closes, so later Enter presses
        ' grant nothing. This copy keeps the rolled name for the message drawn in room 2.
        OGitemname = itemname
        ' Resets the shared rectangle to the corridor start at the full 54x136 size. This size
        ' gives the 9-pixel step that HandleInput uses in room 0.
        player = New Rectangle(0, 460, 54, 136)
    End Sub


    ''' <summary>
    ''' Runs once per frame. Movement runs first, then the room-specific door and exit checks, then
    ''' the P key, then the Enter textbox toggle. Because of this order, an Enter press that takes
    ''' the player through a door also opens the textbox in the new room in the same call, since the
    ''' room change has just set talking to False.
    ''' </summary>
    Public Overrides Sub HandleInput()
        'KEYBOARDCONTROLS

        If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And player.X < 1260 And player.Y = 460 Then
            ' The step depends on width: 2 + (54 - 40) / 2 = 9 pixels in the corridor, and 2 + (44
            ' - 40) / 2 = 4 in a side room. Holding right and left together moves 9 pixels right
            ' and then 9 back, which leaves X unchanged while walking stays -1.
            player.X += 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' The lower bound of -40 lets X go past the -20 exit threshold that the Select below
        ' checks.
        If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And player.X > -40 And player.Y = 460 Then
            player.X -= 2 + ((player.Width - 40) / 2)
            walking = -1
        End If
        ' walking returns to 0 only when no move key is held at all.
        If (Not (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left))) And (Not (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right))) Then
            walking = 0
        End If
        Select Case Room
            Case 0
                ' W, Up and Enter all work as the "use door" key, but only in the corridor.
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.Enter) Then
                    ' Worked example with width 54 and doorwidth 300: Width/4 is 13.5, so door 1
                    ' accepts 230 < X < 516.5. Once a door matches, X resets to 0, so the later
                    ' door checks in this block cannot also match.
                    If player.X > 230 And player.X + (player.Width / 4) < 230 + doorwidth Then ' 230
                        ' Side rooms use a smaller 44x116 player, so walking there is slower and
                        ' the sprite is drawn smaller.
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 1
                        talking = False
                    End If
                    If player.X > 550 And player.X + (player.Width / 4) < 550 + doorwidth Then ' 550
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 2
                        talking = False
                    End If
                    If player.X > 870 And player.X + (player.Width / 4) < 870 + doorwidth Then ' 870
                        player = New Rectangle(0, 460, 44, 116)
                        Room = 3
                        talking = False
                    End If
                End If
                ' Leaving on the left of the corridor ends the visit. From X = 0 at 9 pixels per
                ' frame, X goes 0, -9, -18, -27, and -27 triggers the exit.
                If player.X < -20 Then
                    MusicKeeper.Abandoned.Stop()
                    MusicKeeper.SS.Pitch = 0.2
                    MusicKeeper.SS.Play()
                    ScreenManager.ShowGUI = True
                    ' Adds the map screen before unloading this one by its Name.
                    ScreenManager.AddScreen(New Galaxy_Map())
                    ScreenManager.UnloadScreen("WreckedShip")
                End If
            Case 1
                If player.X < -20 Then
                    ' Returns the player to door 1's left edge. The door test needs X > 230
                    ' strictly, so standing here does not re-enter the room until the player steps
                    ' right.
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
        ' Changing alientype here changes the art Draw paints straight away. The door width and
        ' the rolled loot keep the values the constructor chose.
        If Input.KeyPressed(Keys.P) Then
            alientype += 1
        End If
        ' Enter toggles the textbox in every room. Its text is chosen in Draw from Room.
        If Input.KeyPressed(Keys.Enter) Then
            If talking Then
                talking = False
                ' Closing the textbox in room 2 clears the loot name. The message can still be
                ' shown from OGitemname, but no further grant happens.
                If Room = 2 Then itemname = ""
            Else
                talking = True
                ' Trace: in the corridor, pressing Enter at door 2 sets Room to 2 and talking to
                ' False. This block then sets talking to True and, because itemname is still set,
                ' grants the loot on that same press.
                If itemname <> "" AndAlso Room = 2 Then
                    If itemname = "Organic Material" Then
                        PlayerSettings.AddToInv("Organic Material", 1)
                    ElseIf itemname = "Advanced Diode" Then
                        PlayerSettings.AddToInv("Advanced Diode", 1)
                    Else
                        ' Loot other than the two shared items is granted by theme. Theme 0 adds
                        ' money, theme 1 adds the photograph, and theme 2 adds the rolled name and
                        ' amount. The rest add nothing here.
                        Select Case alientype
                            Case 0
                                PlayerSettings.Moneys += itemam
                                ' GUI.moneyschange receives the same amount that is added to
                                ' PlayerSettings.Moneys.
                                GUI.moneyschange += itemam
                            Case 1
                                PlayerSettings.AddToInv("Photograph of Maeji Soldier", 1)
                            Case 2
                                ' Both branches pass itemname and itemam, because itemname equals
                                ' "Vladle" in the first branch.
                                If itemname = "Vladle" Then
                                    PlayerSettings.AddToInv("Vladle", itemam)
                                Else
                                    PlayerSettings.AddToInv(itemname, itemam)
                                End If
                            Case 3
                            Case 4
                            Case 5
                            Case 6
                            Case 7
                            Case 8
                            Case 9
                            Case 10
                            Case 11
                            Case Else

                        End Select
                    End If

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Only the animation clock lives here. Movement and room logic run in HandleInput.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' At most one tick per call. When each call takes more than 2 ms, amination rises by 1 per
        ' update, so the walk frame swaps every 10 updates.
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            ' Wraps the counter to 0 after it reaches 100, so it stays in 0 to 99, and amination
            ' Mod 20 in Draw keeps cycling.
            If amination = 100 Then
                amination = 0
            End If
            If player.X < -8 Then
            End If

        End If
    End Sub

    ''' <summary>
    ''' Paints in the order the background art, then the textbox, then the player. In Immediate mode
    ''' each Draw call is output in call order, so the player appears over the textbox wherever they
    ''' overlap.
    ''' </summary>
    Public Overrides Sub Draw()
        ' PointClamp keeps the small sheet regions blocky when they are scaled up, for example a
        ' 30x21 region drawn at 300x210.
        Globals.SpriteBatch.Begin(Microsoft.Xna.Framework.Graphics.SpriteSortMode.Immediate, Microsoft.Xna.Framework.Graphics.BlendState.AlphaBlend, Microsoft.Xna.Framework.Graphics.SamplerState.PointClamp, Microsoft.Xna.Framework.Graphics.DepthStencilState.Default, Microsoft.Xna.Framework.Graphics.RasterizerState.CullNone)


        ' The outer Select picks the theme and the inner Select picks the room. Theme 6, and any
        ' theme from 7 up, paints no room art, leaving only the textbox and the player.
        Select Case alientype
            Case 0
                Select Case Room
                    Case 0
                        ' Every room starts by filling the area below y 520 and the area above it
                        ' with flat colours, over which the props are drawn.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211)) ' roof

                        ' The three doors sit at the same x values (230, 550, 870) that
                        ' HandleInput tests. The 110-pixel width drawn here is separate from
                        ' doorwidth.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120)) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211)) ' roof

                        ' Each 30x21 source region is scaled 10x into a 300x210 tile, drawn two
                        ' high at three x positions.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front

                        ' A 100x100 corner piece, followed by a side strip that stretches a narrow
                        ' source region across the width.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle(570, 237, 9, 9), Color.White) ' corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle(575, 237, 4, 9), Color.White) ' side
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211)) ' roof

                        ' The first five passes draw a row at y 420. The other five reuse the same
                        ' x values (i - 5) one row lower at y 470, which gives five columns of
                        ' two.
                        For i = 0 To 9
                            If i < 5 Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 420, 45, 50), New Rectangle(580, 246, 9, 10), Color.White) ' bottom
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + ((i - 5) * 200), 470, 45, 50), New Rectangle(580, 246, 9, 10), Color.White) ' bottom
                            End If
                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle(575, 237, 4, 9), Color.White) ' front


                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(187, 187, 187)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(211, 211, 211)) ' roof

                        ' Four props spaced 230 pixels apart, starting at x 220.
                        For i = 0 To 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 454, 52, 76), New Rectangle(590, 237, 13, 19), Color.White) ' bottom
                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle(570, 237, 9, 9), Color.White) ' front
                        ' The right-hand corner reuses the left corner's source, mirrored with
                        ' FlipHorizontally. The zero origin keeps it inside its 100x100 box at x
                        ' 1180.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle(570, 237, 9, 9), Color.White, 0F, New Vector2(0.0F, 0.0F), SpriteEffects.FlipHorizontally, 0.0F) '  corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle(575, 237, 4, 9), Color.White) ' front
                End Select
            Case 1
                Select Case Room
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90)) ' roof

                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120)) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90)) ' roof

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White) ' corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle(675, 194, 1, 14), Color.White) ' side
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90)) ' roof

                        For i = 0 To 9
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 393, 76, 144), New Rectangle(643, 171, 19, 36), Color.White) ' bottom
                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle(675, 194, 1, 14), Color.White) ' front


                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(112, 106, 90)) ' roof

                        ' This band under the props is drawn from Textures.Null with a sheet-sized
                        ' source rectangle and a grey tint, rather than from Textures.SS.
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 464, 1280, 56), New Rectangle(663, 186, 14, 7), New Color(128, 128, 128)) ' bottom

                        For i = 0 To 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 427, 80, 100), New Rectangle(622, 165, 20, 25), Color.White) ' bottom
                            ' A small piece placed 100 pixels right of each prop, at the band's
                            ' top edge (y 464).
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(320 + (i * 230), 464, 28, 14), New Rectangle(663, 186, 14, 7), Color.White) ' bottom
                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White, 0F, New Vector2(0.0F, 0.0F), SpriteEffects.FlipHorizontally, 0.0F) '  corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle(675, 194, 1, 14), Color.White) ' front
                End Select
            Case 2
                Select Case Room
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(106, 106, 106)) ' roof

                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(230, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(550, 370, 110, 150), New Color(120, 120, 120)) ' doors
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(870, 370, 110, 150), New Color(120, 120, 120)) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(106, 106, 106)) ' roof

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 370, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 160, 300, 210), New Rectangle(573, 215, 30, 21), Color.White) ' front

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White) ' corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle(675, 194, 1, 14), Color.White) ' side
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(106, 106, 106)) ' roof

                        For i = 0 To 9
                            If i < 5 Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 200), 420, 45, 50), New Rectangle(580, 246, 9, 10), Color.White) ' bottom
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + ((i - 5) * 200), 470, 45, 50), New Rectangle(580, 246, 9, 10), Color.White) ' bottom
                            End If
                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle(675, 194, 1, 14), Color.White) ' front


                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(147, 147, 147)) ' floor
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(106, 106, 106)) ' roof

                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 464, 1280, 56), New Rectangle(663, 186, 14, 7), New Color(128, 128, 128)) ' bottom

                        For i = 0 To 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 230), 427, 80, 100), New Rectangle(622, 165, 20, 25), Color.White) ' bottom

                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White) ' front
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle(663, 195, 13, 13), Color.White, 0F, New Vector2(0.0F, 0.0F), SpriteEffects.FlipHorizontally, 0.0F) '  corner

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle(675, 194, 1, 14), Color.White) ' front
                End Select
            Case 3
                Select Case Room
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39)) ' ceilings

                        ' The theme 3 doors are 130 wide, the same as the doorwidth the
                        ' constructor sets for this theme.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(230, 240, 130, 280), New Rectangle(643, 208, 13, 28), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(550, 240, 130, 280), New Rectangle(643, 208, 13, 28), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(870, 240, 130, 280), New Rectangle(643, 208, 13, 28), Color.White) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39)) ' ceilings

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 350, 170, 210), New Rectangle(625, 191, 17, 21), Color.White) ' monitors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 350, 170, 210), New Rectangle(625, 191, 17, 21), Color.White) ' monitors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 350, 170, 210), New Rectangle(625, 191, 17, 21), Color.White) ' monitors

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle(546, 215, 7, 7), Color.White) ' corners
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(600, 0, 780, 100), New Rectangle(554, 215, 3, 7), Color.White) '  front
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39)) ' ceilings

                        For i = 0 To 9
                            If i < 5 Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200 + (i * 200), 420, 45, 45), New Rectangle(607, 192, 13, 13), Color.White) ' top // pipes
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200 + ((i - 5) * 200), 470, 45, 45), New Rectangle(607, 192, 13, 13), Color.White) ' bottom // pipes
                            End If
                        Next
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 100), New Rectangle(554, 215, 3, 7), Color.White) ' front wall
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(114, 35, 26)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(173, 53, 39)) ' ceilings

                        For i = 0 To 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 240), 304, 170, 230), New Rectangle(625, 213, 17, 23), Color.White) ' pillars // creepy
                        Next


                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle(546, 215, 7, 7), Color.White) ' corner
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle(546, 215, 7, 7), Color.White, 0F, New Vector2(0.0F, 0.0F), SpriteEffects.FlipHorizontally, 0.0F) ' corner
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, 0, 1080, 100), New Rectangle(554, 215, 3, 7), Color.White) ' front
                End Select
            Case 4
                Select Case Room
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186)) ' ceilings

                        ' The theme 4 doors are 85 wide, matching their doorwidth.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(230, 415, 85, 105), New Rectangle(604, 259, 17, 21), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(550, 415, 85, 105), New Rectangle(604, 259, 17, 21), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(870, 415, 85, 105), New Rectangle(604, 259, 17, 21), Color.White) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186)) ' ceilings


                        ' Rotates the three sprites among the slots by the local clock hour. For
                        ' example, at hour 14, 14 Mod 3 = 2 selects the third arrangement.
                        Select Case Date.Now.Hour Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle(571, 201, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle(589, 201, 17, 13), Color.White) '  front
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle(589, 201, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle(571, 201, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle(589, 201, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle(571, 201, 17, 13), Color.White) '  front
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 460, 85, 65), New Rectangle(607, 206, 17, 13), Color.White) '  front
                        End Select

                        ' This room draws a single corner and no side strip.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(500, 0, 100, 100), New Rectangle(557, 195, 13, 13), Color.White) ' corners
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186)) ' ceilings

                        For i = 0 To 9
                            If i < 5 Then
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200 + (i * 200), 420, 68, 56), New Rectangle(571, 186, 17, 14), Color.White) ' front top
                            Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(200 + ((i - 5) * 200), 470, 68, 56), New Rectangle(571, 186, 17, 14), Color.White) ' front top
                            End If
                        Next

                        ' Two corner pieces, at x 300 and x 980.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(300, 0, 100, 100), New Rectangle(557, 195, 13, 13), Color.White) ' corners
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(980, 0, 100, 100), New Rectangle(557, 195, 13, 13), Color.White) ' corners

                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(112, 0, 168)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(127, 0, 186)) ' ceilings

                        ' Seven props, 140 pixels apart, starting at x 150.
                        For i = 0 To 6
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(150 + (i * 140), 440, 100, 80), New Rectangle(604, 220, 20, 16), Color.White) ' top

                        Next

                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 100, 100), New Rectangle(557, 195, 13, 13), Color.White) ' corners
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1180, 0, 100, 100), New Rectangle(557, 195, 13, 13), Color.White) ' corners
                End Select
            Case 5
                Select Case Room
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24)) ' ceilings

                        ' The theme 5 doors are 210 wide, the same as their doorwidth, and tall
                        ' enough to reach y 60.
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(230, 60, 210, 460), New Rectangle(720, 192, 21, 46), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(550, 60, 210, 460), New Rectangle(720, 192, 21, 46), Color.White) ' doors
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(870, 60, 210, 460), New Rectangle(720, 192, 21, 46), Color.White) ' doors
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24)) ' ceilings

                        ' Another hour-based arrangement of the two item sprites, which are 36x54
                        ' and 36x38. The shorter sprite starts 16 pixels lower, so both rest on y
                        ' 520.
                        Select Case Date.Now.Hour Mod 3
                            Case 0
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 466, 36, 54), New Rectangle(678, 183, 18, 27), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                            Case 1
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 466, 36, 54), New Rectangle(678, 183, 18, 27), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 466, 36, 54), New Rectangle(678, 183, 18, 27), Color.White) '  item
                            Case 2
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 466, 36, 54), New Rectangle(678, 183, 18, 27), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                            Case Else
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(570, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(920, 482, 36, 38), New Rectangle(678, 211, 18, 19), Color.White) '  item
                        End Select
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24)) ' ceilings

                        For i = 0 To 9
                            ' Ten props, 100 pixels apart, starting at x 150.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(150 + (i * 100), 475, 54, 45), New Rectangle(657, 209, 18, 15), Color.White) ' top

                        Next

                    Case 3
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 520, 1280, 200), New Color(16, 16, 16)) ' walls
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 520), New Color(24, 24, 24)) ' ceilings

                        For i = 0 To 1
                            ' Two tall props, 400 pixels apart.
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(220 + (i * 400), 180, 210, 350), New Rectangle(697, 195, 21, 35), Color.White) ' pillars // creepy

                        Next
                End Select
            ' These themes draw nothing.
            Case 7
            Case 8
            Case 9
            Case 10
            Case 11
            Case 12
        End Select

        ' Drawn after the room art and before the player.
        If talking Then
            Globals.SpriteBatch.Draw(Textbox, New Rectangle(0, 0, 1280, 200), Color.White)
            Select Case Room
                Case 0
                    ' Each line is centred by subtracting half its measured width from the screen
                    ' middle, 640.
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "What happened here?", New Vector2(640 - Fonts.Arial_16.MeasureString("What happened here?").X / 2, 50), Color.Black)
                Case 1
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "These look like beds...", New Vector2(640 - Fonts.Arial_16.MeasureString("These look like beds...").X / 2, 50), Color.Black)
                Case 2
                    ' Tests OGitemname rather than itemname, so after the grant clears itemname,
                    ' reopening the textbox still shows what was found.
                    If OGitemname = "" Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Nothing here.", New Vector2(640 - Fonts.Arial_16.MeasureString("Nothing here.").X / 2, 50), Color.Black)
                    Else
                        ' Example: theme 0 with a rolled amount of 37 shows "Found 37 Credit of
                        ' money.".
                        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Found " & itemam & " " + OGitemname + ".", New Vector2(640 - Fonts.Arial_16.MeasureString("Found " & itemam & " " + OGitemname + ".").X / 2, 50), Color.Black)
                    End If

                Case 3
                    Globals.SpriteBatch.DrawString(Fonts.Arial_16, "No one's here..", New Vector2(640 - Fonts.Arial_16.MeasureString("No one's here..").X / 2, 50), Color.Black)
            End Select
        End If

        ' Moves the drawing position 10 pixels right of player.X. The 5.5 origin in every player
        ' Draw below is half the 11-pixel source width, so each sprite is centred on des.X.
        Dim des As New Rectangle(player.X + 10, player.Y, player.Width, player.Height)
        If walking <> 0 Then
            ' While walking, the two sheet frames alternate every 10 ticks of amination.
            If amination Mod 20 < 10 Then
                Globals.SpriteBatch.Draw(Textures.SS, des, New Rectangle(302, 85, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, des, New Rectangle(314, 85, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)
            End If
        Else
            ' When a screen named "Lore Book" is open, the standing pose uses a different sheet
            ' frame.
            If ScreenManager.Find("Lore Book") = False Then
                Globals.SpriteBatch.Draw(Textures.SS, des, New Rectangle(364, 55, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)

            Else
                Globals.SpriteBatch.Draw(Textures.SS, des, New Rectangle(545, 61, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)

            End If
        End If
        ' Unless Streamer equals "NYET", a matching overlay is drawn over the sheet sprite:
        ' playertex normally and playertexb while "Lore Book" is open.
        If PlayerSettings.Streamer <> "NYET" Then
            If ScreenManager.Find("Lore Book") = False Then
                Globals.SpriteBatch.Draw(playertex, des, New Rectangle(0, 0, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)
            Else
                Globals.SpriteBatch.Draw(playertexb, des, New Rectangle(0, 0, 11, 29), Color.White, 0F, New Vector2(5.5F, 0.0F), SpriteEffects.None, 0.0F)
            End If
        Else
            ' Scales the texture to 9/11 of the width and 7/29 of the height, centred on des.X.
            ' For a 54x136 player, the X offset is 54 / 11 * 4.5 ≈ 22, the width is about 44 and
            ' the height about 33.
            Globals.SpriteBatch.Draw(IplayerSettings.PlayerTex, New Rectangle((des.X - ((des.Width / 11) * 4.5)), des.Y, (des.Width / 11) * 9, (des.Height / 29) * 7), New Rectangle(0, 0, IplayerSettings.PlayerTex.Width, IplayerSettings.PlayerTex.Height), Color.White)
        End If


        ' Closes the batch opened at the top of Draw. Every path through the method reaches this
        ' line.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

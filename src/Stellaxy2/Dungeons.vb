' Runs a side-scrolling dungeon screen. The constructor builds a stack of floors with ladders,
' walls, loot chests, shops and rescuable aliens, and the screen cycle then moves the player,
' changes floors and draws the scene. Floor geometry is stored in world coordinates, and every
' check and draw adds camera.X to turn it into screen space, where PlayerBounds lives. HandleInput
' changes floor only when Update set ascendable or descendable on the previous tick. Draw shows
' the current floor together with the floor above it, shifted up by 520 pixels, so ladders from
' above appear to reach down to the player. Reaching the exit door on the deepest reachable floor
' hands control to the galaxy map.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Dungeons
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last logic tick; Update runs its body only once this passes
    ''' 2, then resets it to 0.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim MaxFloors As Integer
    ''' <summary>
    ''' Index of the floor the player is on; W and S change it by one, and every lookup goes through
    ''' Floors(Floor).
    ''' </summary>
    Dim Floor As Integer
    ''' <summary>
    ''' The declared size is replaced in the constructor, which ReDims the array to MaxFloors + 1
    ''' slots.
    ''' </summary>
    Dim Floors(3) As DungeonFloor
    ''' <summary>
    ''' World-to-screen offset, of which only X is used; HandleInput keeps it between -1280 and 0,
    ''' so a floor spans 2560 world pixels on a 1280-pixel screen.
    ''' </summary>
    Dim camera As Vector2

    Dim Walking As Boolean = False
    ''' <summary>
    ''' Tick counter that wraps from 100 back to 0; Draw picks walking frames from it with Mod 20.
    ''' </summary>
    Dim amination As Integer = 0
    ''' <summary>
    ''' Player rectangle in screen coordinates, not world coordinates; its size depends on whether
    ''' the mech suit is worn.
    ''' </summary>
    Dim PlayerBounds As Rectangle
    ''' <summary>
    ''' -1 for left, 1 for right, 0 for standing; it is forced to 0 whenever Walking is false, and
    ''' Update uses it to push the player out of walls.
    ''' </summary>
    Dim walkdir As Integer = 0
    ''' <summary>
    ''' Last nonzero walk direction, kept so the mech sprite keeps facing the same way while
    ''' standing.
    ''' </summary>
    Dim lastdir As Integer = 1
    ''' <summary>
    ''' Recomputed on each tick in Update; S and W change floor only while these are set.
    ''' </summary>
    Dim descendable As Boolean = False
    Dim ascendable As Boolean = False

    Dim Seed As Integer

    Dim HP As Integer = 50

    Dim Bullets As List(Of DG_Bullet)

    ''' <summary>
    ''' Pickup label shown at the spot where loot was taken; it is drawn and animated while amt is
    ''' above zero.
    ''' </summary>
    Dim Notif As New ItemNotif

    ''' <summary>
    ''' Fills floors 0 to 9 of an 11-slot array, then sets the player's starting rectangle. Each
    ''' floor's layout depends on the floor above it: ladders are kept away from the walls above,
    ''' and walls are pushed off the ladders coming down from above. Floors must therefore be built
    ''' top to bottom.
    ''' </summary>
    Public Sub New()
        Name = "Dungeons"
        State = ScreenState.Active

        MaxFloors = 10

        Seed = RNG.Free(0, 1000000)


        ' ReDim gives MaxFloors + 1 = 11 slots; this loop and every later loop stop at Length - 2,
        ' so slot 10 is never filled or read.
        ReDim Floors(MaxFloors)
        For i = 0 To Floors.Length - 2
            Floors(i) = New DungeonFloor
            ' Four slots, but only the first three hold ladders because the loops stop at Length -
            ' 2; the fourth keeps the empty default rectangle.
            ReDim Floors(i).Ladders(3)


            ' Floors 0 to 7 get real ladders. Floors 8 and 9 get ladders parked at X = -1000 with
            ' no size.
            If i < Floors.Length - 3 Then
                For x = 0 To Floors(i).Ladders.Length - 2
                    If i = 0 Then
                        If x = 0 Then
                            Floors(i).Ladders(x) = New Rectangle(RNG.Free(0, 1000), 590, 70, 310)
                        Else
                            ' Each next ladder lands 240 to 940 pixels to the right of the
                            ' previous one. For example, a first ladder at 500 puts the second
                            ' between 740 and 1440, which leaves room for a wall between them.
                            Floors(i).Ladders(x) = New Rectangle(RNG.Free(Floors(i).Ladders(x - 1).X + 240, Floors(i).Ladders(x - 1).X + 940), 590, 70, 310)
                        End If
                    Else
                        If x = 0 Then
                            ' Below the top floor, the ladder is rerolled until its X is more than
                            ' 80 pixels from the X of both walls of the floor above.
                            Dim NotCollide = False
                            Do
                                Floors(i).Ladders(x) = New Rectangle(RNG.Free(0, 1000), 590, 70, 310)
                                NotCollide = True
                                For c = 0 To Floors(i - 1).Walls.Length - 2
                                    If Math.Abs(Floors(i).Ladders(x).X - Floors(i - 1).Walls(c).X) <= 80 Then
                                        NotCollide = False
                                    End If
                                Next
                            Loop Until NotCollide = True
                        Else
                            Dim NotCollide = False
                            Do
                                ' Same spacing rule as on the top floor, with the same rerolling
                                ' against the walls of the floor above.
                                Floors(i).Ladders(x) = New Rectangle(RNG.Free(Floors(i).Ladders(x - 1).X + 240, Floors(i).Ladders(x - 1).X + 940), 590, 70, 310)
                                NotCollide = True
                                For c = 0 To Floors(i - 1).Walls.Length - 2
                                    If Math.Abs(Floors(i).Ladders(x).X - Floors(i - 1).Walls(c).X) <= 80 Then
                                        NotCollide = False
                                    End If
                                Next
                            Loop Until NotCollide = True
                        End If
                    End If

                Next

            Else
                For x = 0 To Floors(i).Ladders.Length - 2
                    Floors(i).Ladders(x) = New Rectangle(-1000, 0, 0, 0)
                Next
            End If

            ' Three slots, of which two walls are used, each placed halfway between a pair of
            ' neighbouring ladders: ladders at 300 and 900 put a wall at X 600.
            ReDim Floors(i).Walls(2)
            For x = 0 To Floors(i).Walls.Length - 2
                Floors(i).Walls(x) = New Rectangle(Floors(i).Ladders(x).X + ((Floors(i).Ladders(x + 1).X - Floors(i).Ladders(x).X) / 2), 100, 20, 520)
                ' On floor 8, which holds the exit door, both walls move to X 9000, outside the
                ' 2560-pixel floor, so nothing blocks the walk to the door and suit.
                If i = Floors.Length - 3 Then
                    Floors(i).Walls(x) = New Rectangle(9000, 100, 20, 520)
                End If

                ' A wall that starts within 70 pixels of a ladder coming down from the floor above
                ' is shifted sideways, so it does not cover the spot where the player climbs up.
                If i > 0 Then
                    For c = 0 To Floors(i - 1).Ladders.Length - 1
                        If Math.Abs(Floors(i - 1).Ladders(c).X - Floors(i).Walls(x).X) < 70 Then
                            ' When the ladder is at or right of the wall, the wall moves left by
                            ' the gap plus its own width: a ladder at 620 and a wall at 600 give
                            ' 600 - (20 + 20) = 560. Otherwise the wall moves to the ladder's
                            ' right edge: a ladder at 560 with width 70 moves a wall at 600 to
                            ' 630.
                            If Floors(i - 1).Ladders(c).X - Floors(i).Walls(x).X >= 0 Then
                                Floors(i).Walls(x).X -= Math.Abs(Floors(i - 1).Ladders(c).X - Floors(i).Walls(x).X + Floors(i).Walls(x).Width)
                            Else
                                Floors(i).Walls(x).X += Math.Abs(Floors(i - 1).Ladders(c).X + Floors(i - 1).Ladders(c).Width - Floors(i).Walls(x).X)
                            End If

                        End If
                    Next
                End If
            Next

            ' The shop roll happens only when the loot roll fails, so no floor has both a chest
            ' and a shop.
            If RNG.Free(0, 100) > 75 Then
                Floors(i).Loot = True
            ElseIf RNG.Free(0, 100) > 80 Then
                Floors(i).Shop = True
            End If

            ' The SOS roll is independent of the loot and shop rolls.
            If RNG.Free(0, 100) > 80 Then
                Floors(i).HasSOS = True
            ElseIf RNG.Free(0, 100) > 80 Then
                If PlayerSettings.DungeonLevel > 0 Then

                End If
            End If

            ' Only X is randomized, between 0 and 2500, and it is retried while the chest overlaps
            ' a wall or a ladder. After more than 20 tries the floor simply loses its loot. The
            ' rest of LootBounds comes from the DungeonFloor instance.
            If Floors(i).Loot = True Then
                Dim Free = True
                Dim c = 0
                Do
                    Free = True
                    Floors(i).LootLoc = RNG.Free(0, 2500)
                    Floors(i).LootBounds.X = Floors(i).LootLoc
                    For x = 0 To Floors(i).Walls.Length - 2
                        If Maths.Collision(Floors(i).LootBounds, Floors(i).Walls(x), False) Then
                            Free = False

                        End If
                    Next
                    For x = 0 To Floors(i).Ladders.Length - 2
                        If Maths.Collision(Floors(i).LootBounds, Floors(i).Ladders(x), False) Then
                            Free = False

                        End If
                    Next
                    c += 1
                    If c > 20 Then
                        Floors(i).Loot = False
                        Free = True
                    End If
                Loop Until Free = True
                If Floors(i).Loot = True Then

                    Floors(i).LootItem = New InventoryItem

                    ' value is the amount handed to AddToInv on pickup; a value of 0 later also
                    ' marks the chest as opened.
                    Select Case RNG.Free(0, 6)
                        Case 0

                            Floors(i).LootItem.Name = "Blence"
                            Floors(i).LootItem.value = RNG.Free(1, 32)

                        Case 1
                            Floors(i).LootItem.Name = "Vladle"
                            Floors(i).LootItem.value = RNG.Free(1, 64)

                        Case 2
                            Floors(i).LootItem.Name = "Staluble"
                            Floors(i).LootItem.value = RNG.Free(1, 40)

                        Case 3
                            Floors(i).LootItem.Name = "Food Note"
                            Floors(i).LootItem.value = RNG.Free(1, 20)

                        Case 4

                            Floors(i).LootItem.Name = "Layir"
                            Floors(i).LootItem.value = RNG.Free(1, 25)

                        Case 5
                            Floors(i).LootItem.Name = "Rabbli"
                            Floors(i).LootItem.value = RNG.Free(1, 30)


                        Case 6
                            Floors(i).LootItem.Name = "Chance Cube"
                            Floors(i).LootItem.value = RNG.Free(1, 6)


                    End Select
                End If
            End If

            ' Same retry scheme as loot, limited to X 1280 to 2300, the right half of the floor.
            If Floors(i).Shop = True Then
                Dim Free = True
                Dim c = 0
                Do
                    Free = True
                    Floors(i).Shoploc = RNG.Free(1280, 2300)
                    Floors(i).ShopBounds.X = Floors(i).Shoploc
                    For x = 0 To Floors(i).Walls.Length - 2
                        If Maths.Collision(Floors(i).ShopBounds, Floors(i).Walls(x), False) Then
                            Free = False
                        End If
                    Next
                    For x = 0 To Floors(i).Ladders.Length - 2
                        If Maths.Collision(Floors(i).ShopBounds, Floors(i).Ladders(x), False) Then
                            Free = False
                        End If
                    Next
                    c += 1
                    If c > 20 Then
                        Floors(i).Shop = False
                        Free = True
                    End If
                Loop Until Free = True

            End If

            ' Type 2 to 4 picks an image from DataBase.Aliens, and the bounds are that image at 4x
            ' scale. Y is set so the bottom edge sits on the floor line at 620, where the player
            ' stands.
            If Floors(i).HasSOS = True Then

                Floors(i).SOS = New DG_SOS
                Dim Free = True
                Dim c = 0
                Floors(i).SOS.Type = RNG.Free(2, 4)
                Floors(i).SOS.Bounds.Width = DataBase.Aliens(Floors(i).SOS.Type).Alimage.Width * 4
                Floors(i).SOS.Bounds.Height = DataBase.Aliens(Floors(i).SOS.Type).Alimage.Height * 4
                Floors(i).SOS.Bounds.Y = 620 - Floors(i).SOS.Bounds.Height
                Do
                    Free = True
                    Floors(i).SOS.Bounds.X = RNG.Free(1280, 2300)
                    For x = 0 To Floors(i).Walls.Length - 2
                        If Maths.Collision(Floors(i).SOS.Bounds, Floors(i).Walls(x), False) Then
                            Free = False
                        End If
                    Next

                    For x = 0 To Floors(i).Ladders.Length - 2
                        If Maths.Collision(Floors(i).SOS.Bounds, Floors(i).Ladders(x), False) Then
                            Free = False
                        End If
                    Next
                    c += 1
                    If c > 20 Then
                        Floors(i).HasSOS = False
                        Free = True
                    End If
                Loop Until Free = True
            End If

            ' Enemy placement uses the same scheme: a random X in 1280 to 2300, retried against
            ' walls and ladders, giving up after more than 20 tries.
            If Floors(i).HasEnemy = True Then

                Floors(i).Enemy = New DG_Enemy
                Dim Free = True
                Dim c = 0
                Do
                    Free = True
                    Floors(i).Enemy.Bounds.X = RNG.Free(1280, 2300)
                    For x = 0 To Floors(i).Walls.Length - 2
                        If Maths.Collision(Floors(i).Enemy.Bounds, Floors(i).Walls(x), False) Then
                            Free = False

                        End If
                    Next
                    For x = 0 To Floors(i).Ladders.Length - 2
                        If Maths.Collision(Floors(i).Enemy.Bounds, Floors(i).Ladders(x), False) Then
                            Free = False
                        End If
                    Next
                    c += 1
                    If c > 20 Then
                        Floors(i).HasEnemy = False
                        Free = True
                    End If
                Loop Until Free = True

            End If

            ' Floor 8 is the deepest floor the player can reach, because Update refuses to descend
            ' when Floor + 2 = MaxFloors. It gets the exit door, plus the mech suit if the player
            ' has none.
            If i = Floors.Length - 3 Then
                Floors(i).ExitDoor = True
                If PlayerSettings.MechLevel = 0 Then
                    Floors(i).Suit = True
                End If

            End If
        Next

        ' Both sizes put the player's bottom edge at Y 620: 504 + 116 and 412 + 208.
        If PlayerSettings.MechLevel = 0 Then
            PlayerBounds = New Rectangle(0, 504, 44, 116)
        Else
            PlayerBounds = New Rectangle(0, 504 - 92, 112, 208)
        End If

        Bullets = New List(Of DG_Bullet)

    End Sub


    ''' <summary>
    ''' Floor changes use the flags Update computed on the previous tick, so ladder contact is
    ''' checked before W or S is read. Walking first moves the sprite toward screen X 640, then
    ''' scrolls the camera until camera.X reaches its limit, then moves the sprite again toward the
    ''' screen edge.
    ''' </summary>
    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.W) Then
            If ascendable Then
                Floor -= 1
            End If


        End If

        If Input.KeyPressed(Keys.S) Then
            If descendable Then
                Floor += 1
            End If

        End If

        ' Example: with the player at 640 and camera.X at -300, the first test fails and camera.X
        ' becomes -295. The world shifts right while the player stays centred.
        If Input.KeyDown(Keys.A) = True Then
            walkdir = -1
            If PlayerBounds.X > 640 Then
                PlayerBounds.X -= 5
                Walking = True
            Else

                If camera.X < 0 Then
                    camera.X += 5
                    Walking = True
                Else
                    If PlayerBounds.X > 0 Then
                        PlayerBounds.X -= 5
                        Walking = True

                    Else
                        Walking = False
                    End If

                End If



            End If


        End If




        ' Mirror of the left case; the camera stops at -1280, after which the sprite walks on
        ' until X reaches 1280 minus its width.
        If Input.KeyDown(Keys.D) = True Then
            walkdir = 1
            If PlayerBounds.X < 640 Then
                PlayerBounds.X += 5
                Walking = True

            Else
                If camera.X > -1280 Then
                    camera.X -= 5
                    Walking = True
                Else
                    If PlayerBounds.X < 1280 - PlayerBounds.Width Then
                        PlayerBounds.X += 5
                        Walking = True

                    Else
                        Walking = False
                    End If

                End If

            End If
        End If

        ' If both keys are held, the D branch runs last and leaves walkdir at 1.
        If Input.KeyDown(Keys.A) = False And Input.KeyDown(Keys.D) = False Then
            Walking = False
        End If

        If Walking = False Then
            walkdir = 0
        End If

        ' A shop or chest is used only when the player overlaps its on-screen rectangle, found by
        ' adding camera.X to the stored world X; (Floor - Floor) * 520 is always 0 for the current
        ' floor.
        If Input.KeyPressed(Keys.Enter) Then
            If Floors(Floor).Shop Then
                If Maths.Collision(PlayerBounds, New Rectangle(Floors(Floor).ShopBounds.X + camera.X, Floors(Floor).ShopBounds.Y - ((Floor - Floor) * 520), Floors(Floor).ShopBounds.Width, Floors(Floor).ShopBounds.Height), False) Then
                    ' menunum is set on Shop_Menu before the new screen is pushed.
                    Shop_Menu.menunum = 14
                    ScreenManager.AddScreen(New Shop_Menu)

                End If


            End If

            If Floors(Floor).Loot Then
                If Floors(Floor).LootItem.value > 0 Then
                    If Maths.Collision(PlayerBounds, New Rectangle(Floors(Floor).LootBounds.X + camera.X, Floors(Floor).LootBounds.Y - ((Floor - Floor) * 520), Floors(Floor).LootBounds.Width, Floors(Floor).LootBounds.Height), False) Then
                        PlayerSettings.AddToInv(Floors(Floor).LootItem.Name, Floors(Floor).LootItem.value)
                        Notif.pos = New Vector2(PlayerBounds.X, PlayerBounds.Y)
                        Notif.name = Floors(Floor).LootItem.Name
                        Notif.amt = 1
                        ' The rectangle grows upward by 6 to fit the opened-chest sprite, which is
                        ' 12 texels tall instead of 10. Setting value to 0 stops Enter from
                        ' collecting the chest again and makes Draw use that sprite.
                        Floors(Floor).LootBounds.Y -= 6
                        Floors(Floor).LootBounds.Height += 6
                        Floors(Floor).LootItem.value = 0

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Logic runs only on ticks where more than 2 ms have built up. Each tick recomputes ladder
    ''' access, resolves wall contact, and checks the suit, the exit door, the rescue countdown and
    ''' the pickup label.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            amination += 1
            If amination > 100 Then
                amination = 0
            End If

            If walkdir <> 0 Then
                lastdir = walkdir
            End If

            ' Cleared first so the flags describe only this tick's position.
            descendable = False
            ascendable = False
            For c = 0 To Floors(Floor).Ladders.Length - 2
                ' The unsuited player must fit inside the 70-pixel ladder. The mech is 112 pixels
                ' wide, so the argument order is swapped and the ladder must fit inside the mech
                ' instead.
                If PlayerSettings.MechLevel = 0 Then

                    If Maths.Inside(PlayerBounds, New Rectangle(Floors(Floor).Ladders(c).X + camera.X, Floors(Floor).Ladders(c).Y - ((Floor - Floor) * 520), Floors(Floor).Ladders(c).Width, Floors(Floor).Ladders(c).Height)) Then
                        descendable = True

                    End If

                Else

                    If Maths.Inside(New Rectangle(Floors(Floor).Ladders(c).X + camera.X, Floors(Floor).Ladders(c).Y - ((Floor - Floor) * 520), Floors(Floor).Ladders(c).Width, Floors(Floor).Ladders(c).Height), PlayerBounds) Then
                        descendable = True

                    End If

                End If

                ' Climbing up uses the ladders of the floor above, which reach down to this floor;
                ' floor 0 has no floor above it.
                If Floor > 0 Then
                    If PlayerSettings.MechLevel = 0 Then

                        If Maths.Inside(PlayerBounds, New Rectangle(Floors(Floor - 1).Ladders(c).X + camera.X, Floors(Floor - 1).Ladders(c).Y - ((Floor - Floor) * 520), Floors(Floor - 1).Ladders(c).Width, Floors(Floor - 1).Ladders(c).Height)) Then
                            ascendable = True

                        End If

                    Else

                        If Maths.Inside(New Rectangle(Floors(Floor - 1).Ladders(c).X + camera.X, Floors(Floor - 1).Ladders(c).Y - ((Floor - Floor) * 520), Floors(Floor - 1).Ladders(c).Width, Floors(Floor - 1).Ladders(c).Height), PlayerBounds) Then
                            ascendable = True

                        End If

                    End If
                End If
            Next
            ' Floor 8 holds the exit, so descending there is refused even when a ladder overlaps.
            If Floor + 2 = MaxFloors Then
                descendable = False
            End If

            ' A wall hit pushes the player 5 pixels against the walk direction, undoing this
            ' tick's step. When standing still, the player moves away from the wall's centre: a
            ' wall centre at screen X 610 and a player centre at 622 give +5.
            For x = 0 To Floors(Floor).Walls.Length - 2
                If Maths.Collision(PlayerBounds, New Rectangle(Floors(Floor).Walls(x).X + camera.X, Floors(Floor).Walls(x).Y - ((Floor - Floor) * 520), Floors(Floor).Walls(x).Width, Floors(Floor).Walls(x).Height), False) Then
                    If walkdir = 1 Then
                        PlayerBounds.X -= 5
                    ElseIf walkdir = -1 Then

                            PlayerBounds.X += 5
                    ElseIf walkdir = 0 Then
                        If Floors(Floor).Walls(x).X + camera.X + (Floors(Floor).Walls(x).Width / 2) > PlayerBounds.X + (PlayerBounds.Width / 2) Then
                            PlayerBounds.X -= 5
                        ElseIf Floors(Floor).Walls(x).X + camera.X + (Floors(Floor).Walls(x).Width / 2) <= PlayerBounds.X + (PlayerBounds.Width / 2) Then
                            PlayerBounds.X += 5
                        End If

                    End If
                End If
            Next

            ' The suit stands at world X 1280. Once the player fits inside its 112x208 area they
            ' become the mech, keeping their screen X and taking the mech's size with the bottom
            ' edge still at 620.
            If Floors(Floor).Suit Then
                If Maths.Inside(PlayerBounds, New Rectangle(1280 + camera.X, 412 - ((Floor - Floor) * 520), 112, 208)) Then
                    PlayerSettings.MechLevel = 1
                    PlayerBounds = New Rectangle(PlayerBounds.X, 412, 112, 208)
                End If
            End If

            ' Entering the door's 120x220 area at world X 2440 opens the galaxy map, raises the
            ' dungeon level and removes this screen by name.
            If Floors(Floor).ExitDoor Then
                If Maths.Inside(PlayerBounds, New Rectangle(2440 + camera.X, 400 - ((Floor - Floor) * 520), 120, 220)) Then
                    ScreenManager.AddScreen(New Galaxy_Map)
                    PlayerSettings.DungeonLevel += 1
                    ScreenManager.UnloadScreen("Dungeons")
                End If
            End If

            ' Touching the alien sets Thanking back to 30 on every tick. The countdown below
            ' therefore ends about 30 ticks after the player steps away, when the alien disappears
            ' and 1500 is added to Moneys; a value of -1 means no countdown is running.
            If Floors(Floor).HasSOS Then
                If Maths.Collision(PlayerBounds, (New Rectangle(Floors(Floor).SOS.Bounds.X + camera.X, Floors(Floor).SOS.Bounds.Y - ((Floor - Floor) * 520), Floors(Floor).SOS.Bounds.Width, Floors(Floor).SOS.Bounds.Height)), False) Then
                    Floors(Floor).SOS.Thanking = 30
                End If
            End If

            If Floors(Floor).HasSOS Then
                If Floors(Floor).SOS.Thanking <> -1 Then
                    Floors(Floor).SOS.Thanking -= 1
                    If Floors(Floor).SOS.Thanking = 0 Then
                        Floors(Floor).HasSOS = False
                        PlayerSettings.Moneys += 1500
                    End If
                End If

            End If


            ' The pickup label advances its animation only while it has an amount to show.
            If Notif.amt > 0 Then
                Notif.aminate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws everything in one immediate sprite batch with point sampling, so the scaled pixel-art
    ''' sprites stay sharp.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)


        ' The background fills the 1280x620 playfield, and the strip at Y 100 marks the ceiling
        ' line where the walls start.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 0, 1280, 620), New Rectangle(956, 967, 65, 64), Color.White)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 100, 1280, 20), New Color(27, 55, 74))


        For i = 0 To Floors.Length - 2


            ' Only the current floor and the one above it are drawn. (Floor - i) * 520 is 0 for
            ' the current floor and 520 for the one above, which lifts that floor so its ladders
            ' reach the current ground.
            If i = Floor Or i = Floor - 1 Then
                If Floors(i).ExitDoor Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2440 + camera.X, 400 - ((Floor - i) * 520), 120, 220), Color.Black)
                End If

                For x = 0 To Floors(i).Ladders.Length - 2
                    ' Each ladder is drawn twice, 240 pixels apart, covering 550 pixels; for the
                    ' floor above this spans Y 70 to 620, from the ceiling down to the player's
                    ' floor.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).Ladders(x).X + camera.X, Floors(i).Ladders(x).Y - ((Floor - i) * 520), Floors(i).Ladders(x).Width, Floors(i).Ladders(x).Height), New Rectangle(1180, 903, 7, 31), Color.White)

                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).Ladders(x).X + camera.X, Floors(i).Ladders(x).Y + 240 - ((Floor - i) * 520), Floors(i).Ladders(x).Width, Floors(i).Ladders(x).Height), New Rectangle(1180, 903, 7, 31), Color.White)
                Next

                For x = 0 To Floors(i).Walls.Length - 2
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Floors(i).Walls(x).X + camera.X, Floors(i).Walls(x).Y - ((Floor - i) * 520), Floors(i).Walls(x).Width, Floors(i).Walls(x).Height), New Color(27, 55, 74))

                Next

                ' A taken chest (value 0) uses the opened sprite.
                If Floors(i).Loot = True Then
                    If Floors(i).LootItem.value = 0 Then
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).LootBounds.X + camera.X, Floors(i).LootBounds.Y - ((Floor - i) * 520), Floors(i).LootBounds.Width, Floors(i).LootBounds.Height), New Rectangle(1188, 914, 15, 12), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).LootBounds.X + camera.X, Floors(i).LootBounds.Y - ((Floor - i) * 520), Floors(i).LootBounds.Width, Floors(i).LootBounds.Height), New Rectangle(1188, 903, 15, 10), Color.White)
                    End If
                End If

                ' The shopkeeper is drawn 100 pixels right of and 60 pixels below the shop's
                ' corner, then the shop body is drawn over the stored bounds.
                If Floors(i).Shop = True Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).ShopBounds.X + 100 + camera.X, Floors(i).ShopBounds.Y + 60 - ((Floor - i) * 520), 64, 124), New Rectangle(546, 145, 16, 31), Color.White)
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).ShopBounds.X + camera.X, Floors(i).ShopBounds.Y - ((Floor - i) * 520), Floors(i).ShopBounds.Width, Floors(i).ShopBounds.Height), New Rectangle(1135, 930, 24, 23), Color.White)

                End If

                ' Drawn at the same spot Update checks, and hidden once the suit is worn.
                If Floors(i).Suit = True And PlayerSettings.MechLevel = 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1280 + camera.X, 412 - ((Floor - i) * 520), 112, 208), New Rectangle(1135, 903, 14, 26), Color.White)

                End If

                If Floors(i).HasEnemy = True Then


                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).Enemy.Bounds.X + camera.X, Floors(i).Enemy.Bounds.Y - ((Floor - i) * 520), Floors(i).Enemy.Bounds.Width, Floors(i).Enemy.Bounds.Height), New Rectangle(613, 97, 21, 28), Color.White)


                End If
                If Floors(i).HasSOS Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Floors(i).SOS.Bounds.X + camera.X, Floors(i).SOS.Bounds.Y - ((Floor - i) * 520), Floors(i).SOS.Bounds.Width, Floors(i).SOS.Bounds.Height), DataBase.Aliens(Floors(i).SOS.Type).Alimage, Color.White)
                    ' The thank-you bubble shows while the countdown runs; its box starts 50
                    ' pixels left of the alien and is sized to the measured text plus 4 pixels.
                    If Floors(i).SOS.Thanking > 0 Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50 + Floors(i).SOS.Bounds.X + camera.X, Floors(i).SOS.Bounds.Y - ((Floor - i) * 520) - 20, Fonts.Arial_8.MeasureString("Thank you for rescuing me!").X + 4, 13), Color.Black * 0.8)
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Thank you for rescuing me!", New Vector2(-50 + Floors(i).SOS.Bounds.X + camera.X + 2, Floors(i).SOS.Bounds.Y - ((Floor - i) * 520) - 20), Color.White)
                    End If
                End If

            End If

        Next


        ' The unsuited player has no mirrored sprite; while walking, amination Mod 20 above 10
        ' picks the first frame, so 15 shows it and 5 shows the other. The mech flips horizontally
        ' when lastdir is -1.
        If PlayerSettings.MechLevel = 0 Then
            If Walking Then
                If amination Mod 20 > 10 Then
                    Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(314, 85, 11, 29), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(302, 85, 11, 29), Color.White)
                End If
            Else
                Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(364, 55, 11, 29), Color.White)
            End If
        Else
            If lastdir = 1 Then
                If Walking Then
                    If amination Mod 20 > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1165, 903, 14, 26), Color.White)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1150, 903, 14, 26), Color.White)
                    End If
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1135, 903, 14, 26), Color.White)
                End If
            ElseIf lastdir = -1 Then
                If Walking Then
                    If amination Mod 20 > 10 Then
                        Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1165, 903, 14, 26), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    Else
                        Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1150, 903, 14, 26), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                    End If
                Else

                    Globals.SpriteBatch.Draw(Textures.SS, PlayerBounds, New Rectangle(1135, 903, 14, 26), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                End If
            End If
        End If

        ' The HUD sits below the 620-pixel playfield and shows the floor index, counting from 0.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 702, 53, 18), New Rectangle(1204, 903, 53, 18), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 702, 51, 18), New Rectangle(1206, 903, 51, 18), Color.White)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "FLOOR " & Floor, New Vector2(3, 704), Color.White)


        ' The label stays at the player's position from the moment of pickup, over a
        ' semi-transparent box sized to the item name.
        If Notif.amt > 0 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Notif.pos.X, Notif.pos.Y, Fonts.Arial_8.MeasureString(Notif.name).X + 4, 13), Color.Black * 0.8)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, Notif.name, New Vector2(Notif.pos.X + 2, Notif.pos.Y), Color.White)
        End If


        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

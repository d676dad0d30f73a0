' Runs a scrolling mining scene where the ship stays at the screen centre and the shared offset
' moves the world under it. The constructor scatters ore rocks and, when the shared Type is 2 at
' construction, pickup items across world coordinates of plus or minus 30000. HandleInput turns
' held keys into velocity. Update applies that velocity to offset on a timed tick, decays it,
' pushes back near plus or minus 50000 and collects anything inside a small window near the
' centre. Draw places everything at offset plus world location, and the Public Shared fields
' outlive any instance because the constructor resets none of them.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' Something at world Loc is drawn at screen offset + Loc, so moving offset scrolls every rock,
''' item and marker together.
''' </summary>
Public Class Supernova
    Inherits BaseScreen

    'main
    Dim AniTime As Double = 0
    Dim limit As Integer
    Private starfield As Texture2D

    'misc
    Dim Itemz(1000) As InventoryItem

    ''' <summary>
    ''' Stepped up to 30 during the opening scene, with offset rebuilt as offsetRAW times scale, so
    ''' an offsetRAW of (5,-2) ends as (150,-60).
    ''' </summary>
    Public Shared scale As Integer = 1
    Public Shared offset As New Point(0, 0)
    Public Shared offsetRAW As New Point(0, 0)

    ''' <summary>
    ''' Stops the movement tick; Enter sets it, and any held movement key or any zoom step clears
    ''' it.
    ''' </summary>
    Public Shared paused As Boolean = False

    ''' <summary>
    ''' Chooses the background and whether items exist; it must already be 2 when the constructor
    ''' runs for any item to get a name.
    ''' </summary>
    Public Shared Type As Integer = 0

    ''' <summary>
    ''' While True, HandleInput ignores every key; the end of the zoom scene clears it.
    ''' </summary>
    Public Shared freeze As Boolean = False

    ''' <summary>
    ''' True while the opening zoom runs; the movement tick waits for it to become False.
    ''' </summary>
    Public Shared scene As Boolean = True

    Dim diro As Integer = 0 'direction of flop

    Dim letstop As Boolean = False
    Dim blazin As Boolean = False
    ''' <summary>
    ''' Last direction key checked this call: 0 up, 1 left, 2 down, 3 right; when several are held,
    ''' the later check wins.
    ''' </summary>
    Dim dir As Integer = 0 'direction moving/4 being momentum
    Public Shared limiter As Integer

    Dim aminate As Integer = 0

    ''' <summary>
    ''' 2501 rocks, because the upper bound is inclusive.
    ''' </summary>
    Dim Rokz(2500) As Oresteroid

    ''' <summary>
    ''' Changes come in steps of 0.5, 1, 5 or 10, so velocities stay multiples of 0.5 and the 0.5
    ''' decay lands exactly on zero.
    ''' </summary>
    Dim vvel As Single
    Dim hvel As Single

    Dim Prompt As Integer = 0
    Dim slide As Integer = 0
    Dim HP As Integer = 100

    ''' <summary>
    ''' X is a level moving between 220 and 255; Y is its direction, with 1 meaning falling.
    ''' </summary>
    Dim brightness As New Point(250, 0)
    Dim mt As Integer = 0

    ''' <summary>
    ''' Field initializers run while both velocities are still 0, so these start at 0; Update
    ''' recomputes them every frame.
    ''' </summary>
    Dim retp As Integer = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
    Dim rotp As Single = Math.Atan2(hvel, vvel)

    Dim outofb As Boolean = False
    ''' <summary>
    ''' Alpha for the out-of-range warning; it climbs 0.005 per tick from 0.6 and wraps back once
    ''' past 0.8.
    ''' </summary>
    Dim fade As Single = 0.6

    Sub New()

        'Screen
        Name = "Supernova"
        State = ScreenState.Active

        '---------------------------
        ' GFX
        '---------------------------

        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' A black 1280x720 canvas gets 201 random white pixels, because the loop bound is
        ' inclusive; black is then made transparent so only the dots remain.
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)

        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()

        starfield = DrawLive.Transparancy(starfield, Color.Black)

        ScreenManager.ShowGUI = True

        GUI.Format = 86

        '---------------------------

        For i = 0 To Rokz.Length - 1
            Rokz(i) = New Oresteroid
            Rokz(i).Loc = New Vector2(RNG.Free(-30000, 30000), RNG.Free(-30000, 30000))
            Rokz(i).Mined = False
            ' A roll from 0 to 1000 picks a band, and lower bands are wider, so the common types
            ' dominate; each band then picks a type from its own range.
            Dim a = RNG.Free(0, 1000)
            If a >= 0 And a <= 600 Then
                Rokz(i).Type = 0
            ElseIf a >= 601 And a <= 750 Then
                Rokz(i).Type = RNG.Free(1, 3)
            ElseIf a >= 751 And a <= 850 Then
                Rokz(i).Type = RNG.Free(4, 5)
            ElseIf a >= 851 And a <= 980 Then
                Rokz(i).Type = RNG.Free(6, 7)
            ElseIf a >= 981 And a <= 995 Then
                Rokz(i).Type = RNG.Free(9, 12)
            ElseIf a >= 996 And a <= 999 Then
                Rokz(i).Type = RNG.Free(13, 15)
            ElseIf a = 1000 Then
                Rokz(i).Type = RNG.Free(19, 23)
            End If
            ' Drift of -1 to 1 in 0.1 steps on each axis.
            Rokz(i).Vel = New Vector2(RNG.Free(-10, 10) / 10, RNG.Free(-10, 10) / 10)
        Next

        For i = 0 To Itemz.Length - 1
            Itemz(i) = New InventoryItem
            If Type = 2 Then
                Dim a = RNG.Free(0, 100)
                ' The bands touch at 30 and 60, and the first matching branch wins, so a roll of
                ' 30 gives Advanced Diode and 60 gives Circle.
                If a >= 0 And a <= 30 Then
                    Itemz(i).Name = "Advanced Diode"
                ElseIf a >= 30 And a <= 60 Then
                    Itemz(i).Name = "Circle"
                ElseIf a >= 60 And a <= 80 Then
                    Itemz(i).Name = "Tracking Chip"
                Else
                    Itemz(i).Name = "Eye Drops"
                End If
            Else
                Itemz(i).Name = ""
            End If
            Itemz(i).value = 1
            Itemz(i).Loc = New Point(RNG.Free(-30000, 30000), RNG.Free(-30000, 30000))
        Next

    End Sub

    Public Overrides Sub HandleInput()

        If freeze = False Then
            ' Held keys add to the speed on every call, so holding Up for three calls with no tick
            ' between them gives vvel 3, and opposite keys cancel. Each held direction burns
            ' PlayerSettings.consumption fuel, including both keys of an opposing pair.
            If Input.KeyDown(Keys.Up) Or Input.KeyDown(Keys.W) Then
                vvel += 1
                dir = 0
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Left) Or Input.KeyDown(Keys.A) Then
                hvel -= 1
                dir = 1
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Down) Or Input.KeyDown(Keys.S) Then
                vvel -= 1
                dir = 2
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If
            If Input.KeyDown(Keys.Right) Or Input.KeyDown(Keys.D) Then
                hvel += 1
                dir = 3
                PlayerSettings.ShipFuel -= PlayerSettings.consumption
            End If

            ' The flame goes off only when no movement key is held; any held key also lifts a
            ' pause that Enter set.
            If Not Input.KeyDown(Keys.Up) And Not Input.KeyDown(Keys.Down) And Not Input.KeyDown(Keys.Left) And Not Input.KeyDown(Keys.Right) _
                And Not Input.KeyDown(Keys.W) And Not Input.KeyDown(Keys.S) And Not Input.KeyDown(Keys.A) And Not Input.KeyDown(Keys.D) Then
                blazin = False
            Else
                paused = False
                blazin = True
            End If

            ' Enter pauses the tick and freezes input before stacking the menu, so this screen
            ' stays idle beneath it until freeze is cleared.
            If Input.KeyPressed(Keys.Enter) Then
                paused = True
                freeze = True
                ScreenManager.AddScreen(New CelestialBodyMenu)
            End If

        End If

    End Sub

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 50 And scene = True Then
            AniTime = 0
            ' Starting from scale 1, this takes 29 steps of over 50 ms each; one more step then
            ' ends the scene and enables input.
            If scale < 30 Then
                scale += 1
                offset.X = offsetRAW.X * scale
                offset.Y = offsetRAW.Y * scale
                paused = False
            Else
                scene = False
                freeze = False
            End If
        End If

        ' Speed and heading summaries are recomputed every frame, even while paused.
        retp = (Math.Abs(hvel) + Math.Abs(vvel)) / 2
        rotp = Math.Atan2(hvel, vvel)

        If AniTime > 15 And paused = False And scene = False Then

            AniTime = 0

            ' Starting at 250 and rising, X climbs to 255, flips direction, falls to 220 and flips
            ' back.
            If brightness.Y = 1 Then
                brightness.X -= 1
            Else
                brightness.X += 1
            End If
            If brightness.X >= 255 Then
                brightness.Y = 1
            ElseIf brightness.X <= 220 Then
                brightness.Y = 0
            End If

            ' Cycles 0 to 19; Draw shows ShipF1 for 11 to 19 and ShipF2 for 0 to 10.
            aminate += 1
            fade += 0.005
            If aminate = 20 Then aminate = 0
            If fade > 0.8 Then fade = 0.6

            ' The world moves, not the ship: a positive vvel pushes the world down the screen and
            ' a positive hvel pushes it left. offset is an integer Point, so the Single sum is
            ' rounded when stored, and 10 + 0.5 becomes 10 under VB's round-to-even conversion.
            offset.Y += vvel
            offset.X -= hvel

            'Enertia, I mean momentum.
            If vvel > 0 Then
                vvel -= 0.5
            ElseIf vvel < 0 Then
                vvel += 0.5
            End If
            If hvel > 0 Then
                hvel -= 0.5
            ElseIf hvel < 0 Then
                hvel += 0.5
            End If

            PCInfo.BodyName = "None"

            'Bounce
            If Math.Abs(offset.X) > 49950 Then
                If offset.X > 0 Then
                    hvel = 5
                Else
                    hvel = -5
                End If
            ElseIf Math.Abs(offset.X) > 49800 Then
                If offset.X > 0 Then
                    hvel -= -10
                Else
                    hvel -= 10
                End If
            End If
            If Math.Abs(offset.Y) > 49950 Then
                If offset.Y > 0 Then
                    vvel = -5
                Else
                    vvel = 5
                End If
            ElseIf Math.Abs(offset.Y) > 49800 Then
                If offset.Y > 0 Then
                    vvel -= 10
                Else
                    vvel -= -10
                End If
            End If

            ' Raises the warning drawn in Draw once either axis passes 43000.
            If Math.Abs(offset.Y) > 43000 Or Math.Abs(offset.X) > 43000 Then
                outofb = True
            Else
                outofb = False
            End If

            ' A rock is collected when its screen point offset + Loc falls strictly inside the
            ' 40x40 window from (620,320) to (660,360). For example, with offset.X at -5000, a
            ' rock at Loc.X 5640 sits at 640 and passes on X. Mined rocks are skipped here and in
            ' Draw for the rest of this screen's life.
            For i = 0 To Rokz.Length - 1
                If Rokz(i).Mined = False Then
                    Rokz(i).Logic()
                    If offset.X + Rokz(i).Loc.X > 620 And offset.X + Rokz(i).Loc.X < 660 Then
                        If offset.Y + Rokz(i).Loc.Y > 320 And offset.Y + Rokz(i).Loc.Y < 360 Then
                            ' The ore count for the rock's type rises by RNG.Free(1, 4), and
                            ' GUI.Changing for that type gets 400 added.
                            PlayerSettings.Ores(Rokz(i).Type) += RNG.Free(1, 4)
                            Rokz(i).Mined = True
                            GUI.Changing(Rokz(i).Type) += 400
                        End If
                    End If
                End If
            Next

            'Items
            If Type = 2 Then
                For i = 0 To Itemz.Length - 1
                    If Not Itemz(i).Name = "" Then
                        If offset.X + Itemz(i).Loc.X > 620 And offset.X + Itemz(i).Loc.X < 660 Then
                            If offset.Y + Itemz(i).Loc.Y > 320 And offset.Y + Itemz(i).Loc.Y < 360 Then
                                PlayerSettings.AddToInv(Itemz(i).Name, Itemz(i).value)
                                ' The pickup goes into the first GUI.Itemsz slot whose amt is 0;
                                ' if no slot is free, the inventory still receives it but the GUI
                                ' shows nothing.
                                For r = 0 To GUI.Itemsz.Length - 1
                                    If GUI.Itemsz(r).amt = 0 Then
                                        GUI.Itemsz(r).name = Itemz(i).Name
                                        GUI.Itemsz(r).amt = Itemz(i).value
                                        Exit For
                                    End If
                                Next
                                ' An empty name drops the item from this loop and from Draw.
                                Itemz(i).Name = ""
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    Public Overrides Sub Draw()

        ' Immediate mode draws in call order, so later draws cover earlier ones: background,
        ' rocks, items, markers, ship, edge walls, then the HUD.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' The background scrolls at 1/200 of offset horizontally and 1/400 vertically, so offset
        ' (20000,-40000) places it at (-270,-250). A Type outside 0 to 2 draws no background.
        If Type = 0 Then
            Globals.SpriteBatch.Draw(Textures.SN, New Rectangle(offset.X / 200 - 370, offset.Y / 400 - 150, 2000, 1000), Stars.Locations(PCInfo.StarNo).colour)
        ElseIf Type = 1 Then
            Globals.SpriteBatch.Draw(Textures.QU, New Rectangle(offset.X / 200 - 370, offset.Y / 400 - 150, 2000, 1000), Stars.Locations(PCInfo.StarNo).colour)
        ElseIf Type = 2 Then
            Globals.SpriteBatch.Draw(Textures.GC, New Rectangle(offset.X / 200 - 370, offset.Y / 400 - 150, 2000, 1000), Color.White)
        End If

        For i = 0 To Rokz.Length - 1
            If Rokz(i).Mined = False Then
                ' Each type picks a 16x16 cell on Textures.SS, with cells 17 pixels apart. Types 0
                ' to 13 run along row 281 from x 504, so type 5 is at 504 + 5*17 = 589. Types 14
                ' to 23 restart at x 504 on row 298.
                Select Case Rokz(i).Type
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(504, 281, 16, 16), Color.White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(521, 281, 16, 16), Color.White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(538, 281, 16, 16), Color.White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(555, 281, 16, 16), Color.White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(572, 281, 16, 16), Color.White)
                    Case 5
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(589, 281, 16, 16), Color.White)
                    Case 6
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(606, 281, 16, 16), Color.White)
                    Case 7
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(623, 281, 16, 16), Color.White)
                    Case 8
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(640, 281, 16, 16), Color.White)
                    Case 9
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(657, 281, 16, 16), Color.White)
                    Case 10
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(674, 281, 16, 16), Color.White)
                    Case 11
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(691, 281, 16, 16), Color.White)
                    Case 12
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(708, 281, 16, 16), Color.White)
                    Case 13
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(725, 281, 16, 16), Color.White)
                    Case 14
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(504, 298, 16, 16), Color.White)
                    Case 15
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(521, 298, 16, 16), Color.White)
                    Case 16
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(538, 298, 16, 16), Color.White)
                    Case 17
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(555, 298, 16, 16), Color.White)
                    Case 18
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(572, 298, 16, 16), Color.White)
                    Case 19
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(589, 298, 16, 16), Color.White)
                    Case 20
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(606, 298, 16, 16), Color.White)
                    Case 21
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(623, 298, 16, 16), Color.White)
                    Case 22
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(640, 298, 16, 16), Color.White)
                    Case 23
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Rokz(i).Loc.X, offset.Y + Rokz(i).Loc.Y, 16, 16), New Rectangle(657, 298, 16, 16), Color.White)
                End Select
            End If
        Next

        If Type = 2 Then
            For i = 0 To Itemz.Length - 1
                If Not Itemz(i).Name = "" Then
                    ' Items draw at 29x29, using the source rectangle that ItemImages.Inentory
                    ' gives for their name.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + Itemz(i).Loc.X, offset.Y + Itemz(i).Loc.Y, 29, 29), ItemImages.Inentory(Itemz(i).Name), Color.White)
                End If
            Next
        End If

        ' Anchored at world (620,330), so it scrolls with the world, unlike the centre marker
        ' below; the 4x12 source is scaled five times.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(offset.X + 620, offset.Y + 330, 20, 60), New Rectangle(174, 33, 4, 12), Color.White)

        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 7, Globals.GameSize.Y / 2 - 7, 14, 14), New Rectangle(57, 1, 14, 14), Color.Red)

        ' Heading comes from velocity: Up alone gives Atan2(0, v) = 0, and Right alone gives pi/2,
        ' a quarter turn clockwise on screen. A stopped ship has Atan2(0,0) = 0, so it returns to
        ' the unrotated pose.
        Dim rot As Single = Math.Atan2(hvel, vvel)
        If blazin = True Then
            If aminate > 10 Then
                ' The flame is drawn before the hull so the hull covers it; the origin at the
                ' texture centre keeps the double-size sprites turning about the screen centre.
                Globals.SpriteBatch.Draw(PCInfo.ShipF1, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF1.Width * 2, PCInfo.ShipF1.Height * 2), PCInfo.ShipF1.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF1.Width / 2, PCInfo.ShipF1.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            Else
                Globals.SpriteBatch.Draw(PCInfo.ShipF2, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.ShipF2.Width * 2, PCInfo.ShipF2.Height * 2), PCInfo.ShipF2.Bounds, Color.White, rot, New Vector2(PCInfo.ShipF2.Width / 2, PCInfo.ShipF2.Height / 2), SpriteEffects.None, 0)
                Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            Globals.SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, PCInfo.Ship.Width * 2, PCInfo.Ship.Height * 2), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        ' The sprite's top turns toward (offset.X, offset.Y) from the centre, which is where world
        ' origin is drawn; offset (0,100) gives Atan2(0,-100) = pi, pointing down. The pivot lies
        ' 30 source pixels below the top, past the sprite's 9-pixel height, so the sprite circles
        ' the ship.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, Globals.GameSize.Y / 2, 14, 18), New Rectangle(130, 53, 7, 9), Color.White, Math.Atan2(offset.X, -offset.Y), New Vector2(3.5, 30), SpriteEffects.None, 0)

        ' Dark strips mark the world edge at plus or minus 50000, drawn relative to offset once it
        ' is within 2000 on X or 1000 on Y.
        If offset.X > 48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(-50000 + offset.X + 640, 0, -800, 2000), New Color(10, 10, 10))
        ElseIf offset.X < -48000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(50000 + offset.X + 640, 0, 800, 720), New Color(10, 10, 10))
        End If

        If offset.Y > 49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, -50000 + offset.Y + 360, 1280, -800), New Color(10, 10, 10))
        ElseIf offset.Y < -49000 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 50000 + offset.Y + 360, 1280, 800), New Color(10, 10, 10))
        End If

        If outofb = True Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(638 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 200, Fonts.Arial_16.MeasureString("Going Out Of Range").X + 4, 40), Color.Red * fade)
            ' WARNING is drawn twice, half a pixel apart, to thicken it; every part of the warning
            ' pulses with fade.
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(639.5 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "WARNING", New Vector2(640 - Fonts.Arial_16.MeasureString("WARNING").X / 2, 201), Color.Black * fade)
            Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Going Out Of Range", New Vector2(640 - Fonts.Arial_16.MeasureString("Going Out Of Range").X / 2, 221), Color.White * fade)
        End If

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(1155, 20, 125, 20), Color.Black * 0.87)
        ' The Boolean is concatenated as the text True or False.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " & letstop, New Vector2(1155, 21), Color.White)

        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

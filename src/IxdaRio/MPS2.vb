' Runs the surface stage of a landing: a side-scrolling ring of eleven generated terrain chunks
' that the lander descends onto and, once it is released, a rover drives across. The constructor
' builds the plant textures, the chunk ring, the water strip and the sound instances from the
' current body's database entry. Update then takes the horizontal motion reported by Landing and
' samples the terrain around screen x 640 to decide flatness, contact, crashes and splashes. It
' also keeps the rover on the ground, runs mining and charging, grants one-time landing rewards
' and recycles chunks that scroll off either edge. Draw renders water, chunks, landmarks, the
' lander or rover and the HUD icons from the same state. Much of that state lives in shared fields
' of Landing, Rover and PlayerSettings, which Update both reads and writes every frame.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio


Namespace IxdaRio
''' <summary>
''' Screen registered under the name "MPS2"; its Shared fields can be reached without an instance,
''' and each new instance rebuilds them in its constructor.
''' </summary>
Public Class MPS2
    Inherits BaseScreen
    

    ''' <summary>
    ''' Plant sprites built in the constructor from the body's PlantData entries 0 to 8, after the
    ''' four PlantGen colour fields have been assigned.
    ''' </summary>
    Public Shared Tree, ThiccTree, Bush, ThiccBush, Flower, FlowerPatch, Cactus, Coral, CoralBlotch As Texture2D
    ''' <summary>
    ''' Upper bound, not count: Chunks(numchunk) declares indices 0 to 10, so there are eleven
    ''' chunks, and the literal 10 used for wrap-around in Update must match this value.
    ''' </summary>
    Public Shared numchunk As Integer = 10
    Public Shared singlecity As Boolean = False
    ''' <summary>
    ''' Ring of 128-pixel-wide terrain chunks; a chunk that scrolls off one edge is moved to the
    ''' other and regenerated, so index order stays the left-to-right order around the ring.
    ''' </summary>
    Public Shared Chunks(numchunk) As TexChunk 
    ''' <summary>
    ''' 0 while alive; Update sets 1 for a crash on the ground and 2 for sinking below the water
    ''' line, and any non-zero value starts the dc countdown.
    ''' </summary>
    Public Shared deathtype As Integer = 0
    Private water As Texture2D
    ''' <summary>
    ''' Frames left before a crash or splash ends the landing; the value 50 also marks the first
    ''' death frame, when the crash or splash sound is started.
    ''' </summary>
    Private dc As Integer = 50
    Public Shared hasocean As Boolean = False
    ''' <summary>
    ''' Frame counter cycling 0 to 100 (101 values); it drives the rover animation frames, city
    ''' marker blinking, water scrolling and the floating bob.
    ''' </summary>
    Public Shared roveranim As Integer = 0
    ''' <summary>
    ''' Base seed picked in the constructor; each chunk's Seedc starts as its index plus this value,
    ''' and the landmark and reward checks compare against globalseed + 20.
    ''' </summary>
    Public Shared globalseed As Integer = 0
    Public Shared gloffset As Long = 0
    ''' <summary>
    ''' Index of the chunk under the screen centre; moved by one, wrapping within 0 to 10, each time
    ''' a chunk is recycled.
    ''' </summary>
    Public Shared CurrChunk As Integer = 5
    ''' <summary>
    ''' Water level; the database value is negated in the constructor so it compares directly with
    ''' Landing.Height, which is below water when smaller than oceanH.
    ''' </summary>
    Public Shared oceanH As Integer = -300
    Private AniTime As Double = 0
    Private Seed As Integer = 0
    ''' <summary>
    ''' Multiplier on ophset when the rover sprite and its ore popups are placed horizontally.
    ''' </summary>
    Public Shared flep As Integer = 1
    ''' <summary>
    ''' Passed straight to SpriteBatch.Draw as the SpriteEffects of the rover sprites, so its
    ''' integer value selects the flip.
    ''' </summary>
    Public Shared facedir As Integer = 0
    ''' <summary>
    ''' Per-screen sound instances; the warning loops are started only when stopped, so repeated
    ''' frames do not restart them.
    ''' </summary>
    Private Crash, CW, land, SW, SlWaW, Sploosh As Audio.SoundEffectInstance
    Public Shared Thrust As Audio.SoundEffectInstance
    ''' <summary>
    ''' Set once the landing sound has played so it is not replayed while the lander stays still on
    ''' the ground.
    ''' </summary>
    Public Shared landplayed As Boolean = False
    ''' <summary>
    ''' The Sun branch and the other-star branch read the same fields, one from CB_SunSS and one
    ''' from CB_StarModule, both indexed by PCInfo.Body.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Name = "MPS2"
        State = ScreenState.Active
        If PCInfo.StarName = "Sun" Then
            PlantGen.Wood = DataBase.CB_SunSS(PCInfo.Body).plantcolor(0)
            PlantGen.Leaf = DataBase.CB_SunSS(PCInfo.Body).plantcolor(1)
            PlantGen.Pedals = DataBase.CB_SunSS(PCInfo.Body).plantcolor(2)
            PlantGen.Corl = DataBase.CB_SunSS(PCInfo.Body).plantcolor(3)
            Tree = PlantGen.Tree(DataBase.CB_SunSS(PCInfo.Body).PlantData(0))
            ThiccTree = PlantGen.ThiccTree(DataBase.CB_SunSS(PCInfo.Body).PlantData(1))
            Bush = PlantGen.Bush(DataBase.CB_SunSS(PCInfo.Body).PlantData(2))
            ThiccBush = PlantGen.ThiccBush(DataBase.CB_SunSS(PCInfo.Body).PlantData(3))
            Flower = PlantGen.Flower(DataBase.CB_SunSS(PCInfo.Body).PlantData(4))
            FlowerPatch = PlantGen.FlowerPatch(DataBase.CB_SunSS(PCInfo.Body).PlantData(5))
            Cactus = PlantGen.Cactus(DataBase.CB_SunSS(PCInfo.Body).PlantData(6))
            Coral = PlantGen.Coral(DataBase.CB_SunSS(PCInfo.Body).PlantData(7))
            CoralBlotch = PlantGen.CoralBlotch(DataBase.CB_SunSS(PCInfo.Body).PlantData(8))
        Else
            PlantGen.Wood = DataBase.CB_StarModule(PCInfo.Body).plantcolor(0)
            PlantGen.Leaf = DataBase.CB_StarModule(PCInfo.Body).plantcolor(1)
            PlantGen.Pedals = DataBase.CB_StarModule(PCInfo.Body).plantcolor(2)
            PlantGen.Corl = DataBase.CB_StarModule(PCInfo.Body).plantcolor(3)
            Tree = PlantGen.Tree(DataBase.CB_StarModule(PCInfo.Body).PlantData(0))
            ThiccTree = PlantGen.ThiccTree(DataBase.CB_StarModule(PCInfo.Body).PlantData(1))
            Bush = PlantGen.Bush(DataBase.CB_StarModule(PCInfo.Body).PlantData(2))
            ThiccBush = PlantGen.ThiccBush(DataBase.CB_StarModule(PCInfo.Body).PlantData(3))
            Flower = PlantGen.Flower(DataBase.CB_StarModule(PCInfo.Body).PlantData(4))
            FlowerPatch = PlantGen.FlowerPatch(DataBase.CB_StarModule(PCInfo.Body).PlantData(5))
            Cactus = PlantGen.Cactus(DataBase.CB_StarModule(PCInfo.Body).PlantData(6))
            Coral = PlantGen.Coral(DataBase.CB_StarModule(PCInfo.Body).PlantData(7))
            CoralBlotch = PlantGen.CoralBlotch(DataBase.CB_StarModule(PCInfo.Body).PlantData(8))
        End If
        ' New base seed for this instance's terrain; every chunk seed and the chunk-0 landmark
        ' test derive from it.
        globalseed = RNG.Free(-10000, 10000)
        ' Decides city access: a fixed list of names allows or forbids it; otherwise a non-Sun
        ' body allows it through its Qst flag or a name containing both "Asteroid" and "66", while
        ' a Sun-system body with Life above 0 sets CaveForest instead.
        If PCInfo.BodyName = "Earth" Or PCInfo.BodyName = "Sovyett" Or PCInfo.BodyName = "Octopopoulos" Or PCInfo.BodyName = "Blob" Or PCInfo.BodyName = "Donk" Then
            enterable = True
        ElseIf PCInfo.BodyName = "Pandora" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "" Then
            enterable = False
        Else
            If PCInfo.StarName <> "Sun" Then
                If DataBase.CB_StarModule(PCInfo.Body).Qst = True Then
                    enterable = True
                End If
                If PCInfo.BodyName.Contains("Asteroid") And PCInfo.BodyName.Contains("66") Then
                    enterable = True
                End If
            Else
                If DataBase.CB_SunSS(PCInfo.Body).Life > 0 Then
                    CaveForest = True
                End If
            End If
        End If
        For I = 0 To Chunks.Length - 1
            ' Chunks is Shared, so textures left by an earlier construction are disposed before
            ' the slot is replaced.
            If Chunks(I) IsNot Nothing AndAlso Chunks(I).Img IsNot Nothing Then Chunks(I).Img.Dispose()
            Chunks(I) = New TexChunk
            Chunks(I).Pos = New Vector2(128 * (I - 1), 0)
            Chunks(I).Img = New Texture2D(Globals.Graphics.GraphicsDevice, 128, 720)
            Chunks(I).Seedc = I + globalseed
            Chunks(I).Gen(I)
            Chunks(I).City = Chunks(I).Seedc + RNG.Fixed(0, 4, 0)
            ' Offset shifts each chunk vertically so its first column meets the previous chunk's
            ' last column. Example: chunk 4 ends at Terr(127) = 300 with Offset 20 and chunk 5
            ' starts at Terr(0) = 250, so chunk 5 gets 300 - 250 + 20 = 70, putting both edges at
            ' 320.
            If I > 0 Then
                Chunks(I).Offset = (Chunks(I - 1).Terr(127) - Chunks(I).Terr(0)) + Chunks(I - 1).Offset
            End If
            Chunks(I).DrawT()
        Next
        
        hasocean = False
        If PCInfo.StarName = "Sun" Then
            If DataBase.CB_SunSS(PCInfo.Body).hasocean = True Then
                hasocean = True
            End If
            oceanH = DataBase.CB_SunSS(PCInfo.Body).oceanH
        Else
            If DataBase.CB_StarModule(PCInfo.Body).hasocean = True Then
                hasocean = True
            End If
            oceanH = DataBase.CB_StarModule(PCInfo.Body).oceanH
        End If
        ' Negated so that Landing.Height < oceanH means the lander is under the water surface.
        oceanH *= -1
        ' Builds a 1400x20 wave strip: a black fill, then for each column a one-pixel-wide run of
        ' ocean colour starting at ceil(sin(x / 4) * 2), a small value between -2 and 2, so the
        ' top edge ripples; black is then made transparent so only the water remains.
        If hasocean Then
            water = New Texture2D(Globals.Graphics.GraphicsDevice, 1400, 20) 
            DrawLive.Send(water)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1400, 20), New Rectangle(0, 0, 1, 1), Color.Black)
            For ing As Integer = 0 To 1400
                If PCInfo.StarName = "Sun" Then
                    DrawLive.Modify(Textures.Null, New Rectangle(ing, Math.Ceiling(Math.Sin(ing / 4) * 2), 1, 40), New Rectangle(0, 0, 1, 1), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
                Else
                    DrawLive.Modify(Textures.Null, New Rectangle(ing, Math.Ceiling(Math.Sin(ing / 4) * 2), 1, 40), New Rectangle(0, 0, 1, 1), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
                End If
            Next
            water = DrawLive.Retrieve()
            water = DrawLive.Transparancy(water, Color.Black)
        End If

        ScreenManager.ShowGUI = True
        Landing.AminStart()

        ' One popup box per ore index; Update fills at most indices 0 to 23, while Draw walks all
        ' 26.
        For i As Integer = 0 To periodboxes.Length - 1
            periodboxes(i) = New PeriodicBox()
        Next

        ' Volume is PlayerSettings.Sounds taken as a percentage, with the speed warning at 80
        ' percent of it. Example: Sounds = 50 gives 0.5, and 0.4 for the speed warning.
        Crash = Sounds.Crash.CreateInstance
        CW = Sounds.CrashWarn.CreateInstance
        CW.IsLooped = True
        land = Sounds.Land.CreateInstance
        SW = Sounds.SpeedWarn.CreateInstance
        SW.IsLooped = True
        SlWaW = Sounds.SlopeWaterWarn.CreateInstance
        SlWaW.IsLooped = True
        Sploosh = Sounds.Sploosh.CreateInstance
        Thrust = Sounds.Thrust.CreateInstance
        Thrust.IsLooped = True

        Crash.Volume = PlayerSettings.Sounds / 100
        CW.Volume = PlayerSettings.Sounds / 100
        land.Volume = PlayerSettings.Sounds / 100
        SW.Volume = PlayerSettings.Sounds * 0.8 / 100
        SlWaW.Volume = PlayerSettings.Sounds / 100
        Sploosh.Volume = PlayerSettings.Sounds / 100
        Thrust.Volume = PlayerSettings.Sounds / 100
    End Sub
    ''' <summary>
    ''' Enter acts only while this screen is Active and takes the first matching case: enter the
    ''' current chunk's city, do nothing for a city on a CaveForest body, or release the rover once
    ''' landed alive.
    ''' </summary>
    Public Overrides Sub HandleInput() 
        If Input.KeyPressed(Keys.Enter) And State = ScreenState.Active Then
            ' Every sound instance of this screen is stopped before the city screen is added, so
            ' no warning loop keeps playing behind it.
            If Chunks(CurrChunk).HasCity And enterable And Landing.landed Then
                Crash.Stop()
                CW.Stop()
                land.Stop()
                SW.Stop()
                SlWaW.Stop()
                Sploosh.Stop()
                Thrust.Stop()
                ScreenManager.AddScreen(New CityView())
                MusicKeeper.Exploring.Pitch = 0.2
                CityView.CityName = Chunks(CurrChunk).CityN
                ScreenManager.FreezeAll("CityView")

            ElseIf Chunks(CurrChunk).HasCity And CaveForest And Landing.landed Then
            ElseIf Landing.landed And deathtype = 0 And Landing.released = False And Rover.stait <> 0 Then

                Landing.released = True
                PlayerSettings.energy = PlayerSettings.emax
                ScreenManager.AddScreen(New Rover())

            End If
        End If
    End Sub
    ''' <summary>
    ''' Per-frame scroll delta, not a position: Update adds it to every chunk's Pos and then resets
    ''' it to zero, so the starting Y of 400 moves all chunks down 400 pixels once, on the first
    ''' frame.
    ''' </summary>
    Private camera As Vector2 = New Vector2(0, 400)
    Dim zoom As Single = 1
    Dim speed As Integer = 1
    ''' <summary>
    ''' Frames left before a mining cycle in Rover.stait 3 pays out; reset to 100 after each payout.
    ''' </summary>
    Private cooloff As Integer = 100
    ''' <summary>
    ''' Surface heights (terrain plus Offset) at the first (X) and last (Y) of the 21 sampled
    ''' columns, used for the rover's tilt.
    ''' </summary>
    Dim posesC As Point = New Point(0, 0)
    ''' <summary>
    ''' 26 boxes, indices 0 to 25, for the floating "+amount symbol" labels shown after mining.
    ''' </summary>
    Dim periodboxes(25) As PeriodicBox
    ''' <summary>
    ''' Order matters here: the horizontal delta from Landing is taken first and the terrain checks
    ''' use chunk positions from the previous frame. Chunks are moved and recycled only afterwards,
    ''' so CurrChunk and Pos agree during every check.
    ''' </summary>
    Public Overrides Sub Update()

        ' Adds the weather screen at most once, found by name, when the body has an atmosphere or
        ' weather.
        If Landing.atmosphere = True Or Landing.weather > 0 Then
            If ScreenManager.Find("Weather") = False Then
                ScreenManager.AddScreen(New Weather())
            End If
        End If

        ' Volumes are reapplied when the setting changes; only Crash is compared because every
        ' instance is set from the same value.
        If Not Crash.Volume = PlayerSettings.Sounds / 100 Then
            Crash.Volume = PlayerSettings.Sounds / 100
            CW.Volume = PlayerSettings.Sounds / 100
            land.Volume = PlayerSettings.Sounds / 100
            SW.Volume = PlayerSettings.Sounds * 0.8 / 100
            SlWaW.Volume = PlayerSettings.Sounds / 100
            Sploosh.Volume = PlayerSettings.Sounds / 100
            Thrust.Volume = PlayerSettings.Sounds / 100
        End If

        ' roveranim wraps after 100; the Select Case ranges in Draw are written against exactly 0
        ' to 100.
        roveranim += 1
        If roveranim > 100 Then
            roveranim = 0
        End If

        ' Landing.exx becomes this frame's horizontal scroll and is zeroed so the same movement is
        ' not applied twice.
        camera.X -= Landing.exx
        Landing.exx = 0

        ' Rover phase: sample the surface over screen columns 630 to 650 around the rover at x
        ' 640, keeping the highest (x) and lowest (m) values and the heights at both ends.
        If Landing.released = True Then
            For R As Integer = 0 To periodboxes.Length - 1
                periodboxes(R).aminate()
            Next
            Dim x As Integer = -5000
            Dim m As Integer = 80000
            Dim q As Integer = CurrChunk
            ' Column inside a chunk is 630 + I - Pos.X. When Pos.X is above 620, early samples
            ' fall before column 0 and are read from the left chunk at index + 128, chunk 10 being
            ' the left neighbour of chunk 0. Example: Pos.X = 635 gives -5..-1 for I = 0..4, read
            ' as 123..127, then 0..15 in the current chunk.
            If Chunks(CurrChunk).Pos.X + 20 > 640 Then
                For I As Integer = 0 To 20
                    If 630 + I - Chunks(CurrChunk).Pos.X < 0 Then
                        If CurrChunk = 0 Then
                            q = 10
                        Else
                            q = CurrChunk - 1
                        End If
                        If Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset > x Then
                            x = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset
                        End If
                        If Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset < m Then
                            m = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset
                        End If
                        If I = 0 Then
                            posesC.X = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset
                        End If
                        If I = 20 Then
                            posesC.Y = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(q).Offset
                        End If
                        Continue For
                    End If
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > x Then
                        x = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < m Then
                        m = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 0 Then
                        posesC.X = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 20 Then
                        posesC.Y = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                Next
            ElseIf Chunks(CurrChunk).Pos.X + 100 < 640 Then
                For I As Integer = 0 To 20
                    If 630 + I - Chunks(CurrChunk).Pos.X > 127 Then
                        If CurrChunk = 10 Then
                            q = 0
                        Else
                            q = CurrChunk + 1
                        End If
                        If Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset > x Then
                            x = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset
                        End If
                        If Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset < m Then
                            m = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset
                        End If
                        If I = 0 Then
                            posesC.X = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset
                        End If
                        If I = 20 Then
                            posesC.Y = Chunks(q).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(q).Offset
                        End If
                        Continue For
                    End If
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > x Then
                        x = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < m Then
                        m = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 0 Then
                        posesC.X = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 20 Then
                        posesC.Y = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                Next
            Else
                ' Otherwise all 21 samples lie inside the current chunk.
                For I As Integer = 0 To 20
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > x Then
                        x = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < m Then
                        m = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 0 Then
                        posesC.X = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If I = 20 Then
                        posesC.Y = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                Next
            End If

            ' Rover.cans is true when the sampled surface varies by less than 12 pixels. Example:
            ' heights from 200 to 210 give 10, so true; 200 to 215 gives 15, so false.
            If x - m < 12 Then
                Rover.cans = True
            Else
                Rover.cans = False
            End If
            ' Tilt from the rise across the 20-pixel span. Example: end heights 100 and 110 give
            ' atan2(10, 20), about 0.46 radians, which Draw uses as the rover's rotation.
            Dim eh = Math.Atan2(posesC.Y - posesC.X, 20)
            
            great = eh
            ' Ground following: Terr(640 - Pos.X) + Height + Offset is the gap between lander and
            ' ground under x 640, 0 meaning contact. Outside state 7 the whole gap is taken from
            ' Height and added to wyy, so the rover stays on the surface and the lander sprite,
            ' drawn at 403 - wyy, shifts by the same amount.
            Dim o As Integer = 0
            Dim diffeh As Integer = 0
            If Not Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset = o And Not Rover.stait = 7 Then
                diffeh = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset - o
                Landing.Height -= diffeh
                Landing.wyy += diffeh
            ElseIf Rover.stait = 7 Then
                diffeh = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset - o
                If diffeh < 1 Then
                    Rover.stait = 1
                    Landing.Height -= diffeh
                    Landing.wyy += diffeh
                End If
            End If
            ' Below the water line the rover floats (state 7) if the player owns the floatie,
            ' otherwise it drops to state 0, which Draw renders without a rover sprite.
            If hasocean = True Then
                If Landing.Height < oceanH Then
                    If PlayerSettings.HasFloatie Then
                        Rover.stait = 7
                    Else
                        Rover.stait = 0
                    End If
                End If
            End If

            ' Per-state work: state 3 mines after a countdown and state 6 charges energy.
            Select Case Rover.stait
                Case 3
                    ' A mining cycle takes 100 frames; the payout then returns the rover to state
                    ' 1.
                    cooloff -= 1
                    If cooloff <= 0 Then
                        cooloff = 100
                        Rover.stait = 1
                        ' Called before the ore rolls; its return value is not used.
                        RNG.Fixed(0, 1, Landing.Height / 10, True)
                        ' Asteroids roll only ore indices 0 to 9; other bodies roll 0 to 23 and
                        ' also zero PlayerSettings.ore.
                        If PCInfo.BodyName.Contains("Asteroid") Then
                            For k As Integer = 0 To 9
                                Dim ored As Integer
                                If PCInfo.StarName = "Sun" Then
                                    ' Yield is the body's abundance times the RNG.Fixed(0, 100,
                                    ' ...) result, whose third argument combines height, ore index
                                    ' and Rover.xhi, divided by 10 and stored as an Integer.
                                    ' Example: abundance 3 and a result of 40 give 120 / 10 = 12
                                    ' units.
                                    ored = (DataBase.CB_SunSS(PCInfo.Body).Ores(k) * RNG.Fixed(0, 100, Landing.Height * (k + 1) * Rover.xhi / 10))/10
                                    Rover.Ores(k) += ored
                                    ' Positive yields add 100 to GUI.Changing for that ore; every
                                    ' rolled index, zero or not, gets its popup box reset with the
                                    ' amount.
                                    If ored > 0 Then
                                        GUI.Changing(k) += 100
                                    End If
                                    periodboxes(k).amt = ored
                                    periodboxes(k).rest()
                                Else
                                    ored = (DataBase.CB_StarModule(PCInfo.Body).Ores(k) * RNG.Fixed(0, 100, Landing.Height * (k + 1) * Rover.xhi / 10))/10
                                    Rover.Ores(k) += ored
                                    If ored > 0 Then
                                        GUI.Changing(k) += 100
                                    End If
                                    periodboxes(k).amt = ored
                                    periodboxes(k).rest()
                                End If
                            Next
                        Else
                            For k As Integer = 0 To 23
                                Dim ored As Integer
                                If PCInfo.StarName = "Sun" Then
                                    ored = (DataBase.CB_SunSS(PCInfo.Body).Ores(k) * RNG.Fixed(0, 100, Landing.Height * (k + 1) * Rover.xhi / 10))/10
                                    Rover.Ores(k) += ored
                                    If ored > 0 Then
                                        GUI.Changing(k) += 100
                                    End If
                                    periodboxes(k).amt = ored
                                    periodboxes(k).rest()
                                Else
                                    ored = (DataBase.CB_StarModule(PCInfo.Body).Ores(k) * RNG.Fixed(0, 100, Landing.Height * (k + 1) * Rover.xhi / 10))/10
                                    Rover.Ores(k) += ored
                                    If ored > 0 Then
                                        GUI.Changing(k) += 100
                                    End If
                                    periodboxes(k).amt = ored
                                    periodboxes(k).rest()
                                End If
                            Next
                            PlayerSettings.ore = 0
                        End If
                    End If
                    
                    ' Energy drains by UsageRate / 1000 on every frame spent in state 3, not only
                    ' on payout.
                    PlayerSettings.energy -= PlayerSettings.UsageRate / 1000
                    ' Rover cargo per ore is capped at 100 in both Ores and OresINT.
                    For p = 0 To Rover.Ores.Length - 1
                        If Rover.Ores(p) > 100 Then
                            Rover.Ores(p) = 100
                            Rover.OresINT(p) = 100
                        End If
                    Next
                Case 6
                    ' Charging runs until energy reaches emax + 10, then the rover returns to
                    ' state 1. Gain per frame is (255 - overlay alpha) / (1000 / Chargerate),
                    ' divided by Weather.Type + 1 in weather. Example: alpha 55 and Chargerate 5
                    ' give 200 / 200 = 1, or 0.5 with Weather.Type 1.
                    If PlayerSettings.energy < PlayerSettings.emax + 10 Then
                        If Weather.Type > 0 Then
                            PlayerSettings.energy += Math.Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate)) / (Weather.Type + 1)
                        Else
                            PlayerSettings.energy += Math.Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate))
                        End If
                    Else
                        Rover.stait = 1
                    End If
            End Select
        Else
            ' Descent phase: terrain checks run only below height 1200, using the same 21-column
            ' window as the rover phase but keeping only the highest (h) and lowest (l) surface.
            If Landing.Height < 1200 Then
                Dim NoCrazyHills As Boolean = True
                Dim h As Integer = -5000
                Dim l As Integer = 80000
                Dim p As Integer = CurrChunk
                If Chunks(CurrChunk).Pos.X + 20 > 640 Then
                    For I As Integer = 0 To 20
                        If 630 + I - Chunks(CurrChunk).Pos.X < 0 Then
                            If CurrChunk = 0 Then
                                p = 10
                            Else
                                p = CurrChunk - 1
                            End If
                            If Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(p).Offset > h Then
                                h = Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(p).Offset
                            End If
                            If Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(p).Offset < l Then
                                l = Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X + 128) + Chunks(p).Offset
                            End If
                            Continue For
                        End If
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > h Then
                            h = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < l Then
                            l = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                    Next
                ElseIf Chunks(CurrChunk).Pos.X + 100 < 640 Then
                    For I As Integer = 0 To 20
                        If 630 + I - Chunks(CurrChunk).Pos.X > 127 Then
                            If CurrChunk = 10 Then
                                p = 0
                            Else
                                p = CurrChunk + 1
                            End If
                            If Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(p).Offset > h Then
                                h = Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(p).Offset
                            End If
                            If Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(p).Offset < l Then
                                l = Chunks(p).Terr(630 + I - Chunks(CurrChunk).Pos.X - 128) + Chunks(p).Offset
                            End If
                            Continue For
                        End If
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > h Then
                            h = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < l Then
                            l = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                    Next
                Else
                    For I As Integer = 0 To 20
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > h Then
                            h = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                        If Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < l Then
                            l = Chunks(CurrChunk).Terr(630 + I - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                    Next
                End If
                ' A spread above 9 pixels marks the ground as too steep, where any touchdown is a
                ' crash.
                If h - l > 9 Then
                    NoCrazyHills = False
                End If
                ' At or below the water line the lander sinks: landed is cleared, the fall speed
                ' is held at 6 and deathtype 2 starts the splash sequence.
                If hasocean = True Then
                If Landing.Height <= oceanH Then
                    Landing.landed = False
                    Landing.Vel.Y = 6
                    deathtype = 2
                End If
            End If
                ' On flat ground, touchdown (gap 0 or less) lands normally unless Vel.Y is above
                ' MAXSPED, which is a crash; speeding is refreshed here for the HUD and the
                ' warning sound.
                If NoCrazyHills = True Then
                    warning = False
                    If Landing.Vel.Y > PlayerSettings.MAXSPED Then
                        speeding = True
                    Else
                        speeding = False
                    End If
                    
                    If Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset <= 0 Then
                        Landing.landed = True
                        If Landing.Vel.Y > PlayerSettings.MAXSPED Then
                            deathtype = 1
                            Landing.Vel.Y = 0
                        End If
                    End If
                Else
                    warning = True
                    If Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset <= 0 Then
                        Landing.landed = True
                        deathtype = 1
                        Landing.Vel.Y = 0
                    End If
                End If
                'Detecting gamever lose
                If deathtype > 0  Then
                    ' The death sequence lasts 50 frames; the first plays the crash or splash
                    ' sound and stops the others.
                    If dc = 50 Then
                        If deathtype <> 2 Then
                            Crash.Play()
                            CW.Stop()
                            land.Stop()
                            SW.Stop()
                            SlWaW.Stop()
                            Sploosh.Stop()
                            Thrust.Stop()
                        Else
                            Sploosh.Play()
                            Crash.Stop()
                            CW.Stop()
                            land.Stop()
                            SW.Stop()
                            SlWaW.Stop()
                            Thrust.Stop()
                        End If
                    End If
                    dc -= 1
                    ' At the end the probe is lost: landing values are reset for the next attempt,
                    ' PlayerSettings.Ores 100 to 130 are cleared, one probe is removed, the music
                    ' changes and the orbit menu replaces this screen along with its Landing and
                    ' Weather screens.
                    If dc <= 0 Then
                        Crash.Stop()
                        CW.Stop()
                        land.Stop()
                        SW.Stop()
                        SlWaW.Stop()
                        Sploosh.Stop()
                        Thrust.Stop()
                        dc = 50
                        Landing.Height = 30000
                        Landing.Vel.Y = 0
                        deathtype = 0
                        Landing.landed = False
                        For rl As Integer = 100 To 130
                            PlayerSettings.Ores(rl) = 0
                        Next
                        PlayerSettings.probes -= 1
                        MusicKeeper.Exploring.Stop()
                        MusicKeeper.SS.Play()
                        ScreenManager.AddScreen(New Orbit_Menu())
                        GUI.Format -= 1
                        Rover.stait = 1
                        ScreenManager.UnloadScreen("Landing")
                        ScreenManager.UnloadScreen("MPS2")
                        ScreenManager.UnloadScreen("Weather")
                    End If
                End If
            End If
        End If
        ' One-time rewards for landing on specific bodies of other stars, each gated by its
        ' Achievements slot being 0. Slots 4, 5, 6, 7, 8, 3, 2 and 1 set EEPlanets characters 0 to
        ' 7 in that order; the Substring edits need at least 7 characters, and the last case drops
        ' anything after the eighth.
        If Landing.landed And Not PCInfo.StarName = "Sun" Then
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Hel" And PCInfo.StarName = "Thanatos" Then
                If PlayerSettings.Achievements(4) = 0 Then
                    PlayerSettings.Achievements(4) = 1
                    PlayerSettings.Moneys += 666
                    GUI.moneyschange += 666
                    PlayerSettings.Ores(4) += 5
                    GUI.Changing(4) += 50
                    PlayerSettings.Damage += 1
                    PlayerSettings.EEPlanets = "1" & PlayerSettings.EEPlanets.Substring(1)
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Octopopoulos" And PCInfo.StarName = "Kalamari" Then
                If PlayerSettings.Achievements(5) = 0 Then
                    PlayerSettings.Achievements(5) = 1
                    PlayerSettings.Moneys += 800
                    GUI.moneyschange += 800
                    PlayerSettings.Ores(14) += 1
                    GUI.Changing(14) += 10
                    PlayerSettings.HasFloatie = True
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0,1 ) & "1" & PlayerSettings.EEPlanets.Substring(2)
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Sovyett" And PCInfo.StarName = "Proletaria" Then
                If PlayerSettings.Achievements(6) = 0 Then
                    PlayerSettings.Achievements(6) = 1
                    PlayerSettings.Moneys += 0
                    PlayerSettings.Ores(0) += 10
                    GUI.Changing(0) += 100
                    PlayerSettings.Thrust += 0.1
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 2) & "1" & PlayerSettings.EEPlanets.Substring(3)
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Blob" And PCInfo.StarName = "Blob" Then
                If PlayerSettings.Achievements(7) = 0 Then
                    PlayerSettings.Achievements(7) = 1
                    PlayerSettings.Moneys += 810.8
                    GUI.moneyschange += 810.8
                    PlayerSettings.Ores(8) += 5
                    GUI.Changing(8) += 50
                    PlayerSettings.emax += 50
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 3) & "1" & PlayerSettings.EEPlanets.Substring(4)
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Home" And PCInfo.StarName = "Eimaj" Then
                If PlayerSettings.Achievements(8) = 0 Then
                    PlayerSettings.Achievements(8) = 1
                    PlayerSettings.Moneys += 0
                    PlayerSettings.Ores(0) += 0
                    PlayerSettings.energy = 10
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 4) & "1" & PlayerSettings.EEPlanets.Substring(5)
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" Then
                ' Chunk 0 starts with Seedc = globalseed, gains 10 each time it is moved from the
                ' left edge to the right and loses 10 the other way, so globalseed + 20 means it
                ' has been carried round twice more rightward; with CurrChunk = 0 the lander must
                ' stand on that copy.
                If globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
                    If PlayerSettings.Achievements(3) = 0 Then
                        PlayerSettings.Achievements(3) = 1
                        PlayerSettings.Moneys += 400
                        GUI.moneyschange += 400
                        PlayerSettings.Ores(13) += 9
                        GUI.Changing(13) += 90
                        PlayerSettings.MAXSPED += 0.2
                        PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 5) & "1" & PlayerSettings.EEPlanets.Substring(6)
                    End If
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" Then
                ' Same chunk 0 seed and position test as the previous case.
                If globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
                    If PlayerSettings.Achievements(2) = 0 Then
                        PlayerSettings.Achievements(2) = 1
                        PlayerSettings.Moneys += 450
                        GUI.moneyschange += 450
                        PlayerSettings.Ores(20) += 5
                        GUI.Changing(20) += 50
                        PlayerSettings.Parachutu += 0.3
                        PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 6) & "1" & PlayerSettings.EEPlanets.Substring(7)
                    End If
                End If
            End If
            If DataBase.CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" Then
                ' Same chunk 0 seed and position test again.
                If globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
                    If PlayerSettings.Achievements(1) = 0 Then
                        PlayerSettings.Achievements(1) = 1
                        PlayerSettings.Moneys += 500
                        GUI.moneyschange += 500
                        PlayerSettings.Ores(16) += 5
                        GUI.Changing(16) += 50
                        PlayerSettings.MAXSPED += 0.3
                        PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 7) & "1"
                    End If
                End If
            End If
        End If

        ' Applies this frame's scroll to every chunk and recycles those that leave the screen,
        ' moving CurrChunk by one with each recycle.
        For I As Integer = 0 To Chunks.Length - 1
            Chunks(I).Pos.X += camera.X
            Chunks(I).Pos.Y += camera.Y
            ' Past x -128 a chunk jumps right by 128 * 11 = 1408 pixels, its seed rises by 10,
            ' terrain is regenerated and Offset is chained from the left neighbour (chunk 10 for
            ' chunk 0) so the surface stays continuous.
            If Chunks(I).Pos.X < -128 Then
                CurrChunk += 1
                If CurrChunk > 10 Then
                    CurrChunk = 0
                End If
                Chunks(I).Pos.X += 128 * Chunks.Length
                Chunks(I).Seedc += 10
                Chunks(I).Gen(I)
                If I = 0 Then
                    Chunks(I).Offset = (Chunks(10).Terr(127) - Chunks(I).Terr(0)) + Chunks(10).Offset
                Else
                    Chunks(I).Offset = (Chunks(I - 1).Terr(127) - Chunks(I).Terr(0)) + Chunks(I - 1).Offset
                End If
                Chunks(I).DrawT()
            End If
            ' Mirror case past x 1280: the chunk reappears 1408 pixels to the left and its column
            ' 127 is matched to the right neighbour's column 0 (chunk 0 for chunk 10).
            If Chunks(I).Pos.X > 1280 Then
                CurrChunk -= 1
                If CurrChunk < 0 Then
                    CurrChunk = 10
                End If
                Chunks(I).Pos.X -= 128 * Chunks.Length
                Chunks(I).Seedc -= 10
                Chunks(I).Gen(I)
                If I = 10 Then
                    Chunks(I).Offset = (Chunks(0).Terr(0) - Chunks(I).Terr(127)) + Chunks(0).Offset
                Else
                    Chunks(I).Offset = (Chunks(I + 1).Terr(0) - Chunks(I).Terr(127)) + Chunks(I + 1).Offset
                End If
                Chunks(I).DrawT()
            End If
        Next

        ' Delta is spent; the next frame starts from zero plus whatever Landing.exx reports.
        camera = New Vector2(0, 0)

        ' Thrust loop plays while Landing.staye is above 2, the states that Draw shows with the
        ' taller lander frame.
        If Landing.staye > 2 Then
            If Thrust.State = SoundState.Stopped Then
                Thrust.Play()
            End If
        Else
            Thrust.Stop()
        End If

        ' distfromG is the gap above the ground under x 640. TimeToFall = gap / fall speed and
        ' TimeToHalt = speed / net thrust; smaller ratios leave less margin. Example: gap 6000 at
        ' speed 20 gives 300, net thrust 0.5 - 0.1 = 0.4 gives 50, ratio 6. The ratio is refreshed
        ' only above 1200 while falling and otherwise keeps its last value.
        If deathtype = 0 Then
        distfromG = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset

            Dim ThrustFor As Single = PlayerSettings.Thrust - Landing.Gravity
            Dim TimeToFall As Single = distfromG / Landing.Vel.Y + 0.0001
            Dim TimeToHalt As Single = Landing.Vel.Y / ThrustFor + 0.0001
            If distfromG > 1200 And Landing.Vel.Y > 0 Then
                changeofsurvival = TimeToFall / TimeToHalt + 0.0001
            End If
            ' The landing sound plays on the first frame the lander is landed with zero vertical
            ' speed.
            If Landing.Vel.Y = 0 And Landing.landed And landplayed = False Then
                land.Play()
                landplayed = True
            End If
            ' Difficulty 0 autopilot: thrust when the estimate is under 0.8 high up, or near the
            ' ground when the speed is within 0.1 of MAXSPED.
            If PlayerSettings.Difficulty = 0 Then
                If changeofsurvival < 0.8 And distfromG > 1200 And Landing.Vel.Y > 0 Then
                    Landing.thrustup()
                ElseIf Landing.Vel.Y + 0.1 > PlayerSettings.MAXSPED And distfromG <= 1200 Then
                    Landing.thrustup()
                End If
                ' Height - distfromG equals -(Terr + Offset), the ground level in Height's units;
                ' when the ground lies above the water the empty branch skips the water thrust,
                ' otherwise thrust fires within 30 of the water, or within 130 when falling faster
                ' than 2.
                If Landing.Height - distfromG > oceanH Then
                ElseIf Landing.Height - 30 <= oceanH Then
                    Landing.thrustup()
                ElseIf Landing.Height - 130 <= oceanH And Landing.Vel.Y > 2 Then
                    Landing.thrustup()
                End If
                ' The autopilot also moves left over steep ground or over ground within 5 of the
                ' water line.
                If warning = True Then
                    Landing.goleft()
                End If
                If hasocean = True Then
                    If Landing.Height - distfromG - 5 <= oceanH Then
                        Landing.goleft()
                    End If
                End If
            End If
        End If
        ' Speed warning loops while speeding or, high up, while the estimate is below 0.7;
        ' otherwise it is stopped.
        If speeding = True Then
            If SW.State = SoundState.Stopped Then
                SW.Play()
            End If
        ElseIf changeofsurvival < 0.7 And distfromG > 1200 Then
            If SW.State = SoundState.Stopped Then
                SW.Play()
            End If
        Else
            SW.Stop()
        End If
        ' Slope-and-water warning loops over steep ground or over ground lying at or below the
        ' water line.
        If warning = True Then
            If SlWaW.State = SoundState.Stopped Then
                SlWaW.Play()
            End If
        ElseIf Landing.Height - distfromG <= oceanH And hasocean = True Then
            If SlWaW.State = SoundState.Stopped Then
                SlWaW.Play()
            End If
        Else
            SlWaW.Stop()
        End If
    End Sub

    ''' <summary>
    ''' HUD flags written by Update and read by Draw and the warning sounds: warning marks steep
    ''' ground below, speeding marks a fall faster than MAXSPED.
    ''' </summary>
    Dim warning As Boolean = False
    Dim speeding As Boolean = False
    ''' <summary>
    ''' Horizontal shift of the current rover frame, reused to place the ore popups beside it.
    ''' </summary>
    Dim ophset As Integer = 0
    ''' <summary>
    ''' Ground tilt in radians from Update, used as the rover sprite's rotation.
    ''' </summary>
    Dim great As Single = 0

    ''' <summary>
    ''' Allows entering a city with Enter; set only in the constructor.
    ''' </summary>
    Dim enterable As Boolean = False

    ''' <summary>
    ''' Set for a Sun-system body with life; the city marker is shown, but Enter does nothing there.
    ''' </summary>
    Dim CaveForest As Boolean = False
    ''' <summary>
    ''' Gap above the ground under the screen centre, refreshed only while deathtype is 0.
    ''' </summary>
    Dim distfromG As Single
    ''' <summary>
    ''' TimeToFall / TimeToHalt; below 0.8 it triggers the autopilot and below 0.7 the warnings.
    ''' </summary>
    Dim changeofsurvival As Single = 0
    ''' <summary>
    ''' Draws back to front in one Immediate batch: water, landmarks, chunks, HUD icons, lander or
    ''' rover, popups, then a full-screen tint. World positions add Landing.Height, so the ground
    ''' moves vertically while the lander stays near y 400.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' The water strip scrolls left by up to 50 pixels as roveranim cycles, with a 10 percent
        ' tint of the ocean colour filling 1400 pixels beneath it.
        If hasocean = True Then
            Globals.SpriteBatch.Draw(water, New Rectangle(-(roveranim / 2), Landing.Height + Math.Abs(oceanH) + 420, 1400, 20), Color.White)
            If PCInfo.StarName = "Sun" Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Landing.Height + Math.Abs(oceanH) + 440, 1280, 1400), DataBase.CB_SunSS(PCInfo.Body).Colous(1) * 0.1)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Landing.Height + Math.Abs(oceanH) + 440, 1280, 1400), DataBase.CB_StarModule(PCInfo.Body).Colous(1) * 0.1)
            End If
        End If

        ' Landmarks on chunk 0 appear only when its seed equals globalseed + 20, the same test as
        ' those bodies' rewards; each is a sprite standing on Terr(0) over a 200-pixel pillar in
        ' body colour 9.
        If PCInfo.StarName <> "Sun" Then
            If globalseed + 20 = Chunks(0).Seedc Then
                If DataBase.CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 32, 19, 32), New Rectangle(178, 251, 19, 32), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 19, 200), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                End If
                If DataBase.CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 250, 164, 250), New Rectangle(127, 205, 26, 30), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X + 30, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 84, 200), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                End If
                If DataBase.CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 29, 11, 29), New Rectangle(483, 301, 11, 29), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 11, 200), DataBase.CB_StarModule(PCInfo.Body).Colous(9))
                End If
            End If
        End If

        ' Each chunk is drawn at its Offset-adjusted height, then its bottom pixel row is
        ' stretched 1020 pixels downward to fill the ground below the 720-pixel texture.
        For I As Integer = 0 To Chunks.Length - 1
            Globals.SpriteBatch.Draw(Chunks(I).Img, New Rectangle(Chunks(I).Pos.X, Chunks(I).Pos.Y + Chunks(I).Offset + Landing.Height + 25, 128, 720), Color.White)
            Globals.SpriteBatch.Draw(Chunks(I).Img, New Rectangle(Chunks(I).Pos.X, Chunks(I).Pos.Y + Chunks(I).Offset + 720 + Landing.Height + 25, 128, 1020), New Rectangle(0, 719, 128, 1), Color.White)
            ' City marker hovers 120 pixels above the middle column of the current chunk, gray for
            ' the first half of each roveranim cycle and white for the second.
            If Chunks(I).HasCity And CurrChunk = I And enterable Then
                If roveranim < 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(I).Pos.X + 40, Chunks(I).Pos.Y + Chunks(I).Offset + Landing.Height + Chunks(I).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.Gray)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(I).Pos.X + 40, Chunks(I).Pos.Y + Chunks(I).Offset + Landing.Height + Chunks(I).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.White)
                End If
            ElseIf Chunks(I).HasCity And CurrChunk = I And CaveForest Then
                If roveranim < 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(I).Pos.X + 40, Chunks(I).Pos.Y + Chunks(I).Offset + Landing.Height + Chunks(I).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.Gray)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(I).Pos.X + 40, Chunks(I).Pos.Y + Chunks(I).Offset + Landing.Height + Chunks(I).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.White)
                End If
            End If
        Next

        ' HUD icons sit just right of the lander at x 645; the water and steep-ground icons share
        ' one spot, with the steep-ground icon drawn last.
        If speeding = True Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 380, 18, 18), New Rectangle(208, 5, 9, 9), Color.White)
        End If
        If Landing.Height - distfromG <= oceanH And hasocean = True And Landing.released = False Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 376, 10, 20), New Rectangle(161, 86, 5, 10), Color.White)
        End If
        If warning = True Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 376, 10, 20), New Rectangle(220, 4, 5, 10), Color.White)
        End If
        
        ' On difficulty 0 or 1, a low survival estimate shows an orange copy of the speed icon on
        ' frames where the random roll exceeds 50.
        If PlayerSettings.Difficulty < 2 Then
            If changeofsurvival < 0.7 And speeding = False And distfromG > 1200 And Randomz.GetRandom(0, 100) > 50 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 380, 18, 18), New Rectangle(208, 5, 9, 9), Color.Orange)
            End If
        End If
        ' Fuel gauge height is fuel / fuelmax of 20 pixels. Example: 30 of 60 fuel draws a
        ' 10-pixel bar.
        If Landing.released = False Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(624, 400, 4, PlayerSettings.fuel / PlayerSettings.fuelmax * 20), Color.Brown)
        End If

        ' Lander frame by Landing.staye: 0 to 2 use one frame and 3 to 5 a taller one, with 1 and
        ' 4 rotated 0.12 radians and 2 and 5 rotated 6.12 radians, a small tilt the other way.
        If Landing.landed = False And deathtype = 0 And Landing.released = False Then
            Select Case Landing.staye
                Case 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 400, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
                Case 1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(654, 400, 28, 26), New Rectangle(228, 1, 14, 13), Color.White, 0.12, New Vector2(14, 0), SpriteEffects.None, 0)
                Case 2
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 400, 28, 26), New Rectangle(228, 1, 14, 13), Color.White, 6.12, New Vector2(0, 0), SpriteEffects.None, 0)
                Case 3
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 400, 28, 32), New Rectangle(243, 1, 14, 16), Color.White)
                Case 4
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(654, 400, 28, 32), New Rectangle(243, 1, 14, 16), Color.White, 0.12, New Vector2(14, 0), SpriteEffects.None, 0)
                Case 5
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(624, 400, 28, 32), New Rectangle(243, 1, 14, 16), Color.White, 6.12, New Vector2(0, 0), SpriteEffects.None, 0)
            End Select

            ' The parachute shows only in states 0 to 2 with Poof set and Parachutu left; its
            ' sprite changes below height 1300.
            If Landing.staye = 0 Or Landing.staye = 1 Or Landing.staye = 2 Then
                If Landing.Poof = True Then
                    If Landing.Parachutu > 0 Then
                        If Landing.Height > 1300 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(632, 346, 16, 54), New Rectangle(241, 21, 8, 27), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 358, 56, 42), New Rectangle(251, 21, 28, 21), Color.White)
                        End If
                    End If
                End If
            End If
            ' The entry flame, flipped at random each frame, shows in atmosphere below 24000 while
            ' falling faster than 20.
            If Landing.Height < 24000 And Landing.Vel.Y > 20 And Landing.atmosphere = True Then
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(618, 394, 44, 40), New Rectangle(317, 0, 11, 12), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(618, 394, 44, 40), New Rectangle(317, 0, 11, 12), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                End If
            End If
        ElseIf deathtype = 0 And Landing.landed = True And Landing.released = False Then
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 402, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
        ElseIf deathtype = 1 Then
            If Randomz.GetRandom(0, 100) > 50 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 403, 22, 24), New Rectangle(280, 0, 11, 12), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 403, 22, 24), New Rectangle(292, 0, 11, 12), Color.White)
            End If
        ElseIf deathtype = 2 Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 406, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
            If PCInfo.StarName = "Sun" Then
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 0, 11, 6), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 6, 11, 6), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
                End If
            Else
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 0, 11, 6), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 6, 11, 6), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
                End If
            End If
        ElseIf Landing.released = True Then
            ' The lander follows Rover.xhi / 2 horizontally and wyy vertically; the rover is drawn
            ' at x 640 plus ophset * flep, rotated by great around its centre.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626 + Rover.xhi / 2, 403 - Landing.wyy, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)

            'ANIMATIONS
            Select Case Rover.stait
                ' State 0 draws no rover.
                Case 0
                    ophset = 0
                Case 1
                    ophset = 0
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(182, 24, 14, 8), Color.White, great, New Vector2(7, 4), facedir, 0)
                ' Driving cycles three frames over thirds of roveranim.
                Case 2
                    Select Case roveranim
                        Case 0 To 33
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(197, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), facedir, 0)
                        Case 34 To 66
                            ophset = 2
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 32, 16), New Rectangle(197, 24, 16, 8), Color.White, great, New Vector2(8, 4), facedir, 0)
                        Case 67 To 100
                            ophset = 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(197, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                    End Select
                ' Mining alternates two drill frames every 20 ticks and ends each cycle on a
                ' driving frame.
                Case 3
                    ophset = 3
                    Select Case roveranim
                        Case 0 To 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 24, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                        Case 21 To 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                        Case 41 To 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 24, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                        Case 61 To 80
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                        Case 81 To 100
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(197, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), facedir, 0)
                    End Select
                ' Deploy sequence; on ticks 61 to 70 it sets Rover.stait to 6, so Draw itself
                ' moves the state machine into charging, and ticks above 70 draw nothing for this
                ' state.
                Case 4
                    ophset = 0
                    Select Case roveranim
                        Case 0 To 10
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 58, 14, 8), Color.White, great, New Vector2(7, 4), facedir, 0)
                        Case 11 To 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 45, 14, 8), Color.White, great, New Vector2(7, 4), facedir, 0)
                        Case 21 To 30
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 71, 14, 8), Color.White, great, New Vector2(7, 4), facedir, 0)
                        Case 31 To 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417 - 1, 28, 18), New Rectangle(182, 44, 14, 9), Color.White, great, New Vector2(7, 4.5), facedir, 0)
                        Case 41 To 50
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417 - 2, 28, 20), New Rectangle(182, 56, 14, 10), Color.White, great, New Vector2(7, 5), facedir, 0)
                        Case 51 To 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417 - 3, 28, 22), New Rectangle(182, 68, 14, 11), Color.White, great, New Vector2(7, 5.5), facedir, 0)
                        Case 61 To 70
                            ophset = -1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417 - 3, 30, 24), New Rectangle(181, 80, 15, 12), Color.White, great, New Vector2(7.5, 6), facedir, 0)
                            Rover.stait = 6
                    End Select
                ' The ophset of 5 set first is replaced for ticks 0 to 70 and 81 to 90, so ticks
                ' 71 to 80 and 91 to 100 draw with 5.
                Case 5
                    ophset = 5
                    Select Case roveranim
                        Case 0 To 50
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(213, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), facedir, 0)
                        Case 51 To 60
                            ophset = 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(214, 58, 17, 8), Color.White, great, New Vector2(8.5, 4), facedir, 0)
                        Case 61 To 70
                            ophset = 4
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 36, 16), New Rectangle(213, 71, 18, 8), Color.White, great, New Vector2(9, 4), facedir, 0)
                        Case 71 To 80
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 38, 16), New Rectangle(197, 84, 19, 8), Color.White, great, New Vector2(9.5, 4), facedir, 0)
                        Case 81 To 90
                            ophset = 6
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 40, 16), New Rectangle(217, 84, 20, 8), Color.White, great, New Vector2(10, 4), facedir, 0)
                        Case 91 To 100
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 38, 16), New Rectangle(232, 50, 19, 8), Color.White, great, New Vector2(9.5, 4), facedir, 0)
                    End Select
                ' State 6, charging, holds the last deploy frame.
                Case 6
                    ophset = -1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 413, 30, 24), New Rectangle(181, 80, 15, 12), Color.White, great, New Vector2(7.5, 6), facedir, 0)
                ' State 7 bobs the floating rover by sin(roveranim / 6) with no tilt.
                Case 7
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(639, 412 + Math.Sin(roveranim / 6), 32, 20), New Rectangle(214, 43, 16, 10), Color.White, 0, New Vector2(8, 5), facedir, 0)
            End Select

            ' Each box with a positive amount gets a background sized to the measured label plus 2
            ' pixels, in the ore's colour with the box's fade as alpha, then the label in black.
            For n As Integer = 0 To periodboxes.Length - 1
                If periodboxes(n).amt > 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640 + ophset * flep + periodboxes(n).pos.X, 416 + periodboxes(n).pos.Y, Fonts.Arial_8.MeasureString("+" & periodboxes(n).amt & " " &
                                                              DataBase.OresINDEX(n).Symbol).X + 2, 15), New Color(DataBase.OresINDEX(n).Colour.R, DataBase.OresINDEX(n).Colour.G, DataBase.OresINDEX(n).Colour.B, periodboxes(n).fade))
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "+" & periodboxes(n).amt & " " & DataBase.OresINDEX(n).Symbol, New Vector2(640 + ophset * flep + periodboxes(n).pos.X + 1,
                        416 + periodboxes(n).pos.Y), Color.Black)
                End If
            Next

            
            ' Once Rover.xhi passes 1300 either way, an edge marker shows the excess; the
            ' right-hand one is flipped with SpriteEffects value 1.
            If Rover.xhi < -1300 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 412, 54, 14), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), 0, 0)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Math.Abs(Rover.xhi) - 1300, New Vector2(6, 412), Color.Red)
            ElseIf Rover.xhi > 1300 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle( 1226, 412, 54, 14), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), 1, 0)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Rover.xhi - 1300, New Vector2(1228, 412), Color.Red)
            End If
        End If

        ' Full-screen tint in Landing.colous drawn over everything; its alpha also sets the
        ' charging rate in Update.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Landing.colous)

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

' Runs the planet-surface screen. A ring of eleven 128-pixel terrain chunks scrolls sideways under
' a lander held near screen column 640. Update uses the ground under that column to decide
' touchdown, crash or splashdown, rover tilt and mining, and Draw renders water, ground, props,
' lander and rover. The constructor must run first: it builds the plant textures, chunk seeds and
' offsets, the water strip, the sound instances and the meteorite sites that Update and Draw then
' read. State passes through Shared fields and through other screens' statics, chiefly Landing
' (height, velocity, landed and released flags), Rover (stait and xhi) and PlayerSettings. A
' finished crash unloads this screen and returns to the orbit menu.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2.DataBase
Namespace Stellaxy2
''' <summary>
''' Registered with the screen manager under the name MPS2, which is the name the crash path passes
''' to UnloadScreen when it tears the screen down.
''' </summary>
Public Class MPS2
    Inherits BaseScreen

    Dim AniTime As Double = 0

    ''' <summary>
    ''' Forty-one meteorite sites. X is the seed of the chunk the site belongs to, Y is the terrain
    ''' height at the site (-6969 until the site's chunk has been seen), Z is the ore index it
    ''' yields and W is its column inside the chunk. Each site is drawn and collected only while X
    ''' equals the Seedc of a loaded chunk.
    ''' </summary>
    Dim meteorites(40) As Vector4
    Dim Seed As Integer = 0
    ''' <summary>
    ''' Shared so other code can draw the same generated plants. The Sun branch of the constructor
    ''' never assigns Shroom or BigShroom, so in that system they keep whatever an earlier visit
    ''' left in them.
    ''' </summary>
    Public Shared Tree, ThiccTree, Bush, ThiccBush, Flower, FlowerPatch, Cactus, Coral, CoralBlotch, Shroom, BigShroom, Grass As Texture2D
    Public Shared singlecity As Boolean = False
    ''' <summary>
    ''' VB array bounds are inclusive, so Chunks(numchunk) holds 11 chunks, indices 0 to 10. The
    ''' wrap-around code below hard-codes 10 as the last index rather than reading numchunk.
    ''' </summary>
    Public Shared numchunk As Integer = 10
    Public Shared Chunks(numchunk) As TexChunk
    Dim water As Texture2D
    Public Shared Mountains(3) As Texture2D
    Dim dc As Integer = 50
    ''' <summary>
    ''' 0 means the probe is intact, 1 is a crash on land and 2 is a splashdown in the ocean. Any
    ''' nonzero value starts the 50-frame countdown in Update that ends the landing.
    ''' </summary>
    Public Shared deathtype As Integer = 0
    Public Shared hasocean As Boolean = False
    ''' <summary>
    ''' Frame counter that runs 0 to 100 and then wraps. Draw uses it to choose animation frames, to
    ''' blink the city marker and to slide the water strip.
    ''' </summary>
    Public Shared roveranim As Integer = 0
    ''' <summary>
    ''' Set from a quest goal minus 100 when a quest targets this body, and -1 when no quest does.
    ''' Draw uses the value to pick the sprite placed in the quest chunk.
    ''' </summary>
    Public Shared AlWait As Integer = -1
    ''' <summary>
    ''' Looping instances (CW, SW, SlWaW and Thrust) play until they are stopped explicitly. That is
    ''' why every exit path from this screen stops all seven instances.
    ''' </summary>
    Public Shared Crash, CW, land, SW, SlWaW, Sploosh, Thrust As SoundEffectInstance
    ''' <summary>
    ''' Holds the scroll for one frame only. Update adds it to every chunk position and then resets
    ''' it to zero. The starting Y of 400 means the first Update shifts all chunks down by 400 once.
    ''' </summary>
    Dim camera As Vector2 = New Vector2(0, 400)
    Dim zoom As Single = 1
    Dim speed As Integer = 1
    ''' <summary>
    ''' Number of frames a drilling rover (stait 3) must wait before a yield is paid out. It is
    ''' reset to 100 after each payout.
    ''' </summary>
    Dim cooloff As Integer = 100
    ''' <summary>
    ''' Used as a pair rather than a point: X is the ground height at the left end of the 21-pixel
    ''' sample window and Y is the height at the right end. Together they give the rover's tilt.
    ''' </summary>
    Dim posesC As Point = New Point(0, 0)
    ''' <summary>
    ''' Twenty-six floating "+amount symbol" popups, one per ore index. The non-asteroid yield loop
    ''' fills indices 0 to 23.
    ''' </summary>
    Dim periodboxes(25) As PeriodicBox
    Dim trk As Integer = 0


    ''' <summary>
    ''' Base seed for the chunk ring. Chunk i starts with Seedc = i + globalseed, so this one number
    ''' fixes which terrain, city and meteorite sites the player meets.
    ''' </summary>
    Public Shared globalseed As Integer = 0
    ''' <summary>
    ''' Shared offset field. No member shown in this screen reads or writes it.
    ''' </summary>
    Public Shared gloffset As Long = 0


    ''' <summary>
    ''' Builds everything the per-frame code relies on, in this order: plant art, enterability, base
    ''' lookup, chunk ring, ocean, GUI and landing start, popups, sounds, meteorites and quest
    ''' marker. Chunk seeds must exist before the meteorite heights and the base city can be
    ''' resolved.
    ''' </summary>
    Public Sub New()

        Name = "MPS2"
        State = ScreenState.Active
        ' Bodies of the Sun system come from CB_SunSS and all other systems from CB_StarModule;
        ' both tables are indexed by PCInfo.Body. The four plant colours go to PlantGen before any
        ' texture is generated, because the generators use them. Grass reuses the tree parameters
        ' from PlantData(0).
        If PCInfo.StarName = "Sun" Then
            PlantGen.Wood = CB_SunSS(PCInfo.Body).plantcolor(0)
            PlantGen.leaf = CB_SunSS(PCInfo.Body).plantcolor(1)
            PlantGen.pedals = CB_SunSS(PCInfo.Body).plantcolor(2)
            PlantGen.Corl = CB_SunSS(PCInfo.Body).plantcolor(3)
            Tree = CType(PlantGen.Tree(CB_SunSS(PCInfo.Body).PlantData(0)), Texture2D)
            ThiccTree = CType(PlantGen.ThiccTree(CB_SunSS(PCInfo.Body).PlantData(1)), Texture2D)
            Bush = CType(PlantGen.Bush(CB_SunSS(PCInfo.Body).PlantData(2)), Texture2D)
            ThiccBush = CType(PlantGen.ThiccBush(CB_SunSS(PCInfo.Body).PlantData(3)), Texture2D)
            Flower = CType(PlantGen.Flower(CB_SunSS(PCInfo.Body).PlantData(4)), Texture2D)
            FlowerPatch = CType(PlantGen.FlowerPatch(CB_SunSS(PCInfo.Body).PlantData(5)), Texture2D)
            Cactus = CType(PlantGen.Cactus(CB_SunSS(PCInfo.Body).PlantData(6)), Texture2D)
            Coral = CType(PlantGen.Coral(CB_SunSS(PCInfo.Body).PlantData(7)), Texture2D)
            CoralBlotch = CType(PlantGen.CoralBlotch(CB_SunSS(PCInfo.Body).PlantData(8)), Texture2D)
            Grass = CType(PlantGen.Grass(CB_SunSS(PCInfo.Body).PlantData(0)), Texture2D)
        Else
            PlantGen.Wood = CB_StarModule(PCInfo.Body).plantcolor(0)
            PlantGen.leaf = CB_StarModule(PCInfo.Body).plantcolor(1)
            PlantGen.pedals = CB_StarModule(PCInfo.Body).plantcolor(2)
            PlantGen.Corl = CB_StarModule(PCInfo.Body).plantcolor(3)
            Tree = CType(PlantGen.Tree(CB_StarModule(PCInfo.Body).PlantData(0)), Texture2D)
            ThiccTree = CType(PlantGen.ThiccTree(CB_StarModule(PCInfo.Body).PlantData(1)), Texture2D)
            Bush = CType(PlantGen.Bush(CB_StarModule(PCInfo.Body).PlantData(2)), Texture2D)
            ThiccBush = CType(PlantGen.ThiccBush(CB_StarModule(PCInfo.Body).PlantData(3)), Texture2D)
            Flower = CType(PlantGen.Flower(CB_StarModule(PCInfo.Body).PlantData(4)), Texture2D)
            FlowerPatch = CType(PlantGen.FlowerPatch(CB_StarModule(PCInfo.Body).PlantData(5)), Texture2D)
            Cactus = CType(PlantGen.Cactus(CB_StarModule(PCInfo.Body).PlantData(6)), Texture2D)
            Coral = CType(PlantGen.Coral(CB_StarModule(PCInfo.Body).PlantData(7)), Texture2D)
            CoralBlotch = CType(PlantGen.CoralBlotch(CB_StarModule(PCInfo.Body).PlantData(8)), Texture2D)
            Shroom = CType(PlantGen.Shroom(CB_StarModule(PCInfo.Body).PlantData(9)), Texture2D)
            BigShroom = CType(PlantGen.bigShroom(CB_StarModule(PCInfo.Body).PlantData(10)), Texture2D)
            Grass = CType(PlantGen.Grass(CB_StarModule(PCInfo.Body).PlantData(0)), Texture2D)
        End If
        ' A random seed gives a different strip of terrain on each landing. It is replaced below
        ' if the player has a base on this body.
        globalseed = RNG.Free(-10000, 10000)
        enterable = False
        ' Enterability is decided by body name first. On bodies not named here, a quest body or an
        ' asteroid whose Info mentions 66 becomes enterable in other systems. In the Sun system, a
        ' body with Life above zero instead turns on CaveForest.
        If PCInfo.BodyName = "Earth" Or PCInfo.BodyName = "Sovyett" Or PCInfo.BodyName = "Octopopoulos" Or PCInfo.BodyName = "Blob" Or PCInfo.BodyName = "Donk" Then
            enterable = True
        ElseIf PCInfo.BodyName = "Pandora" Or PCInfo.BodyName = "Mann" Or PCInfo.BodyName = "Bop" Or PCInfo.BodyName = "Home" Or PCInfo.BodyName = "" Then
            enterable = False
        ElseIf PCInfo.StarName <> "Sun" Then
            If CB_StarModule(PCInfo.Body).Qst = True Then
                enterable = True
            End If
            If CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") And CB_StarModule(PCInfo.Body).Info.Contains("66") Then
                enterable = True
            End If
        Else
            If CB_SunSS(PCInfo.Body).Life > 0 Then
                CaveForest = True
            End If
        End If

        ' PlayerSettings.Bases is read as a list that ends at the first entry whose Location.X is
        ' -1. A match needs galaxy, star number and body to agree. If several entries match, the
        ' last one wins.
        Dim foundpb As Integer = -1
        For i = 0 To PlayerSettings.Bases.Length - 1
            If PlayerSettings.Bases(i).Location.X = -1 Then Exit For
            If PlayerSettings.Bases(i).Location.X = PCInfo.Galaxy And PlayerSettings.Bases(i).Location.Y = PCInfo.StarNo And PlayerSettings.Bases(i).Location.Z = PCInfo.Body Then
                foundpb = i
                enterable = True
                ' Placing the seed 4 below the stored W puts the colony in chunk 4, because Seedc
                ' = 4 + globalseed = W. For example, W = 130 gives globalseed 126, and chunk 4
                ' gets Seedc 130 and the city. That chunk starts at Pos.X 384.
                globalseed = CInt(PlayerSettings.Bases(i).Location.W - 4)
            End If
        Next
        For i = 0 To numchunk
            ' Chunks is Shared, so textures left from an earlier visit to this screen are still
            ' held. They are disposed here before the slots are rebuilt.
            If Chunks(i) IsNot Nothing AndAlso Chunks(i).Img IsNot Nothing Then Chunks(i).Img.Dispose()
            Chunks(i) = New TexChunk
            Chunks(i).Img = New Texture2D(Globals.Graphics.GraphicsDevice, 128, 1020)
            ' Chunk 0 starts one chunk-width off screen at -128, and chunk 10 starts at 1152. The
            ' ring therefore covers x from -128 to 1280, a little wider than the 1280-pixel view.
            Chunks(i).Pos = New Vector2(128 * (i - 1), 0)
            Chunks(i).Seedc = i + globalseed
            ' A colony chunk is marked before Gen runs, so generation can take HasCity and CityN
            ' into account.
            If foundpb > -1 Then
                If Chunks(i).Seedc = PlayerSettings.Bases(foundpb).Location.W Then
                    Chunks(i).HasCity = True
                    Chunks(i).CityN = "COLONY"
                End If
            End If
            ' Gen must run before the offset line below, because the offset reads Terr of this
            ' chunk and of the previous one. DrawT runs last so the texture is built with the
            ' final terrain.
            Chunks(i).Gen(i)
            Chunks(i).City = Chunks(i).Seedc + RNG.Fixed(0, 2, 0, False)
            If i > 0 Then
                ' Offset joins the chunks into one continuous surface. For example, if the
                ' previous chunk has Terr(127) = 50 and Offset = 10 and this chunk has Terr(0) =
                ' 30, then Offset = 50 - 30 + 10 = 30, and this chunk's left edge 30 + 30 = 60
                ' matches the previous chunk's right edge 50 + 10.
                Chunks(i).Offset = Chunks(i - 1).Terr(127) - Chunks(i).Terr(0) + Chunks(i - 1).Offset
            End If
            Chunks(i).DrawT()
        Next
        hasocean = False
        If PCInfo.StarName = "Sun" Then
            If CB_SunSS(PCInfo.Body).hasocean = True Then hasocean = True
            oceanH = CB_SunSS(PCInfo.Body).oceanH
            If CB_SunSS(PCInfo.Body).Info.Contains("Asteroid") Then
                isasteroid = True
            End If
        Else
            If CB_StarModule(PCInfo.Body).hasocean = True Then hasocean = True
            oceanH = CB_StarModule(PCInfo.Body).oceanH
            If CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then
                isasteroid = True
            End If
        End If
        ' Body data stores the ocean level as a positive number. Flipping the sign puts it in the
        ' same direction as Landing.Height, so the Height < oceanH checks in Update mean "below
        ' the water".
        oceanH = oceanH * -1
        If hasocean = True Then
            ' A 1400 by 20 texture is painted through DrawLive: a black background, then one
            ' ocean-coloured column per x. The result is read back and black is made transparent,
            ' which leaves a wavy top edge.
            water = New Texture2D(Globals.Graphics.GraphicsDevice, 1400, 20)
            DrawLive.Send(water)
            DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1400, 20), New Rectangle(0, 0, 1, 1), Color.Black)
            For i = 0 To 1400
                If PCInfo.StarName = "Sun" Then
                    ' Each column's top is ceil(sin(x/4) * 2), a ripple between -2 and 2 pixels.
                    ' For example, x = 6 gives sin(1.5) * 2 ≈ 1.99, which rounds up to 2.
                    DrawLive.Modify(Textures.Null, New Rectangle(i, Math.Ceiling(Math.Sin(i / 4) * 2), 1, 40), New Rectangle(0, 0, 1, 1), CB_SunSS(PCInfo.Body).Colous(1))
                Else
                    DrawLive.Modify(Textures.Null, New Rectangle(i, Math.Ceiling(Math.Sin(i / 4) * 2), 1, 40), New Rectangle(0, 0, 1, 1), CB_StarModule(PCInfo.Body).Colous(1))
                End If
            Next
            water = DrawLive.Retrieve
            water = DrawLive.Transparancy(water, Color.Black)
        End If


        ScreenManager.ShowGUI = True
        ' Called after the chunks and ocean exist and the GUI is enabled, so the landing sequence
        ' starts with its terrain in place.
        Landing.AminStart()
        For i = 0 To periodboxes.Length - 1
            periodboxes(i) = New PeriodicBox
        Next
        ' Each instance is created once per screen. The volumes come from the percentage setting:
        ' a setting of 60 gives 0.6, and the speed warning plays at 80 percent of that, 0.48.
        ' Update re-applies the same scaling whenever the setting changes.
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
        ' The seed X falls within 200 of globalseed, so most sites belong to chunks that are not
        ' loaded yet. Only sites whose X equals a current chunk's Seedc get their Y height now.
        ' The rest keep the -6969 marker.
        For i = 0 To meteorites.Length - 1
            'X= The PseudoSeed, Y =The Landing Site, Z = The Resource Found, W = The Placement

            meteorites(i) = New Vector4(RNG.Free(-200, 200) + globalseed, -6969, RNG.Free(0, 18), RNG.Free(0, 127))
            For m = 0 To Chunks.Length - 1
                If meteorites(i).X = Chunks(m).Seedc Then
                    meteorites(i).Y = Chunks(m).Terr(CInt(meteorites(i).W))
                End If
            Next

        Next
        ' When a quest's destination is this body, AlWait stores its goal minus 100. Update later
        ' adds the 100 back to find which quest has been reached.
        If Quest_Menu.QSTS.Count > 0 Then
            For i = 0 To Quest_Menu.QSTS.Count - 1
                If ModularQuests.Location(Quest_Menu.QSTS(i).Destination.X, Quest_Menu.QSTS(i).Destination.Y, Quest_Menu.QSTS(i).Destination.Z, Quest_Menu.QSTS(i).Destination.W, "") = True Then
                    AlWait = Quest_Menu.QSTS(i).Goal - 100
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Index of the chunk under screen column 640, where the lander sits. Update moves it by one,
    ''' wrapping between 0 and 10, each time a chunk is recycled.
    ''' </summary>
    Public Shared CurrChunk As Integer = 5
    ''' <summary>
    ''' The default is overwritten by the constructor with the negated ocean level of the body.
    ''' </summary>
    Public Shared oceanH As Integer = -300
    ''' <summary>
    ''' On Enter, the first branch whose conditions hold does its action: city entry, a silent no-op
    ''' for cave forests, or rover release. Nothing runs unless this screen is active.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Enter) And State = ScreenState.Active Then
            If Landing.released = True Then
                ' While the rover is within 40 units of xhi = -14, Enter is ignored here, so
                ' neither city entry nor release happens.
                If Math.Abs(Rover.xhi + 14) < 40 Then
                    'Rather unclean solution but it works so I will use it.
                    Exit Sub
                End If
            End If
            ' City entry needs a city chunk under the lander, an enterable body, a finished
            ' landing and a released rover. Every sound instance is stopped because the looping
            ' ones would otherwise keep playing under the city screen.
            If Chunks(CurrChunk).HasCity = True And enterable = True And Landing.landed = True And Landing.released = True Then
                Crash.Stop()
                CW.Stop()
                land.Stop()
                SW.Stop()
                SlWaW.Stop()
                Sploosh.Stop()
                Thrust.Stop()
                ScreenManager.ShowGUI = False
                CityView.CityName = Chunks(CurrChunk).CityN
                ScreenManager.AddScreen(New CityView)
                ' The exploring music is slowed while the city is shown. CityName is set both
                ' before and after the screen is added.
                MusicKeeper.Exploring.Pitch = 0.2
                CityView.CityName = Chunks(CurrChunk).CityN
                ScreenManager.FreezeAll("CityView")
            ElseIf Chunks(CurrChunk).HasCity = True And CaveForest = True And Landing.landed = True Then

            ElseIf Landing.landed = True And deathtype = 0 And Landing.released = False And Rover.stait <> 0 Then
                Landing.released = True
                PlayerSettings.energy = PlayerSettings.emax
                ScreenManager.AddScreen(New Rover)
            End If
        End If

    End Sub
    ''' <summary>
    ''' facedir is cast to SpriteEffects in Draw, so 0 draws the rover facing one way and 1 flips it
    ''' horizontally. flep scales the rover's per-frame pixel shift in Draw.
    ''' </summary>
    Public Shared flep As Integer = 1
    Public Shared facedir As Integer = 0
    ''' <summary>
    ''' Shared so that HandleInput, Update and Draw agree on whether the city marker is shown and
    ''' can be entered.
    ''' </summary>
    Public Shared enterable As Boolean = False
    Dim isasteroid As Boolean = False
    Dim warning As Boolean = False
    Dim speeding As Boolean = False
    Dim ophset As Integer = 0
    ''' <summary>
    ''' Runs in this order each frame: weather and volume upkeep, scroll intake, ground and rover
    ''' logic (after release) or touchdown checks (before release), crash countdown, one-time
    ''' achievements, chunk recycling, descent assists and warnings, the quest marker, and the city
    ''' GUI flag.
    ''' </summary>
    Public Overrides Sub Update()
        ' Only one Weather screen is kept. ScreenManager.Find stops a new one being added every
        ' frame.
        If Landing.atmosphere = True Or Landing.weathert > 0 Then
            If ScreenManager.Find("Weather") = False Then
                ScreenManager.AddScreen(New Weather)
            End If
        End If
        ' The Crash instance stands in for all seven. When its volume no longer matches the
        ' setting, every volume is recomputed with the same scaling the constructor uses.
        If Crash.Volume <> PlayerSettings.Sounds / 100 Then
            Crash.Volume = PlayerSettings.Sounds / 100
            CW.Volume = PlayerSettings.Sounds / 100
            land.Volume = PlayerSettings.Sounds / 100
            SW.Volume = PlayerSettings.Sounds * 0.8 / 100
            SlWaW.Volume = PlayerSettings.Sounds / 100
            Sploosh.Volume = PlayerSettings.Sounds / 100
            Thrust.Volume = PlayerSettings.Sounds / 100
        End If

        roveranim += 1
        If roveranim > 100 Then roveranim = 0
        '--EasyAnims
        camera.X += -Landing.exx
        Landing.exx = 0
        If trk <> Landing.exx Then
            trk = Landing.exx
            For i = 0 To meteorites.Length - 1
                If meteorites(i).Y = -6969 Then
                    For c = 0 To Chunks.Length - 1
                        If meteorites(i).X = Chunks(c).Seedc Then
                            meteorites(i).Y = Chunks(c).Terr(CInt(meteorites(i).W))
                        End If
                    Next

                End If
            Next
        End If
        ' After release, the rover follows the ground. Popups animate, the slope under the rover
        ' is measured, the rover is kept on the terrain, and the state code in Rover.stait drives
        ' drilling, charging or floating.
        If Landing.released = True Then
            For i = 0 To periodboxes.Length - 1
                periodboxes(i).aminate()
            Next
            Dim highestpoint As Integer = -5000
            Dim lowestpoint As Integer = 80000
            ' The sample window is screen x 630 to 650, with column index 630 + i - Pos.X. It can
            ' extend past the current chunk. When that happens, the neighbouring chunk is used
            ' with the index shifted by 128, and the neighbours wrap between 0 and 10.
            Dim currch As Integer = CurrChunk
            Dim startpos As New Point(315, 326)
            ' If the chunk starts right of 620, the left part of the window lies in the previous
            ' chunk. For example, with Pos.X = 635 and i = 0 the index is -5, which reads column
            ' 123 of the previous chunk.
            If Chunks(CurrChunk).Pos.X + 20 > 640 Then
                For i = 0 To 20
                    If 630 + i - Chunks(CurrChunk).Pos.X < 0 Then
                        If CurrChunk = 0 Then
                            currch = 10
                        Else
                            currch = CurrChunk - 1
                        End If
                        If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset > highestpoint Then
                            highestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset

                        End If
                        If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset < lowestpoint Then
                            lowestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset

                        End If
                        If i = 0 Then
                            posesC.X = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset
                        End If
                        If i = 20 Then posesC.Y = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset
                    Else
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                            highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                            lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                        If i = 0 Then
                            posesC.X = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                        If i = 20 Then posesC.Y = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If

                Next
            ElseIf Chunks(CurrChunk).Pos.X + 100 < 640 Then
                ' If the chunk starts left of 540, the right part of the window can pass column
                ' 127. For example, with Pos.X = 520 and i = 20 the index is 130, which reads
                ' column 2 of the next chunk.
                For i = 0 To 20
                    If 630 + i - Chunks(CurrChunk).Pos.X > 127 Then
                        If CurrChunk = 10 Then
                            currch = 0
                        Else
                            currch = CurrChunk + 1
                        End If
                        If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset > highestpoint Then
                            highestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset

                        End If
                        If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset < lowestpoint Then
                            lowestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset

                        End If
                        If i = 0 Then
                            posesC.X = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset
                        End If
                        If i = 20 Then posesC.Y = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset
                    Else
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                            highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                            lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                        If i = 0 Then
                            posesC.X = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                        End If
                        If i = 20 Then posesC.Y = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                Next
            Else
                ' When Pos.X is between 540 and 620, every index from 630 - Pos.X to 650 - Pos.X
                ' lies between 10 and 110, so only the current chunk is read.
                For i = 0 To 20
                    If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                        highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                    End If
                    If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                        lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                    End If
                    If i = 0 Then
                        posesC.X = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                    End If
                    If i = 20 Then posesC.Y = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset
                Next
            End If
            ' Rover.cans is set only when the 21 sampled heights span less than 12 units.
            ' Touchdown uses a stricter limit of 9 further down.
            If highestpoint - lowestpoint < 12 Then
                Rover.cans = True
            Else
                Rover.cans = False
            End If
            ' The rover's tilt is the angle of the rise between the two window ends over the
            ' 20-pixel run. For example, heights 100 and 110 give atan2(10, 20) ≈ 0.46 rad. Draw
            ' uses this angle as the rover's rotation.
            Dim tuna As Double = Math.Atan2((posesC.Y - posesC.X), 20)
            great = tuna
            '--Landing
            Dim actualgroundherenow As Integer = 0
            ' actualgroundherenow stays 0, so nums is simply the distance from the ground under
            ' column 640 to zero.
            Dim nums As Integer = 0
            ' While not floating, the rover is snapped to the ground every frame. Height is
            ' lowered by nums and wyy is raised by the same amount, so the ground term becomes
            ' exactly 0. For example, a ground term of 10 gives Height -10 and wyy +10. Draw lifts
            ' the lander by wyy.
            If Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset <> actualgroundherenow And Rover.stait <> 7 Then
                nums = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset - actualgroundherenow
                Landing.Height += -nums
                Landing.wyy += nums
            ElseIf Rover.stait = 7 Then
                ' In the floating state (stait 7), the snap happens only once the ground term
                ' drops below 1, meaning the rover has reached ground again. The state then
                ' returns to 1. Until then the wheels are kept silent.
                Rover.whels.Stop()
                nums = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset - actualgroundherenow
                If nums < 1 Then
                    Rover.stait = 1
                    Landing.Height += -nums
                    Landing.wyy += nums
                End If

            End If
            'ore generation
            If hasocean = True Then
                ' A released rover below ocean level floats if the player owns the floatie (stait
                ' 7). Otherwise it is put in state 0, in which Draw shows no rover sprite.
                If Landing.Height < oceanH Then
                    If PlayerSettings.HasFloatie = True Then
                        Rover.stait = 7
                    Else
                        Rover.stait = 0
                    End If
                End If
            End If
            Select Case Rover.stait
                Case 3
                    ' While drilling, payout happens only once every 100 frames. Energy is still
                    ' drained on every frame of the drilling state, outside this countdown.
                    cooloff -= 1
                    If cooloff <= 0 Then
                        cooloff = 100
                        Dim kreditz As Integer = 0
                        ' Only meteorite sites drawn within 20 pixels of column 640 are collected,
                        ' each for 1 to 3 units of its ore. Subtracting 1000 from X stops the site
                        ' matching the seed of any nearby chunk, so it is no longer drawn or
                        ' collected again.
                        For c = 0 To Chunks.Length - 1
                            For i = 0 To meteorites.Length - 1
                                If meteorites(i).X = Chunks(c).Seedc Then
                                    If Chunks(c).Pos.X + meteorites(i).W - camera.X < 660 And Chunks(c).Pos.X + meteorites(i).W - camera.X > 620 Then
                                        Rover.Ores(meteorites(i).Z) += RNG.Free(1, 3)
                                        GUI.Changing(meteorites(i).Z) += 200
                                        meteorites(i).X -= 1000
                                    End If
                                End If
                            Next
                        Next
                        Rover.stait = 1
                        ' The value returned here is discarded. The call runs only for whatever it
                        ' does inside RNG, using height/10 as its third argument before the
                        ' per-ore rolls.
                        RNG.Fixed(0, 1, Landing.Height / 10, True)
                        ' Asteroids yield only ores 0 to 9, other bodies ores 0 to 23. Only the
                        ' non-asteroid path clears PlayerSettings.ore afterwards.
                        If isasteroid = True Then
                            For i = 0 To 9

                                If PCInfo.StarName = "Sun" Then
                                    ' The yield is the body's ore rating times a 0 to 100 roll,
                                    ' divided by 10. The roll's third argument mixes height, ore
                                    ' index and rover x. For example, a rating of 3 with a roll of
                                    ' 47 gives 14.1, which is stored as the Integer 14.
                                    Dim rensul As Integer = CB_SunSS(PCInfo.Body).Ores(i) * RNG.Fixed(0, 100, Landing.Height * (i + 1) * Rover.xhi / 10, False) / 10
                                    If PlayerSettings.InInv("Micro-Ore Collector") Then
                                        ' With the collector item, each ore has a 1-in-100 roll
                                        ' for a bonus of 1 to 3. kreditz is not reset inside the
                                        ' loop, so once a bonus is rolled it is added to every
                                        ' later ore in the same payout.
                                        If RNG.Free(1, 100) = 69 Then
                                            kreditz = RNG.Free(1, 3)
                                        End If
                                    End If
                                    rensul += kreditz
                                    Rover.Ores(i) += rensul
                                    If rensul > 0 Then GUI.Changing(i) += 100
                                    ' The popup for each ore index shows that payout, and rest()
                                    ' restarts its animation. An amount of zero is not drawn.
                                    periodboxes(i).amt = CInt(rensul)
                                    periodboxes(i).rest()
                                Else
                                    Dim rensul As Integer = CB_StarModule(PCInfo.Body).Ores(i) * RNG.Fixed(0, 100, Landing.Height * (i + 1) * Rover.xhi / 10, False) / 10
                                    If PlayerSettings.InInv("Micro-Ore Collector") Then
                                        If RNG.Free(1, 100) = 69 Then
                                            kreditz = RNG.Free(1, 3)
                                        End If
                                    End If
                                    rensul += kreditz
                                    Rover.Ores(i) += rensul
                                    If rensul > 0 Then GUI.Changing(i) += 100
                                    periodboxes(i).amt = CInt(rensul)
                                    periodboxes(i).rest()
                                End If
                            Next
                        Else
                            For i = 0 To 23

                                If PCInfo.StarName = "Sun" Then
                                    Dim rensul As Integer = CB_SunSS(PCInfo.Body).Ores(i) * RNG.Fixed(0, 100, Landing.Height * (i + 1) * Rover.xhi / 10, False) / 10
                                    If PlayerSettings.InInv("Micro-Ore Collector") Then
                                        If RNG.Free(1, 100) = 69 Then
                                            kreditz = RNG.Free(1, 3)
                                        End If
                                    End If
                                    rensul += kreditz
                                    Rover.Ores(i) += rensul
                                    If rensul > 0 Then GUI.Changing(i) += 100
                                    periodboxes(i).amt = CInt(rensul)
                                    periodboxes(i).rest()
                                Else
                                    Dim rensul As Integer = CB_StarModule(PCInfo.Body).Ores(i) * RNG.Fixed(0, 100, Landing.Height * (i + 1) * Rover.xhi / 10, False) / 10
                                    If PlayerSettings.InInv("Micro-Ore Collector") Then
                                        If RNG.Free(1, 100) = 69 Then
                                            kreditz = RNG.Free(1, 3)
                                        End If
                                    End If
                                    rensul += kreditz
                                    Rover.Ores(i) += rensul
                                    If rensul > 0 Then GUI.Changing(i) += 100
                                    periodboxes(i).amt = CInt(rensul)
                                    periodboxes(i).rest()
                                End If
                            Next
                            PlayerSettings.ore = 0
                        End If
                    End If

                    ' Drilling drains UsageRate/1000 energy on every frame it lasts, not only on
                    ' payout frames.
                    PlayerSettings.energy += -PlayerSettings.UsageRate / 1000
                    ' Rover cargo is capped at 100 per ore. OresINT is set to 100 only when the
                    ' cap is hit.
                    For i = 0 To Rover.Ores.Length - 1
                        If Rover.Ores(i) > 100 Then
                            Rover.Ores(i) = 100
                            Rover.OresINT(i) = 100
                        End If
                    Next
                ' Charging adds energy in proportion to how transparent the Landing.colous overlay
                ' is, and weather divides the gain. It ends once energy reaches emax + 10.
                Case 6
                    If PlayerSettings.energy < PlayerSettings.emax + 10 Then
                        If Weather.Type > 0 Then
                            ' For example, with overlay alpha 55 and Chargerate 5 the gain is (255
                            ' - 55) / (1000 / 5) = 1.0 per frame. With Weather.Type 1 it is halved
                            ' to 0.5.
                            PlayerSettings.energy += Math.Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate)) / (Weather.Type + 1)
                        Else
                            PlayerSettings.energy += Math.Abs((255 - Landing.colous.A) / (1000 / PlayerSettings.Chargerate))
                        End If
                    Else
                        Rover.stait = 1
                    End If
                ' A floating rover is not on land, so the crash, speed and slope or water warnings
                ' are silenced.
                Case 7
                    CW.Stop()
                    SW.Stop()
                    SlWaW.Stop()
            End Select
        Else
            ' Before release, touchdown is checked only below height 1200 and only until the
            ' lander has landed. The ground spread uses the same 21-pixel window as the rover code
            ' above.
            If Landing.Height < 1200 And Landing.landed = False Then
                Dim canland As Boolean = True
                Dim highestpoint As Integer = -5000
                Dim lowestpoint As Integer = 80000
                Dim currch As Integer = CurrChunk
                If Chunks(CurrChunk).Pos.X + 20 > 640 Then
                    For i = 0 To 20
                        If 630 + i - Chunks(CurrChunk).Pos.X < 0 Then
                            If CurrChunk = 0 Then
                                currch = 10
                            Else
                                currch = CurrChunk - 1
                            End If
                            If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset > highestpoint Then
                                highestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset

                            End If
                            If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset < lowestpoint Then
                                lowestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X + 128) + Chunks(currch).Offset

                            End If
                        Else
                            If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                                highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                            End If
                            If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                                lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                            End If
                        End If
                    Next
                ElseIf Chunks(CurrChunk).Pos.X + 100 < 640 Then
                    For i = 0 To 20
                        If 630 + i - Chunks(CurrChunk).Pos.X > 127 Then
                            If CurrChunk = 10 Then
                                currch = 0
                            Else
                                currch = CurrChunk + 1
                            End If
                            If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset > highestpoint Then
                                highestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset

                            End If
                            If Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset < lowestpoint Then
                                lowestpoint = Chunks(currch).Terr(630 + i - Chunks(CurrChunk).Pos.X - 128) + Chunks(currch).Offset

                            End If
                        Else
                            If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                                highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                            End If
                            If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                                lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                            End If
                        End If
                    Next
                Else
                    For i = 0 To 20
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset > highestpoint Then
                            highestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                        If Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset < lowestpoint Then
                            lowestpoint = Chunks(CurrChunk).Terr(630 + i - Chunks(CurrChunk).Pos.X) + Chunks(CurrChunk).Offset

                        End If
                    Next
                End If
                ' A spread over 9 units marks the spot as too steep. The lander can still touch
                ' down there, but it crashes, and easy mode steers it left first.
                If highestpoint - lowestpoint > 9 Then
                    canland = False
                End If
                ' Reaching ocean level before landing is a splashdown (deathtype 2). landed is
                ' cleared and Vel.Y is set to 6, so the lander keeps sinking during the countdown.
                If hasocean = True Then
                    If Landing.Height <= oceanH Then
                        Landing.landed = False
                        Landing.Vel.Y = 6
                        deathtype = 2
                    End If
                End If
                If canland = True Then
                    warning = False
                    ' speeding tracks the descent speed against maxsped on every frame below 1200.
                    ' It drives the warning sound and icon even before contact.
                    If Landing.Vel.Y > PlayerSettings.maxsped Then
                        speeding = True
                    Else
                        speeding = False
                    End If
                    ' Contact is when the ground term under column 640 reaches 0 or below.
                    ' Touching down faster than maxsped is a crash (deathtype 1). Otherwise the
                    ' lander simply lands.
                    If Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset <= 0 Then
                        Landing.landed = True
                        If Landing.Vel.Y > PlayerSettings.maxsped Then
                            deathtype = 1
                            Landing.Vel.Y = 0
                        End If
                    End If
                Else
                    ' On a slope that is too steep, any contact is a crash, whatever the speed.
                    warning = True
                    If Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset <= 0 Then
                        Landing.landed = True
                        deathtype = 1
                        Landing.Vel.Y = 0
                    End If
                End If
            End If
        End If
        'The deathtype stuff


        If deathtype > 0 Then
            ' While a crash or splashdown is running, the three warning loops are muted and
            ' stopped on every frame, so no other branch can restart them audibly.
            SW.Volume = 0
            CW.Volume = 0
            SlWaW.Volume = 0
            CW.Stop()
            SW.Stop()
            SlWaW.Stop()
            ' dc starts at 50, so this block runs only on the first frame of the countdown. It
            ' plays the impact or splash sound once and stops everything else.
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
            ' After 50 frames the landing ends. The probe is reset for a new descent from height
            ' 30000, ores 100 to 130 are cleared, one probe is used up, the music changes to the
            ' system theme, and the orbit menu is added.
            dc -= 1
            If dc <= 0 Then
                dc = 50
                Landing.Height = 30000
                Landing.Vel.Y = 0
                deathtype = 0
                Landing.landed = False
                For i As Integer = 100 To 130
                    PlayerSettings.Ores(i) = 0
                Next
                PlayerSettings.probes += -1
                MusicKeeper.Exploring.Stop()

                MusicKeeper.SS.Play()
                ScreenManager.AddScreen(New Orbit_Menu)
                Console.WriteLine(GUI.Format)
                GUI.Format = 5
                Rover.stait = 1
                If ScreenManager.Find("Weather") = True Then
                    Weather.snw.Stop()
                    Weather.ran.Stop()
                End If
                Crash.Stop()
                CW.Stop()
                land.Stop()
                SW.Stop()
                SlWaW.Stop()
                Sploosh.Stop()
                Thrust.Stop()
                ' The Landing, Weather and MPS2 screens are unloaded together, so no landing
                ' screen is left running after the orbit menu appears.
                ScreenManager.UnloadScreen("Landing")
                ScreenManager.UnloadScreen("Weather")
                ScreenManager.UnloadScreen("MPS2")

            End If

        End If
        ' The one-time rewards are for specific named bodies outside the Sun system. Each reward
        ' is guarded by its Achievements slot and sets one character of EEPlanets to "1", from
        ' index 0 for Hel to index 7 for Mann.
        If Landing.landed = True And PCInfo.StarName <> "Sun" Then
            'SpecificPLanet Quests
            'Thanatos
            If CB_StarModule(PCInfo.Body).Name = "Hel" And PCInfo.StarName = "Thanatos" Then
                If PlayerSettings.Achievements(4) = 0 Then
                    PlayerSettings.Achievements(4) = 1
                    PlayerSettings.Moneys += 666
                    GUI.moneyschange += 666
                    PlayerSettings.Ores(4) += 5
                    GUI.Changing(4) += 50
                    PlayerSettings.Damage += 1
                    ' Only the first character is replaced. In the Sovyett case below, "00000000"
                    ' becomes "00" & "1" & "00000" = "00100000".
                    PlayerSettings.EEPlanets = "1" & PlayerSettings.EEPlanets.Substring(1)

                End If
            End If
            If CB_StarModule(PCInfo.Body).Name = "Octopopoulos" And PCInfo.StarName = "Kalamari" Then
                If PlayerSettings.Achievements(5) = 0 Then
                    PlayerSettings.Achievements(5) = 1
                    PlayerSettings.Moneys += 800
                    GUI.moneyschange += 800
                    PlayerSettings.Ores(14) += 1
                    GUI.Changing(14) += 10
                    PlayerSettings.HasFloatie = True
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 1) & "1" & PlayerSettings.EEPlanets.Substring(2)
                End If
            End If
            If CB_StarModule(PCInfo.Body).Name = "Sovyett" And PCInfo.StarName = "Proletaria" Then
                If PlayerSettings.Achievements(6) = 0 Then
                    PlayerSettings.Achievements(6) = 1
                    PlayerSettings.Moneys += 0
                    PlayerSettings.Ores(0) += 10
                    GUI.Changing(0) += 100
                    PlayerSettings.Thrust += 0.1
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 2) & "1" & PlayerSettings.EEPlanets.Substring(3)
                End If
            End If
            If CB_StarModule(PCInfo.Body).Name = "Blob" And PCInfo.StarName = "Blob" Then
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
            If CB_StarModule(PCInfo.Body).Name = "Home" And PCInfo.StarName = "Eimaj" Then
                If PlayerSettings.Achievements(8) = 0 Then
                    PlayerSettings.Achievements(8) = 1
                    PlayerSettings.Moneys += 0
                    PlayerSettings.Ores(0) += 0
                    PlayerSettings.energy = 10
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 4) & "1" & PlayerSettings.EEPlanets.Substring(5)
                End If
            End If
            ' These last three rewards need the lander over chunk 0 while that chunk's seed is
            ' globalseed + 20. Chunk 0 starts at globalseed and gains 10 each time it is recycled
            ' off the left edge, so this happens, for example, after two such recycles.
            If CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" And globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
                If PlayerSettings.Achievements(3) = 0 Then
                    PlayerSettings.Achievements(3) = 1
                    PlayerSettings.Moneys += 400
                    GUI.moneyschange += 400
                    PlayerSettings.Ores(13) += 9
                    GUI.Changing(13) += 90
                    PlayerSettings.maxsped += 0.2
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 5) & "1" & PlayerSettings.EEPlanets.Substring(6)
                End If

            End If
            If CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" And globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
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
            If CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" And globalseed + 20 = Chunks(0).Seedc And CurrChunk = 0 Then
                If PlayerSettings.Achievements(1) = 0 Then
                    PlayerSettings.Achievements(1) = 1
                    PlayerSettings.Moneys += 500
                    GUI.moneyschange += 500
                    PlayerSettings.Ores(16) += 5
                    GUI.Changing(16) += 50
                    PlayerSettings.maxsped += 0.3
                    ' This case keeps only the first seven characters and puts "1" at index 7. Any
                    ' characters after index 7 are dropped.
                    PlayerSettings.EEPlanets = PlayerSettings.EEPlanets.Substring(0, 7) & "1"
                End If
            End If
        End If


        'the chunkie
        For i = 0 To Chunks.Length - 1
            ' The frame's scroll moves every chunk. A chunk pushed past an edge is moved to the
            ' other end of the ring, given a new seed, regenerated, joined to its new neighbour by
            ' offset, and redrawn.
            Chunks(i).Pos.X += camera.X
            Chunks(i).Pos.Y += camera.Y
            ' A chunk that has left on the left side moves right by 128 * 11 = 1408 pixels. Its
            ' seed rises by 10, and CurrChunk moves one index to the right, wrapping from 10 to 0.
            If Chunks(i).Pos.X < -128 Then
                CurrChunk += 1
                If CurrChunk > 10 Then
                    CurrChunk = 0
                End If

                Chunks(i).Pos.X += 128 * Chunks.Length
                Chunks(i).Seedc += 10
                Chunks(i).Gen(i)
                If i = 0 Then
                    ' After moving to the right end, chunk 0's left neighbour is chunk 10, and any
                    ' other chunk's is i - 1. Its left edge is matched to that neighbour's right
                    ' edge using the same formula as in the constructor.
                    Chunks(i).Offset = Chunks(10).Terr(127) - Chunks(i).Terr(0) + Chunks(10).Offset
                Else
                    Chunks(i).Offset = Chunks(i - 1).Terr(127) - Chunks(i).Terr(0) + Chunks(i - 1).Offset
                End If
                Chunks(i).DrawT()

            End If
            ' A chunk that has passed x 1280 moves back left by 1408 pixels. Its seed falls by 10,
            ' and CurrChunk moves one index to the left, wrapping from 0 to 10.
            If Chunks(i).Pos.X > 1280 Then
                CurrChunk += -1
                If CurrChunk < 0 Then
                    CurrChunk = 10
                End If
                Chunks(i).Pos.X -= 128 * Chunks.Length
                Chunks(i).Seedc -= 10
                Chunks(i).Gen(i)
                If i = 10 Then
                    ' Here the chunk's right edge is matched to its new right neighbour. For
                    ' example, if chunk 0 has Terr(0) = 40 and Offset = 5 and this chunk has
                    ' Terr(127) = 60, then Offset = 40 - 60 + 5 = -15, and both edges sit at 45.
                    Chunks(i).Offset = Chunks(0).Terr(0) - Chunks(i).Terr(127) + Chunks(0).Offset
                Else
                    Chunks(i).Offset = Chunks(i + 1).Terr(0) - Chunks(i).Terr(127) + Chunks(i + 1).Offset
                End If
                Chunks(i).DrawT()
            End If
        Next
        ' Clearing the camera here stops the same scroll being applied again next frame. The
        ' initial (0, 400) is therefore used only on the first frame.
        camera = New Vector2(0, 0)

        'Sound Effects Game
        If Landing.staye > 2 Then
            ' The thrust loop is started only when it is stopped, so calling Play every frame does
            ' not restart it. Thrust states are the staye values above 2.
            If Thrust.State = SoundState.Stopped Then
                Thrust.Play()
            End If
        Else
            Thrust.Stop()
        End If

        If deathtype = 0 Then
            ' distfromG is the ground term under column 640: positive while above the ground, and
            ' 0 or less at contact. For example, a terrain-plus-offset of -200 with Height 1000
            ' gives 800.
            distfromG = Chunks(CurrChunk).Terr(640 - Chunks(CurrChunk).Pos.X) + Landing.Height + Chunks(CurrChunk).Offset
            ' The survival ratio compares the time to impact at the current speed (distance /
            ' speed) with the time needed to stop at full thrust (speed / net acceleration). For
            ' example, distance 3000, speed 40 and net acceleration 0.5 give 75 / 80 ≈ 0.94.
            ' Smaller values are more dangerous.
            Dim acc As Single = PlayerSettings.Thrust - Landing.Gravity
            Dim ndis As Single = distfromG / Landing.Vel.Y + 0.0001
            Dim fopn As Single = Landing.Vel.Y / acc + 0.0001
            ' The ratio is refreshed only while above 1200 and falling. Below that height, it
            ' keeps the last value computed.
            If distfromG > 1200 And Landing.Vel.Y > 0 Then
                changeofsurvival = ndis / fopn + 0.0001
            End If
            ' landplayed is Shared and set only here, so the landing sound plays once per value of
            ' the flag.
            If Landing.Vel.Y = 0 And Landing.landed = True And landplayed = False Then
                land.Play()
                landplayed = True
            End If

            'Breaks for the Low noobies
            If PlayerSettings.Difficulty = 0 Then
                ' Difficulty 0 flies assists for the player. It thrusts when the ratio drops below
                ' 0.8 high up, or when speed comes within 0.1 of maxsped lower down.
                If changeofsurvival < 0.8 And distfromG > 1200 And Landing.Vel.Y > 0 Then
                    Landing.thrustup()
                ElseIf Landing.Vel.Y + 0.1 > PlayerSettings.maxsped And distfromG <= 1200 Then
                    Landing.thrustup()

                End If
                ' Height - distfromG is the ground level in Height units. If the ground sits above
                ' ocean level, nothing is done. Otherwise the lander thrusts within 30 units of
                ' the water, or within 130 units if it is falling faster than 2.
                If Landing.Height - distfromG > oceanH Then
                    'To not have the problem fixed earlier
                ElseIf Landing.Height - 30 <= oceanH Then
                    Landing.thrustup()
                ElseIf Landing.Height - 130 <= oceanH And Landing.Vel.Y > 2 Then
                    Landing.thrustup()
                End If
                ' On a slope too steep to land on, easy mode pushes the lander left until the
                ' ground under it is flat enough.
                If warning = True Then
                    Landing.goleft()

                End If

                If hasocean = True Then
                    ' If the ground under the lander lies more than 5 units below ocean level, the
                    ' lander is pushed left, away from the water.
                    If Landing.Height - distfromG - 5 <= oceanH Then
                        Landing.goleft()
                    End If
                End If
            End If
        End If

        'SoundEffects
        If deathtype = 0 And ScreenManager.Find("Omenu") = False And PlayerSettings.Difficulty > 0 Then
            ' The warning loops play only from Difficulty 1 up, and not while the Omenu screen is
            ' open. Speeding, or a ratio below 0.7 high up, starts the speed alarm. A steep slope,
            ' or water under the lander, starts the slope or water alarm.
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

        Else
            ' During a crash or splashdown the volumes are also set to 0. The volume re-sync above
            ' checks only Crash, so these three stay at 0 until the sound setting changes.
            SW.Stop()
            CW.Stop()
            SlWaW.Stop()
            SW.Volume = 0
            CW.Volume = 0
            SlWaW.Volume = 0
        End If
        'AL stuff
        For i = 0 To Chunks.Length - 1
            ' The quest marker belongs in the chunk whose seed is globalseed - 9. That seed first
            ' appears once a chunk seeded globalseed + 1 (chunk 1 at the start) has been recycled
            ' leftwards once. Standing over it with a matching quest sets FoundAl to 1.
            If i = CurrChunk Then
                If Chunks(i).Seedc = globalseed - 9 Then
                    If AlWait > -1 Then
                        If Quest_Menu.QSTS.Count > 0 Then
                            For aa = 0 To Quest_Menu.QSTS.Count - 1
                                If Quest_Menu.QSTS(aa).Goal = AlWait + 100 Then
                                    FoundAl = 1
                                End If
                            Next

                        End If
                    End If
                Else
                    ' Being over any chunk without the marker resets FoundAl to 0, unless Draw has
                    ' already moved it on to 2.
                    FoundAl = 0
                End If
            End If
        Next
        ' FoundAl 2 is set by Draw when the marker chunk is near the centre of the screen. After
        ' 20 frames of that, the marker is retired: FoundAl becomes -1 and AlWait becomes -1.
        If FoundAl = 2 Then
            falcd += 1
            If falcd = 20 Then
                FoundAl = -1
                AlWait = -1
            End If
        End If
        ' GuiCity lets the GUI show the city prompt under the same conditions HandleInput checks,
        ' apart from needing to be landed.
        If Chunks(CurrChunk).HasCity = True And enterable = True And Landing.released = True Then
            GuiCity = True
        Else
            GuiCity = False
        End If

    End Sub
    ''' <summary>
    ''' Set only in the Sun system, for a body with life. It shows the city marker without allowing
    ''' entry.
    ''' </summary>
    Dim CaveForest As Boolean = False
    Public Shared GuiCity As Boolean = False

    Dim distfromG As Single
    Dim changeofsurvival As Single = 0
    ''' <summary>
    ''' 0 means not found, 1 means the quest chunk is current, 2 means the marker is centred and
    ''' retiring, and -1 means done. Update and Draw both change it.
    ''' </summary>
    Public Shared FoundAl As Integer = 0
    Dim falcd As Integer = 0
    ''' <summary>
    ''' Rover tilt in radians, from the 21-pixel slope window in Update. Draw uses it as the
    ''' rotation for every upright rover sprite.
    ''' </summary>
    Dim great As Single = 0
    Public Shared landplayed As Boolean = False
    ''' <summary>
    ''' Draws in back-to-front order: water, landmarks, chunks and city marker, meteorites, quest
    ''' marker, warning icons, then lander or rover, then the colour overlay and messages.
    ''' </summary>
    Public Overrides Sub Draw()

        ' Immediate sorting draws each sprite in call order, so the order of the Draw calls below
        ' sets the layering. PointClamp keeps the enlarged pixel art sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        If hasocean = True Then
            ' The strip's y is Height - oceanH + 420. When Height equals oceanH it sits at 420,
            ' level with the lander. Shifting x by -roveranim/2 moves the strip up to 50 pixels
            ' left as the counter cycles.
            Globals.SpriteBatch.Draw(water, New Rectangle(-(roveranim / 2), Landing.Height + Math.Abs(oceanH) + 420, 1400, 20), Color.White)
            If PCInfo.StarName = "Sun" Then
                ' A 1400-pixel-tall fill in the ocean colour at 10 percent alpha tints everything
                ' below the surface.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Landing.Height + Math.Abs(oceanH) + 440, 1280, 1400), CB_SunSS(PCInfo.Body).Colous(1) * 0.1)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, Landing.Height + Math.Abs(oceanH) + 440, 1280, 1400), CB_StarModule(PCInfo.Body).Colous(1) * 0.1)
            End If

        End If
        If PCInfo.StarName <> "Sun" Then
            ' The landmark for each of the three seed-gated rewards is drawn on chunk 0, on the
            ' same globalseed + 20 condition that Update uses to grant the reward. A column in
            ' body colour 9 extends below each one.
            If globalseed + 20 = Chunks(0).Seedc Then
                If CB_StarModule(PCInfo.Body).Name = "Bop" And PCInfo.StarName = "Kerbol" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 32, 19, 32), New Rectangle(178, 251, 19, 32), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 19, 200), CB_StarModule(PCInfo.Body).Colous(9))

                End If
                If CB_StarModule(PCInfo.Body).Name = "Pandora" And PCInfo.StarName = "Alpha Centauri A" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 250, 164, 250), New Rectangle(127, 205, 26, 30), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X + 30, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 84, 200), CB_StarModule(PCInfo.Body).Colous(9))

                End If
                If CB_StarModule(PCInfo.Body).Name = "Mann" And PCInfo.StarName = "Autnagrag" Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0) - 29, 11, 29), New Rectangle(483, 301, 11, 29), Color.White)
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Chunks(0).Pos.X, Chunks(0).Pos.Y + Chunks(0).Offset + Landing.Height + 25 + Chunks(0).Terr(0), 11, 200), CB_StarModule(PCInfo.Body).Colous(9))

                End If
            End If
        End If
        For i = 0 To Chunks.Length - 1
            ' Each chunk is drawn at its scroll position, lifted by its offset and moved with
            ' Height. Raising Height pushes the ground down the screen.
            Globals.SpriteBatch.Draw(Chunks(i).Img, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + 25, 128, 1020), Color.White)
            ' A second copy stretches the chunk's row 719 to 1020 pixels, starting 720 below the
            ' chunk top. This extends the deepest layer downward.
            Globals.SpriteBatch.Draw(Chunks(i).Img, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + 720 + Landing.Height + 25, 128, 1020), New Rectangle(0, 719, 128, 1), Color.White)
            ' The city marker blinks by switching between gray and white at the halfway point of
            ' the roveranim cycle. It sits above the chunk's middle column, 64.
            If Chunks(i).HasCity = True And CurrChunk = i And enterable = True And Landing.released = True Then
                If roveranim < 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X + 40, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.Gray)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X + 40, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.White)
                End If
            ElseIf Chunks(i).HasCity = True And CurrChunk = i And CaveForest = True Then
                ' Cave-forest bodies show the same blinking marker, but HandleInput never allows
                ' entry for them.
                If roveranim < 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X + 40, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.Gray)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X + 40, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(64) - 120, 51, 27), New Rectangle(233, 63, 17, 9), Color.White)
                End If

            End If

        Next
        For i = 0 To Chunks.Length - 1
            For c = 0 To meteorites.Length - 1
                If meteorites(c).X = Chunks(i).Seedc Then
                    ' Each meteorite is drawn at its column W on the chunk with the matching seed,
                    ' using the live terrain there rather than the stored Y.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X + meteorites(c).W, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(meteorites(c).W) + 15, 18, 16), New Rectangle(0, 903, 18, 16), Color.White)

                End If
            Next
        Next

        For i = 0 To Chunks.Length - 1
            ' The quest prop depends on AlWait: goals 2, 3, 4 and 12 each have their own sprite,
            ' drawn at column 32 of the marker chunk. Other values draw no sprite, but the marker
            ' can still be triggered.
            If Chunks(i).Seedc = globalseed - 9 Then
                If AlWait > -1 Then
                    Select Case AlWait
                        Case 2
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(32) + 8, 11, 29), New Rectangle(302, 55, 11, 29), Color.White)
                        Case 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(32) + 9, 16, 28), New Rectangle(314, 56, 16, 28), Color.White)
                        Case 4
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(32) + 26, 8, 10), New Rectangle(331, 64, 8, 10), Color.White)
                        Case 12
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Chunks(i).Pos.X, Chunks(i).Pos.Y + Chunks(i).Offset + Landing.Height + Chunks(i).Terr(32) + 10, 9, 16), New Rectangle(476, 74, 9, 16), Color.White)

                    End Select
                    ' When the marker chunk starts between x 610 and 680, near the lander, FoundAl
                    ' moves from 1 to 2 and Update's 20-frame retire countdown begins.
                    If Chunks(i).Pos.X > 610 And Chunks(i).Pos.X < 680 And FoundAl = 1 Then
                        FoundAl = 2
                    End If
                End If
            End If
        Next
        If PlayerSettings.Difficulty > 0 Then
            If speeding = True Then
                ' These icons mirror the warning sounds and are shown only from Difficulty 1 up.
                ' The water icon is shown only before release.
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 380, 18, 18), New Rectangle(208, 5, 9, 9), Color.White)
            End If
            If Landing.Height - distfromG <= oceanH And hasocean = True And Landing.released = False Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 376, 10, 20), New Rectangle(161, 86, 5, 10), Color.White)
            End If
            If warning = True Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 376, 10, 20), New Rectangle(220, 4, 5, 10), Color.White)
            End If

        End If

        If PlayerSettings.Difficulty < 2 Then
            ' On difficulties 0 and 1, a dangerous survival ratio high up flickers an orange icon
            ' on random frames, about half the time.
            If changeofsurvival < 0.7 And speeding = False And distfromG > 1200 And Randomz.GetRandom(0, 100) > 50 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(645, 380, 18, 18), New Rectangle(208, 5, 9, 9), Color.Orange)

            End If
        End If

        If Landing.released = False Then
            ' The fuel bar is 20 pixels at full fuel. For example, fuel 50 of 100 gives a bar 10
            ' pixels tall.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(624, 400, 4, PlayerSettings.fuel / PlayerSettings.fuelmax * 20), Color.Brown)

        End If
        If Landing.landed = False And deathtype = 0 And Landing.released = False Then
            ' staye 0 to 2 use the plain lander sprite and 3 to 5 the taller thrust sprite. 1 and
            ' 4 tilt by 0.12 rad around the right edge, and 2 and 5 by 6.12 rad, which is about
            ' 0.16 rad short of a full turn, so they tilt the other way.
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
            If Landing.staye = 0 Or Landing.staye = 1 Or Landing.staye = 2 Then
                ' A deployed chute is drawn only with the non-thrust sprites. It shows folded
                ' above height 1300 and open below it.
                If Landing.Poof = True Then
                    If Landing.Parachutu > 0 Then
                        'drop the para
                        If Landing.Height > 1300 Then
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(632, 346, 16, 54), New Rectangle(241, 21, 8, 27), Color.White)
                        Else
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 358, 56, 42), New Rectangle(251, 21, 28, 21), Color.White)
                        End If
                    End If
                End If
            End If
            ' Re-entry flames need atmosphere, height under 24000 and speed over 20. They flip
            ' horizontally at random so they flicker.
            If Landing.Height < 24000 And Landing.Vel.Y > 20 And Landing.atmosphere = True Then
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(618, 394, 44, 40), New Rectangle(317, 0, 11, 12), Color.White)
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(618, 394, 44, 40), New Rectangle(317, 0, 11, 12), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                End If
            End If
        ElseIf deathtype = 0 And Landing.landed = True And Landing.released = False Then
            ' A landed probe that has not released its rover is drawn two pixels lower than in
            ' flight.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 402, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
        ElseIf deathtype = 1 Then
            ' A crash alternates at random between two debris frames for the whole 50-frame
            ' countdown.
            If Randomz.GetRandom(0, 100) > 50 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 403, 22, 24), New Rectangle(280, 0, 11, 12), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 403, 22, 24), New Rectangle(292, 0, 11, 12), Color.White)
            End If
        ElseIf deathtype = 2 Then
            ' A splashdown draws the sunk lander and a splash in the ocean colour at Height +
            ' oceanH, using one of two frames chosen at random.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, 406, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
            If PCInfo.StarName = "Sun" Then
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 0, 11, 6), CB_SunSS(PCInfo.Body).Colous(1))
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 6, 11, 6), CB_SunSS(PCInfo.Body).Colous(1))
                End If
            Else
                If Randomz.GetRandom(0, 100) > 50 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 0, 11, 6), CB_StarModule(PCInfo.Body).Colous(1))
                Else
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(626, Landing.Height + oceanH, 22, 12), New Rectangle(305, 6, 11, 6), CB_StarModule(PCInfo.Body).Colous(1))
                End If
            End If
        ElseIf Landing.released = True Then
            ' After release, the lander stays in place on the ground. It is shifted by half of
            ' Rover.xhi and lifted by wyy, the running total of the height corrections Update
            ' makes while the rover follows the terrain.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle((626 + Rover.xhi / 2), 403 - Landing.wyy, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)

            ' Rover sprites are rotated by great around their own centre, and facedir flips them.
            ' ophset is the horizontal nudge for each frame, and the ore popups reuse it.
            Select Case Rover.stait
                Case 0
                    ophset = 0
                Case 1
                    ophset = 0
                    ' State 1 shows the rover standing still. State 0 draws nothing, which is what
                    ' happens when the rover is submerged without a floatie.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(182, 24, 14, 8), Color.White, great, New Vector2(7, 4), CType(facedir, SpriteEffects), 0)
                Case 2
                    ' The moving animation splits the 0 to 100 counter into three frames, each
                    ' wider than the last.
                    Select Case roveranim
                        Case 0 To 33
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(197, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 34 To 66
                            ophset = 2
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 32, 16), New Rectangle(197, 24, 16, 8), Color.White, great, New Vector2(8, 4), CType(facedir, SpriteEffects), 0)
                        Case 67 To 100
                            ophset = 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(197, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                    End Select
                Case 3
                    ophset = 3
                    ' The drilling animation alternates two frames every 20 counts, then shows the
                    ' moving frame for the last 20.
                    Select Case roveranim
                        Case 0 To 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 24, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 21 To 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 41 To 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 24, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 61 To 80
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(215, 33, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 81 To 100
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(197, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), CType(facedir, SpriteEffects), 0)
                    End Select
                Case 4
                    ophset = 0
                    ' This unfolding animation steps through seven frames. Its last frame switches
                    ' Rover.stait to 6 (charging), so this state change happens during drawing
                    ' rather than in Update.
                    Select Case roveranim
                        Case 0 To 10
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 58, 14, 8), Color.White, great, New Vector2(7, 4), CType(facedir, SpriteEffects), 0)
                        Case 11 To 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 45, 14, 8), Color.White, great, New Vector2(7, 4), CType(facedir, SpriteEffects), 0)
                        Case 21 To 30
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 28, 16), New Rectangle(197, 71, 14, 8), Color.White, great, New Vector2(7, 4), CType(facedir, SpriteEffects), 0)
                        Case 31 To 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 416, 28, 18), New Rectangle(182, 44, 14, 9), Color.White, great, New Vector2(7, 4.5), CType(facedir, SpriteEffects), 0)
                        Case 41 To 50
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 415, 28, 20), New Rectangle(182, 56, 14, 10), Color.White, great, New Vector2(7, 5), CType(facedir, SpriteEffects), 0)
                        Case 51 To 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 414, 28, 22), New Rectangle(182, 68, 14, 11), Color.White, great, New Vector2(7, 5.5), CType(facedir, SpriteEffects), 0)
                        Case 61 To 70
                            ophset = -1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 414, 30, 24), New Rectangle(181, 80, 15, 12), Color.White, great, New Vector2(7.5, 6), CType(facedir, SpriteEffects), 0)
                            Rover.stait = 6
                    End Select
                Case 5
                    ' The ophset of 5 set first is immediately replaced by each frame's own value.
                    ' Frames 71 to 80 and 91 to 100 reuse the value left by the previous frame.
                    ophset = 5
                    Select Case roveranim
                        Case 0 To 50
                            ophset = 1
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 30, 16), New Rectangle(213, 15, 15, 8), Color.White, great, New Vector2(7.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 51 To 60
                            ophset = 3
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 34, 16), New Rectangle(214, 58, 17, 8), Color.White, great, New Vector2(8.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 61 To 70
                            ophset = 4
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 36, 16), New Rectangle(213, 71, 18, 8), Color.White, great, New Vector2(9, 4), CType(facedir, SpriteEffects), 0)
                        Case 71 To 80
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 38, 16), New Rectangle(197, 84, 19, 8), Color.White, great, New Vector2(9.5, 4), CType(facedir, SpriteEffects), 0)
                        Case 81 To 90
                            ophset = 6
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 40, 16), New Rectangle(217, 84, 20, 8), Color.White, great, New Vector2(10, 4), CType(facedir, SpriteEffects), 0)
                        Case 91 To 100
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 417, 38, 16), New Rectangle(232, 50, 19, 8), Color.White, great, New Vector2(9.5, 4), CType(facedir, SpriteEffects), 0)
                    End Select
                Case 6
                    ophset = -1
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 + ophset * flep, 413, 30, 24), New Rectangle(181, 80, 15, 12), Color.White, great, New Vector2(7.5, 6), CType(facedir, SpriteEffects), 0)
                Case 7
                    ' While floating, the rover bobs by sin(roveranim / 6), at most one pixel each
                    ' way. It is not rotated, so it stays level on the water.
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(639, 412 + Math.Sin(roveranim / 6), 32, 20), New Rectangle(214, 43, 16, 10), Color.White, 0, New Vector2(8, 5), CType(facedir, SpriteEffects), 0)
            End Select
            ' Each active popup gets a backing box in its ore's colour, with the alpha taken from
            ' the popup's fade. The box is as wide as the measured text plus 2 pixels, and black
            ' text is written over it.
            For i = 0 To periodboxes.Length - 1
                If periodboxes(i).amt > 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(640 + ophset * flep + periodboxes(i).pos.X, 416 + periodboxes(i).pos.Y, Fonts.Arial_8.MeasureString("+" & periodboxes(i).amt & " " & OresINDEX(i).Symbol).X + 2, 15), New Color(OresINDEX(i).Colour.R, OresINDEX(i).Colour.G, OresINDEX(i).Colour.B, periodboxes(i).fade))
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "+" & periodboxes(i).amt & " " & OresINDEX(i).Symbol, New Vector2(640 + ophset * flep + periodboxes(i).pos.X + 1, 416 + periodboxes(i).pos.Y), Color.Black)

                End If
            Next
            ' Past 1300 units from the lander in either direction, an arrow at the screen edge
            ' shows the extra distance. For example, xhi = -1450 shows 150 on the left.
            If Rover.xhi < -1300 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0, 412, 54, 14), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.None, 0)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Math.Abs(Rover.xhi) - 1300, New Vector2(6, 412), Color.Red)

            ElseIf Rover.xhi > 1300 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1226, 412, 54, 14), New Rectangle(130, 35, 27, 7), Color.White, 0, New Vector2(0, 0), SpriteEffects.FlipHorizontally, 0)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Rover.xhi - 1300, New Vector2(1228, 412), Color.Red)

            End If

        End If
        ' Landing.colous covers the whole screen after everything else is drawn. Its alpha is the
        ' darkness that rover charging in Update measures.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Landing.colous)

        ' The colony messages share one banner position, so when several counters are positive,
        ' the later message is drawn on top.
        If Landing.colonyattempt > 0 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(514, 353, 252, 12), Color.Black)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Press S again to place a colony here for $100,000,000", New Vector2(515, 351), Color.White)
        End If
        If Landing.colonywarn > 0 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(514, 353, 256, 12), Color.Black)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "The Government will not fund a colony in this System.", New Vector2(515, 351), Color.White)
        End If
        If Landing.Nem > 0 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(514, 353, 256, 12), Color.Black)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "You do not have enough money to start a colony here.", New Vector2(515, 351), Color.White)
        End If
        Globals.SpriteBatch.End()

    End Sub

End Class
End Namespace

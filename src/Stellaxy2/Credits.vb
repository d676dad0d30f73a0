' Shows a scrolling credits screen over a field of one-pixel stars. The constructor places the
' stars, fills a list of text entries and starts the credits music. Update moves a pixel offset,
' scroll, upward over time, and HandleInput lets Space add to it or Escape leave. Both methods
' stop scroll at the same bound, worked out from the font height and the entry count. Draw then
' paints the stars and every entry, each line centred and shifted up by scroll.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Engine_Version
Imports Stellaxy2.Input
Imports Stellaxy2.Randomz
Namespace Stellaxy2
Public Class Credits
    Inherits BaseScreen

    ''' <summary>
    ''' Every credit line in display order. Draw gives each entry 30 px of height, and the entry
    ''' count also sets the scroll bound used in Update and HandleInput.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)
    ''' <summary>
    ''' Only the Y component is read: Draw uses it as the base offset of the first line.
    ''' </summary>
    Private MenuPos As New Vector2(120, 0)
    ''' <summary>
    ''' Pixel offset subtracted from every line's Y position in Draw. It only grows, up to the bound
    ''' checked in Update and HandleInput.
    ''' </summary>
    Private scroll As Integer = 0

    Public Sub New()
        Name = "Credits"
        State = ScreenState.Active
        ' sters has a field initialiser, so the array exists before this body runs. Each star gets
        ' a random position within a 1280 by 720 area and a 1x1 size.
        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(GetRandom(0, 1280), GetRandom(0, 720), 1, 1)
        Next

        ' Every entry is added with Enabled set to False. The list is only drawn as text, never
        ' selected.
        AddEntry("Engine By:", False)
        AddEntry("Alex Marlow", False)
        AddEntry("", False)
        AddEntry("Engine Based off of Quentin Harrow's design", False)
        AddEntry("", False)

        AddEntry("Textures By:", False)
        AddEntry("Alex Marlow, Owen P., Clara T., GearNomad88", False)
        AddEntry("", False)

        AddEntry("Game by:", False)
        AddEntry("Alex Marlow", False)
        AddEntry("", False)

        AddEntry("Design by:", False)
        AddEntry("Alex Marlow, Peter Lindqvist, Victor N., Clara T.", False)
        AddEntry("", False)

        AddEntry("Music by:", False)
        AddEntry("Owen P., Elliot Crane", False)
        AddEntry("", False)

        AddEntry("SFX by:", False)
        AddEntry("Alex Marlow", False)
        AddEntry("Freesound.org Users: ", False)
        AddEntry("up5.wav; zephyrcoil", False)
        AddEntry("Bell, Candle Damper, A (H1).wav; CaptainMoss", False)
        AddEntry("ROCKET START UP.wav; NeonTideAudio", False)
        AddEntry("WarpDrive_01.wav; TinGearStudio", False)
        AddEntry("Warp Speed.wav; MeadowMage", False)
        AddEntry("gravel road; rowan-k", False)
        AddEntry("Homemade hydraulic hoist.aif; QRT404", False)
        AddEntry("wiertarka.wav; pelican.z", False)
        AddEntry("Gravel Impacts and Falls.wav; mirabelle", False)
        AddEntry("Clank Car Crash Collision; zorbax", False)
        AddEntry("Splash, Jumping, F.wav; CaptainMoss", False)
        AddEntry("PagerBeeps.wav; flintwick77", False)
        AddEntry("ALERT; HollyFinches", False)
        AddEntry("Beep warning; HollyFinches", False)
        AddEntry("Car - seatbelt warning.wav; audiopearl", False)
        AddEntry("Laser Shot Silenced; tomtomsound", False)
        AddEntry("Explode; Orin_MixDesk", False)
        AddEntry("Laser Charging; cloudmortar", False)
        AddEntry("Laser Charge; FelixFelix", False)
        AddEntry("spacedoor_open.wav; qormit", False)
        AddEntry("Cash Register; lanternbay", False)
        AddEntry("Spray Paint.wav; vOltrix", False)
        AddEntry("Socket Wrench; JustYourPalRo", False)
        AddEntry("Confirm - HarpEPianoEdit.mp3; lume22", False)
        AddEntry("Game Over Arcade; redowl19", False)
        AddEntry("sparks.wav; Castellandi", False)
        AddEntry("Rain-Heavy-Loopable.wav; mossling", False)
        AddEntry("Stock wind sound.wav; WaveTinker", False)
        AddEntry("thunder; borul", False)
        AddEntry("", False)

        AddEntry("Voice Lines by:", False)
        AddEntry("Alex Marlow, Dorian F., Jasper Wellington", False)
        AddEntry("", False)

        AddEntry("Original Concept by:", False)
        AddEntry("Alex Marlow, Peter Lindqvist", False)
        AddEntry("", False)

        AddEntry("Lore & Worldbuilding by:", False)
        AddEntry("Alex Marlow, Owen P., Soren Q., Hugo R.", False)
        AddEntry("", False)

        AddEntry("Original Kerbol System: ", False)
        AddEntry("Squad", False)
        AddEntry("", False)
        AddEntry("Ekzerra Planet:", False)
        AddEntry("'Songbringer' by Lantern_owl (Gideon Fairbanks)", False)
        AddEntry("", False)
        AddEntry("Polyphemus & Pandora Planets:", False)
        AddEntry("'Avatar' by James Cameron", False)
        AddEntry("", False)
        AddEntry("Mann's Planet:", False)
        AddEntry("'Interstellar' by Jonathan and Christopher Nolan", False)
        AddEntry("", False)
        AddEntry("Gallifrey Planet:", False)
        AddEntry("'Doctor Who' by <Various>", False)
        AddEntry("", False)

        AddEntry("Inspirations:", False)
        AddEntry("Kerbal Space Program (Game by Squad)", False)
        AddEntry("FTL (Game by Subset Games)", False)
        AddEntry("Starflight (Game by Binary Systems) for the SEGA Genesis", False)
        AddEntry("Star Champion (Game by Felix Warren Hale)", False)

        AddEntry("Interstellar (film)", False)
        AddEntry("Independence Day (film)", False)
        AddEntry("Arrival (film)", False)
        AddEntry("Doctor Who (film:TV)", False)
        AddEntry("SpaceX & Elon Musk", False)
        AddEntry("NASA & JPL", False)

        AddEntry("No Man's Sky (Game by Hello Games)", False)
        AddEntry("Astroneer (Game by System Era Softworks)", False)
        AddEntry("Eve Online (Game by CCP Games)", False)
        AddEntry("Star Citizen (Game 'in progress' by Cloud Imperium Games)", False)
        AddEntry("", False)

        AddEntry("Consultation: ", False)
        AddEntry("Ivan E.: Gameplay, Mechanics, Design", False)
        AddEntry("Gregory L.: Design, Mechanics", False)
        AddEntry("Nullstep/Bytewise: Design", False)
        AddEntry("Calvin O.: Lore, Gameplay", False)
        AddEntry("Rory V.: Supernova, Design, Skills, Mechanics", False)
        AddEntry("Nadia W.: Missiles, Asteroids", False)
        AddEntry("Soren Q.: Lore, Worldbuilding, Translation, Design", False)
        AddEntry("Victor N.: Design, Lore, Worldbuilding", False)
        AddEntry("Peter Lindqvist: Design, Gameplay, Art, Code", False)
        AddEntry("SprocketZ8812: General, Design", False)
        AddEntry("Owen P.: Design, Music, SFX, Lore, Worldbuilding, Gameplay, Art, Bugfixing", False)
        AddEntry("Walrus7781: Helping me find a game inbalance", False)

        AddEntry("Greta H.: Aesthetic Suggestions, Mechanics", False)
        AddEntry("Milo D.: Design, Mechanics, Gameplay", False)
        AddEntry("Hugo R.: Worldbuilding, Lore", False)
        AddEntry("Dorian F.: Worldbuilding, Design", False)
        AddEntry("Oscar Y.: Gameplay, Design", False)
        AddEntry("Isaac Z.: Gameplay, Design", False)
        AddEntry("Tessa G.: Gameplay, Design, Mechanics", False)
        AddEntry("Bennett K.: Gameplay, Design", False)
        AddEntry("Elliot Crane: Gameplay, Design", False)
        AddEntry("Clara T.: Design, Gameplay, Art", False)
        AddEntry("", False)

        AddEntry("Play Testers: ", False)
        AddEntry("Leon U.", False)
        AddEntry("Emmett C.", False)
        AddEntry("Silas A.", False)
        AddEntry("Arthur J.", False)
        AddEntry("Gregory L.", False)
        AddEntry("Reid M.", False)
        AddEntry("Vahe N.", False)
        AddEntry("Calvin O.", False)
        AddEntry("Milo D.", False)
        AddEntry("Luke I.", False)
        AddEntry("Kiri", False)
        AddEntry("Roland E.", False)
        AddEntry("Cyrus L.", False)
        AddEntry("Ingrid S.", False)
        AddEntry("Bram T.", False)
        AddEntry("Owen P.", False)
        AddEntry("Dexter W.", False)
        AddEntry("Fabian R.", False)
        AddEntry("Greta H.", False)
        AddEntry("Kit", False)
        AddEntry("Bennett K.", False)
        AddEntry("", False)

        AddEntry("Suggestions:", False)
        AddEntry("Hazel Thornbury: Star parallax when landing and taking off", False)
        AddEntry("Orbit Fanatic: Shift to move faster in Cities", False)
        AddEntry("", False)

        AddEntry("Kickstarter Backers:", False)
        AddEntry("Lemonade Tortoise", False)
        AddEntry("Boris F.", False)
        AddEntry("Morgan Heron", False)
        AddEntry("Comet Mage Prime", False)
        AddEntry("Lucas Verrin", False)
        AddEntry("Yvonne K.", False)
        AddEntry("R. Flint Hollis", False)
        AddEntry("Walrus7781", False)
        AddEntry("", False)

        AddEntry("Special Thanks: ", False)
        AddEntry("Toby, Bram, Gregory, Vahe, Victor, and those who have been around since the beginning", False)
        AddEntry("Paula R.: Inspiring me to revisit this game", False)
        AddEntry("Edmund F.: Inspiring me to create games", False)
        AddEntry("Lionel A.: Giving my dream of making games hope", False)
        AddEntry("Mira Q.: Constantly pushing me to keep going, ya lyublyu tebya kotik", False)
        AddEntry("Jasper Wellington: Always getting me hyped over making this game", False)
        AddEntry("Neil Carver (nullbeetle): Supporting the game early on", False)
        AddEntry("My Twitch Chat: Inspiration, 'constructive criticism'", False)
        AddEntry("", False)
        AddEntry("You: For playing the game :)", False)
        AddEntry("", False)

        AddEntry("Written in: VB.NET (XNA 4.0 framework)", False)
        ' Vers comes from the imported Engine_Version module, so the engine version shown follows
        ' that value.
        AddEntry("Engine: EG2DVB ver. " & Vers, False)
        AddEntry("", False)

        ' Blank entries still take 30 px each in Draw. They space the closing message well below
        ' the last credit and pad the list's end.
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)

        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)

        ' This line and the Escape hint are reached only after the whole list has scrolled past.
        ' Escape itself works at any time through HandleInput.
        AddEntry("Thanks For Playing!", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("Press 'Escape' to return to Main Menu", False)

        AddEntry("", False)
        AddEntry("", False)

        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)

        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)
        AddEntry("", False)

        ' Music starts as soon as the screen is constructed. The only place it stops is the Escape
        ' branch in HandleInput.
        MusicKeeper.Credits.Play()
    End Sub

    ''' <summary>
    ''' Wraps the text and flag in a MenuEntry and appends it, so call order sets the on-screen
    ''' order.
    ''' </summary>
    Sub AddEntry(text As String, enabled As Boolean)
        Dim entry As New MenuEntry With {
            .Text = text,
            .Enabled = enabled
        }
        Entries.Add(entry)
    End Sub

    ''' <summary>
    ''' Escape always wins, whether or not scrolling has finished. Space only speeds scrolling while
    ''' scroll is still under the bound.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If KeyPressed(Keys.Escape) Then
            ' "/" is floating-point division in VB, so a setting of 75 plays the beep at volume
            ' 0.75.
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            MusicKeeper.Credits.Stop()
            MusicKeeper.Mainmenu.Play()
            ' This screen is unloaded by its Name, "Credits", set in the constructor. The title
            ' screen is added before the main menu.
            ScreenManager.UnloadScreen("Credits")
            ScreenManager.AddScreen(New TitleScreen)
            ScreenManager.AddScreen(New MainMenu)
        End If
        ' The bound is the height of "F" times (entry count - 6). For example, 20 px and 100
        ' entries give 1880. The margin of 6 keeps a 5 px Space step from going past the bound:
        ' the step runs only while scroll < bound - 6. Update's 1 px steps then close the rest of
        ' the gap.
        If scroll + 6 < Fonts.OCRAEXT.MeasureString("F").Y * (Entries.Count - 6) Then
            If KeyDown(Keys.Space) Then
                ' Checked once per HandleInput call while Space is held, so holding it adds 5 px
                ' per call on top of Update's step.
                scroll += 5
            End If
        End If
    End Sub
    ''' <summary>
    ''' Milliseconds gathered since the last 1 px scroll step.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' A VB upper bound of 200 gives 201 stars, indices 0 to 200. Positions are fixed at
    ''' construction and never move.
    ''' </summary>
    Dim sters(200) As Rectangle
    ''' <summary>
    ''' Advances scroll by at most 1 px per call. Because AniTime is reset to 0 and not reduced by
    ''' 2, time beyond the threshold is dropped. At about 16.7 ms per frame, each frame passes the
    ''' check once, giving roughly 60 px per second.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            ' This uses the same font-height bound as HandleInput but with no margin. Once scroll
            ' reaches the bound, automatic scrolling stops and the final entries stay where they
            ' are.
            If scroll < Fonts.OCRAEXT.MeasureString("F").Y * (Entries.Count - 6) Then scroll += 1
        End If
    End Sub

    ''' <summary>
    ''' Redraws the whole screen each frame: the stars first, then every entry, including ones
    ''' positioned off-screen.
    ''' </summary>
    Public Overrides Sub Draw()
        ' Point sampling keeps the 1x1 star rectangles crisp. Immediate sort mode draws items in
        ' call order, so text lands over the stars.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        For i = 0 To sters.Length - 1
            ' A new random draw per star per frame. Only a result of 0 or less turns that star
            ' Silver for that frame, which gives an occasional flicker.
            If GetRandom(0, 1000) > 0 Then
                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next
        ' With MenuPos.Y = 0, the first line starts 20 px down. This value is added after the
        ' quarter-screen offset below.
        Dim YCount As Integer = CInt(MenuPos.Y + 20)
        For i As Integer = 0 To Entries.Count - 1
            ' The X position subtracts half the entry's measured width from the screen centre to
            ' centre it. The Y position is GameSize.Y / 4 + YCount - scroll. For example, if
            ' GameSize.Y is 720, entry 10 at scroll 0 sits at 180 + 20 + 300 = 500. Once scroll
            ' reaches 300, it sits at 200.
            SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 4 + YCount - scroll), Color.Gold)
            ' A fixed 30 px step per entry, independent of the font height used for the scroll
            ' bound.
            YCount += 30
        Next
        SpriteBatch.End()
    End Sub

End Class
End Namespace

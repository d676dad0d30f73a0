' Shows a credits screen: a list of text rows scrolls upward over a field of 1-pixel stars while
' the credits music plays. The constructor places the stars at random, fills the ordered row list
' and starts the music. Update moves the scroll offset one pixel at a time, and HandleInput lets
' Space speed it up. Both stop at the same limit, which comes from the font's line height and the
' row count. Escape stops the music and replaces this screen with the title and main menu screens.
' Draw renders the stars, then each row centred across the screen and shifted up by the scroll
' offset.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Credits
    Inherits BaseScreen

    ''' <summary>
    ''' Rows in the order they were added, which is the order they are drawn. Draw spaces them 30
    ''' pixels apart, so an empty string acts as a 30-pixel gap.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)
    ''' <summary>
    ''' Only Y is read, in Draw, where the first row starts at MenuPos.Y + 20.
    ''' </summary>
    Private MenuPos As New Vector2(120, 0)

    ''' <summary>
    ''' Pixels subtracted from every row's vertical position. It only grows, by 1 in Update and by 5
    ''' in HandleInput while Space is held.
    ''' </summary>
    Dim scroll As Integer = 0

    ''' <summary>
    ''' Milliseconds gathered since the last one-pixel scroll step.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' A VB upper bound of 200 gives 201 stars, each a 1x1 rectangle in screen space.
    ''' </summary>
    Dim sters(200) As Rectangle

    Public Sub New()
        Name = "Credits"
        State = ScreenState.Active
        ' Star positions are chosen once here and stay fixed for as long as this screen exists.
        ' Draw only changes their colour.
        For i = 0 To sters.Length - 1
            sters(i) = New Rectangle(GetRandom(0, 1280), GetRandom(0, 720), 1, 1)
        Next

        ' The rows below appear in the order they are added, and every one is added with enabled
        ' set to False.
        AddEntry("Engine By:", False)
        AddEntry("Alex Varden", False)
        AddEntry("", False)

        AddEntry("Engine Based off of Orrin Thalvek's design", False)

        AddEntry("", False)

        AddEntry("Textures By:", False)
        AddEntry("Alex Varden, Kai R.", False)
        AddEntry("", False)
        AddEntry("Game by:", False)
        AddEntry("Alex Varden", False)
        AddEntry("", False)
        AddEntry("Design by:", False)
        AddEntry("Alex Varden, Peter Holm, Owen L.", False)
        AddEntry("", False)
        AddEntry("Music by:", False)
        AddEntry("Kai R., Leo Brandt", False)
        AddEntry("", False)
        AddEntry("SFX by:", False)
        AddEntry("Alex Varden", False)
        AddEntry("Freesound.org Users: ", False)
        AddEntry("up5.wav; pixelheron", False)
        AddEntry("Bell, Candle Damper, A (H1).wav; AuditorQ", False)
        AddEntry("ROCKET START UP.wav; Voltframe", False)
        AddEntry("WarpDrive_01.wav; TinyGearAudio", False)
        AddEntry("Warp Speed.wav; Citymage", False)
        AddEntry("gravel road; rolf-k", False)
        AddEntry("Homemade hydraulic hoist.aif; QXZ404", False)
        AddEntry("wiertarka.wav; mirek.z", False)
        AddEntry("Gravel Impacts and Falls.wav; nina_sonata", False)
        AddEntry("Clank Car Crash Collision; zevrix", False)
        AddEntry("Splash, Jumping, F.wav; AuditorQ", False)
        AddEntry("PagerBeeps.wav; plovet17", False)
        AddEntry("ALERT; HollowFinch", False)
        AddEntry("Beep warning; HollowFinch", False)
        AddEntry("Car - seatbelt warning.wav; audioclara", False)
        AddEntry("Laser Shot Silenced; tekomaker", False)
        AddEntry("Explode; Orkan_MixDeck", False)
        AddEntry("Laser Charging; chalkmind", False)
        AddEntry("Laser Charge; TorvaldTorvald", False)
        AddEntry("spacedoor_open.wav; quelm", False)
        AddEntry("Cash Register; yardtot", False)
        AddEntry("Spray Paint.wav; vEltrin", False)
        AddEntry("Socket Wrench; YourPalWren", False)
        AddEntry("Confirm - HarpEPianoEdit.mp3; lumo88", False)
        AddEntry("Game Over Arcade; myowl23", False)
        AddEntry("sparks.wav; Volantessi", False)
        AddEntry("Rain-Heavy-Loopable.wav; mosslund", False)
        AddEntry("Stock wind sound.wav; HertzGuy", False)
        AddEntry("thunder; ovrik", False)

        AddEntry("", False)

        AddEntry("Voice Lines by:", False)
        AddEntry("Alex Varden, Reid T., Ivo Castellan", False)

        AddEntry("", False)

        AddEntry("Original Concept by:", False)
        AddEntry("Alex Varden, Peter Holm", False)

        AddEntry("", False)

        AddEntry("Lore & Worldbuilding by:", False)
        AddEntry("Alex Varden, Kai R., Daria N., Milo F.", False)

        AddEntry("", False)

        AddEntry("Original Kerbol System: ", False)
        AddEntry("Squad", False)

        AddEntry("", False)

        AddEntry("Ekzerra Planet:", False)
        AddEntry("'Songbringer' by Wizard_fu (Nathanael Weiss)", False)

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
        AddEntry("Star Champion (Game by Andrew James Adams)", False)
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
        AddEntry("Victor P.: Gameplay, Mechanics, Design", False)
        AddEntry("Hugo M.: Design, Mechanics", False)
        AddEntry("Qwelltron/Uintval_x: Design", False)
        AddEntry("Felix G.: Lore, Gameplay", False)
        AddEntry("Noel V.: Supernova, Design, Skills, Mechanics", False)
        AddEntry("Tessa J.: Missiles, Asteroids", False)
        AddEntry("Daria N.: Lore, Worldbuilding, Translation, Design", False)
        AddEntry("Owen L.: Design, Lore, Worldbuilding", False)
        AddEntry("Peter Holm: Design, Gameplay, Art, Code", False)
        AddEntry("SprockeT8812: General, Design", False)
        AddEntry("Kai R.: Design, Music, SFX, Lore, Worldbuilding, Gameplay, Art", False)
        AddEntry("Walrus7781: Helping me find a game inbalance", False)
        AddEntry("Ingrid W.: Aesthetic Suggestions, Mechanics", False)
        AddEntry("Rowan E.: Design, Mechanics, Gameplay", False)
        AddEntry("Milo F.: Worldbuilding, Lore", False)
        AddEntry("Reid T.: Worldbuilding, Design", False)
        AddEntry("Ansel K.: Gameplay, Design", False)
        AddEntry("Boris Q.: Gameplay, Design", False)
        AddEntry("Greta O.: Gameplay, Design, Mechanics", False)

        AddEntry("", False)

        AddEntry("Play Testers: ", False)
        AddEntry("Emil Z.", False)
        AddEntry("Lars D.", False)
        AddEntry("Otto Y.", False)
        AddEntry("Jonas U.", False)
        AddEntry("Hugo M.", False)
        AddEntry("Cyrus A.", False)
        AddEntry("Taras I.", False)
        AddEntry("Felix G.", False)
        AddEntry("Rowan E.", False)
        AddEntry("Nils C.", False)
        AddEntry("Sora", False)
        AddEntry("Owen L.", False)
        AddEntry("Peter H.", False)
        AddEntry("Yvette S.", False)
        AddEntry("Bram X.", False)
        AddEntry("Kai R.", False)
        AddEntry("Quinn N.", False)
        AddEntry("Rafe O.", False)
        AddEntry("Ingrid W.", False)
        AddEntry("Pim", False)

        AddEntry("", False)

        AddEntry("Special Thanks: ", False)
        AddEntry("Toby, Bram, Hugo, Taras, Owen, and those who have been around since the beginning", False)
        AddEntry("Elsa K.: Inspiring me to revisit this game", False)
        AddEntry("Rupert F.: Inspiring me to create games", False)
        AddEntry("Desmond A.: Giving my dream of making games hope", False)
        AddEntry("Mira T.: Constantly pushing me to keep going, ya lyublyu tebya kotik", False)
        AddEntry("Ivo Castellan: Always getting me hyped over making this game", False)
        AddEntry("Corwin Hale (nullglitch): Supporting the game early on", False)
        AddEntry("My Twitch Chat: Inspiration, 'constructive criticism'", False)


        AddEntry("", False)

        AddEntry("You: For playing the game :)", False)

        AddEntry("", False)

        AddEntry("Written in: VB.NET (XNA 4.0 framework)", False)
        ' The engine version is read once, when the screen is built, and joined onto the row text.
        AddEntry("Engine: EG2DVB ver. " & Engine_Version.Vers(), False)

        ' The trailing blank rows delay the closing lines and let them scroll well up before the
        ' scroll limit is reached. The limit is measured from Entries.Count, so adding or removing
        ' rows here moves it.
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

        ' The music starts as soon as the screen is built. HandleInput stops it on Escape.
        MusicKeeper.Credits.Play()
    End Sub

    ''' <summary>
    ''' Wraps the text in a MenuEntry and adds it to the end of Entries, so call order sets display
    ''' order.
    ''' </summary>
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry With {.Text = text, .Enabled = enabled}
        Entries.Add(entry)
    End Sub

    Public Overrides Sub HandleInput()
        ' The beep volume is the sound setting divided by 100, so a setting of 50 plays at 0.5.
        ' The credits track is stopped before the main menu track starts, so the two never play
        ' together. The screen unloads itself by the name set in the constructor, and that string
        ' must match Name.
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            MusicKeeper.Credits.Stop()
            MusicKeeper.Mainmenu.Play()
            ScreenManager.UnloadScreen("Credits")
            ScreenManager.AddScreen(New TitleScreen)
            ScreenManager.AddScreen(New MainMenu)
        End If

        ' The limit is the height of "F" times (Count − 6). Checking scroll + 6 keeps a 5-pixel
        ' step from passing it. Example: with a limit of 3880, Space can act up to scroll 3873 and
        ' give 3878. Update then adds single pixels until scroll reaches 3880.
        If scroll + 6 < Fonts.OCRAEXT.MeasureString("F").Y * (Entries.Count - 6) Then
            ' KeyDown is true on every call while Space is held, so holding it adds 5 per call on
            ' top of Update's step.
            If Input.KeyDown(Keys.Space) Then
                scroll += 5
            End If
        End If

    End Sub

    Public Overrides Sub Update()
        ' Elapsed time is measured by GameTime, so the step depends on time passed rather than on
        ' a fixed frame count.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            ' AniTime is reset to 0, not reduced by 2. So any frame longer than 2 ms moves the
            ' scroll by one pixel only: at about 16 ms per frame, that is one pixel per Update
            ' call.
            AniTime = 0
            ' This is the same limit HandleInput uses. Once scroll reaches it, the screen holds
            ' still until Escape is pressed.
            If scroll < Fonts.OCRAEXT.MeasureString("F").Y * (Entries.Count - 6) Then
                scroll += 1
            End If
        End If

    End Sub

    Public Overrides Sub Draw()
        ' Immediate mode draws each call in order, so the stars are drawn first and the text lands
        ' on top. Point sampling keeps the single source texel from being blended when it is
        ' stretched.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For i = 0 To sters.Length - 1
            ' Only a result of 0 chooses silver. A new result is drawn for each star on every
            ' frame, so stars only briefly flicker from white to silver.
            If GetRandom(0, 1000) > 0 Then
                ' A 1x1 source region of Textures.Null is drawn into the star's rectangle and
                ' tinted with the given colour.
                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else

                SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next

        ' With MenuPos.Y at 0, the first row's base offset is 20.
        Dim y As Integer = MenuPos.Y + 20

        For i = 0 To Entries.Count - 1
            ' X centres each row using its own measured width: half the screen width minus half
            ' the text width. Y adds a quarter of the screen height. For example, if GameSize.Y
            ' were 720, row i would sit at 180 + 20 + 30i − scroll. Rows above or below the screen
            ' are still sent to DrawString every frame.
            SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 4 + y - scroll), Color.Gold)
            y += 30
        Next

        SpriteBatch.End()
    End Sub
End Class
End Namespace

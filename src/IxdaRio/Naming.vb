' A seed-entry screen: the constructor paints a random starfield once into a texture, HandleInput
' builds a string of up to 20 characters from key presses, and Draw shows that string centred over
' the starfield. Pressing Enter turns the string into a numeric seed, loads and resets the game
' data, adds the next screen and unloads this one by the name set in the constructor. Escape
' discards the text and goes back to the title and main menu screens. All behaviour lives in
' HandleInput and Draw, because Update is empty.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports System.IO

Namespace IxdaRio
Public Class Naming
    Inherits BaseScreen
    ''' <summary>
    ''' Black background with white dots, built once in the constructor and drawn full-screen every
    ''' frame by Draw.
    ''' </summary>
    Dim starfield As Texture2D
    Public Sub New()
        ' Must stay equal to the string given to ScreenManager.UnloadScreen in HandleInput, or the
        ' Enter and Escape paths will not remove this screen.
        Name = "Naming"
        State = ScreenState.Active
        ' Blank texture of the same 1280 by 720 size as the rectangle Draw stretches it into, so
        ' it is not scaled within that rectangle.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' The texture goes to DrawLive before the Modify calls, and the result of Retrieve
        ' replaces it afterwards, so these three steps must keep this order.
        DrawLive.Send(starfield)
        ' Stretches the 1 by 1 source region of Textures.Null over the whole area, tinted black.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' The range 0 To 200 is inclusive, so 201 points are placed; random positions can
        ' coincide, so fewer distinct dots may show.
        For i = 0 To 200
            ' Each star is a single 1 by 1 white rectangle at a random position inside the
            ' texture.
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
    End Sub
    ''' <summary>
    ''' Typed text: starts empty, never grows past 20 characters, is read by Draw each frame and is
    ''' turned into the seed when Enter is pressed.
    ''' </summary>
    Dim nayme As String = ""
    Public Overrides Sub HandleInput()
        ' The length check comes before any append, so the string stops at 20 characters.
        ' Backspace, Delete, Enter and Escape sit outside this block and still work on a full
        ' string.
        If nayme.Length < 20 Then
            ' Either Shift key selects the symbol mapping. Shifted digits give the symbols of a US
            ' keyboard's number row, for example Shift+2 gives "@". Numpad digits with Shift are
            ' mapped the same way.
            If Input.KeyDown(Keys.LeftShift) Or Input.KeyDown(Keys.RightShift) Then
                ' Because this is one ElseIf chain, at most one character is appended per call. If
                ' several keys are pressed in the same frame, the earliest branch wins: A and B
                ' together add only "A".
                If Input.KeyPressed(Keys.NumPad0) Or Input.KeyPressed(Keys.D0) Then
                    nayme &= ")"
                    ' PlayerSettings.Sounds divided by 100 is the volume argument, with pitch and
                    ' pan both zero. The same call follows every accepted key.
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad1) Or Input.KeyPressed(Keys.D1) Then
                    nayme &= "!"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad2) Or Input.KeyPressed(Keys.D2) Then
                    nayme &= "@"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad3) Or Input.KeyPressed(Keys.D3) Then
                    nayme &= "#"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad4) Or Input.KeyPressed(Keys.D4) Then
                    nayme &= "$"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad5) Or Input.KeyPressed(Keys.D5) Then
                    nayme &= "%"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad6) Or Input.KeyPressed(Keys.D6) Then
                    nayme &= "^"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad7) Or Input.KeyPressed(Keys.D7) Then
                    nayme &= "&"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad8) Or Input.KeyPressed(Keys.D8) Then
                    nayme &= "*"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad9) Or Input.KeyPressed(Keys.D9) Then
                    nayme &= "("
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.A) Then
                    nayme &= "A"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.B) Then
                    nayme &= "B"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.C) Then
                    nayme &= "C"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.D) Then
                    nayme &= "D"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.E) Then
                    nayme &= "E"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.F) Then
                    nayme &= "F"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.G) Then
                    nayme &= "G"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.H) Then
                    nayme &= "H"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.I) Then
                    nayme &= "I"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.J) Then
                    nayme &= "J"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.K) Then
                    nayme &= "K"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.L) Then
                    nayme &= "L"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.M) Then
                    nayme &= "M"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.N) Then
                    nayme &= "N"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.O) Then
                    nayme &= "O"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.P) Then
                    nayme &= "P"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Q) Then
                    nayme &= "Q"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.R) Then
                    nayme &= "R"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.S) Then
                    nayme &= "S"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.T) Then
                    nayme &= "T"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.U) Then
                    nayme &= "U"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.V) Then
                    nayme &= "V"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.W) Then
                    nayme &= "W"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.X) Then
                    nayme &= "X"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Y) Then
                    nayme &= "Y"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Z) Then
                    nayme &= "Z"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.OemQuestion) Then
                    nayme &= "?"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Space) Then
                    nayme &= " "
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            Else
                ' The unshifted mapping covers letters, digits, the numpad operator keys, slash
                ' and space.
                If Input.KeyPressed(Keys.A) Then
                    nayme &= "A"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.B) Then
                    nayme &= "B"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.C) Then
                    nayme &= "C"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.D) Then
                    nayme &= "D"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.E) Then
                    nayme &= "E"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.F) Then
                    nayme &= "F"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.G) Then
                    nayme &= "G"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.H) Then
                    nayme &= "H"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.I) Then
                    nayme &= "I"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.J) Then
                    nayme &= "J"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.K) Then
                    nayme &= "K"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.L) Then
                    nayme &= "L"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.M) Then
                    nayme &= "M"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.N) Then
                    nayme &= "N"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.O) Then
                    nayme &= "O"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.P) Then
                    nayme &= "P"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Q) Then
                    nayme &= "Q"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.R) Then
                    nayme &= "R"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.S) Then
                    nayme &= "S"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.T) Then
                    nayme &= "T"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.U) Then
                    nayme &= "U"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.V) Then
                    nayme &= "V"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.W) Then
                    nayme &= "W"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.X) Then
                    nayme &= "X"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Y) Then
                    nayme &= "Y"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Z) Then
                    nayme &= "Z"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad0) Or Input.KeyPressed(Keys.D0) Then
                    nayme &= "0"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad1) Or Input.KeyPressed(Keys.D1) Then
                    nayme &= "1"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad2) Or Input.KeyPressed(Keys.D2) Then
                    nayme &= "2"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad3) Or Input.KeyPressed(Keys.D3) Then
                    nayme &= "3"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad4) Or Input.KeyPressed(Keys.D4) Then
                    nayme &= "4"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad5) Or Input.KeyPressed(Keys.D5) Then
                    nayme &= "5"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad6) Or Input.KeyPressed(Keys.D6) Then
                    nayme &= "6"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad7) Or Input.KeyPressed(Keys.D7) Then
                    nayme &= "7"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad8) Or Input.KeyPressed(Keys.D8) Then
                    nayme &= "8"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad9) Or Input.KeyPressed(Keys.D9) Then
                    nayme &= "9"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Divide) Or Input.KeyPressed(Keys.OemQuestion) Then
                    nayme &= "/"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Multiply) Then
                    nayme &= "*"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Add) Then
                    nayme &= "+"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Subtract) Then
                    nayme &= "-"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Space) Then
                    nayme &= " "
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            End If
        End If
        ' Enter is tested after character entry in the same call, so a character pressed in the
        ' same frame is already in nayme and counts toward the seed. An empty string is accepted
        ' and adds nothing to the seed.
        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ' Data tables are loaded first, and the settings and player info are reset afterwards,
            ' so the new game starts from loaded defaults and not from a previous session's
            ' values.
            DataBase.LOAD_SunSS()
            Galaxies.Init()
            Stars.LoadDefaults()
            DataBase.ORESLOAD()
            DataBase.UPGRADELOAD()
            DataBase.ALIENSLOAD()
            ' Both flags are set on SunSS before the SunSS screen is created further down, so they
            ' are already set when that screen exists.
            SunSS.scene = True
            SunSS.freeze = True
            ' The resets run before the seed loop, so the loop adds onto the Seed value Reset
            ' leaves and not onto an earlier game's seed.
            PlayerSettings.Reset()
            PCInfo.Reset()
            ' Each character's code is cubed and added. For "AB": 65 cubed is 274625 and 66 cubed
            ' is 287496, so Seed grows by 562121. Order does not matter, so "BA" gives the same
            ' seed as "AB".
            For i = 0 To nayme.ToCharArray().Length - 1
                ' Math.Pow returns a Double, so CInt brings the sum back to an Integer. The
                ' largest code this screen can append is "^" (94), whose cube is 830584, so 20
                ' characters add at most 16,611,680.
                PCInfo.Seed = CInt(PCInfo.Seed + Math.Pow(AscW(New String(nayme.ToCharArray(i, 1))), 3))
            Next
            ' Runs only after the seed loop has finished assigning PCInfo.Seed.
            Quest_Menu.Samples()
            Quest_Menu.ingame = True
            ' Each marker file is checked with its own If, so when several exist the last one
            ' found in this sequence sets Streamer. When none exist, Streamer keeps whatever Reset
            ' left. The path is built from Environment.UserName under a fixed C:\Users\ root.
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\Kurtjmac") = True Then
                PlayerSettings.Streamer = "Kurtjmac"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\ScottManley") = True Then
                PlayerSettings.Streamer = "ScottManley"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\Markiplier") = True Then
                PlayerSettings.Streamer = "Markiplier"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\GiantWaffle") = True Then
                PlayerSettings.Streamer = "GiantWaffle"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\Sevadus") = True Then
                PlayerSettings.Streamer = "Sevadus"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\Barnacules") = True Then
                PlayerSettings.Streamer = "Barnacules"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\MonotoneTim") = True Then
                PlayerSettings.Streamer = "MonotoneTim"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\NickPontmercy") = True Then
                PlayerSettings.Streamer = "NickPontmercy"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\Antvenom") = True Then
                PlayerSettings.Streamer = "Antvenom"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\GameDawg") = True Then
                PlayerSettings.Streamer = "Gamedawg"
            End If
            If File.Exists("C:\Users\" & Environment.UserName & "\AppData\Roaming\EvraroGames\SpaceGame\TheCutieClub") = True Then
                PlayerSettings.Streamer = "TheCutieClub"
            End If
            ' Uses the same ship type, skin and colour values written to PlayerSettings just
            ' below, so the assembled ship matches the stored settings.
            ShipCustomization.Assemble(0, 0, Color.White)
            ' The menu track is stopped before the new track starts, so the two do not play
            ' together.
            MusicKeeper.Mainmenu.Stop()
            MusicKeeper.SS.Play()
            ' The next screen is added before this screen is unloaded at the end of the block.
            ScreenManager.AddScreen(New SunSS())
            ScreenManager.ShowGUI = True
            PlayerSettings.ShipType = 0
            PlayerSettings.SkinNum = 0
            PlayerSettings.ShipCol = Color.White
            ' Unloads by the Name given in the constructor. Later checks in this call still run
            ' after this line.
            ScreenManager.UnloadScreen("Naming")
        End If
        ' The Length > 0 test keeps Remove from being called on an empty string, where Length - 1
        ' would be -1 and Remove would throw. Each press removes only the last character.
        If Input.KeyPressed(Keys.Back) And nayme.Length > 0 Then
            nayme = nayme.Remove(nayme.Length - 1)
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        ' Clears the whole string at once, whatever its length.
        If Input.KeyPressed(Keys.Delete) Then
            nayme = ""
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        ' Any typed text is thrown away. The title screen is added before the main menu, and then
        ' this screen is removed by name.
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ScreenManager.AddScreen(New TitleScreen())
            ScreenManager.AddScreen(New MainMenu())
            ScreenManager.UnloadScreen("Naming")
        End If
    End Sub
    ''' <summary>
    ''' Left empty because all logic is driven from HandleInput and Draw.
    ''' </summary>
    Public Overrides Sub Update()

    End Sub
    Public Overrides Sub Draw()
        ' PointClamp sampling keeps the one-pixel stars sharp, with no blur, if the starfield is
        ' scaled.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' Centres the prompt on the point (640, 360): x is 640 minus half the measured width and y
        ' is 360 minus half the height. A 400-pixel-wide string starts at x = 440. The text is
        ' measured every frame, so it stays centred as characters are added or removed.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Type Your Universe's Seed: " & nayme, New Vector2(640 - Fonts.OCRAEXT.MeasureString("Type Your Universe's Seed: " & nayme).X / 2, 360 - Fonts.OCRAEXT.MeasureString("Type Your Universe's Seed: " & nayme).Y / 2), Color.Yellow)
        ' Centred horizontally the same way, with its vertical centre at y = 700, near the bottom
        ' of the 720-pixel area.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "At any time, go to the 'Trade Centre' to save your game!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("At any time, go to the 'Trade Centre' to save your game!").X / 2, 700 - Fonts.OCRAEXT.MeasureString("At any time, go to the 'Trade Centre' to save your game!").Y / 2), Color.Yellow)
        ' Ends the batch opened at the start of Draw; every Begin needs a matching End before the
        ' next frame's Begin.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

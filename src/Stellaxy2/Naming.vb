' Collects a name typed on the keyboard and turns it into the seed for a new game. The constructor
' paints a random starfield once. HandleInput appends or erases characters in nayme, and Enter
' adds a Loading screen and moves ctd off 10 to start a countdown. Update counts ctd down one step
' per call; when it reaches 0, Update loads game data, derives PCInfo.Seed from nayme, adds the
' SunSS screen and unloads this one. Draw shows the name with a cursor that blinks on Blinky, and
' skipping carries the Left Alt choice from HandleInput into Update.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' Overrides the per-frame HandleInput, Update and Draw of BaseScreen; the only state shared
''' between them is the fields below.
''' </summary>
Public Class Naming
    Inherits BaseScreen
    ''' <summary>
    ''' Built once in the constructor and drawn full screen at 1280 by 720 in every Draw; it ends up
    ''' holding the texture that DrawLive.Retrieve returns.
    ''' </summary>
    Dim starfield As Texture2D
    Public Shared Sandbox As Boolean = False
    Sub New()
        ' Both UnloadScreen calls in this class remove the screen by this exact string, so a
        ' change here has to be matched there.
        Name = "Naming"

        State = ScreenState.Active
        ' The blank texture has the same 1280 by 720 size as the area Draw fills, so it is drawn
        ' without scaling.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        ' The texture is passed to DrawLive before the Modify calls and the result is taken back
        ' with Retrieve after them, so these steps keep this order.
        DrawLive.Send(starfield)
        ' First covers the whole area with a 1 by 1 source region of Textures.Null tinted black,
        ' which is the background the dots are painted over.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' 0 To 200 is inclusive, so 201 white single-pixel dots are placed at positions drawn from
        ' RNG.Free.
        For i = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve()
    End Sub
    ''' <summary>
    ''' The typed name; HandleInput keeps it at 20 characters or fewer, and Update reads it once to
    ''' build the seed.
    ''' </summary>
    Dim nayme As String = ""
    ''' <summary>
    ''' Cycles from 0 to 19, one step per Update call; Draw shows the underscore while it is 10 or
    ''' more, so the cursor is on for 10 calls and off for 10.
    ''' </summary>
    Dim Blinky As Integer = 0
    ''' <summary>
    ''' 10 means waiting for Enter. Enter sets it to 9, Update lowers it by one per call, the game
    ''' starts on the call that brings it to 0, and the next call takes it to -1, where it stops.
    ''' Example: the loading block runs on the ninth Update call after Enter.
    ''' </summary>
    Dim ctd As Integer = 10
    ''' <summary>
    ''' Set only when Left Alt is held as Enter is pressed; Update then leaves out the quest samples
    ''' and the tutorial reset and applies the skip settings instead.
    ''' </summary>
    Dim skipping As Boolean = False
    ''' <summary>
    ''' Each call appends at most one character, the first match in the ElseIf chains, so several
    ''' keys reported in the same call still add just one character.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Checked before appending, and each branch adds one character, so the name never passes
        ' 20. At 20, typing is ignored, while Backspace, Delete, Enter and Escape below still
        ' work.
        If nayme.Length < 20 Then
            ' With either Shift held, top-row and numpad digits give the symbols printed above the
            ' digits on a US layout, and letters are added in uppercase as in the unshifted
            ' branch.
            If Input.KeyDown(Keys.LeftShift) Or Input.KeyDown(Keys.RightShift) Then
                If Input.KeyPressed(Keys.NumPad0) Or Input.KeyPressed(Keys.D0) Then
                    nayme += ")"
                    ' PlayerSettings.Sounds is divided by 100 for the first Play argument, so a
                    ' setting of 75 gives 0.75; the same call follows every accepted key.
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)

                ElseIf Input.KeyPressed(Keys.NumPad1) Or Input.KeyPressed(Keys.D1) Then
                    nayme += "!"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad2) Or Input.KeyPressed(Keys.D2) Then
                    nayme += "@"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad3) Or Input.KeyPressed(Keys.D3) Then
                    nayme += "#"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad4) Or Input.KeyPressed(Keys.D4) Then
                    nayme += "$"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad5) Or Input.KeyPressed(Keys.D5) Then
                    nayme += "%"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad6) Or Input.KeyPressed(Keys.D6) Then
                    nayme += "^"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad7) Or Input.KeyPressed(Keys.D7) Then
                    nayme += "&"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad8) Or Input.KeyPressed(Keys.D8) Then
                    nayme += "*"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad9) Or Input.KeyPressed(Keys.D9) Then
                    nayme += "("
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.A) Then
                    nayme += "A"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.B) Then
                    nayme += "B"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.C) Then
                    nayme += "C"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.D) Then
                    nayme += "D"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.E) Then
                    nayme += "E"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.F) Then
                    nayme += "F"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.G) Then
                    nayme += "G"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.H) Then
                    nayme += "H"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.I) Then
                    nayme += "I"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.J) Then
                    nayme += "J"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.K) Then
                    nayme += "K"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.L) Then
                    nayme += "L"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.M) Then
                    nayme += "M"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.N) Then
                    nayme += "N"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.O) Then
                    nayme += "O"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.P) Then
                    nayme += "P"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Q) Then
                    nayme += "Q"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.R) Then
                    nayme += "R"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.S) Then
                    nayme += "S"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.T) Then
                    nayme += "T"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.U) Then
                    nayme += "U"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.V) Then
                    nayme += "V"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.W) Then
                    nayme += "W"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.X) Then
                    nayme += "X"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Y) Then
                    nayme += "Y"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Z) Then
                    nayme += "Z"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.OemQuestion) Then
                    ' OemQuestion is the ?/ key, so the shifted branch gives ? and the unshifted
                    ' branch below gives /.
                    nayme += "?"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Space) Then
                    nayme += " "
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            Else
                ' Without Shift, letters are still added in uppercase, digits as themselves, and
                ' the numpad operator keys as their symbols.
                If Input.KeyPressed(Keys.A) Then
                    nayme += "A"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.B) Then
                    nayme += "B"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.C) Then
                    nayme += "C"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.D) Then
                    nayme += "D"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.E) Then
                    nayme += "E"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.F) Then
                    nayme += "F"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.G) Then
                    nayme += "G"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.H) Then
                    nayme += "H"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.I) Then
                    nayme += "I"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.J) Then
                    nayme += "J"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.K) Then
                    nayme += "K"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.L) Then
                    nayme += "L"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.M) Then
                    nayme += "M"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.N) Then
                    nayme += "N"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.O) Then
                    nayme += "O"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.P) Then
                    nayme += "P"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Q) Then
                    nayme += "Q"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.R) Then
                    nayme += "R"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.S) Then
                    nayme += "S"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.T) Then
                    nayme += "T"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.U) Then
                    nayme += "U"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.V) Then
                    nayme += "V"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.W) Then
                    nayme += "W"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.X) Then
                    nayme += "X"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Y) Then
                    nayme += "Y"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Z) Then
                    nayme += "Z"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad0) Or Input.KeyPressed(Keys.D0) Then
                    nayme += "0"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad1) Or Input.KeyPressed(Keys.D1) Then
                    nayme += "1"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad2) Or Input.KeyPressed(Keys.D2) Then
                    nayme += "2"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad3) Or Input.KeyPressed(Keys.D3) Then
                    nayme += "3"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad4) Or Input.KeyPressed(Keys.D4) Then
                    nayme += "4"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad5) Or Input.KeyPressed(Keys.D5) Then
                    nayme += "5"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad6) Or Input.KeyPressed(Keys.D6) Then
                    nayme += "6"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad7) Or Input.KeyPressed(Keys.D7) Then
                    nayme += "7"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad8) Or Input.KeyPressed(Keys.D8) Then
                    nayme += "8"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.NumPad9) Or Input.KeyPressed(Keys.D9) Then
                    nayme += "9"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Divide) Or Input.KeyPressed(Keys.OemQuestion) Then
                    ' The numpad Divide key and the unshifted OemQuestion key both produce a
                    ' slash.
                    nayme += "/"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Multiply) Then
                    nayme += "*"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Add) Then
                    nayme += "+"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Subtract) Then
                    nayme += "-"
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ElseIf Input.KeyPressed(Keys.Space) Then
                    nayme += " "
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
            End If

        End If
        ' Requiring ctd = 10 makes Enter count only once, because the first press moves ctd off
        ' 10. The Loading screen is added here, nine Update calls before the block for ctd = 0
        ' runs.
        If Input.KeyPressed(Keys.Enter) And ctd = 10 Then
            ctd -= 1
            ScreenManager.AddScreen(New Loading)
            ' Left Alt is read at the moment Enter is pressed; this is the path the bottom hint
            ' calls Exploration Mode.
            If Input.KeyDown(Keys.LeftAlt) Then
                skipping = True
                ' PlayerSettings.Reset runs later in Update and StoryProg is assigned again after
                ' it, so this assignment alone does not decide the final value.
                Tutorial.TaskStep = 13
                PlayerSettings.StoryProg = 1000
                ' Find is checked first, so FindSc is used only when a Lore Book screen exists.
                If ScreenManager.Find("Lore Book") Then
                    ScreenManager.FindSc("Lore Book").State = ScreenState.Active
                End If
                GUI.openedq1 = True
            End If
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If

        ' The length check keeps Substring from being given -1 on an empty name; for example,
        ' "ABC" becomes "AB".
        If Input.KeyPressed(Keys.Back) And nayme.Length > 0 Then
            nayme = nayme.Substring(0, nayme.Length - 1)
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        ' Clears the name at any length, and beeps even if it was already empty.
        If Input.KeyPressed(Keys.Delete) Then
            nayme = ""
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        ' The title and menu screens are added before this screen unloads itself by its Name.
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ScreenManager.AddScreen(New TitleScreen)
            ScreenManager.AddScreen(New MainMenu)
            ScreenManager.UnloadScreen("Naming")
        End If
    End Sub
    ''' <summary>
    ''' Steps the blink cycle and the countdown; the start-up work happens in a single call, when
    ''' ctd reaches 0.
    ''' </summary>
    Public Overrides Sub Update()
        Blinky += 1
        If Blinky = 20 Then Blinky = 0
        ' The lower bound stops the countdown at -1, so the block for ctd = 0 runs only once even
        ' if Update is called again.
        If ctd < 10 And ctd > -1 Then
            ctd -= 1
        End If
        ' Loads data, resets the player and builds the seed; LOAD_SunSS runs both before
        ' Galaxies.Init and again after Stars.LoadDefaults.
        If ctd = 0 Then
            DataBase.LOAD_SunSS()
            Galaxies.Init()
            Stars.LoadDefaults()
            DataBase.LOAD_SunSS()

            DataBase.ORESLOAD()
            DataBase.UPGRADELOAD()
            DataBase.ALIENSLOAD()
            SunSS.scene = True
            SunSS.freeze = True
            ' These resets come before the seed loop, so the sum starts from whatever PCInfo.Reset
            ' leaves in Seed.
            PlayerSettings.Reset(False)
            PCInfo.Reset()
            ' Seed grows by the cube of each character code. For example, "AB" adds 65^3 + 66^3 =
            ' 274625 + 287496 = 562121. Because this is a sum, names with the same characters in
            ' any order give the same seed, and an empty name adds nothing.
            For i = 0 To nayme.ToCharArray.Length - 1
                ' ToCharArray(i, 1) takes one character at index i, and New String turns it into a
                ' one-character string for AscW.
                PCInfo.Seed += (AscW(New String(nayme.ToCharArray(i, 1))) ^ 3)

            Next
            'Creates Quest Log samples
            Quest_Menu.Items.Clear()
            ' Both quest lists are emptied before Samples refills them, so entries from an earlier
            ' game are not kept; on the skip path Samples is not called.
            Quest_Menu.QSTS.Clear()
            If Not skipping Then
                Quest_Menu.Samples()
            End If

            Stories.Init()

            Quest_Menu.ingame = True

            ' The arguments 0, 0 and white match the ShipType, SkinNum and ShipCol values assigned
            ' just below.
            ShipCustomization.Assemble(0, 0, Color.White)
            MusicKeeper.Mainmenu.Stop()
            MusicKeeper.SS.Play()
            ' SunSS is added and the GUI is shown before this screen unloads at the end of the
            ' block.
            ScreenManager.AddScreen(New SunSS)
            ScreenManager.ShowGUI = True
            PlayerSettings.ShipType = 0
            PlayerSettings.SkinNum = 0
            PlayerSettings.ShipCol = Color.White
            ' Without skipping, the tutorial starts at step 0 and both quest GUI flags are
            ' cleared; on the skip path TaskStep is not assigned in this method.
            If Not skipping Then
                Tutorial.TaskStep = 0
                GUI.openedq1 = False
                GUI.openedq = False
            Else
                PlayerSettings.EngineType = 4
                ' Assigned again because PlayerSettings.Reset ran after the Enter handler had set
                ' it.
                PlayerSettings.StoryProg = 1000
                ' The range is inclusive, so DataBase.ALingame is used as the last index into
                ' DataBase.Aliens.
                For i = 0 To DataBase.ALingame
                    DataBase.Aliens(i).StoryProg = 10000
                Next
                PlayerSettings.AddToInv("Quest Finder", 1)
            End If
            ' Unloads by the Name set in the constructor, which ends this screen's countdown work.
            ScreenManager.UnloadScreen("Naming")
        End If
    End Sub
    ''' <summary>
    ''' Draws the starfield, the centred name prompt and two hint lines near the bottom, all in one
    ''' SpriteBatch pass.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The cursor alternates between a trailing space and an underscore, and each version is
        ' centred on its own measured width.
        If Blinky < 10 Then
            ' X centres the text on 640 using its own width; Y centres it on 360 using the height
            ' measured from a one-line string in the same font.
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Name Your Universe: " & nayme & " ", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Name Your Universe: " & nayme & " ").X / 2, 360 - Fonts.OCRAEXT.MeasureString("Type Your Universe's Seed: " & nayme).Y / 2), Color.Yellow)
        Else
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Name Your Universe: " & nayme & "_", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Name Your Universe: " & nayme & "_").X / 2, 360 - Fonts.OCRAEXT.MeasureString("Type Your Universe's Seed: " & nayme).Y / 2), Color.Yellow)
        End If
        ' Both hint lines are centred horizontally on 640 and sit at 690 and 710, near the bottom
        ' of the 720-pixel area.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "At any time, go to the 'Trade Centre' to save your game!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("At any time, go to the 'Trade Centre' to save your game!").X / 2, 690 - Fonts.OCRAEXT.MeasureString("At any time, go to the 'Trade Centre' to save your game!").Y / 2), Color.Yellow)
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Hold Left Alt and press Enter to play Exploration Mode!", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Hold Left Alt and press Enter to play Exploration Mode!").X / 2, 710 - Fonts.OCRAEXT.MeasureString("Hold Left Alt and press Enter to skip Tutorial").Y / 2), Color.Gray)
        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

' Builds the game's opening screens: a title screen with a fading logo over a starfield, a main
' menu that slides into place, and an options menu. The screens are driven through BaseScreen
' overrides: HandleInput reacts to keys, Update advances timers, and Draw renders with
' SpriteBatch. TitleScreen.fade and MainMenu.slide are Shared, so the title screen and the menu
' coordinate through them. The title fades in until fade passes 255, and the menu then raises
' slide to 0. Menu actions swap screens by unloading screens by name and adding new ones through
' ScreenManager.
Imports System.Math
Imports System.IO
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class MainMenu
    Inherits BaseScreen

    ''' <summary>
    ''' Holds the menu rows in display order; HandleInput's Select Case maps each index to its
    ''' action, so inserting a row shifts every later case.
    ''' </summary>
    Private Entries As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)
    Private MenuPos As New Vector2(120, 80)

    ''' <summary>
    ''' Set only when no save file exists; Draw then shows the controls hint.
    ''' </summary>
    Public Shared newplayer As Boolean = False
    ''' <summary>
    ''' Shared vertical offset of the menu; negative values push the menu down by that many pixels
    ''' and block menu input until it reaches 0. It is never reset, so a MainMenu rebuilt later
    ''' starts already in place.
    ''' </summary>
    Public Shared slide As Integer = -200
    Public Sub New()
        Name = "MainMenu"
        State = ScreenState.Active

        AddEntry("Start New Game", True)
        ' When a save exists, selection starts on "Continue Game" (index 1); otherwise that row is
        ' disabled and navigation skips it.
        If File.Exists(Save.loc & "Sav.evraro") Then
            AddEntry("Continue Game", True)
            MenuSelect = 1
        Else
            newplayer = True
            AddEntry("Continue Game", False)
        End If
        AddEntry("Options", True)

        AddEntry("Credits", True)

        AddEntry("Quit Game", True)

        Dim txt As String = "Rosalind"
        ' Adds the cube of each character's UTF-16 code to PCInfo.Seed. It uses += rather than
        ' assignment, so every new MainMenu shifts the seed again.
        For i As Integer = 0 To txt.ToCharArray().Length - 1
            PCInfo.Seed += (AscW(New String(txt.ToCharArray(i, 1))) ^ 3)
        Next
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(entry)
    End Sub


    ''' <summary>
    ''' Up and Down wrap around the list and keep stepping past disabled rows, so the selection
    ''' always lands on an enabled entry.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) And slide >= 0 Then
            MenuSelect -= 1

            If MenuSelect < 0 Then
                MenuSelect = Entries.Count - 1
            End If

            Do While (Entries(MenuSelect).Enabled = False)
                MenuSelect -= 1
                If MenuSelect < 0 Then
                    MenuSelect = Entries.Count - 1
                End If
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) And slide >= 0 Then
            MenuSelect += 1

            If MenuSelect > Entries.Count - 1 Then
                MenuSelect = 0
            End If

            Do While (Entries(MenuSelect).Enabled = False)
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then
                    MenuSelect = 0
                End If
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If

        ' The game pad Start button is read as a raw state rather than through Input.KeyPressed,
        ' so it acts whenever it is down.
        If (Input.KeyPressed(Keys.Enter) Or GamePad.GetState(0).Buttons.Start = ButtonState.Pressed) And slide >= 0 Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Select Case MenuSelect
                Case 0

                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")

                    Save.Loading = False
                    ScreenManager.AddScreen(New Naming)
                Case 1

                    ' Static tables load before PlayerSettings.Reset and Save.Load, so the saved
                    ' values overwrite the defaults. Volume, galaxy, GUI and star setup come
                    ' after, so they use the loaded settings.
                    DataBase.LOAD_SunSS()
                    DataBase.ORESLOAD()
                    DataBase.UPGRADELOAD()
                    DataBase.ALIENSLOAD()
                    PlayerSettings.Reset()
                    Save.Load()

                    Moosiki.Volume()
                    Galaxies.Init()
                    GUI.refresh()
                    Stars.LoadDefaults()

                    ' Forces a leading "0" in the Skins string to "1" and keeps the rest; for
                    ' example, "0101" becomes "1101".
                    If PlayerSettings.Skins.Substring(0, 1) = "0" Then
                        PlayerSettings.Skins = "1" & PlayerSettings.Skins.Substring(1)
                    End If

                    ' The ship is built from the settings just loaded, so this must stay after
                    ' Save.Load.
                    ModularShips.Assemble(PlayerSettings.ShipType, PlayerSettings.SkinNum, PlayerSettings.ShipCol)

                    PCInfo.StarName = "Sun"
                    SunSS.scene = True
                    SunSS.freeze = True
                    PCInfo.BodyName = "Earth"
                    PCInfo.Body = 3

                    ScreenManager.ShowGUI = False

                    MusicKeeper.Mainmenu.Stop()
                    MusicKeeper.Trade.Play()

                    ScreenManager.AddScreen(New TC_Main)
                    Quest_Menu.ingame = True
                    GUI.openedq1 = True
                    Tutorial.TaskStep = 13

                    ' The menu screens are unloaded only after TC_Main has been added and the
                    ' tutorial and quest flags are set.
                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                Case 2

                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                    ScreenManager.AddScreen(New Options)
                Case 3
                    ' Only the Credits path stops the menu music here; Options leaves it playing.
                    MusicKeeper.Mainmenu.Stop()
                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                    ScreenManager.AddScreen(New Credits)
                ' End terminates the whole process at once, without going through screen
                ' unloading.
                Case 4
                    End
            End Select
        End If
    End Sub

    Private AniTime As Double = 0
    ''' <summary>
    ''' Each time a frame's elapsed time exceeds 1 ms, slide moves 2 pixels, and AniTime restarts
    ''' from 0 rather than carrying over. Starting from -10 after Enter, the menu reaches 0 in 5
    ''' such ticks; from -200 it takes 100.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 1 Then
            AniTime = 0
            ' The slide only starts once the title fade has passed 255.
            If TitleScreen.fade > 255 And slide < 0 Then
                slide += 2
            End If
        End If
    End Sub

    Private col As Color = Color.Red
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Rows appear once the menu is within 50 pixels of its resting place. Each row is centred
        ' horizontally at y = GameSize.Y/5 + offset - slide, with offset starting at 20 and
        ' growing by 30. For example, with GameSize.Y = 720 and slide = 0, the rows land at 164,
        ' 194, 224, and so on.
        If slide > -50 Then
            Dim offset As Integer = MenuPos.Y + 20 - 80
            For i As Integer = 0 To Entries.Count - 1
                If i = MenuSelect Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 5 + offset - slide), Color.Gold)
                Else
                    If Entries(i).Enabled Then
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 5 + offset - slide), Color.White)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 5 + offset - slide), Color.Gray)
                    End If
                End If
                offset += 30
            Next

            ' The version string sits in the bottom-left corner; its own measured height lifts it
            ' off the bottom edge.
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, GameVersion.Vers, New Vector2(0, Globals.GameSize.Y - Fonts.OCRAEXT.MeasureString(GameVersion.Vers).Y), Color.Gold)
        End If


        If newplayer And slide >= 0 And PlayerSettings.Hints Then
            ' The hint is centred on a fixed x of 640 and y of 50, not on GameSize.
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use WASD/Arrow Keys to select an option, and Enter to choose.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an option, and Enter to choose.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an option, and Enter to choose.").Y / 2), Color.Gray)
        End If

        Globals.SpriteBatch.End()
    End Sub

End Class

Public Class Options
    Inherits BaseScreen

    Private Entries As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As New Vector2(250, 160)
    Private MenuPos As New Vector2(120, 80)

    ''' <summary>
    ''' The bounds 0 to 200 give 201 one-pixel star rectangles, placed randomly once in the
    ''' constructor.
    ''' </summary>
    Private sters(200) As Rectangle
    Public Sub New()
        Name = "Options"
        State = ScreenState.Active

        AddEntry("Back To Main", True)


        AddEntry("Delete Save", True)


        ' The label starts from the current window mode; HandleInput's case 2 changes it on every
        ' toggle.
        If Globals.Graphics.IsFullScreen Then
            AddEntry("FullScreen: True", True)
        Else
            AddEntry("FullScreen: False", True)
        End If

        AddEntry("Bugs/Suggestions/Inquiries?", True)

        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)
        Next
    End Sub

    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As New MenuEntry()
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(entry)
    End Sub

    ''' <summary>
    ''' Navigation works as in MainMenu but has no slide gate, so the options respond immediately.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1

            If MenuSelect < 0 Then
                MenuSelect = Entries.Count - 1
            End If

            Do While (Entries(MenuSelect).Enabled = False)
                MenuSelect -= 1
                If MenuSelect < 0 Then
                    MenuSelect = Entries.Count - 1
                End If
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1

            If MenuSelect > Entries.Count - 1 Then
                MenuSelect = 0
            End If

            Do While (Entries(MenuSelect).Enabled = False)
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then
                    MenuSelect = 0
                End If
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If

        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Select Case MenuSelect
                Case 0
                    ' Options is unloaded first; then TitleScreen and MainMenu are added in that
                    ' order. Because fade and slide are Shared and already advanced, they come
                    ' back fully shown.
                    ScreenManager.UnloadScreen("Options")
                    ScreenManager.AddScreen(New TitleScreen)
                    ScreenManager.AddScreen(New MainMenu)

                Case 10
                    If PlayerSettings.Hints = True Then
                        Entries(1).Text = "Hints: Off"
                        PlayerSettings.Hints = False

                    Else
                        Entries(1).Text = "Hints: On"
                        PlayerSettings.Hints = True

                    End If
                Case 1
                    Try
                        ' Each listed save file is removed. File.Delete does not throw for a
                        ' missing file, so a partial set is fine; any exception skips the label
                        ' change, and PlayerSettings.Reset runs in either case.
                        System.IO.File.Delete(Save.loc & "Sav.evraro")
                        System.IO.File.Delete(Save.loc & "Quests.evraro")
                        System.IO.File.Delete(Save.loc & "Sav920A.evraro")
                        System.IO.File.Delete(Save.loc & "Sav921A.evraro")
                        System.IO.File.Delete(Save.loc & "Sav922A.evraro")
                        System.IO.File.Delete(Save.loc & "Sav923A.evraro")
                        System.IO.File.Delete(Save.loc & "Sav924A.evraro")
                        System.IO.File.Delete(Save.loc & "Sav932A.evraro")


                        ' The Contains check keeps repeated deletes from appending the suffix
                        ' again.
                        If Not Entries(1).Text.Contains("Deleted") Then
                            Entries(1).Text &= " - Deleted!"
                        End If
                    Catch ex As Exception
                    End Try
                    PlayerSettings.Reset()
                Case 2
                    ' The label is set before ApplyChanges switches the real window mode.
                    If Globals.Graphics.IsFullScreen Then
                        Entries(2).Text = "Fullscreen: False"
                        Globals.Graphics.IsFullScreen = False
                        Globals.Graphics.ApplyChanges()
                    Else
                        Entries(2).Text = "Fullscreen: True"
                        Globals.Graphics.IsFullScreen = True
                        Globals.Graphics.ApplyChanges()
                    End If
                Case 3
                    ' Only four rows exist at first, so the contact rows are added once. They are
                    ' disabled, so navigation never stops on them.
                    If Entries.Count < 5 Then
                        AddEntry("Twitter: @SampleGameNews or @SampleStudio", False)
                        AddEntry("Dev's Twitter: @SampleDeveloper", False)
                        AddEntry("Email: game@mail.example", False)
                        AddEntry("Business Email: studio@mail.example", False)
                    End If
                Case 30
                    Select Case Entries(3).Text
                        Case "Difficulty: Easy"
                            Entries(3).Text = "Difficulty: Normal"
                            PlayerSettings.Difficulty = 1
                        Case "Difficulty: Normal"
                            Entries(3).Text = "Difficulty: Hard"
                            PlayerSettings.Difficulty = 2
                        Case "Difficulty: Hard"
                            Entries(3).Text = "Difficulty: Easy"
                            PlayerSettings.Difficulty = 0
                    End Select

            End Select
        End If

        ' F8 adds GameCode on top without unloading Options.
        If Input.KeyPressed(Keys.F8) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ScreenManager.AddScreen(New GameCode)
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Dim offset As Integer
        Dim i As Integer
        For i = 0 To sters.Length - 1
            ' Each star's colour is re-rolled every frame; a GetRandom result of 0 or less draws
            ' it Silver instead of White.
            If Randomz.GetRandom(0, 1000) > 0 Then
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next
        ' Rows start at offset 100 below GameSize.Y/4 and are spaced 30 pixels apart, with the
        ' same colour rules as the main menu.
        offset = MenuPos.Y + 20
        For i = 0 To Entries.Count - 1
            If i = MenuSelect Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + offset), Color.Gold)
            Else
                If Entries(i).Enabled Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + offset), Color.White)
                Else
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Globals.GameSize.Y / 4 + offset), Color.Gray)
                End If
            End If

            offset += 30
        Next

        Globals.SpriteBatch.End()
    End Sub

End Class

Public Class TitleScreen
    Inherits BaseScreen

    Private AniTime As Double = 0
    ''' <summary>
    ''' The first fade step waits 100 ms; Update then drops max to 1 so later steps follow on
    ''' quickly.
    ''' </summary>
    Private max As Integer = 100
    ''' <summary>
    ''' Shared brightness of the logo; MainMenu.Update starts the slide only when it exceeds 255. It
    ''' is never reset by the constructor.
    ''' </summary>
    Public Shared fade As Integer = 0

    Private starfield As Texture2D
    Public Sub New()
        MyBase.New()
        Name = "TitleScreen"
        State = ScreenState.Active

        ' Renders a black 1280x720 texture with 201 white pixels through DrawLive: Send targets
        ' the texture, Modify draws onto it, and Retrieve returns the result, which replaces
        ' starfield.
        starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(starfield)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        For i As Integer = 0 To 200
            DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        starfield = DrawLive.Retrieve
    End Sub

    Public Overrides Sub HandleInput()
        MyBase.HandleInput()

        ' Enter skips the intro, but only before the menu has started moving. Setting fade to 255
        ' lets the next step push it past 255, and slide = -10 leaves only a short slide.
        If Input.KeyPressed(Keys.Enter) And MainMenu.slide < 0 Then
            MainMenu.slide = -10
            fade = 255
        End If
    End Sub

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Each step adds 4, so fading from 0 takes 64 steps to reach 256 and release the menu.
        If AniTime > max Then
            AniTime = 0
            max = 1
            fade += 4
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The logo rises with MainMenu.slide, and its tint is fade on all three channels, so it
        ' brightens from black.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 205, Globals.GameSize.Y / 2 + MainMenu.slide - 40, 450, 310), New Rectangle(127, 236, 45, 31), New Color(fade, fade, fade))

        If MainMenu.slide > -50 Then
            ' The game name is scaled by 2.4, and subtracting 1.2 times its measured width centres
            ' it on x = 640.
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, GameVersion.GameName, New Vector2(640 - Fonts.OCRAEXT.MeasureString(GameVersion.GameName).X * 1.2, Globals.GameSize.Y / 4 - 80), Color.Gold, 0, New Vector2(0, 0), 2.4F, SpriteEffects.None, 0)
        End If

        Globals.SpriteBatch.End()
    End Sub

    Public Overrides Sub Unload()
        MyBase.Unload()
    End Sub

End Class

Public Class bargaining

End Class


End Namespace

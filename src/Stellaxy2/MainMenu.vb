' Shows a main menu of five text entries, moves a highlight between them with the keys (skipping
' disabled ones), and on Enter either swaps screens or begins loading the saved game. The second
' entry is enabled only when the save file exists. The entries slide into place once
' TitleScreen.fade passes 255, and input is ignored until slide reaches 0. Choosing the second
' entry starts a countdown in ctd; when Update counts it down to 0, game data is reloaded, the
' save is read, and the in-game screen replaces the title and menu screens.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Graphics

Imports Stellaxy2.DataBase
Imports Stellaxy2.Fonts
Imports Stellaxy2.GameVersion
Imports Stellaxy2.ModularShips
Imports Stellaxy2.Moosiki
Imports Stellaxy2.ScriptGrabber
Imports Stellaxy2.Sounds
Namespace Stellaxy2
Public Class MainMenu
    Inherits BaseScreen
    ''' <summary>
    ''' Entries are added in a fixed order, so each list index matches a Case number in HandleInput.
    ''' </summary>
    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Set to 1 in the constructor when a save exists, so the load entry starts highlighted.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    Dim MenuSize As New Vector2(250, 160)
    Dim MenuPos As New Vector2(120, 80)
    ''' <summary>
    ''' True only when no save file was found; Draw then shows the controls hint.
    ''' </summary>
    Public Shared newplayer As Boolean = False
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Vertical offset that Draw subtracts from each entry's y; it rises by 2 per update step from
    ''' -200, so reaching 0 takes 100 steps.
    ''' </summary>
    Public Shared slide As Integer = -200
    ''' <summary>
    ''' 10 means idle; values 9 down to 0 are the load countdown, and -1 means it has finished.
    ''' </summary>
    Dim ctd As Integer = 10
    Dim col As Color = Color.Red
    Public Sub New()
        Name = "MainMenu"
        State = ScreenState.Active
        AddEntry(GrabText(4), True)
        If IO.File.Exists(Save.loc & "\Sav.evraro") Then
            AddEntry(GrabText(5), True)
            MenuSelect = 1
        Else
            newplayer = True
            AddEntry(GrabText(5), False)
        End If
        AddEntry(GrabText(6), True)
        AddEntry(GrabText(7), True)
        AddEntry(GrabText(8), True)

        Dim S As String = "Rosalind"
        ' Seed starts again from 0, so every MainMenu gives the same seed: each character code
        ' cubed, e.g. code 82 adds 551368.
        PCInfo.Seed = 0
        For i As Integer = 0 To S.ToCharArray.Length - 1
            PCInfo.Seed += AscW(S.ToCharArray(i, 1)) ^ 3
        Next

    End Sub
    ''' <summary>
    ''' Entry order decides each entry's index, so calls must stay in the order that HandleInput's
    ''' Case numbers expect.
    ''' </summary>
    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim OBJECT2 As New MenuEntry
        With OBJECT2
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(OBJECT2)
    End Sub

    Public Overrides Sub HandleInput()
        ' The index wraps around the list, and the loop keeps stepping past disabled entries. It
        ' ends because entries 0, 2, 3 and 4 are always enabled.
        If (Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W)) And slide >= 0 Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
            MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If (Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S)) And slide >= 0 Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
            MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)


        End If
        ' ctd = 10 blocks a second choice while the load countdown runs.
        If (Input.KeyPressed(Keys.Enter) Or GamePad.GetState(PlayerIndex.One).Buttons.Start = ButtonState.Pressed) And slide >= 0 And ctd = 10 Then
            MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Select Case MenuSelect
                Case 0
                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                    Save.Loading = False
                    Character_Customization.Scrn = 0
                    ScreenManager.AddScreen(New Character_Customization)
                Case 1

                    ' Dropping ctd to 9 starts the countdown in Update; the Loading screen is
                    ' shown while it runs.
                    ctd -= 1
                    ScreenManager.AddScreen(New Loading)

                Case 2
                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                    ScreenManager.AddScreen(New Options)
                Case 3
                    MusicKeeper.Mainmenu.Stop()
                    ScreenManager.UnloadScreen("TitleScreen")
                    ScreenManager.UnloadScreen("MainMenu")
                    ScreenManager.AddScreen(New Credits)
                ' End stops the whole process at once.
                Case 4
                    End
            End Select
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' Update takes at most one step per call, and only once more than 1 ms has built up.
        If AniTime > 1 Then
            AniTime = 0
            If TitleScreen.fade > 255 And slide < 0 Then slide += 2
            ' Starting from 9, ctd reaches 0 on the ninth step and the load below runs once. On
            ' the next step it drops to -1 and stops changing.
            If ctd < 10 And ctd > -1 Then ctd -= 1
            If ctd = 0 Then
                ' Defaults and lookup data are set up before Save.Load. The ship and character are
                ' then assembled from PlayerSettings values after it.
                LOAD_SunSS()
                ORESLOAD()
                UPGRADELOAD()
                ALIENSLOAD()
                PlayerSettings.Reset(True)
                Quest_Menu.Items.Clear()
                Quest_Menu.QSTS.Clear()
                Volume()
                Galaxies.Init()
                GUIX.refresh()
                Stars.LoadDefaults()
                PCInfo.StarName = "Sun"
                SunSS.scene = True
                SunSS.freeze = True
                PCInfo.BodyName = "Earth"
                PCInfo.Body = 3
                Save.Load()



                Stories.Init()
                GUIX.refresh()
                ' Only the first character is changed, e.g. "0110" becomes "1110". Substring(0, 1)
                ' needs Skins to be non-empty.
                If PlayerSettings.Skins.Substring(0, 1) = "0" Then
                    PlayerSettings.Skins = "1" & PlayerSettings.Skins.Substring(1)
                End If
                Assemble(PlayerSettings.ShipType, PlayerSettings.SkinNum, PlayerSettings.ShipCol)
                ScreenManager.ShowGUI = False
                MusicKeeper.Mainmenu.Stop()
                MusicKeeper.Trade.Play()
                Volume()
                ScreenManager.AddScreen(New TC_Main)
                Quest_Menu.ingame = True
                GUI.openedq1 = True
                Tutorial.TaskStep = 13
                PCInfo.pGX = PCInfo.Galaxy
                Character_Customization.Assemble(IPlayerSettings.HairC, IPlayerSettings.Hair, IPlayerSettings.SkinC)
                Character_Customization.AssembleComms(IPlayerSettings.HairC, IPlayerSettings.Hair, IPlayerSettings.SkinC)
                ' Once StoryProg is at least 10, any alien still at StoryProg 0 is raised to 1.
                If PlayerSettings.StoryProg >= 10 Then
                    For i As Integer = 0 To Aliens.Length - 1
                        If Aliens(i).StoryProg = 0 Then Aliens(i).StoryProg = 1
                    Next
                End If
                ' Both menu screens are unloaded last, after TC_Main has been added.
                ScreenManager.UnloadScreen("TitleScreen")
                ScreenManager.UnloadScreen("MainMenu")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        ' Entries stay hidden until slide is within 50 of its resting value.
        If slide > -50 Then
            ' Entry i is drawn at GameSize.Y / 5 + 20 + 30 * i - slide. While slide is negative
            ' this pushes it lower, so the list rises into place. Each entry is centred
            ' horizontally by its measured width.
            Dim y As Integer = MenuPos.Y + 20 - 80
            For i As Integer = 0 To Entries.Count - 1
                If i = MenuSelect Then
                    SpriteBatch.DrawString(OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 5 + y - slide), Color.Gold)
                Else
                    If Entries(i).Enabled = True Then
                        SpriteBatch.DrawString(OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 5 + y - slide), Color.White)
                    Else
                        SpriteBatch.DrawString(OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - OCRAEXT.MeasureString(Entries(i).Text).X / 2, GameSize.Y / 5 + y - slide), Color.Gray)
                    End If
                End If
                y += 30
            Next
            ' The version string sits in the bottom-left corner, raised by its own height.
            SpriteBatch.DrawString(OCRAEXT, Vers, New Vector2(0, GameSize.Y - Fonts.OCRAEXT.MeasureString(Vers).Y), Color.Gold)
        End If
        ' The hint is centred on x 640 and y 20, fixed values that do not depend on GameSize.
        If newplayer And slide >= 0 And PlayerSettings.Hints Then SpriteBatch.DrawString(OCRAEXT, "Use WASD/Arrow Keys to select an option, and Enter to choose.", New Vector2(640 - OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an option, and Enter to choose.").X / 2, 20 - OCRAEXT.MeasureString("Use WASD/Arrow Keys to select an option, and Enter to choose.").Y / 2), Color.Gray)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

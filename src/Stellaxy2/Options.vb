' Runs the options screen: a vertical list of menu entries over a field of star pixels, navigated
' with Up/W and Down/S and activated with Enter. The constructor fills Entries in a fixed order,
' and HandleInput picks the action by the selected entry's index, so positions 0 to 4 must stay
' Back, Delete Save, FullScreen, Contact and Migrate. Actions change entry labels in place, and
' Draw redraws every entry each frame from that same list. Disabled entries are shown but skipped
' during navigation.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Options
    Inherits BaseScreen
    ''' <summary>
    ''' Entries holds five enabled entries after construction; choosing Contact appends five
    ''' disabled ones, giving ten.
    ''' </summary>
    Dim Entries As New List(Of MenuEntry)
    ''' <summary>
    ''' Index into Entries; it starts at 0, which is always an enabled entry.
    ''' </summary>
    Dim MenuSelect As Integer = 0
    Dim MenuSize As Vector2 = New Vector2(250, 160)
    ''' <summary>
    ''' Only Y is read, in Draw, where it offsets the first row.
    ''' </summary>
    Dim MenuPos As Vector2 = New Vector2(120, 80)
    Public Sub New()
        Name = "Options"
        State = ScreenState.Active

        AddEntry("Back To Main", True)
        AddEntry("Delete Save", True)
        ' The label is built from the current display mode so it matches the real state when the
        ' screen opens.
        If Globals.Graphics.IsFullScreen Then
            AddEntry("FullScreen: True", True)
        Else
            AddEntry("FullScreen: False", True)
        End If
        AddEntry("Bugs/Suggestions/Inquiries?", True)
        AddEntry("Migrate Old Save", True)

        ' Star positions are rolled once here and stay fixed for the life of this screen.
        For i As Integer = 0 To sters.Length - 1
            sters(i) = New Rectangle(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), 1, 1)
        Next
    End Sub
    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim t As New MenuEntry
        With t
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(t)
    End Sub
    ''' <summary>
    ''' Arms the two-step delete: the first Enter on entry 1 sets it, and later Enters on entry 1
    ''' delete. It is never cleared, so once armed every further press deletes again.
    ''' </summary>
    Dim DelSave As Boolean = False
    ''' <summary>
    ''' A VB array declared with upper bound 200 has 201 elements, so 201 stars are placed and
    ''' drawn.
    ''' </summary>
    Dim sters(200) As Rectangle
    Public Overrides Sub HandleInput()
        '//////////////////////////////////////////////////////////////////////////////////////////////////////////////
        'Menu Entries

        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            ' Moving up from the top wraps to the last entry.
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            ' Keeps stepping past disabled entries. With ten entries, pressing Up from 0 goes to
            ' 9, then 8, 7, 6, 5 (all disabled), and stops at 4. The loop only ends because at
            ' least one entry is enabled.
            Do Until Entries(MenuSelect).Enabled = True
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            Loop
            ' VB "/" is floating division, so a Sounds setting of 50 plays the beep at volume 0.5.
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            ' Moving down past the last entry wraps to 0.
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Do Until Entries(MenuSelect).Enabled = True
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            Loop
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If

        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ' Dispatch is by list position, not by label text.
            Select Case MenuSelect
                Case 0 'Go back to main menu
                    ' This screen is replaced with a new TitleScreen and MainMenu pair, which
                    ' share MainMenu.slide and TitleScreen.fade.
                    ScreenManager.UnloadScreen("Options")
                    ScreenManager.AddScreen(New TitleScreen)
                    ScreenManager.AddScreen(New MainMenu)
                Case 10 'Hints
                    If PlayerSettings.Hints = True Then
                        Entries(1).Text = "Hints: Off"
                        PlayerSettings.Hints = False
                    Else ' hints = false
                        Entries(1).Text = "Hints: On"
                        PlayerSettings.Hints = True
                    End If
                Case 1 'Delete savefile
                    If DelSave = True Then
                        ' File.Delete raises no error for a missing file, but it throws if the
                        ' Save folder itself is missing. In that case the remaining deletes and
                        ' the "Deleted!" label are skipped, while the reset below still runs.
                        Try
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Quests.ecroso")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Quests2.ecroso")
                            'New Save System
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav920A.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav921A.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav922A.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav923A.evraro")
                            'Quests
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav924A.evraro")
                            'Universe
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav932A.evraro")
                            'PlanetGen
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav935A.evraro")
                            'Story
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav999A.evraro")
                            'Tutorial1
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1014A.evraro")
                            'MainPlayer
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1015A.evraro")
                            'OLD
                            'backup
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1029O.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1030O.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1031O.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Sav1032O.evraro")
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Save\Crash.txt")
                            ' Stops the suffix from being appended again on repeated confirms.
                            If Entries(1).Text.Contains("Deleted") = False Then
                                Entries(1).Text &= " - Deleted!"
                            End If
                        Catch ex As Exception
                        End Try
                        ' Runs whether or not the deletions succeeded.
                        PlayerSettings.Reset(True)
                    Else
                        DelSave = True
                        Entries(1).Text = "Delete Save - Are you sure?"
                    End If

                Case 2 'FullScreen
                    ' The flag takes effect only when ApplyChanges is called, so each branch sets
                    ' the flag, updates the label, then applies.
                    If Globals.Graphics.IsFullScreen = True Then
                        Entries(2).Text = "Fullscreen: False"
                        Globals.Graphics.IsFullScreen = False
                        Globals.Graphics.ApplyChanges()
                    Else
                        Entries(2).Text = "Fullscreen: True"
                        Globals.Graphics.IsFullScreen = True
                        Globals.Graphics.ApplyChanges()
                    End If
                Case 3 'Contact
                    ' The count check keeps repeat presses from adding the list twice, because
                    ' after the first press there are ten entries. The added entries are disabled,
                    ' so navigation skips them and Draw shows them in gray.
                    If Entries.Count < 6 Then
                        AddEntry("Contact us at:", False)
                        AddEntry("Twitter: @ExampleGame or @ExampleStudio", False)
                        AddEntry("Dev's Twitter: @ExampleDev", False)
                        AddEntry("Email: game@studio.example", False)
                        AddEntry("Business Email: business@studio.example", False)
                    End If
                Case 4 'migrate
                    ' The doubled quotes put the path inside quotation marks, so a directory
                    ' containing spaces reaches mono as one argument.
                    Process.Start("mono", """" & My.Application.Info.DirectoryPath & "/Save_Migration_Tool.exe""")
                Case 30 'Difficulty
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
                Case Else
            End Select
        End If

        ' F8 adds GameCode on top without unloading this screen.
        If Input.KeyPressed(Keys.F8) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            ScreenManager.AddScreen(New GameCode)
        End If


    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)
        For i As Integer = 0 To sters.Length - 1
            ' A star is drawn silver only on a frame where the roll comes out 0, and white
            ' otherwise, which gives an occasional twinkle.
            If Randomz.GetRandom(0, 1000) > 0 Then
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.White)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, sters(i), New Rectangle(0, 0, 1, 1), Color.Silver)
            End If
        Next
        ' The running row offset starts at MenuPos.Y + 20 = 100 and grows by 30 per entry. With a
        ' GameSize.Y of 720, row 0 sits at 180 + 100 = 280 and row 1 at 310.
        Dim i2 As Integer = MenuPos.Y + 20
        For i As Integer = 0 To Entries.Count - 1
            If i = MenuSelect Then
                ' Each row is centered by subtracting half its measured text width from the screen
                ' center. The selected row is gold, other enabled rows white, and disabled rows
                ' gray.
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), GameSize.Y / 4 + i2), Color.Gold)
            Else
                If Entries(i).Enabled = True Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), GameSize.Y / 4 + i2), Color.White)
                Else
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2((GameSize.X / 2) - (Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2), GameSize.Y / 4 + i2), Color.Gray)
                End If
            End If
            i2 += 30
        Next
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

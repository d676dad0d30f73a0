' Shows an action menu over the rover view for charging, mining, returning to the probe, or the
' last entry. Selection only rests on enabled entries. Enter or Escape closes the menu by clearing
' Rover.opens, unloading "RoverMenu" and zeroing MPS2.roveranim. Every action works on shared
' state in Rover, Landing, MPS2 and PlayerSettings.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Rover_Menu
    Inherits BaseScreen

    Private Entries As List(Of MenuEntry) = New List(Of MenuEntry)
    Private Sattelites As List(Of MenuEntry) = New List(Of MenuEntry)
    Private SattMenu As List(Of MenuEntry) = New List(Of MenuEntry)

    Private MenuSelect As Integer = 0
    Private MenuSize As Vector2 = New Vector2(250, 160)
    Private MenuPos As Vector2 = New Vector2(120, 80)

    Public Shared type As Integer = 0

    Public Sub New()
        Name = "RoverMenu"
        State = ScreenState.Active
        AddEntry("Charge Rover", True)
        AddEntry("Mine for Materials", True)
        ' Enabled only when the probe is released and Rover.xhi + 14 is within 40 either way. For
        ' example, xhi 10 gives 24 and qualifies.
        If Landing.released And Math.Abs(Rover.xhi + 14) < 40 Then
            AddEntry("Enter Probe", True)
        Else
            AddEntry("Enter Probe", False)
        End If
        AddEntry("Exit", True)
    End Sub

    ''' <summary>
    ''' Entry order is the index used by the Select Case in HandleInput, so reordering entries
    ''' changes which action Enter runs.
    ''' </summary>
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim entry As MenuEntry = New MenuEntry
        With entry
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(entry)
    End Sub

    Public Overrides Sub HandleInput()
        ' Wraps from first to last and skips disabled entries. The loop ends because entries 0, 1
        ' and 3 are always enabled.
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Select Case MenuSelect
                Case 0
                    Rover.stait = 4
                    Rover.solpan.Play()
                Case 1
                    Rover.stait = 3
                    Rover.mine.Play()
                Case 2
                    ' Repeats the proximity check when the entry is chosen, and also requires
                    ' MPS2.deathtype to be 0.
                    If MPS2.deathtype = 0 Then
                        If Landing.released And Math.Abs(Rover.xhi + 14) < 40 Then
                            Rover.mine.Stop()
                            Landing.released = False
                            ' Folds half the rover offset into the probe position. It then adds
                            ' each rover ore slot except the last into PlayerSettings.Ores from
                            ' index 100 on, so Rover.Ores(0) goes to Ores(100).
                            Landing.exx += Rover.xhi / 2
                            Landing.wyy = 0
                            Rover.xhi = 0
                            For i As Integer = 0 To Rover.Ores.Length - 2
                                PlayerSettings.Ores(i + 100) += Rover.Ores(i)
                            Next
                            GUI.Format -= 1
                            ScreenManager.UnloadScreen("Rover")
                        End If
                    End If
                Case 3
                    ' Opens Submarine only when Rover.stait is 7. Otherwise this entry just closes
                    ' the menu.
                    If Rover.stait = 7 Then
                        ScreenManager.AddScreen(New Submarine)
                        ScreenManager.PauseAll("Submarine")
                    End If
            End Select
            ' Runs after every Enter, even when the chosen action was skipped.
            Rover.opens = False
            ScreenManager.UnloadScreen("RoverMenu")
            MPS2.roveranim = 0
        End If
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Rover.opens = False
            ScreenManager.UnloadScreen("RoverMenu")
            MPS2.roveranim = 0
        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Entries start at MenuPos.Y + 120 = 200 and step 30, so four lines land at 200, 230, 260
        ' and 290 inside this panel.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - 140, 195, 280, 125), Color.Black * 0.6F)
        Dim y As Integer = MenuPos.Y + 120
        For i As Integer = 0 To Entries.Count - 1
            ' The selected entry is gold, enabled entries are white and disabled ones gray. Each
            ' is centred by subtracting half its measured width.
            If i = MenuSelect Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, y), Color.Gold)
            ElseIf Entries(i).Enabled Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, y), Color.White)
            Else
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, y), Color.Gray)
            End If
            y += 30
        Next

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

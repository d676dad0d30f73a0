' Shows the rover's action menu. The constructor builds four entries, HandleInput moves the
' selection and applies the chosen action to Rover, Landing and PlayerSettings state, and Draw
' renders the panel. Selection is by position, so the Select Case numbers in HandleInput must
' match the order in which entries are added. Both closing paths clear Rover.opens, unload this
' screen and reset MPS2.roveranim.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports System.Math

Namespace Stellaxy2
Public Class Rover_Menu : Inherits BaseScreen

    Private Entries As New List(Of MenuEntry)
    Private Sattelites As New List(Of MenuEntry)
    Private SattMenu As New List(Of MenuEntry)
    Private MenuSelect As Integer = 0
    Private MenuSize As Vector2 = New Vector2(250, 160)
    Private MenuPos As Vector2 = New Vector2(120, 80)
    Public Shared type As Integer = 0


    Public Sub New()
        Me.Name = "RoverMenu"
        Me.State = ScreenState.Active

        Me.AddEntry("Charge Battery", True)
        Me.AddEntry("Mine for Materials", True)
        ' Enter Probe is enabled only when the probe is released and Rover.xhi lies strictly
        ' between -54 and 26. For example, xhi = -14 gives 0 and is enabled, while xhi = 30 gives
        ' 44 and is disabled.
        If Landing.released And Math.Abs(Rover.xhi + 14) < 40 Then
            AddEntry("Enter Probe", True)
        Else : AddEntry("Enter Probe", False)
        End If
        If Rover.stait = 7 Then
        End If
        AddEntry("Exit", True)

    End Sub
    Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)

        Dim newEntry As MenuEntry = New MenuEntry
        With newEntry
            .Text = text
            .Enabled = enabled
        End With
        Me.Entries.Add(newEntry)

    End Sub
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
            MenuSelect -= 1
            If MenuSelect < 0 Then MenuSelect = Me.Entries.Count - 1
            ' The skip loop always ends, because entries 0, 1 and 3 are always enabled, and
            ' MenuSelect starts on entry 0.
            While Me.Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Me.Entries.Count - 1
            End While
            ' Volume is the settings percentage scaled to 0–1, so Sounds = 50 plays at 0.5.
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
        End If
        If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Me.Entries.Count - 1 Then MenuSelect = 0
            While Me.Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Me.Entries.Count - 1 Then MenuSelect = 0
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
        End If
        If Input.KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
            Select Case MenuSelect
                Case 0
                    Rover.stait = 4
                    Rover.solpan.Play()
                Case 1
                    Rover.stait = 3
                    PlayerSettings.energy -= 0.7
                    Rover.mine.Play()
                Case 2
                    ' The probe condition is checked again against current state here, with the
                    ' added requirement that MPS2.deathtype is 0.
                    If MPS2.deathtype = 0 Then
                        If Landing.released And Math.Abs(Rover.xhi + 14) < 40 Then
                            Rover.Battlow.Stop()
                            Rover.mine.Stop()
                            Landing.released = False
                            Landing.exx += (Rover.xhi / 2)
                            Landing.wyy = 0
                            Rover.xhi = 0
                            Dim a As Integer
                            ' Adds the rover's ores to player slots offset by 100, so rover slot 0
                            ' goes to player slot 100. The loop stops at Length - 2, so the last
                            ' rover slot is not carried over.
                            For a = 0 To Rover.Ores.Length - 2
                                PlayerSettings.Ores(a + 100) += Rover.Ores(a)
                            Next
                            GUI.Format -= 1
                            ScreenManager.UnloadScreen("Rover")
                        End If
                    End If
                Case 3
                    ' Exit opens a Submarine screen only when Rover.stait is 7; otherwise it just
                    ' closes the menu.
                    If Rover.stait = 7 Then
                        ScreenManager.AddScreen(New Submarine)
                        ScreenManager.PauseAll("Submarine")
                    End If
            End Select
            Rover.opens = False
            ScreenManager.UnloadScreen("RoverMenu")
            MPS2.roveranim = 0
        End If
        If Input.KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0.0F, 0.0F)
            Rover.opens = False
            ScreenManager.UnloadScreen("RoverMenu")
            MPS2.roveranim = 0
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Builds the title bar from three sprite-sheet slices: a 2-pixel left cap, a 3-pixel
        ' middle stretched to 271, and a 9-pixel right cap. Together they span centre -141 to
        ' +141, lining up with the panel borders drawn below.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 141, 185, 2, 10), New Rectangle(414, 476, 2, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 139, 185, 271, 10), New Rectangle(486, 476, 3, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 + 132, 185, 9, 10), New Rectangle(493, 476, 9, 10), Color.White)

        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 - 140, 195, 280, 125), Color.Black * 0.6)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 - 141, 195, 1, 125), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 - 141, 320, 281, 1), New Color(139, 118, 10))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(GameSize.X / 2 + 140, 195, 1, 126), New Color(139, 118, 10))

        ' Rows start at y 200 (80 + 120) and step by 30, placing the four entries at 200, 230, 260
        ' and 290, inside the panel that ends at 320. Each entry is centred by its measured width.
        Dim j As Integer = (MenuPos.Y + 120)
        For i = 0 To Entries.Count - 1
            If i = MenuSelect Then
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries.Item(i).Text, New Vector2(GameSize.X / 2 - (Fonts.OCRAEXT.MeasureString(Entries.Item(i).Text).X / 2), j), Color.Gold)
            Else
                If Entries.Item(i).Enabled Then
                    Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries.Item(i).Text, New Vector2(GameSize.X / 2 - (Fonts.OCRAEXT.MeasureString(Entries.Item(i).Text).X / 2), j), Color.White)
                Else : Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries.Item(i).Text, New Vector2(GameSize.X / 2 - (Fonts.OCRAEXT.MeasureString(Entries.Item(i).Text).X / 2), j), Color.Gray)
                End If
            End If
            j += +30
        Next

        Globals.SpriteBatch.End()

    End Sub
End Class
End Namespace

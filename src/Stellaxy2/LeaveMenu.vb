' A two-entry menu that either leaves the current star system for the galaxy map or closes itself.
' HandleInput moves MenuSelect with wrap-around and skips disabled entries, and Enter acts on the
' selected index. Leaving lowers the music pitch, adds a Galaxy_Map screen and unloads the system
' screen that matches PCInfo.StarName, then unloads this menu and "RoverMenu". Draw renders a
' framed translucent panel centred on the game width, with the entries stacked 30 pixels apart.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Input
Imports Stellaxy2.ScreenManager
Namespace Stellaxy2
Public Class LeaveMenu
    Inherits BaseScreen
    Dim Entries As New List(Of MenuEntry)
    Dim MenuSelect As Integer = 0
    Dim MenuSize As New Vector2(250, 80)
    Dim MenuPos As New Vector2(220, 80)
    Public Shared type As Integer = 0
    Sub New()
        Name = "LeaveMenu"
        State = ScreenState.Active
        ' Entry order matters: index 0 leaves and index 1 closes, matching the Select Case in
        ' HandleInput.
        AddEntry("Leave " & PCInfo.StarName, True)
        AddEntry("Close", True)
    End Sub
    Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
        Dim E As New MenuEntry
        With E
            .Text = text
            .Enabled = enabled
        End With
        Entries.Add(E)
    End Sub
    Public Overrides Sub HandleInput()
        If KeyPressed(Keys.Up) Or KeyPressed(Keys.W) Then
            MenuSelect -= 1
            ' From index 0, pressing Up wraps to Entries.Count - 1, which is 1 here.
            If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            ' At least one entry must be enabled; the loop keeps wrapping until it lands on one.
            While Entries(MenuSelect).Enabled = False
                MenuSelect -= 1
                If MenuSelect < 0 Then MenuSelect = Entries.Count - 1
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If KeyPressed(Keys.Down) Or KeyPressed(Keys.S) Then
            MenuSelect += 1
            If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            While Entries(MenuSelect).Enabled = False
                MenuSelect += 1
                If MenuSelect > Entries.Count - 1 Then MenuSelect = 0
            End While
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
        End If
        If KeyPressed(Keys.Enter) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            Select Case MenuSelect
                Case 0
                    MusicKeeper.SS.Pitch = 0.2F
                    AddScreen(New Galaxy_Map)
                    ' The star name picks which screen to tear down: "Sun" uses SunSS; names
                    ' containing Supernova, Quasar or Gas Cloud use Supernova; any other name
                    ' unloads both StarModule and DarkStarModule.
                    Select Case PCInfo.StarName
                        Case "Sun"
                            ' Shared freeze and scale are reset and Thrust is stopped before
                            ' unloading, so this state does not carry into the next visit.
                            SunSS.freeze = False
                            SunSS.scale = 1
                            SunSS.Thrust.Stop()
                            UnloadScreen("SunSS")
                        Case Else
                            If PCInfo.StarName.Contains("Supernova") Or PCInfo.StarName.Contains("Quasar") Or PCInfo.StarName.Contains("Gas Cloud") Then
                                GUI.Format = 4
                                Supernova.freeze = False
                                UnloadScreen("Supernova")
                            Else
                                StarModule.freeze = False
                                StarModule.scale = 1
                                StarModule.Thrust.Stop()
                                UnloadScreen("StarModule")
                                UnloadScreen("DarkStarModule")
                            End If
                    End Select
                    UnloadScreen("LeaveMenu")
                Case 1
                    UnloadScreen("LeaveMenu")
            End Select
            ' RoverMenu is unloaded on every Enter, whichever entry was chosen.
            UnloadScreen("RoverMenu")
        End If
        ' Escape closes only this menu and leaves RoverMenu in place.
        If KeyPressed(Keys.Escape) Then
            Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
            UnloadScreen("LeaveMenu")
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Three source slices form the header bar. A 2-pixel left cap, a 3-pixel middle stretched
        ' to 311, and a 9-pixel right cap together span from centre minus 161 to centre plus 161.
        SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 161, 185, 2, 10), New Rectangle(414, 476, 2, 10), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 - 159, 185, 311, 10), New Rectangle(486, 476, 3, 10), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2 + 152, 185, 9, 10), New Rectangle(493, 476, 9, 10), Color.White)
        ' The panel body is 320 by 125 and sits directly below the header. It has 1-pixel border
        ' lines on its left, bottom and right sides.
        SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - 160, 195, 320, 125), Color.Black * 0.6F)
        SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - 161, 195, 1, 125), New Color(139, 118, 10))
        SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 - 161, 320, 321, 1), New Color(139, 118, 10))
        SpriteBatch.Draw(Textures.Null, New Rectangle(Globals.GameSize.X / 2 + 160, 195, 1, 126), New Color(139, 118, 10))
        ' The first entry sits at y=230 (MenuPos.Y of 80 plus 150), and the second at 260.
        Dim Pos As Integer = MenuPos.Y + 150
        For i As Integer = 0 To Entries.Count - 1
            ' The selected entry is drawn gold, other enabled entries white, and disabled ones
            ' gray. Each is centred by subtracting half its measured width from the screen centre.
            If i = MenuSelect Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Pos), Color.Gold)
            ElseIf Entries(i).Enabled = True Then
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Pos), Color.White)
            Else
                SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(i).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(i).Text).X / 2, Pos), Color.Gray)
            End If
            Pos += 30
        Next
        SpriteBatch.End()
    End Sub
End Class
End Namespace

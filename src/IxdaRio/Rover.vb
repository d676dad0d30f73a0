' Drives the rover left and right as a screen and keeps its state in shared fields. HandleInput
' moves it while a direction key is held, spends energy, tracks distance in xhi and Landing.exx,
' and opens Rover_Menu on Enter when allowed. Update drains energy and runs the battery warning.
' Once stait is 0, Update rolls xhi back to zero and then unloads the screen.
Imports IxdaRio
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Rover
    Inherits BaseScreen
    Public Shared mine, solpan, whels As SoundEffectInstance
    Public Shared Battlow As SoundEffectInstance
    Private wheeling As Boolean = False
    Private attmpt As Boolean = False
    Private AniTime As Double = 0.0
    Public Shared offset As Single
    ''' <summary>
    ''' New zeroes all 25 entries of both arrays, but it does not reset stait and xhi, which are
    ''' also shared.
    ''' </summary>
    Public Shared Ores(24) As Integer
    Public Shared OresINT(24) As Integer
    Public Shared stait As Integer = 1
    Public Shared xhi As Integer
    Public Shared opens As Boolean = False
    Public Shared cans As Boolean = False
    Private countdown As Integer = 0
    Public Sub New()
        Me.Name = "Rover"
        Me.State = ScreenState.Active
        For i As Integer = 0 To Ores.Length - 1
            Ores(i) = 0
            OresINT(i) = Ores(i)
        Next
        ' This is paired with the decrement made when Update unloads the screen.
        GUI.Format += 1
        mine = Sounds.Mining.CreateInstance
        solpan = Sounds.SolarPanel.CreateInstance
        whels = Sounds.Rover.CreateInstance
        Battlow = Sounds.LowBatt.CreateInstance
        mine.IsLooped = True
        whels.IsLooped = True
        Battlow.IsLooped = True
        mine.Volume = (PlayerSettings.Sounds * 0.85) / 100
        solpan.Volume = PlayerSettings.Sounds / 100
        whels.Volume = PlayerSettings.Sounds / 100
        Battlow.Volume = (PlayerSettings.Sounds * 0.5) / 100
    End Sub
    Public Overrides Sub HandleInput()
        If State = ScreenState.Active Then
            wheeling = False
            ' Each held direction costs 0.07 energy a frame and moves xhi by 2 and Landing.exx by
            ' 1 in opposite senses, and xhi stays within ±20000. When stait is neither 1 nor 7,
            ' the first frame only sets it to 1 and does not move.
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And PlayerSettings.energy > 0 And stait > 0 And opens = False And xhi > -20000 Then
                attmpt = False
                If stait = 1 Or stait = 7 Then
                    Landing.exx += 1
                    countdown += 1
                    ' Both directions share countdown as a signed tally, so gloffset moves one step
                    ' for every 25 frames of net movement.
                    If countdown = 25 Then
                        MPS2.gloffset += 1
                        countdown = 0
                    End If
                    xhi -= 2
                Else
                    stait = 1
                End If
                MPS2.facedir = 0
                MPS2.flep = 1
                PlayerSettings.energy -= 0.07
                If whels.State = SoundState.Stopped Then
                    whels.Play()
                End If
                wheeling = True
            End If
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And PlayerSettings.energy > 0 And stait > 0 And opens = False And xhi < 20000 Then
                attmpt = False
                If stait = 1 Or stait = 7 Then
                    Landing.exx -= 1
                    countdown -= 1
                    If countdown = -25 Then
                        MPS2.gloffset -= 1
                        countdown = 0
                    End If
                    xhi += 2
                Else
                    stait = 1
                End If
                MPS2.facedir = 1
                MPS2.flep = -1
                PlayerSettings.energy -= 0.07
                If whels.State = SoundState.Stopped Then
                    whels.Play()
                End If
                wheeling = True
            End If
            If wheeling = False Then
                whels.Stop()
            End If
            ' A refused Enter sets attmpt, and Draw then shows the refusal text while stait is 7
            ' or cans is False. opens blocks a second menu, and Update clears it on unload.
            If Input.KeyPressed(Keys.Enter) And opens = False And cans = True And stait > 0 And stait <> 7 Then
                ScreenManager.AddScreen(New Rover_Menu)
                opens = True
            ElseIf Input.KeyPressed(Keys.Enter) Then
                attmpt = True
            End If
        End If
    End Sub
    Public Overrides Sub Update()
        ' The solpan volume is the check for a changed sound setting, and all four instances are
        ' then reset to the ratios used in New.
        If solpan.Volume <> PlayerSettings.Sounds / 100 Then
            mine.Volume = (PlayerSettings.Sounds * 0.85) / 100
            solpan.Volume = PlayerSettings.Sounds / 100
            whels.Volume = PlayerSettings.Sounds / 100
            Battlow.Volume = (PlayerSettings.Sounds * 0.5) / 100
        End If
        If stait = 7 And PlayerSettings.energy <= 0 Then
            stait = 0
        End If
        If stait = 3 Then
            PlayerSettings.energy -= 0.07
        End If
        If stait <> 3 Then
            mine.Stop()
        End If
        ' With stait 0, xhi moves toward zero by 20 while beyond ±11 and by 2 after that, and
        ' Landing.exx moves by half as much. xhi starts at 0 and changes only in steps of 2 or 20,
        ' so it lands on zero exactly: -30 goes to -10, then -8, and so on down to 0.
        If stait = 0 Then
            If xhi < 0 And xhi > -20000 Then
                If xhi < -11 Then
                    xhi += 20
                    Landing.exx -= 10
                Else
                    Landing.exx -= 1
                    xhi += 2
                End If
            ElseIf xhi > 0 And xhi < 20000 Then
                If xhi > 11 Then
                    xhi -= 20
                    Landing.exx += 10
                Else
                    Landing.exx += 1
                    xhi -= 2
                End If
            Else
                ' This is reached at xhi 0, and also at exactly ±20000, where the return is
                ' skipped and the screen unloads at once.
                Landing.Height += Landing.wyy
                Landing.wyy = 0
                Landing.released = False
                opens = False
                cans = False
                GUI.Format -= 1
                ScreenManager.UnloadScreen("Rover")
            End If
        End If
        ' The low-battery loop plays at or below a sixth of emax, for example 100 of 600. The
        ' check below stops the loop and sets stait 0 once energy is spent.
        If PlayerSettings.energy <= PlayerSettings.emax / 6 Then
            If Battlow.State = SoundState.Stopped Then
                Battlow.Play()
            End If
        Else
            Battlow.Stop()
        End If
        If PlayerSettings.energy <= 0 Then
            stait = 0
            Battlow.Stop()
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        If attmpt = True Then
            If stait = 7 Or cans = False Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(531, 353, 218, 12), Color.Black)
                SpriteBatch.DrawString(Fonts.Arial_8, "Unable to open menu while sloped or on water.", New Vector2(531, 351), Color.White)
            End If
        End If
        ' The warning starts beyond 19500, 500 short of the driving limit. It uses the same box as
        ' the refusal text, so it can draw over it.
        If Math.Abs(xhi) > 19500 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(531, 353, 218, 12), Color.Black)
            SpriteBatch.DrawString(Fonts.Arial_8, "Losing connection with Probe, turn back soon.", New Vector2(531, 351), Color.White)
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

' Drives the rover screen: HandleInput turns keys into sideways movement, mining or charging and
' records the mode in the shared stait, while Update charges energy, runs the low-battery alarm
' and, in mode 0, rolls the rover back to its start before unloading the screen. Distance from the
' start is the shared signed xhi: moving right lowers it, moving left raises it, and input stops
' at ±20000. Both methods also move Landing.exx and gloffset, and Draw shows warnings built from
' the same state.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.GUI
Imports Stellaxy2.MPS2
Namespace Stellaxy2
Public Class Rover
    Inherits BaseScreen

    Private AniTime As Double = 0
    Public Shared stait As Integer = 1
    Public Shared offset As Single
    Private countdown As Integer = 0

    Public Shared mine As Audio.SoundEffectInstance
    Public Shared solpan As Audio.SoundEffectInstance
    Public Shared whels As Audio.SoundEffectInstance
    Public Shared opens As Boolean = False
    Public Shared cans As Boolean = False
    Public Shared Battlow As Audio.SoundEffectInstance

    Public Shared xhi As Integer
    ''' <summary>
    ''' Every slot of both arrays is zeroed by the constructor.
    ''' </summary>
    Public Shared Ores(24) As Integer
    Public Shared OresINT(24) As Integer

    Sub New()
        Name = "Rover"
        State = ScreenState.Active
        For vex = 0 To Ores.Length - 1
            Ores(vex) = 0 : OresINT(vex) = 0
            Ores(vex) = 0 : OresINT(vex) = Ores(vex)
        Next
        ' The matching Format -= 1 happens in Update when the rover has returned and the screen
        ' unloads.
        Format += 1
        mine = Sounds.Mining.CreateInstance
        solpan = Sounds.SolarPanel.CreateInstance
        whels = Sounds.Rover.CreateInstance
        Battlow = Sounds.LowBatt.CreateInstance
        mine.IsLooped = True
        whels.IsLooped = True
        Battlow.IsLooped = True
        ' Settings.Sounds is scaled by 1/100, so a setting of 100 gives full volume, with mining
        ' at 0.85 and the alarm at 0.5 of that.
        mine.Volume = (PlayerSettings.Sounds * 0.85) / 100
        solpan.Volume = (PlayerSettings.Sounds) / 100
        whels.Volume = (PlayerSettings.Sounds) / 100
        Battlow.Volume = (PlayerSettings.Sounds * 0.5) / 100
    End Sub

    Dim wheeling As Boolean = False
    Dim attmpt As Boolean = False
    Dim diri As Integer = 0
    Public Overrides Sub HandleInput()
        If State = ScreenState.Active Then
            wheeling = False
            ' Moving right stops once xhi reaches -20000; with the motor xhi can pass the limit by
            ' one extra step of 2 before the check blocks input.
            If (Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right)) And PlayerSettings.energy > 0 And stait > 0 And Not opens And xhi > -20000 Then
                attmpt = False
                If stait = 1 Or stait = 7 Then
                    Landing.exx += 1
                    countdown += 1
                    ' Both directions share countdown as a signed tally, so gloffset shifts one step
                    ' per 25 steps of net movement. The motor adds a second step per frame, doubling
                    ' speed for the same 0.07 energy.
                    If countdown = 25 Then
                        gloffset += 1 : countdown = 0
                    End If
                    xhi -= 2
                    If PlayerSettings.InInv("Hefty Rover Motor") Then
                        Landing.exx += 1
                        countdown += 1
                        If countdown = 25 Then
                            gloffset += 1 : countdown = 0
                        End If
                        xhi -= 2
                    End If
                Else : stait = 1
                End If
                facedir = 0 : flep = 1
                PlayerSettings.energy -= 0.07
                If whels.State = SoundState.Stopped And Not stait = 7 Then whels.Play()
                wheeling = True : diri = 1
            End If
            If (Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left)) And PlayerSettings.energy > 0 And stait > 0 And Not opens And xhi < 20000 Then
                attmpt = False
                If stait = 1 Or stait = 7 Then
                    Landing.exx -= 1
                    countdown -= 1
                    If countdown = -25 Then
                        gloffset -= 1 : countdown = 0
                    End If
                    xhi += 2
                    If PlayerSettings.InInv("Hefty Rover Motor") Then
                        Landing.exx -= 1
                        countdown -= 1
                        If countdown = -25 Then
                            gloffset -= 1 : countdown = 0
                        End If
                        xhi += 2
                    End If
                Else : stait = 1
                End If
                facedir = 1 : flep = -1
                PlayerSettings.energy -= 0.07
                If whels.State = SoundState.Stopped And Not stait = 7 Then whels.Play()
                wheeling = True
                ' Right is handled first in the same frame, so holding both directions leaves diri
                ' at 3.
                If diri = 0 Then diri = 2 Else If diri = 1 Then diri = 3
            End If
            If Not wheeling Then whels.Stop()
            ' When the menu cannot open, attmpt is set so Draw shows the refusal; any movement
            ' clears it.
            If Input.KeyPressed(Keys.Enter) And Not opens And cans And stait > 0 And Not stait = 7 Then
                ScreenManager.AddScreen(New Rover_Menu) : opens = True
            ElseIf Input.KeyPressed(Keys.Enter) Then
                attmpt = True
            End If
            ' Mining costs 0.7 up front, then Update takes 0.07 more each frame while stait stays
            ' 3.
            If Input.KeyPressed(Keys.M) Then stait = 3 : PlayerSettings.energy -= 0.7 : mine.Play()
            If Input.KeyPressed(Keys.C) Then stait = 4 : solpan.Play()
        End If
    End Sub
    Public Overrides Sub Update()
        ' solpan's volume acts as the marker for a changed setting; all four volumes are
        ' recomputed only when it no longer matches.
        If Not solpan.Volume = (PlayerSettings.Sounds) / 100 Then
            mine.Volume = (PlayerSettings.Sounds * 0.85) / 100
            solpan.Volume = (PlayerSettings.Sounds) / 100
            whels.Volume = (PlayerSettings.Sounds) / 100
            Battlow.Volume = (PlayerSettings.Sounds * 0.5) / 100
        End If
        If stait = 7 And PlayerSettings.energy <= 0 Then stait = 0
        If stait = 3 Then PlayerSettings.energy -= 0.07
        If Not stait = 3 Then mine.Stop()
        ' In mode 0 xhi approaches zero by 20 per frame while more than 11 away, then by 2. Every
        ' change to xhi in this screen is even, so it lands exactly on 0: -34 goes to -14, 6, 4,
        ' 2, 0, and the next frame takes the Else branch.
        If stait = 0 Then
            If xhi < 0 And xhi > -20000 Then
                If xhi < -11 Then
                    xhi += 20 : Landing.exx -= 10
                Else : Landing.exx -= 1 : xhi += 2
                End If
            ElseIf xhi > 0 And xhi < 20000 Then
                If xhi > 11 Then
                    xhi -= 20 : Landing.exx += 10
                Else : Landing.exx += 1 : xhi -= 2
                End If
            Else
                ' The return branch also runs if xhi sits at or beyond ±20000; it closes the menu
                ' flags, stops the alarm and removes this screen.
                Landing.Height += Landing.wyy
                Landing.wyy = 0
                Landing.released = False : opens = False : cans = False : Format -= 1
                Battlow.Stop()
                ScreenManager.UnloadScreen("Rover")
            End If
        End If
        ' With emax of 60 the alarm starts at energy 10 or less and stops once energy is above it.
        If PlayerSettings.energy <= PlayerSettings.emax / 6 Then
            If Battlow.State = SoundState.Stopped Then Battlow.Play()
        Else : Battlow.Stop()
        End If
        ' Running out of energy forces mode 0, which starts the return trip on the next Update.
        If PlayerSettings.energy <= 0 Then stait = 0 : Battlow.Stop()
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing)

        If attmpt Then
            If stait = 7 Or Not cans Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(531, 353, 218, 12), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Unable to open menu while sloped or on water.", New Vector2(531, 351), Color.White)
            End If
        End If
        ' Both warnings use the same box; in Immediate mode drawing follows call order, so this
        ' one covers the menu message when both apply.
        If Math.Abs(xhi) > 19500 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(531, 353, 218, 12), Color.Black)
            Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Losing connection with Probe, turn back soon.", New Vector2(531, 351), Color.White)
        End If

        Globals.SpriteBatch.End()
    End Sub

End Class

Public Class Shop
    Sub New()

    End Sub
End Class

Public Class αCentauriASS

End Class
End Namespace

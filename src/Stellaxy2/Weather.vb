' Runs the surface weather layer. At long random intervals it picks one of eight weather types,
' drives looping rain and snow sounds and occasional thunder, and draws darkening overlays plus
' scrolling rain or snow textures over a 1280x720 view. Update does all of this only once the
' current body's database entry reports weather above zero, and Draw checks the same flag. A roll
' either uses weighted buckets or, when Landing.weathert is non-zero, may keep that type. Late
' December forces snow at construction and after every roll, and the two Shared sound instances
' are replaced by each new instance.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Color

Namespace Stellaxy2
Public Class Weather : Inherits BaseScreen
  Sub New()
        Name = "Weather"
        State = ScreenState.Active
        Type = 0
        ' From 21 to 31 December the screen starts in snow type 6 instead of clear.
        If DateTime.Now.Month = 12 And DateTime.Now.Day > 20 Then
            Type = 6
        End If
        ran = Sounds.Rain.CreateInstance
        snw = Sounds.Snow.CreateInstance
        ran.IsLooped = True
        snw.IsLooped = True
        ' A Sounds setting of 50 gives volume 0.5; VB's / keeps the fraction even with integer
        ' operands.
        ran.Volume = PlayerSettings.Sounds / 100
        snw.Volume = PlayerSettings.Sounds / 100
    End Sub
    Dim AniTime As Double = 0
    Dim FXmov As Double = 0
    Public Shared ran As Microsoft.Xna.Framework.Audio.SoundEffectInstance
    Public Shared snw As Microsoft.Xna.Framework.Audio.SoundEffectInstance
    Public Shared Type As Integer = 0
    ''' <summary>
    ''' Milliseconds before the next roll: 50 seconds for the first, then whatever RNG.Free returns
    ''' after each roll.
    ''' </summary>
    Dim weatherclock As Integer = 50000
    Dim hasweather As Boolean = False
    ''' <summary>
    ''' Alpha, out of 255, of a black overlay, moved one unit per update toward a per-type target.
    ''' </summary>
    Dim fadefx As Integer = 0
    ''' <summary>
    ''' Rain texture offset, cycling from -720 up to 0.
    ''' </summary>
    Dim falling As Integer = 0
    ''' <summary>
    ''' Snow texture offset, cycling from -1440 up to 0.
    ''' </summary>
    Dim wind As Integer = 0
    Dim lightningtimer As Integer = 200
    Public Overrides Sub HandleInput()

    End Sub
    Public Overrides Sub Update()
        ' Only ran is compared, but both instances are set together so they stay equal.
        If ran.Volume <> PlayerSettings.Sounds / 100 Then
            ran.Volume = PlayerSettings.Sounds / 100
            snw.Volume = PlayerSettings.Sounds / 100
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        FXmov += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' The Sun system table is used when the star is named Sun, the general star table
        ' otherwise. Once set, hasweather is never cleared here.
        If PCInfo.StarName = "Sun" Then
            If DataBase.CB_SunSS(PCInfo.Body).weather > 0 Then
                hasweather = True

            End If
        Else
            If DataBase.CB_StarModule(PCInfo.Body).weather > 0 Then
                hasweather = True
            End If
        End If
        If hasweather = True Then
            If AniTime > weatherclock Then
                AniTime = 0
                If Landing.weathert = 0 Then
                    ' Clear owns 73 values (0 to 72), while types 4 and 5 get two each; each case
                    ' also switches the rain or snow loop to match.
                    Dim weatherc As Integer = Randomz.GetRandom(0, 108)
                    Select Case weatherc
                        Case 0 To 72 'Clear Weather
                            Type = 0
                            ran.Stop()
                            snw.Stop()
                        Case 73 To 85 'Cloudy
                            Type = 1
                            ran.Stop()
                            snw.Stop()
                        Case 86 To 92 'Light Rain
                            Type = 2
                            ran.Play()
                            snw.Stop()
                        Case 93 To 98 'No Wind Fog
                            Type = 3
                            ran.Stop()
                            snw.Stop()
                        Case 99 To 100
                            Type = 4
                            ran.Play()
                            snw.Stop()
                        Case 101 To 102
                            Type = 5
                            ran.Play()
                            snw.Stop()
                        Case 103 To 105 'Snow
                            Type = 6
                            snw.Play()
                            ran.Stop()
                        Case 106 To 108 'Strong Wind Snow
                            Type = 7
                            snw.Play()
                            ran.Stop()
                    End Select
                Else
                    'Weather from previous landing
                    If Randomz.GetRandom(0, 100) > 80 Then
                        ' Only a roll above 80 keeps the carried type. Types 2, 4 and 5 then get
                        ' the rain loop, 6 and above snow, and the rest silence.
                        Type = Landing.weathert
                        If Type = 2 Or Type = 4 Or Type = 5 Then
                            ran.Play()
                            snw.Stop()
                        ElseIf Type > 5 Then
                            snw.Play()
                            ran.Stop()
                        Else
                            ran.Stop()
                            snw.Stop()
                        End If
                    Else
                        Type = 0
                        ran.Stop()
                        snw.Stop()
                    End If
                End If
                ' Runs after either branch, so it overrides any rolled or carried weather.
                If DateTime.Now.Month = 12 And DateTime.Now.Day > 20 Then
                    Type = 6
                    snw.Play()
                    ran.Stop()
                End If
                weatherclock = RNG.Free(500, 5000000)
            End If
            If Type > 0 Then
                ' From -720 at 8 pixels per update, the rain takes 90 updates to reach 0 and snap
                ' back. This keeps the 1440-tall texture over the 720-pixel view.
                falling += 8
                If Not falling < 0 Then
                    falling = -720
                End If
                ' Type 7 drifts twice as fast, so one cycle takes 360 updates instead of 720.
                wind += 2
                If Type = 7 Then
                    wind += 2
                End If
                If Not wind < 0 Then
                    wind = -1440
                End If
            Else
                ' Clear weather stops both loops on every update, not only at a roll.
                ran.Stop()
                snw.Stop()
            End If
            ' Types 1, 2 and 6 settle at 20, while 3, 4, 5 and 7 only climb toward 75. Going from
            ' fog at 75 to cloudy therefore takes 55 updates.
            Dim high As Integer = 20
            Select Case Type
                Case 0
                    If fadefx > 0 Then
                        fadefx -= 1
                    End If
                Case 1
                    If fadefx > high Then
                        fadefx -= 1
                    End If
                    If fadefx < high Then
                        fadefx += 1
                    End If
                Case 2
                    If fadefx > high Then
                        fadefx -= 1
                    End If
                    If fadefx < high Then
                        fadefx += 1
                    End If
                Case 3
                    If fadefx < 75 Then
                        fadefx += 1
                    End If
                Case 4
                    If fadefx < 75 Then
                        fadefx += 1
                    End If
                Case 5
                    If fadefx < 75 Then
                        fadefx += 1
                    End If
                Case 6
                    If fadefx > high Then
                        fadefx -= 1
                    End If
                    If fadefx < high Then
                        fadefx += 1
                    End If
                Case 7
                    If fadefx < 75 Then
                        fadefx += 1
                    End If
            End Select
            ' Counts updates, not milliseconds, so lightning timing follows the frame rate.
            lightningtimer -= 1
            If Not lightningtimer > 0 Then
                ' Thunder plays only for type 5, with no pitch shift or pan. Draw flashes white
                ' while the timer is below 5, so the flash leads the thunder by up to four
                ' updates.
                If Type = 5 Then
                    Sounds.Thunder.Play((PlayerSettings.Sounds / 100), 0, 0)
                End If
                ' A roll above 85 sets a quick follow-up after 20 updates; otherwise the wait is
                ' 200 to 2000 updates.
                If Randomz.GetRandom(0, 100) > 85 Then
                    lightningtimer = 20
                Else
                    lightningtimer = Randomz.GetRandom(200, 2000)
                End If
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        If hasweather = True Then
            ' At Landing.Height 10000 and above, the general overlay is skipped.
            If Landing.Height < 10000 Then
                If fadefx > 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 0, 1280, 720), New Microsoft.Xna.Framework.Color(0, 0, 0, fadefx))
                End If
            End If
            ' For types 2 to 5, types 3 to 5 add a second overlay of the same alpha that ignores
            ' height. Every type except 3 draws rain tinted with the body's Colous(1).
            If Type > 1 And Type < 6 Then
                If Type > 2 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 0, 1280, 720), New Microsoft.Xna.Framework.Color(0, 0, 0, fadefx))
                End If
                If Type = 5 Then
                    If lightningtimer < 5 Then
                        Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 0, 1280, 720), White)
                    End If
                End If
                If Type <> 3 Then
                    Select Case PCInfo.StarName
                        Case "Sun"
                            Globals.SpriteBatch.Draw(Textures.RAIN, New Microsoft.Xna.Framework.Rectangle(0, falling, 1280, 1440), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
                        Case Else
                            Globals.SpriteBatch.Draw(Textures.RAIN, New Microsoft.Xna.Framework.Rectangle(0, falling, 1280, 1440), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
                    End Select
                End If
            ElseIf Type > 5 Then
                If Type > 6 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 0, 1280, 720), New Microsoft.Xna.Framework.Color(0, 0, 0, fadefx))
                End If
                ' Three 2880-pixel snow layers, one plain and two flipped, are offset on both
                ' axes, x only and y only, so they drift in different directions. At wind -1440
                ' each still covers the whole view.
                Globals.SpriteBatch.Draw(Textures.SNOW, New Microsoft.Xna.Framework.Rectangle(wind, wind, 2880, 2880), White)
                Globals.SpriteBatch.Draw(Textures.SNOW, New Microsoft.Xna.Framework.Rectangle(wind, 0, 2880, 2880), New Microsoft.Xna.Framework.Rectangle(0, 0, 1440, 1440), White, 0.0, New Microsoft.Xna.Framework.Vector2(0, 0), SpriteEffects.FlipHorizontally, 0.0)
                Globals.SpriteBatch.Draw(Textures.SNOW, New Microsoft.Xna.Framework.Rectangle(0, wind, 2880, 2880), New Microsoft.Xna.Framework.Rectangle(0, 0, 1440, 1440), White, 0.0, New Microsoft.Xna.Framework.Vector2(0, 0), SpriteEffects.FlipVertically, 0.0)
            End If
        End If
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

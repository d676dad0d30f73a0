' Update rolls a new weather Type on a random timer and keeps the rain and snow loops matching it.
' It also eases the overlay alpha fadefx toward the level for that type and scrolls the rain and
' snow offsets. Draw layers a dark overlay, a lightning flash, tinted rain, or three snow layers.
' Type is shared, so it outlives a single screen instance.
Imports IxdaRio
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Weather
    Inherits BaseScreen
    Public Shared Type As Integer = 0
    Private ran, snw As SoundEffectInstance
    Private AniTime As Double = 0.0
    Private FXmov As Double = 0.0
    Private particles(2000) As WeatherFX
    ''' <summary>
    ''' This is the number of milliseconds until the next roll, compared with AniTime. The first
    ''' period is 50 seconds, and each roll replaces it with RNG.Free(500, 5000000).
    ''' </summary>
    Private weatherclock As Integer = 50000
    Private fadefx As Integer = 0
    Private falling As Integer = 0
    Private wind As Integer = 0
    Private lightningtimer As Integer = 200
    Public Sub New()
        Me.Name = "Weather"
        Me.State = ScreenState.Active
        For I As Integer = 0 To particles.Length - 1
            particles(I) = New WeatherFX
        Next
        ' The calendar check forces type 6 here. In Update it replaces each rolled type with 6 and
        ' switches to the snow loop.
        If Date.Now.Month = 12 And Date.Now.Day > 20 Then
            Type = 6
        End If
        ran = Sounds.Rain.CreateInstance
        snw = Sounds.Snow.CreateInstance
        ran.IsLooped = True
        snw.IsLooped = True
        ran.Volume = PlayerSettings.Sounds / 100
        snw.Volume = PlayerSettings.Sounds / 100
    End Sub
    Public Overrides Sub HandleInput()

    End Sub
    Public Overrides Sub Update()
        If ran.Volume <> PlayerSettings.Sounds / 100 Then
            ran.Volume = PlayerSettings.Sounds / 100
            snw.Volume = PlayerSettings.Sounds / 100
        End If
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        FXmov += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > weatherclock Then
            AniTime = 0.0
            If Landing.weather = 0 Then
                ' Bands over 0 to 108 pick the type, and the widest band, 0 to 72, gives type 0.
                ' Types 2, 4 and 5 start the rain loop, and types 6 and 7 start the snow loop.
                Dim RNGnum As Integer = Randomz.GetRandom(0, 108)
                If RNGnum >= 0 And RNGnum <= 72 Then
                    Type = 0
                    ran.Stop()
                    snw.Stop()
                ElseIf RNGnum >= 73 And RNGnum <= 85 Then
                    Type = 1
                    ran.Stop()
                    snw.Stop()
                ElseIf RNGnum >= 86 And RNGnum <= 92 Then
                    Type = 2
                    ran.Play()
                    snw.Stop()
                ElseIf RNGnum >= 93 And RNGnum <= 98 Then
                    Type = 3
                    ran.Stop()
                    snw.Stop()
                ElseIf RNGnum >= 99 And RNGnum <= 100 Then
                    Type = 4
                    ran.Play()
                    snw.Stop()
                ElseIf RNGnum >= 101 And RNGnum <= 102 Then
                    Type = 5
                    ran.Play()
                    snw.Stop()
                ElseIf RNGnum >= 103 And RNGnum <= 105 Then
                    Type = 6
                    snw.Play()
                    ran.Stop()
                ElseIf RNGnum >= 106 And RNGnum <= 108 Then
                    Type = 7
                    snw.Play()
                    ran.Stop()
                End If
            Else
                ' Places with a set Landing.weather get it only on a roll above 80, and otherwise
                ' the weather clears. The loop follows the type, as in the roll above.
                If Randomz.GetRandom(0, 100) > 80 Then
                    Type = Landing.weather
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
            If Date.Now.Month = 12 And Date.Now.Day > 20 Then
                Type = 6
                snw.Play()
                ran.Stop()
            End If
            weatherclock = RNG.Free(500, 5000000)
        End If
        ' falling climbs 8 a frame from -720 back to 0, a 90-frame cycle, so the 1440-tall rain
        ' rectangle always covers the 720-high view. wind does the same from -1440 at 2 a frame,
        ' or 4 for type 7, for the 2880-square snow.
        If Type > 0 Then
            falling += 8
            If falling >= 0 Then
                falling = -720
            End If
            wind += 2
            If Type = 7 Then
                wind += 2
            End If
            If wind >= 0 Then
                wind = -1440
            End If
        Else
            ' Type 0 stops both loops every frame.
            ran.Stop()
            snw.Stop()
        End If
        ' fadefx is the overlay alpha out of 255 and moves one step a frame. Types 1, 2 and 6
        ' settle on 20 from either side, types 3, 4, 5 and 7 only climb to 75, and type 0 falls to
        ' zero. Going from type 3 at 75 to type 1 takes 55 frames.
        Dim FadeMax As Integer = 20
        Select Case Type
            Case 0
                If fadefx > 0 Then
                    fadefx -= 1
                End If
            Case 1
                If fadefx > FadeMax Then
                    fadefx -= 1
                End If
                If fadefx < FadeMax Then
                    fadefx += 1
                End If
            Case 2
                If fadefx > FadeMax Then
                    fadefx -= 1
                End If
                If fadefx < FadeMax Then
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
                If fadefx > FadeMax Then
                    fadefx -= 1
                End If
                If fadefx < FadeMax Then
                    fadefx += 1
                End If
            Case 7
                If fadefx < 75 Then
                    fadefx += 1
                End If
        End Select
        ' The counter counts frames, and at zero a type 5 storm plays thunder. The next wait is 20
        ' frames on a roll above 85, for a quick repeat, and 200 to 2000 frames otherwise.
        lightningtimer -= 1
        If lightningtimer <= 0 Then
            If Type = 5 Then
                Sounds.Thunder.Play(PlayerSettings.Sounds / 100, 0.0, 0.0)
            End If
            If Randomz.GetRandom(0, 100) > 85 Then
                lightningtimer = 20
            Else
                lightningtimer = Randomz.GetRandom(200, 2000)
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Below Height 10000 every type gets this overlay, and types 3, 4, 5 and 7 draw it a
        ' second time, which darkens further.
        If Landing.Height < 10000 Then
            If fadefx > 0 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, fadefx))
            End If
        End If
        If Type > 1 And Type < 6 Then
            If Type > 2 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, fadefx))
            End If
            If Type = 5 Then
                ' The flash shows while the counter is below 5, in the last frames before it
                ' reaches zero and the thunder plays.
                If lightningtimer < 5 Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.White)
                End If
            End If
            ' Type 3 keeps only the darkening. Types 2, 4 and 5 draw rain tinted by the second
            ' Colous entry, taken from CB_SunSS when the star is named Sun and from CB_StarModule
            ' otherwise.
            If Type <> 3 Then
                Select Case PCInfo.StarName
                    Case "Sun"
                        SpriteBatch.Draw(Textures.RAIN, New Rectangle(0, falling, 1280, 1440), DataBase.CB_SunSS(PCInfo.Body).Colous(1))
                    Case Else
                        SpriteBatch.Draw(Textures.RAIN, New Rectangle(0, falling, 1280, 1440), DataBase.CB_StarModule(PCInfo.Body).Colous(1))
                End Select
            End If
        ElseIf Type > 5 Then
            If Type > 6 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 0, 0, fadefx))
            End If
            ' The three snow layers scroll differently. The first moves diagonally, a horizontally
            ' flipped layer moves in X only, and a vertically flipped one moves in Y only. Both
            ' flipped layers use the top-left 1440 square of the texture.
            SpriteBatch.Draw(Textures.SNOW, New Rectangle(wind, wind, 2880, 2880), Color.White)
            SpriteBatch.Draw(Textures.SNOW, New Rectangle(wind, 0, 2880, 2880),
                             New Rectangle(0, 0, 1440, 1440), Color.White, 0,
                             New Vector2(0, 0),
                             SpriteEffects.FlipHorizontally, 0)
            SpriteBatch.Draw(Textures.SNOW, New Rectangle(0, wind, 2880, 2880),
                             New Rectangle(0, 0, 1440, 1440), Color.White, 0,
                             New Vector2(0, 0),
                             SpriteEffects.FlipVertically, 0)
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

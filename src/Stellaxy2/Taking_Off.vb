' Animates a lift-off in which ground, pad and sky wait until Enter is pressed. After that, a
' climb counter scrolls the ground down, fades the sky to reveal drifting stars and ends on the
' SunSS screen. HandleInput only sets takenoff. Update then raises height and the flame counter
' once per step of over 5 ms, and Draw derives every position and colour from those two values. At
' height 1001 the screen unloads itself and adds SunSS.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class Taking_Off
    Inherits BaseScreen
    Private Music As SoundEffect
    Private AniTime As Double = 0
    Public Sub New()


        Me.Name = "TakingOff"
        Me.State = ScreenState.Active

        For i = 0 To ground.Length - 1
            ' Random bump for each of 321 four-pixel ground columns. Together they span 1284 px,
            ' covering the 1280-wide screen.
            ground(i) = Randomz.GetRandom(0, 6)
        Next
        For j = 0 To stars.Length - 1
            ' X and Y place a star, and Z is both its square size and its parallax rate.
            stars(j) = New Vector4(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 720), Randomz.GetRandom(1, 4), Randomz.GetRandom(1, 5))
        Next

    End Sub
    Dim ground(320) As Integer
    Dim stars(500) As Vector4
    Dim takenoff As Boolean = False
    Dim height As Integer = 0
    Dim aminate As Integer = 0
    Public Overrides Sub HandleInput()

        If Input.KeyPressed(Keys.Enter) Then

            takenoff = True
        End If
    End Sub
    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' Both conditions must hold, so nothing moves before Enter. Time already accumulated lets
        ' the first step fire at once.
        If AniTime > 5 And takenoff Then
            AniTime = 0
            height += 1
            aminate += 1
            ' Flame counter cycles 0 to 7, and Draw adds the flame frame for values 5 to 7.
            If aminate > 7 Then
                aminate = 0
            End If
            If height > 1000 Then
                ScreenManager.UnloadScreen("TakingOff")
                ScreenManager.AddScreen(New SunSS)
            End If



        End If
    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
                                  SamplerState.PointClamp, DepthStencilState.Default, _
                                  RasterizerState.CullNone, Nothing, Nothing)

        For i = 0 To stars.Length - 1
            ' Stars slide down by height*Z/10, so a size-3 star moves 3 px per 10 climb steps,
            ' three times a size-1 star's rate.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(stars(i).X), CInt(stars(i).Y + height * stars(i).Z / 10 - 100), CInt(stars(i).Z), CInt(stars(i).Z)), Color.White)
        Next

        ' Integer Color clamps each channel. At height 0 the sky is opaque and hides the stars;
        ' alpha falls below 255 after height 395 and reaches 0 at 650. Green fades from height 145
        ' to 0 at 400.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), New Color(0, 400 - height, 700 - height, 650 - height))
        If takenoff Then
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(627, 620, 26, 78), New Rectangle(207, 96, 13, 39), Color.White)
            If aminate > 4 Then
                Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(627, 620, 26, 78), New Rectangle(207, 135, 13, 39), Color.White)

            End If
        Else

            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(629, 620, 22, 60), New Rectangle(208, 96, 11, 30), Color.White)
        End If
        For i = 0 To ground.Length - 1
            ' Ground, pad and the sprite beside it all shift down by height, so they drop off the
            ' bottom as the climb goes on.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(i * 4, 680 + height + ground(i), 4, 200), Color.Lime)
        Next
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(620, 680 + height, 66, 10), Color.Gray)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(651, 620 + height, 26, 60), New Rectangle(189, 96, 13, 29), Color.White)

        ' This sprite moves only height/100, about 10 px over the whole climb.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(100, CInt(20 + (height / 100)), 60, 60), New Rectangle(32, 30, 31, 31), Color.Yellow)


        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Two cutscene screens that run on the shared BaseScreen loop. Each one advances its animation in
' Update, in steps gated by elapsed game time, and renders in Draw. When it finishes, it hands
' control on by adding the next screen to ScreenManager and then unloading itself by name. FSboom
' scrolls the player's ship down past a flickering explosion field and ends on Galaxy_View. Intro
' builds the Starfield texture that both Draw methods paint first, seeds the shared dust array,
' scrolls the scene upward and ends on Drone_Chase.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Imports Stellaxy2.Constants
Imports Stellaxy2.DrawLive
Imports Stellaxy2.MusicKeeper
Imports Stellaxy2.PCInfo
Imports Stellaxy2.PlayerSettings
Imports Stellaxy2.Textures
Namespace Stellaxy2
''' <summary>
''' The Final Battle Screen - Moved here to properly
''' compare to the rest. Original was in Battle_Final 
''' </summary>
Public Class FSboom
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds accumulated since the last step; Update resets it to 0 rather than subtracting,
    ''' so at most one step runs per Update call and the scroll speed follows the frame rate.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Ship centre; X stays at 640 while Y climbs by 2 per step from 0, so the ship first shows at
    ''' step 101 (Y 202) and the screen ends at step 526 (Y 1052).
    ''' </summary>
    Dim pos As New Vector2(640, 0)
    Dim Explode As Integer = 200
    ''' <summary>
    ''' VB arrays take an upper bound, so this holds 51 explosions, all created in the constructor
    ''' before Update or Draw reads them.
    ''' </summary>
    Dim Explosions(50) As Explodies

    Public Sub New()
        Name = "FSboom"
        State = ScreenState.Active
        For i As Integer = 0 To Explosions.Length - 1
            Explosions(i) = New Explodies
            ' Offsets are local to the 440x208 area that Draw covers with the large sprite, so
            ' explosions always land on it.
            Explosions(i).Pos = New Vector2(RNG.Free(0, 440), RNG.Free(0, 208))
            Explosions(i).State = RNG.Free(0, 2)
        Next
    End Sub

    Public Overrides Sub HandleInput()
    End Sub

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            pos.Y += 2
            For i As Integer = 0 To Explosions.Length - 1
                Explosions(i).State = RNG.Free(0, 2)
                ' Only explosions in state 2 jump to a new spot; the rest keep their place and
                ' only change frame.
                If Explosions(i).State = 2 Then Explosions(i).Pos = New Vector2(RNG.Free(0, 440), RNG.Free(0, 208))
            Next

            ' Past 1050 the sequence ends: StoryProg becomes 999, MusicKeeper.SS gets its Pitch
            ' set before Play, and Galaxy_View is added before this screen unloads itself by its
            ' Name.
            If pos.Y > 1050 Then
                StoryProg = 999
                MusicKeeper.SS.Pitch = -0.4
                MusicKeeper.SS.Play()
                ScreenManager.AddScreen(New Galaxy_View)
                ScreenManager.UnloadScreen("FSboom")
            End If
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        SpriteBatch.Draw(Starfield, New Rectangle(0, 0, 1280, 720), Color.White)
        ' The origin is the sprite's centre, so pos is the ship's centre; it is drawn flipped
        ' vertically and skipped until Y passes 200.
        If pos.Y > 200 Then SpriteBatch.Draw(PCInfo.Ship, New Rectangle(pos.X, pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, 0, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.FlipVertically, 0)

        ' GameSize.X / 2 - 220 centres the 440-wide target, and the explosion loop reuses the same
        ' corner plus each explosion's offset.
        SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220, 10, 440, 208), New Rectangle(670, 108, 55, 26), Color.White)
        For i As Integer = 0 To Explosions.Length - 1
            ' Each state draws a larger frame (7x7, 11x11, then 18x16) with its origin at half
            ' that size, so every frame stays centred on Pos.
            Select Case Explosions(i).State
                Case 0 : SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 7, 7), New Rectangle(778, 1, 7, 7), Color.White, 0, New Vector2(3.5, 3.5), SpriteEffects.None, 0)
                Case 1 : SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 11, 11), New Rectangle(786, 1, 11, 11), Color.White, 0, New Vector2(5.5, 5.5), SpriteEffects.None, 0)
                Case 2 : SpriteBatch.Draw(Textures.SS, New Rectangle(GameSize.X / 2 - 220 + Explosions(i).Pos.X, 10 + Explosions(i).Pos.Y, 18, 16), New Rectangle(798, 1, 18, 16), Color.White, 0, New Vector2(9, 8), SpriteEffects.None, 0)
            End Select
        Next
        SpriteBatch.End()
    End Sub
End Class

''' <summary>
''' Our eye and levels of status when getting closer to the planet.
''' Original was in Animations_File
''' </summary>
Public Class Intro
    Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Anchor for the scene art other than the starfield, dust and ship; moving its Y scrolls every
    ''' Camera-relative draw together.
    ''' </summary>
    Dim Camera As New Vector2(640, 360)
    ''' <summary>
    ''' Ship centre in screen coordinates, independent of Camera, so the ship holds still while the
    ''' scene scrolls away.
    ''' </summary>
    Dim Pos As New Vector2(640, 650)
    ''' <summary>
    ''' Counts steps up to 201 before the camera starts to move.
    ''' </summary>
    Dim movingout As Integer = 0
    Dim Blazin As Boolean = False
    Dim aminate As Integer = 0
    Dim rot As Single
    Dim vel As Vector2

    Public Sub New()
        Name = "Intro"
        State = ScreenState.Active
        ' A fresh 1280x720 texture that is passed to Send, then the Modify calls, after which
        ' Retrieve supplies the texture that replaces it.
        Starfield = New Texture2D(Graphics.GraphicsDevice, 1280, 720)

        Send(Starfield)
        ' A full-size black fill, the same colour later handed to Transparancy.
        Modify(Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
        ' 0 To 200 gives 201 stars, each five 1x1 white cells in a plus shape around StarPos;
        ' cells of stars on the border can fall outside the 1280x720 area.
        For i As Integer = 0 To 200
            Dim StarPos As Point = (New Point(RNG.Free(0, 1280), RNG.Free(0, 720)))
            Modify(Null, New Rectangle(StarPos.X, StarPos.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Modify(Null, New Rectangle(StarPos.X + 1, StarPos.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Modify(Null, New Rectangle(StarPos.X - 1, StarPos.Y, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Modify(Null, New Rectangle(StarPos.X, StarPos.Y + 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
            Modify(Null, New Rectangle(StarPos.X, StarPos.Y - 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
        Next
        Starfield = Retrieve()
        Starfield = Transparancy(Starfield, Color.Black)
        ' Dust lives in Constants, so this refills every entry of that shared array with new Dust
        ' at random positions.
        For i As Integer = 0 To Constants.Dust.Length - 1
            Constants.Dust(i) = New Dust
            Constants.Dust(i).Pos = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
        Next

        ' Music is divided by 100 to give the volume, so a setting of 50 gives 0.5.
        Boss1.Volume = Music / 100
    End Sub

    Public Overrides Sub HandleInput()
    End Sub

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            ' After 201 steps the camera rises 1 per step; from Y 360 it passes -150 after 511
            ' more steps, and then Drone_Chase replaces this screen.
            If movingout > 200 Then
                Camera.Y -= 1
                If Camera.Y < -150 Then
                    ScreenManager.AddScreen(New Drone_Chase)
                    ScreenManager.UnloadScreen("Intro")
                End If
            Else
                movingout += 1
            End If

            'Slowly Brings Velocity down to 0
            If vel.Y > 0 Then
                vel.Y -= 0.1
            ElseIf vel.Y < 0 Then
                vel.Y += 0.1
            End If
            If vel.X > 0 Then
                vel.X -= 0.1
            ElseIf vel.X < 0 Then
                vel.X += 0.1
            End If
            ' Snapping leftovers within 0.1 of zero matters: without it 0.05 would flip to -0.05
            ' and back on every step.
            If vel.X < 0.1 And vel.X > 0 Then
                vel.X = 0
            End If
            If vel.Y < 0.1 And vel.Y > 0 Then
                vel.Y = 0
            End If
            If vel.X > -0.1 And vel.X < 0 Then
                vel.X = 0
            End If
            If vel.Y > -0.1 And vel.Y < 0 Then
                vel.Y = 0
            End If

            'Makes Ship Move
            Pos.X += vel.X
            ' Y is subtracted so that a positive vel.Y moves the ship up the screen; Atan2(vel.X,
            ' vel.Y) below then turns it to match, so (0, 1) gives 0 and (1, 0) gives π/2.
            Pos.Y -= vel.Y

            'Handles our collision - Hard Limit On Screen So far
            If Pos.X < 0 Then
                ' Clamping also zeroes that velocity component, so the ship stops at the edge
                ' instead of pressing into it.
                Pos.X = 0 : vel.X = 0
            End If
            If Pos.X > 1280 Then
                Pos.X = 1280 : vel.X = 0
            End If
            If Pos.Y < 0 Then
                Pos.Y = 0 : vel.Y = 0
            End If
            If Pos.Y > 720 Then
                Pos.Y = 720 : vel.Y = 0
            End If
            'Angles the ship
            rot = Math.Atan2(vel.X, vel.Y)

            'Handles our dust movement and other objects
            For i As Integer = 0 To Constants.Dust.Length - 1
                ' Dust receives the velocity with X negated and Y unchanged.
                Constants.Dust(i).Fnctn(New Vector2(-vel.X, vel.Y))
            Next
        End If
    End Sub

    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        ' The starfield and dust use screen coordinates and do not scroll with Camera.
        SpriteBatch.Draw(Starfield, New Rectangle(0, 0, 1280, 720), Color.White)

        'Dust
        For i As Integer = 0 To Constants.Dust.Length - 1
            SpriteBatch.Draw(Null, New Rectangle(Constants.Dust(i).Pos.X, Constants.Dust(i).Pos.Y, 1, 1), Color.Silver)
        Next

        ' Each case picks a frame for the 220x104 piece and draws exactly Arms of the 66x52
        ' pieces. Slots 0 and 3 sit in the upper row at X offsets -310 and +230, and slots 1 and 2
        ' sit in the lower row at -190 and +130. Arms outside 0 to 4 draws neither.
        Select Case Arms
            Case 4 'Pic on Sheet has arms grown by 1, only one rank in screen
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(532, 1, 55, 26), Color.White)
                For i As Integer = 0 To 3
                    If i = 0 Or i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + (i * 180), Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    Else
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + (i * 320), Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 3 'Pic on Sheet has arms grown by 0
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 1, 55, 26), Color.White)
                For i As Integer = 0 To 3

                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + (i * 180), Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    ElseIf i <> 0 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + (i * 320), Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If

                Next

            Case 2 'Pic on Sheet has arms grown by -1, only one rank still
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 28, 55, 26), Color.White)
                For i As Integer = 0 To 3
                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + (i * 180), Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    ElseIf i = 2 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 510 + (i * 320), Camera.Y - 200, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 1 'Pic on Sheet has arms grown by -1 to 0
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 55, 55, 26), Color.White)
                For i As Integer = 0 To 3
                    If i = 3 Then
                        SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 310 + (i * 180), Camera.Y - 320, 66, 52), New Rectangle(410, 6, 33, 26), Color.White)
                    End If
                Next
            Case 0 'Pic on Sheet has arms grown by -2 to -1 - Empty
                SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 110, Camera.Y - 330, 220, 104), New Rectangle(670, 82, 55, 26), Color.White)
        End Select

        For i As Integer = 0 To 20
            ' Lays 21 pieces on a parabola: hOffset runs from 94 to about 1161 in equal steps, and
            ' vOffset is largest (lowest on screen) at 360 for i = 10, falling to -40 at both
            ' ends; for example, i = 5 gives (360.7, 260).
            Dim hOffset As Single = 94 + 53.333333333333336 * i
            Dim vOffset As Single = 360 - Math.Abs(i - 10) ^ 2 * 4
            ' At the starting Camera of (640, 360) the offsets become screen coordinates directly.
            SpriteBatch.Draw(Textures.SS, New Rectangle(Camera.X - 640 + hOffset, Camera.Y - 360 + vOffset, 25, 19), New Rectangle(444, 14, 25, 19), Color.White)
        Next

        'Ship is The Only Thing not on Screen.
        If Blazin = True Then
            ' ShipF1 and ShipF2 share the ship's centre origin and rot, so either overlay stays
            ' aligned with the ship as it turns.
            If aminate > 10 Then
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(ShipF1, New Rectangle(Pos.X, Pos.Y, ShipF1.Width, ShipF1.Height), ShipF1.Bounds, Color.White, rot, New Vector2(ShipF1.Width / 2, ShipF1.Height / 2), SpriteEffects.None, 0)
            Else
                SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
                SpriteBatch.Draw(ShipF2, New Rectangle(Pos.X, Pos.Y, ShipF2.Width, ShipF2.Height), ShipF2.Bounds, Color.White, rot, New Vector2(ShipF2.Width / 2, ShipF2.Height / 2), SpriteEffects.None, 0)
            End If
        Else
            SpriteBatch.Draw(PCInfo.Ship, New Rectangle(Pos.X, Pos.Y, PCInfo.Ship.Width, PCInfo.Ship.Height), PCInfo.Ship.Bounds, Color.White, rot, New Vector2(PCInfo.Ship.Width / 2, PCInfo.Ship.Height / 2), SpriteEffects.None, 0)
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

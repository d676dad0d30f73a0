' Shows a trade screen where an alien portrait speaks one line of dialogue in a box along the
' bottom of a 1280x720 view. The Shared alien index chooses the line, which grab fetches from a
' per-species speech source, and the portrait colour, label and sprite row. Update builds up
' elapsed milliseconds. Each time they pass a random interval, it picks a new animation frame and
' steps a speech countdown that decides whether the portrait counts as speaking. Draw layers the
' background, box, text and stretched sprite in call order.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Color

Namespace Stellaxy2
Public Class TradeCentre : Inherits BaseScreen
    Sub New()
        Name = "TradeCentre"
        State = ScreenState.Active
        ' Replaces the default line with one for the current alien value, which defaults to 3.
        grab()
    End Sub
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Length in milliseconds of the current animation step; species 1 never re-rolls it, so it
    ''' keeps its last value, which is 100 at start.
    ''' </summary>
    Dim change As Integer = 100
    ''' <summary>
    ''' Draw maps frames 0 to 4 to sheet columns at x = 253 + 8 × frame, so frame 2 reads x 269; any
    ''' other value leaves only the coloured backing square.
    ''' </summary>
    Dim amination As Integer = 0
    ''' <summary>
    ''' Countdown in animation steps. On reaching -1, it either starts a queued line or ends
    ''' speaking; the text itself is always drawn whole.
    ''' </summary>
    Dim words As Integer = 0
    Dim speech As String = "There's a glitch in the matrix."
    Dim speaking As Boolean = True
    ''' <summary>
    ''' True while a new line waits for the countdown to pick it up.
    ''' </summary>
    Dim spek As Boolean = True
    ''' <summary>
    ''' Species 0 to 2 select a speech source and portrait; 3 shows the translator warning and an
    ''' unlabelled portrait.
    ''' </summary>
    Public Shared alien As Integer = 3
    ''' <summary>
    ''' Only replaces the text; restarting the speaking animation is arranged through spek by the
    ''' caller.
    ''' </summary>
    Public Sub grab()
        Select Case alien
            Case 0
                speech = Djelv_Speech.Sellin()
            Case 1
                speech = Ourti_Speech.Sellin()
            Case 2
                speech = Blob_Speech.Sellin()
            Case 3
                speech = "***WARNING: TRANSLATOR FAILURE***"
        End Select
    End Sub
    Public Overrides Sub HandleInput()
        ' The new text shows at once, but its speaking animation waits until words next reaches
        ' -1, so a press mid-line lets the old countdown finish first.
        If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Enter) Then
            grab()
            spek = True
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > change Then
            ' Resetting to zero rather than subtracting change drops any overshoot past the
            ' interval.
            AniTime = 0
            Select Case alien
                Case 0
                    ' When speaking, species 0 uses frames from GetRandom(2, 5) at short steps.
                    ' When idle, it holds frame 0 for 100 to 200 ms but any other frame for 1000
                    ' to 2000 ms.
                    If speaking = True Then
                        amination = Randomz.GetRandom(2, 5)
                        change = Randomz.GetRandom(100, 250)
                    Else
                        amination = Randomz.GetRandom(0, 2)
                        If amination = 0 Then
                            change = Randomz.GetRandom(100, 200)
                        Else
                            change = Randomz.GetRandom(1000, 2000)
                        End If
                    End If
                Case 1
                    ' Species 1 always shows frame 3 and leaves change untouched.
                    amination = 3
                Case 2
                    If speaking = True Then
                        amination = Randomz.GetRandom(0, 5)
                        change = Randomz.GetRandom(100, 250)
                    Else
                        amination = 0
                    End If
                Case 3
                    amination = Randomz.GetRandom(0, 5)
                    change = Randomz.GetRandom(500, 2500)

            End Select
            ' Trace for the 33-character warning line: words goes from 0 to -1 on the first step,
            ' and the next step loads 33 because spek starts True. After 34 more steps words is -1
            ' again, and the following step turns speaking off unless Enter queued a line.
            If words = -1 Then
                If spek = True Then
                    words = speech.Length
                    speaking = True
                    spek = False
                Else
                    speaking = False
                End If
            Else
                words -= 1
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        ' Immediate mode draws in call order, so later rectangles overlay earlier ones; PointClamp
        ' keeps the stretched sprite cells blocky.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)
        ' Textures.Null stretched and tinted acts as a solid colour fill.
        Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 0, 1280, 720), WhiteSmoke)

        Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(0, 500, 1280, 220), LightGray)
        ' Text panel inset 10 pixels into the grey strip, right of the portrait column; the line
        ' is drawn 5 pixels inside it without wrapping.
        Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(125, 510, 1145, 200), White)
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, speech, New Microsoft.Xna.Framework.Vector2(130, 515), Black)
        Select Case alien
            Case 0
                ' Species-coloured backing square. The 7x9 sheet cell above it is stretched to
                ' 105x145, 15 times wider and about 16 times taller.
                Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), Black)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Djelv", New Microsoft.Xna.Framework.Vector2(30, 660), Black)

                Select Case amination
                    Case 0
                        ' Columns sit 8 pixels apart with 7-pixel-wide cells; each species has its
                        ' own row: 45 here, then 75, 85 and 95.
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(253, 45, 7, 9), White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(261, 45, 7, 9), White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(269, 45, 7, 9), White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(277, 45, 7, 9), White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(285, 45, 7, 9), White)
                End Select
            Case 1
                Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), CornflowerBlue)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Ourti", New Microsoft.Xna.Framework.Vector2(30, 660), Black)
                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(253, 75, 7, 9), White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(261, 75, 7, 9), White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(269, 75, 7, 9), White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(277, 75, 7, 9), White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(285, 75, 7, 9), White)
                End Select
            Case 2
                Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), LightSeaGreen)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Blob", New Microsoft.Xna.Framework.Vector2(35, 660), Black)
                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(253, 85, 7, 9), White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(261, 85, 7, 9), White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(269, 85, 7, 9), White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(277, 85, 7, 9), White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(285, 85, 7, 9), White)
                End Select
            Case 3
                Globals.SpriteBatch.Draw(Textures.Null, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), White)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "????", New Microsoft.Xna.Framework.Vector2(35, 660), Black)
                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(253, 95, 7, 9), White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(261, 95, 7, 9), White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(269, 95, 7, 9), White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(277, 95, 7, 9), White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Microsoft.Xna.Framework.Rectangle(10, 510, 105, 145), New Microsoft.Xna.Framework.Rectangle(285, 95, 7, 9), White)
                End Select
        End Select
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

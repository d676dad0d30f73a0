' Draws and animates a dialogue screen showing one alien's portrait, its name and one line of
' speech. The alien is chosen by the shared alien index (0 to 3). grab fetches the line for the
' current alien, and Update accumulates frame time into ticks that pick sprite frames and count
' down a speaking period. Draw then renders the panels, the text and the frame Update chose. Enter
' re-fetches the line and arms spek, so a new speaking period begins when the countdown next
' reaches -1; because alien is Shared, a change made elsewhere only alters the text after the
' constructor or Enter calls grab again.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class TradeCentre
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last animation tick; Update compares it with change and
    ''' zeroes it on each tick.
    ''' </summary>
    Dim AniTime As Double = 0.0F

    ''' <summary>
    ''' Threshold in milliseconds for the next tick. It is re-rolled only by branches that set it,
    ''' so for alien 1, and for alien 2 while idle, the previous value is kept.
    ''' </summary>
    Dim change As Integer = 100
    ''' <summary>
    ''' Frame index that Draw maps to a sprite-sheet column. Draw only has cases 0 to 4, so any
    ''' other value leaves just the coloured portrait backing.
    ''' </summary>
    Dim amination As Integer = 0

    ''' <summary>
    ''' Countdown measured in animation ticks, not characters. Starting at 0 makes the first tick
    ''' drop it to -1, and the next tick then starts speaking.
    ''' </summary>
    Dim words As Integer = 0

    Dim speech As String = "There's a glitch in the matrix."
    ''' <summary>
    ''' speaking picks the talking or idle frame ranges in Update; spek is a pending request to
    ''' start a new speaking period.
    ''' </summary>
    Dim speaking As Boolean = True
    Dim spek As Boolean = True

    Public Shared alien As Integer = 3

    Public Sub New()
        Me.Name = "TradeCentre"
        Me.State = ScreenState.Active

        ' Fetched here so speech matches alien before the first Draw.
        grab()
    End Sub

    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Enter) Then
            grab()
            ' Only arms a restart, which Update applies when words next hits -1, so pressing Enter
            ' mid-speech swaps the text without resetting the countdown.
            spek = True
        End If
    End Sub

    Public Sub grab()

        ' An alien value outside 0 to 3 leaves speech holding its previous text.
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

    Public Overrides Sub Update()

        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds

        ' Strict comparison: with change at 100 and frames of about 16.7 ms, the tick fires on the
        ' seventh frame (about 116.7 ms). Any time beyond the threshold is discarded by the reset.
        If AniTime > change Then
            AniTime = 0.0F

            Select Case alien
                Case 0
                    If speaking = True Then
                        amination = Randomz.GetRandom(2, 5)
                        change = Randomz.GetRandom(100, 250)
                    Else
                        ' Djelv idles mostly in place: frame 0 holds briefly, while any other
                        ' frame holds for one to two seconds.
                        amination = Randomz.GetRandom(0, 2)
                        If amination = 0 Then
                            change = Randomz.GetRandom(100, 200)
                        Else
                            change = Randomz.GetRandom(1000, 2000)
                        End If
                    End If
                Case 1
                    ' Ourti always shows frame 3 whether speaking or not.
                    amination = 3
                Case 2
                    If speaking = True Then
                        amination = Randomz.GetRandom(0, 5)
                        change = Randomz.GetRandom(100, 250)
                    Else
                        amination = 0
                    End If
                Case 3
                    ' The unknown alien flickers between frames at slow random intervals whatever
                    ' speaking is.
                    amination = Randomz.GetRandom(0, 5)
                    change = Randomz.GetRandom(500, 2500)
            End Select

            ' Trace for a 33-character line: words becomes 33 and drops by one per tick, so
            ' speaking stays True for 34 more ticks. On the tick after words reaches -1, speaking
            ' turns False and stays False until Enter sets spek again. The frame for each tick is
            ' chosen above, before this check, so it uses the previous speaking value.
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
        ' Immediate mode draws in call order, so the fills lie under the text and sprite.
        ' PointClamp keeps the enlarged 7x9 frames sharp-edged instead of blurred.
        Globals.SpriteBatch.Begin(Microsoft.Xna.Framework.Graphics.SpriteSortMode.Immediate, Microsoft.Xna.Framework.Graphics.BlendState.AlphaBlend, Microsoft.Xna.Framework.Graphics.SamplerState.PointClamp, Microsoft.Xna.Framework.Graphics.DepthStencilState.Default, Microsoft.Xna.Framework.Graphics.RasterizerState.CullNone)
        ' Layers: full-screen background, grey dialogue strip along the bottom 220 pixels, then a
        ' white text box to the right of the portrait slot.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.WhiteSmoke)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 500, 1280, 220), Color.LightGray)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(125, 510, 1145, 200), Color.White)

        ' The whole line is drawn at once; the words countdown does not reveal it character by
        ' character.
        Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, speech, New Vector2(130, 515), Color.Black)

        Select Case alien
            Case 0
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(10, 510, 105, 145), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Djelv", New Vector2(30, 660), Color.Black)

                ' Source column x is 253 plus 8 times amination (each frame is 7 pixels wide with
                ' a 1-pixel gap), scaled up to 105x145. Each alien uses its own row: y 45 here, 75
                ' for Ourti, 85 for Blob and 95 for the unknown alien.
                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(253, 45, 7, 9), Color.White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(261, 45, 7, 9), Color.White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(269, 45, 7, 9), Color.White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(277, 45, 7, 9), Color.White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(285, 45, 7, 9), Color.White)
                End Select

            Case 1
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(10, 510, 105, 145), Color.CornflowerBlue)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Ourti", New Vector2(30, 660), Color.Black)

                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(253, 75, 7, 9), Color.White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(261, 75, 7, 9), Color.White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(269, 75, 7, 9), Color.White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(277, 75, 7, 9), Color.White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(285, 75, 7, 9), Color.White)
                End Select

            Case 2
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(10, 510, 105, 145), Color.LightSeaGreen)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Blob", New Vector2(35, 660), Color.Black)

                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(253, 85, 7, 9), Color.White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(261, 85, 7, 9), Color.White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(269, 85, 7, 9), Color.White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(277, 85, 7, 9), Color.White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(285, 85, 7, 9), Color.White)
                End Select

            Case 3
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(10, 510, 105, 145), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "????", New Vector2(35, 660), Color.Black)

                Select Case amination
                    Case 0
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(253, 95, 7, 9), Color.White)
                    Case 1
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(261, 95, 7, 9), Color.White)
                    Case 2
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(269, 95, 7, 9), Color.White)
                    Case 3
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(277, 95, 7, 9), Color.White)
                    Case 4
                        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 510, 105, 145), New Rectangle(285, 95, 7, 9), Color.White)
                End Select
        End Select

        ' Closes the Begin at the top of Draw.
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Shows a help overlay listing the game's controls as key sprites with text labels, and lets the
' player pan it around. Creating the screen freezes the other screens through ScreenManager and
' hides the GUI if it was visible. Each frame HandleInput moves a shared offset that Draw adds to
' every position, so the whole legend moves as one block. Escape undoes the constructor's changes
' in reverse and unloads the screen by the same name it set.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class HELP
    Inherits BaseScreen
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Remembers whether the GUI was visible on entry, so closing turns it back on only if this
    ''' screen hid it.
    ''' </summary>
    Dim sgui As Boolean = False
    ''' <summary>
    ''' Top-left origin added to every drawn item, starting at (373, 219). Each held direction key
    ''' moves it one pixel per input call.
    ''' </summary>
    Dim offset As Point = New Point(373, 219)
    Public Sub New()
        Name = "HELP"
        State = ScreenState.Active
        ScreenManager.FreezeAll("HELP")
        If ScreenManager.ShowGUI = True Then sgui = True : ScreenManager.ShowGUI = False
    End Sub
    Public Overrides Sub HandleInput()
        ' Closing clears PlayerSettings.HALP, resumes the frozen screens and restores the GUI only
        ' when sgui is set. It then unloads using the "HELP" name assigned in New.
        If Input.KeyPressed(Keys.Escape) Then
            PlayerSettings.HALP = False
            ScreenManager.ResumeAll()
            If sgui = True Then ScreenManager.ShowGUI = True
            ScreenManager.UnloadScreen("HELP")
        End If
        ' These checks are independent, so opposite keys cancel. For example, holding W and S
        ' applies -1 then +1 to Y, leaving it unchanged.
        If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then offset.Y -= 1
        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then offset.X -= 1
        If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then offset.Y += 1
        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then offset.X += 1
    End Sub
    Public Overrides Sub Draw()
        ' Immediate sorting draws in call order, so the background fill must come first.
        ' PointClamp keeps the small sheet cells crisp when they are enlarged.
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.CornflowerBlue)

        ' Two clusters of four 9x9 sheet cells, each scaled to 40x40. In each cluster one key sits
        ' above the middle of a row of three spaced 45 pixels apart: x 0/45/90 and 150/195/240.
        ' The "or" label at x 132 falls between the clusters.
        SpriteBatch.Draw(Textures.SS, New Rectangle(45 + offset.X, 0 + offset.Y, 40, 40), New Rectangle(221, 113, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(221, 123, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(45 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 123, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(90 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 113, 9, 9), Color.White)

        SpriteBatch.Draw(Textures.SS, New Rectangle(195 + offset.X, 0 + offset.Y, 40, 40), New Rectangle(241, 133, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(150 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(221, 143, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(195 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(241, 143, 9, 9), Color.White)
        SpriteBatch.Draw(Textures.SS, New Rectangle(240 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 143, 9, 9), Color.White)

        SpriteBatch.DrawString(Fonts.TNR, "or                                  Moving Around, Navigating Menus", New Vector2(132 + offset.X, 40 + offset.Y), Color.Black)
        ' Each remaining row pairs a key sprite at x 0 with a label at x 90. Rows are 45 pixels
        ' apart from y 100, and labels sit 10 pixels lower than their icon. Wider cells keep about
        ' the same enlargement, for example 17 pixels to 76 wide and 15 to 67.
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 100 + offset.Y, 76, 40), New Rectangle(233, 63, 17, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Selecting Menu Items and Buying", New Vector2(90 + offset.X, 110 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 145 + offset.Y, 67, 40), New Rectangle(235, 73, 15, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Leaving Areas and Closing Some Menus", New Vector2(90 + offset.X, 155 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 190 + offset.Y, 67, 40), New Rectangle(221, 133, 15, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Turns On or Off Easy-Orbiting", New Vector2(90 + offset.X, 200 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 235 + offset.Y, 40, 40), New Rectangle(241, 113, 9, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Shows and Hides Full GUI", New Vector2(90 + offset.X, 245 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 280 + offset.Y, 76, 40), New Rectangle(233, 153, 17, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Selling Items", New Vector2(90 + offset.X, 290 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 325 + offset.Y, 40, 40), New Rectangle(241, 123, 9, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Shooting Missiles or Bullets", New Vector2(90 + offset.X, 335 + offset.Y), Color.Black)
        SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 370 + offset.Y, 40, 40), New Rectangle(241, 103, 9, 9), Color.White)
        SpriteBatch.DrawString(Fonts.TNR, "Opening and closing the Quest menu", New Vector2(90 + offset.X, 380 + offset.Y), Color.Black)
        SpriteBatch.End()
    End Sub
End Class
End Namespace

' Shows a controls legend screen. The constructor calls ScreenManager.FreezeAll with this screen's
' own name and hides the GUI if it was visible. HandleInput closes the screen on Escape, undoing
' those steps in turn, and otherwise moves the legend with WASD or the arrow keys. Draw fills the
' screen with a flat colour and then draws each key icon and its caption. Every icon and caption
' position is a fixed step added to the shared offset field.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
    Public Class HELP : Inherits BaseScreen
        Private AniTime As Double = 0
        ''' <summary>
        ''' Records whether the GUI was showing when the screen opened, so Escape turns it back on
        ''' only if this screen hid it.
        ''' </summary>
        Private sgui As Boolean = False
        ''' <summary>
        ''' Top-left origin of the whole legend; every Draw position adds it, so changing it moves
        ''' all icons and captions together.
        ''' </summary>
        Dim offset As New Point(373, 219)
        Public Sub New()
            MyBase.New()
            Me.Name = "HELP"
            Me.State = ScreenState.Active
            ' Paired with ScreenManager.ResumeAll in HandleInput; the name passed here must match
            ' the one given to UnloadScreen.
            ScreenManager.FreezeAll("HELP")
            If ScreenManager.ShowGUI Then
                sgui = True
                ScreenManager.ShowGUI = False
            End If
        End Sub
        Public Overrides Sub HandleInput()

            ' Escape clears the HALP flag, resumes the other screens, restores the GUI if this
            ' screen hid it, then unloads by the name set in the constructor.
            If Input.KeyPressed(Keys.Escape) Then
                PlayerSettings.HALP = False
                ScreenManager.ResumeAll()
                If sgui Then ScreenManager.ShowGUI = True
                ScreenManager.UnloadScreen("HELP")
            End If
            ' KeyDown fires on every poll while a key is held, so the legend slides one pixel per
            ' poll; there are no bounds, so it can be moved off screen.
            If Input.KeyDown(Keys.W) Or Input.KeyDown(Keys.Up) Then offset.Y -= 1
            If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then offset.X -= 1
            If Input.KeyDown(Keys.S) Or Input.KeyDown(Keys.Down) Then offset.Y += 1
            If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then offset.X += 1
        End Sub 'Close Screen
        Public Overrides Sub Draw()
            ' Immediate mode draws in call order, so the background drawn first stays underneath.
            ' PointClamp keeps the 9x9 sheet cells blocky when they are scaled up to 40x40.
            Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp,
                                      DepthStencilState.Default, RasterizerState.CullNone, Nothing, Nothing)

            ' A 1280x720 rectangle tinted CornflowerBlue covers the whole screen before anything
            ' else is drawn.
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0, 1280, 720), Color.CornflowerBlue)
            'WASD
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(45 + offset.X, 0 + offset.Y, 40, 40), New Rectangle(221, 113, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(221, 123, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(45 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 123, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(90 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 113, 9, 9), Color.White)
            ' The second group of four icons starts at x=150, after the "or" caption at x=132; at
            ' the starting offset this top icon lands at 195+373=568.
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(195 + offset.X, 0 + offset.Y, 40, 40), New Rectangle(241, 133, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(150 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(221, 143, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(195 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(241, 143, 9, 9), Color.White)
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(240 + offset.X, 45 + offset.Y, 40, 40), New Rectangle(231, 143, 9, 9), Color.White)
            ' The run of spaces leaves room for the four icons at x=150 to x=280, which sit
            ' between "or" and the description.
            Globals.SpriteBatch.DrawString(Fonts.TNR, "or                                  Moving Around, Navigating Menus", New Vector2(132 + offset.X, 40 + offset.Y), Color.Black)

            'ENTER
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 100 + offset.Y, 76, 40), New Rectangle(233, 63, 17, 9), Color.White)
            ' Captions share the column x=90, and rows step down by 45 pixels (110, 155, 200 and
            ' so on). The wide key uses a 17x9 source cell drawn at 76x40, which keeps roughly the
            ' 9-to-40 scale of the square keys.
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Selecting Menu Items and Buying", New Vector2(90 + offset.X, 110 + offset.Y), Color.Black)
            'SHIFT
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 145 + offset.Y, 67, 40), New Rectangle(235, 73, 15, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Leaving Areas and Closing Some Menus", New Vector2(90 + offset.X, 155 + offset.Y), Color.Black)
            'Z
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 190 + offset.Y, 67, 40), New Rectangle(221, 133, 15, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Turns On or Off Easy-Orbiting", New Vector2(90 + offset.X, 200 + offset.Y), Color.Black)
            'Q
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 235 + offset.Y, 40, 40), New Rectangle(241, 113, 9, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Shows and Hides Full GUI", New Vector2(90 + offset.X, 245 + offset.Y), Color.Black)
            'X
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 280 + offset.Y, 76, 40), New Rectangle(233, 153, 17, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Selling Items", New Vector2(90 + offset.X, 290 + offset.Y), Color.Black)
            'Left Mouse
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 325 + offset.Y, 40, 40), New Rectangle(241, 123, 9, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Shooting Missiles or Bullets", New Vector2(90 + offset.X, 335 + offset.Y), Color.Black)
            'Right Mouse
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(0 + offset.X, 370 + offset.Y, 40, 40), New Rectangle(241, 103, 9, 9), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.TNR, "Opening and closing the Quest menu", New Vector2(90 + offset.X, 380 + offset.Y), Color.Black)

            ' Closes the batch opened at the top of Draw; it must run every frame before another
            ' Begin.
            Globals.SpriteBatch.End()
        End Sub
    End Class
End Namespace

Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

Public Class CoreTests
    ''' <summary>
    ''' Reads a texture back row by row, so the pixel at (x, y) sits at index y × Width + x.
    ''' </summary>
    Private Shared Function Pixels(tex As Texture2D) As Color()
        Dim data(tex.Width * tex.Height - 1) As Color
        tex.GetData(data)
        Return data
    End Function

    <Fact>
    Public Sub DrawLiveKeepsTheSentSpritePaintsOverItAndKeysOutAColour()
        ' Magenta is the key colour; it is placed in the sprite and later passed to Transparancy
        ' to be cut out.
        Dim key = New Color(255, 0, 255)
        Dim result = GameHost.Run(Function()
                                      Dim device = Globals.Graphics.GraphicsDevice
                                      Dim sprite As New Texture2D(device, 4, 2)
                                      ' A 4x2 sprite, row by row: the top row is Red, key, Blue,
                                      ' Transparent; the bottom row is half-alpha dark green, key,
                                      ' Yellow, Yellow.
                                      sprite.SetData({Color.Red, key, Color.Blue, Color.Transparent,
                                                      New Color(0, 64, 0, 128), key, Color.Yellow, Color.Yellow})
                                      Dim column As New Texture2D(device, 1, 2)
                                      column.SetData({Color.White, Color.Black})
                                      Dim outer As New RenderTarget2D(device, 8, 8)
                                      device.SetRenderTarget(outer)
                                      DrawLive.Send(sprite)
                                      ' A 1x2 column stretched to 2x2 (point sampled), then a fill from Textures.Null.
                                      DrawLive.Modify(column, New Rectangle(2, 0, 2, 2), New Rectangle(0, 0, 1, 2), Color.White)
                                      ' The single pixel (3, 1), index 7, is drawn again over the
                                      ' Black left by the column step, so the last pixel is
                                      ' expected to be Lime.
                                      DrawLive.Modify(Textures.Null, New Rectangle(3, 1, 1, 1), New Rectangle(0, 0, 1, 1), Color.Lime)
                                      Dim composed = DrawLive.Retrieve()
                                      Dim restored = device.GetRenderTargets()(0).RenderTarget Is outer
                                      device.SetRenderTarget(Nothing)
                                      Return (Pixels(composed), restored, Pixels(DrawLive.Transparancy(composed, key)))
                                  End Function)
        ' Untouched pixels keep their exact colours, the half-alpha green and both key pixels
        ' included.
        Assert.Equal({Color.Red, key, Color.White, Color.White,
                      New Color(0, 64, 0, 128), key, Color.Black, Color.Lime}, result.Item1)
        Assert.True(result.Item2)
        ' Only the two key pixels, indices 1 and 5, turn Transparent; every other pixel, the
        ' half-alpha green included, is unchanged.
        Assert.Equal({Color.Red, Color.Transparent, Color.White, Color.White,
                      New Color(0, 64, 0, 128), Color.Transparent, Color.Black, Color.Lime}, result.Item3)
    End Sub

    <Fact>
    Public Sub MainMenuSelectionMovesWithWSAndArrowsSkippingDisabledContinue()
        ' The save file is deleted inside GameHost.Run before the menu is made, so Continue, entry
        ' 1, is built disabled.
        GameHost.Run(Sub() IO.File.Delete(Save.loc & "\Sav.evraro")) ' no save: Continue is greyed out
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        ' The selection is read anew at each call, from the menu's private MenuSelect field by
        ' reflection.
        Dim selected = Function() GameHost.Run(Function() CInt(GetType(MainMenu).GetField("MenuSelect", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ScreenManager.FindSc("MainMenu"))))
        GameHost.Frames(200) ' the ship fades in, then the menu slides up
        Assert.Equal(0, selected())
        GameHost.Press(Keys.Down)
        ' Down from Start New Game (0) lands on 2 because the disabled entry 1 is skipped.
        Assert.Equal(2, selected())
        GameHost.Press(Keys.S)
        Assert.Equal(3, selected())
        GameHost.Press(Keys.W)
        GameHost.Press(Keys.Up)
        ' W goes from 3 to 2, then Up from 2 skips 1 and lands on 0.
        Assert.Equal(0, selected())
        GameHost.Press(Keys.Up)
        ' Up from the first entry wraps round to the last, Quit Game at index 4.
        Assert.Equal(4, selected())
    End Sub
End Class

Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' Each test drives the game only through GameHost: it starts a screen list, runs frames or key
''' presses, and reads state inside GameHost.Run.
''' </summary>
Public Class BootTests
    ''' <summary>
    ''' Checks that the stack is exactly the title and the menu, then reads MainMenu's private
    ''' Entries list by reflection inside GameHost.Run and compares each entry's text with the
    ''' script table.
    ''' </summary>
    Private Shared Sub AssertTitleWithMenu()
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens())
        Dim labels = GameHost.Run(Function()
                                      Dim menu = ScreenManager.FindSc("MainMenu")
                                      Dim entries = CType(GetType(MainMenu).GetField("Entries", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu), List(Of MenuEntry))
                                      Return entries.Select(Function(e) e.Text).ToArray()
                                  End Function)
        ' Range(4, 5) yields indices 4 to 8, the five menu labels in ScriptGrabber's table, from
        ' Start New Game to Quit Game, in menu order.
        Assert.Equal(Enumerable.Range(4, 5).Select(Function(i) ScriptGrabber.GrabText(i)).ToArray(), labels)
    End Sub

    <Fact>
    Public Sub SplashAndNoticeRunOutIntoTitleAndMenu()
        GameHost.Start(Function() {New Company_Splash})
        ' The logo fade is about 188 frames, the notice 5 s (300 frames).
        GameHost.Frames(200)
        Assert.Equal({"Notice"}, GameHost.Screens())
        ' After 510 frames in all, the notice has had more than its 300 frames, so the title and
        ' menu must be up.
        GameHost.Frames(310)
        AssertTitleWithMenu()
    End Sub

    <Fact>
    Public Sub EnterSkipsSplashAndNotice()
        GameHost.Start(Function() {New Company_Splash})
        ' Each Enter moves one step: the first leaves the splash for the notice, the second leaves
        ' the notice.
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Notice"}, GameHost.Screens())
        GameHost.Press(Keys.Enter)
        AssertTitleWithMenu()
    End Sub

    <Fact>
    Public Sub LongPlainTextGoesOnToASecondLine()
        ' Plain text takes 78 letters a line, 10 px each; the next line starts 15 px down, so the
        ' last 22 of 100 letters lie there, within 220 px.
        Dim lit = GameHost.Run(Function()
                                   Dim t = LanguageGen.DrawLang(New String("A"c, 100), 0, Color.White)
                                   Dim data(t.Width * t.Height - 1) As Color
                                   t.GetData(data)
                                   ' Flattens each lit pixel's row-major index into a point: X is
                                   ' the index Mod Width and Y is the index \ Width; a pixel is
                                   ' lit when its alpha is above 0.
                                   Return Enumerable.Range(0, data.Length).Where(Function(i) data(i).A > 0).Select(Function(i) New Point(i Mod t.Width, i \ t.Width)).ToArray()
                               End Function)
        Assert.Contains(lit, Function(p) p.Y >= 15 AndAlso p.X < 220)
        ' The first line's 78 letters cover 78 × 10 = 780 px, so x 0 to 779; nothing may reach x
        ' 780 or beyond.
        Assert.DoesNotContain(lit, Function(p) p.X >= 780)
    End Sub
End Class

Imports System.Reflection
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

Public Class BootTests
    Private Shared Sub AssertTitleWithMenu()
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens())
        Dim labels = GameHost.Run(Function()
                                      Dim menu = ScreenManager.FindSc("MainMenu")
                                      Dim entries = CType(GetType(MainMenu).GetField("Entries", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu), List(Of MenuEntry))
                                      Return entries.Select(Function(e) e.Text).ToArray()
                                  End Function)
        Assert.Equal(Enumerable.Range(4, 5).Select(Function(i) ScriptGrabber.GrabText(i)).ToArray(), labels)
    End Sub

    <Fact>
    Public Sub SplashAndNoticeRunOutIntoTitleAndMenu()
        GameHost.Start(Function() {New Company_Splash})
        ' The logo fade is about 188 frames, the notice 5 s (300 frames).
        GameHost.Frames(200)
        Assert.Equal({"Notice"}, GameHost.Screens())
        GameHost.Frames(310)
        AssertTitleWithMenu()
    End Sub

    <Fact>
    Public Sub EnterSkipsSplashAndNotice()
        GameHost.Start(Function() {New Company_Splash})
        GameHost.Press(Keys.Enter)
        Assert.Equal({"Notice"}, GameHost.Screens())
        GameHost.Press(Keys.Enter)
        AssertTitleWithMenu()
    End Sub
End Class

Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

''' <summary>
''' Each test starts the game through GameHost, mostly reads shared state inside GameHost.Run, and
''' checks how ScreenManager stacks, freezes, pauses, focuses and clears screens.
''' </summary>
Public Class ScreenTests
    ''' <summary>A test-only screen that counts its updates and draws.</summary>
    Private Class Probe
        Inherits BaseScreen
        ''' <summary>
        ''' Updates and Draws count calls, so a test can tell which screen states the manager
        ''' updates and which it only draws.
        ''' </summary>
        Public Updates As Integer
        Public Draws As Integer
        ''' <summary>
        ''' Runs inside Update after the count is taken, so a test can change the screen stack in
        ''' the middle of an update pass.
        ''' </summary>
        Public OnUpdate As Action
        ''' <summary>
        ''' State defaults to Active; a test passes Special to get a screen that the bulk freeze,
        ''' pause and resume calls leave alone.
        ''' </summary>
        Sub New(n As String, Optional st As ScreenState = ScreenState.Active)
            Name = n
            State = st
        End Sub
        Public Overrides Sub Update()
            Updates += 1
            If OnUpdate IsNot Nothing Then OnUpdate()
        End Sub
        Public Overrides Sub Draw()
            Draws += 1
        End Sub
    End Class

    <Fact>
    Public Sub OptionsOpenFromTheMenuAndBackReturnsToTheTitle()
        GameHost.Start(Function() {New TitleScreen, New MainMenu})
        GameHost.Frames(400)
        Dim menu = GameHost.Run(Function() ScreenManager.FindSc("MainMenu"))
        ' MenuSelect is private, so it is read through reflection; Down is pressed until it
        ' reaches 2, the entry this test then opens with Enter.
        Do Until CInt(GetType(MainMenu).GetField("MenuSelect", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu)) = 2
            GameHost.Press(Keys.Down)
        Loop
        GameHost.Press(Keys.Enter)
        ' Options replaces both the title and the menu rather than stacking over them, and Enter
        ' brings both back.
        Assert.Equal({"Options"}, GameHost.Screens())
        GameHost.Press(Keys.Enter)
        Assert.Equal({"TitleScreen", "MainMenu"}, GameHost.Screens())
    End Sub

    <Fact>
    Public Sub QOpensTheQuestLogOverTheFrozenSystemAndQClosesIt()
        GameHost.Start(Function() {New Naming})
        GameHost.Press(Keys.Enter)
        GameHost.Frames(20)
        ' Kept as a lambda so each call reads the three states afresh after the latest key press.
        Dim states = Function() GameHost.Run(Function() {ScreenManager.FindSc("Quest Menu").State, ScreenManager.FindSc("SunSS").State, ScreenManager.FindSc("GUIX").State})
        ' Before Q, the Quest Menu waits in Special while the system screens run.
        Assert.Equal({ScreenState.Special, ScreenState.Active, ScreenState.Active}, states())
        GameHost.Press(Keys.Q)
        ' Q swaps the states: the log becomes Active and both system screens become Frozen.
        Assert.Equal({ScreenState.Active, ScreenState.Frozen, ScreenState.Frozen}, states())
        Assert.True(GameHost.Run(Function() GUI.openedq))
        GameHost.Press(Keys.Q)
        Assert.Equal({ScreenState.Special, ScreenState.Active, ScreenState.Active}, states())
    End Sub

    <Fact>
    Public Sub ThreeSosCallsForTheOpenWreckAllCompleteAndPay()
        GalaxyTests.NewGame()
        Dim money = GameHost.Run(Function()
                                     ' Taken by calls from Alpha Centauri A (star 1).
                                     PCInfo.StarNo = 1
                                     Quest_Menu.QSTS.Clear()
                                     ' All three calls come from star 1, and the wreck screen is
                                     ' expected to settle every one of them within three frames.
                                     For i = 1 To 3
                                         Quest_Menu.RNGQuest("SOS", 2)
                                     Next
                                     WreckedShip.alientype = 2
                                     ' Money is sampled after the quests exist, so the later
                                     ' comparison only counts what the wreck pays out.
                                     Return PlayerSettings.Moneys
                                 End Function)
        GameHost.Start(Function() {New WreckedShip})
        GameHost.Frames(3)
        Assert.Empty(GameHost.Run(Function() Quest_Menu.QSTS.ToArray()))
        Assert.True(GameHost.Run(Function() PlayerSettings.Moneys) > money)
    End Sub

    <Fact>
    Public Sub ScreensAddedOrUnloadedDuringAnUpdateChangeTheStackAfterThePass()
        Dim b As New Probe("B")
        Dim a As New Probe("A")
        a.OnUpdate = Sub()
                         ScreenManager.AddScreen(b)
                         ScreenManager.UnloadScreen("A")
                         ' Find already reports A gone inside the pass, but B is not updated in
                         ' this same pass.
                         Assert.False(ScreenManager.Find("A"))
                     End Sub
        GameHost.Start(a)
        GameHost.Frames(1)
        Assert.Equal({"B"}, GameHost.Screens())
        ' B joined during the first pass, so its first update waits for the next frame.
        Assert.Equal(0, b.Updates)
        GameHost.Frames(1)
        ' A stays at 1 because it was unloaded, so the second frame updates only B.
        Assert.Equal(1, a.Updates)
        Assert.Equal(1, b.Updates)
    End Sub

    <Fact>
    Public Sub FrozenScreensDrawWithoutUpdatingHiddenDoNeitherAndSpecialIsLeftAlone()
        Dim back As New Probe("Back")
        Dim special As New Probe("Special", ScreenState.Special)
        GameHost.Start(back, special)
        GameHost.Run(Sub() ScreenManager.FreezeAll("Top"))
        GameHost.Frames(2)
        ' Two frames after FreezeAll: back draws twice without updating, and the Special probe
        ' updates twice but draws nothing.
        Assert.Equal({0, 2, 2, 0}, {back.Updates, back.Draws, special.Updates, special.Draws})
        GameHost.Run(Sub() ScreenManager.PauseAll("Top"))
        GameHost.Frames(2)
        ' PauseAll hides back, so its counts stay at 0 and 2, while Special keeps updating (2 + 2
        ' = 4).
        Assert.Equal({0, 2, 4, 0}, {back.Updates, back.Draws, special.Updates, special.Draws})
        GameHost.Run(Sub() ScreenManager.ResumeAll())
        Assert.Equal(ScreenState.Active, back.State)
        ' ResumeAll brings back to Active but does not touch the Special probe.
        Assert.Equal(ScreenState.Special, special.State)
    End Sub

    <Fact>
    Public Sub FocusGoesToTheTopScreenThatGrabsIt()
        Dim a As New Probe("A")
        Dim b As New Probe("B")
        ' C is on top but does not grab focus, so focus passes down to B, the highest screen that
        ' does.
        Dim c As New Probe("C") With {.GrabFocus = False}
        GameHost.Start(a, b, c)
        GameHost.Frames(1)
        Assert.Equal({False, True, False}, {a.Focused, b.Focused, c.Focused})
        ' Once B is frozen, focus moves down to A.
        GameHost.Run(Sub() b.State = ScreenState.Frozen)
        GameHost.Frames(1)
        Assert.Equal({True, False, False}, {a.Focused, b.Focused, c.Focused})
    End Sub

    <Fact>
    Public Sub KillAllEndsTheStackButKeepsAndWakesTheKeptScreens()
        GameHost.Start(New Probe("A"))
        GameHost.Run(Sub()
                         ScreenManager.FreezeAll("A")
                         ScreenManager.KillAll("")
                     End Sub)
        GameHost.Frames(1)
        Assert.Empty(GameHost.Screens())
        ' FindSc still finds these five after the stack is emptied, and the frozen state FreezeAll
        ' gave them is replaced by their usual ones.
        Dim states = GameHost.Run(Function() {"Debug", "GUI", "GUIX", "Quest Menu", "Tutorial"}.Select(Function(n) ScreenManager.FindSc(n).State).ToArray())
        Assert.Equal({ScreenState.Special, ScreenState.Active, ScreenState.Active, ScreenState.Special, ScreenState.Active}, states)
    End Sub

    <Fact>
    Public Sub ShopMenuFreezesTheScreensBehindAndEscapeResumesThem()
        Dim back As New Probe("Back")
        GameHost.Start(back)
        GameHost.Run(Sub()
                         DataBase.ORESLOAD()
                         ' menunum is set before the shop is built, so it opens on menu 0.
                         Shop_Menu.menunum = 0
                         ScreenManager.AddScreen(New Shop_Menu)
                     End Sub)
        GameHost.Frames(3)
        Assert.Equal(ScreenState.Frozen, back.State)
        Assert.Equal(ScreenState.Frozen, GameHost.Run(Function() ScreenManager.FindSc("GUIX").State))
        ' The shop froze both the probe and GUIX, so the probe has had no update in three frames.
        Assert.Equal(0, back.Updates)
        GameHost.Press(Keys.Escape)
        ' Escape closes the shop and sets both frozen screens back to Active.
        Assert.Equal({"Back"}, GameHost.Screens())
        Assert.Equal(ScreenState.Active, back.State)
        Assert.Equal(ScreenState.Active, GameHost.Run(Function() ScreenManager.FindSc("GUIX").State))
    End Sub

    <Fact>
    Public Sub CometPickupNoticeRisesThenEndsAndMoneyChangeCountsDown()
        GameHost.Start(New Probe("A"))
        Dim slot = GameHost.Run(Function()
                                    DataBase.ORESLOAD()
                                    ' 200 falls to 150 after 50 frames, which is one unit per
                                    ' frame here.
                                    GUI.moneyschange = 200
                                    ' With a tail colour of (250, 0, 0), GiveItem hands out Iron,
                                    ' as the next assert checks.
                                    Dim c As New comet With {.tail = New Color(250, 0, 0)}
                                    c.GiveItem()
                                    ' slot is the first notice entry whose amount is above zero.
                                    Return Array.FindIndex(GUI.Itemsz, Function(n) n.amt > 0)
                                End Function)
        Assert.Equal("Iron", GameHost.Run(Function() GUI.Itemsz(slot).name))
        GameHost.Frames(50)
        ' After 50 frames the notice is still showing and has risen above y 585.
        Assert.True(GameHost.Run(Function() GUI.Itemsz(slot).amt > 0 And GUI.Itemsz(slot).pos.Y < 585))
        Assert.Equal(150, GameHost.Run(Function() GUI.moneyschange))
        GameHost.Frames(60)
        ' By frame 110 the notice has ended and its amount is back to zero.
        Assert.Equal(0, GameHost.Run(Function() GUI.Itemsz(slot).amt))
    End Sub
End Class

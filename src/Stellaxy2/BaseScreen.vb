' Abstract base for game screens. Its input, update and draw hooks do nothing until a subclass
' overrides them, and unloading marks the screen shut down.
Namespace Stellaxy2
Public MustInherit Class BaseScreen
    Public Name As String = ""

    Public State As ScreenState = ScreenState.Active

    Public Position As Single

    Public Focused As Boolean = False
    Public GrabFocus As Boolean = True

    Public Overridable Sub HandleInput()
    End Sub

    Public Overridable Sub Update()
    End Sub

    Public Overridable Sub Draw()
    End Sub

    Public Overridable Sub Unload()
        ' Unloading only changes State, so an override that skips MyBase.Unload leaves the
        ' screen's State as it was.
        State = ScreenState.ShutDown
    End Sub
End Class
End Namespace

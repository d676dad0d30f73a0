Namespace IxdaRio
''' <summary>
''' Base for every screen. Override only the needed hooks; the defaults do nothing.
''' </summary>
Public MustInherit Class BaseScreen
    Public Name As String = ""   'the name of the screen
    Public State As ScreenState = ScreenState.Active   'the screen state
    Public Position As Single   'used for the draw order of the screen
    Public Focused As Boolean = False   'is this screen focused
    Public GrabFocus As Boolean = True  'should this screen take focus

    Public Overridable Sub HandleInput()   'be sure your screen checks for input for focused screens only and can skip input if the screen is not focused
    End Sub

    Public Overridable Sub Update()    'use this function to put timed events to use for doing server updates, client updates, or checking for results (like loading functions)
    End Sub

    Public Overridable Sub Draw()   'draw stuff here
    End Sub

    ''' <summary>
    ''' Frees nothing itself; it only marks the screen ShutDown. Overrides should call MyBase.Unload
    ''' to keep that.
    ''' </summary>
    Public Overridable Sub Unload()    'manual unloading function. just set a 'shutdown' status
        State = ScreenState.ShutDown
    End Sub
End Class
End Namespace

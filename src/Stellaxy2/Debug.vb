Namespace Stellaxy2
''' <summary>
''' Debug mode, kept by ScreenManager. While Active the flight screens let F5 re-apply mods, F3/F4
''' zoom and held Y fire every frame. It starts Special (off), which is never drawn and which
''' FreezeAll, PauseAll and ResumeAll leave alone.
''' </summary>
Public Class Debug
    Inherits BaseScreen
    Public Sub New()
        Name = "Debug"
        State = ScreenState.Special
    End Sub
End Class
End Namespace

Namespace Stellaxy2
''' <summary>
''' The stack of screens. Active and Special screens take input and update (the top one that
''' grabs focus is Focused); Active and Frozen screens are drawn in the order they were added.
''' Screens may add and unload screens while the list is being run. Beside the stack it keeps the
''' screens every game needs, which nothing else creates and KillAll does not end: Debug, the HUD
''' (GUI keeps its state and counts down, GUIX draws it while ShowGUI; GUI's New adds the Quest
''' Menu) and the Tutorial. They are run after the stack and drawn over it.
''' </summary>
Public Class ScreenManager
    Shared Screens As New List(Of BaseScreen)
    Shared Kept As New List(Of BaseScreen)
    Public Shared ShowGUI As Boolean = False

    Public Sub New()
        AddScreen(New Debug())
        AddScreen(New GUIX())
        AddScreen(New GUI())
        AddScreen(New Tutorial())
        Kept.AddRange(Screens)
        Screens.Clear()
    End Sub

    Public Shared Sub AddScreen(ByVal screen As BaseScreen)
        Screens.Add(screen)
    End Sub

    Public Shared Sub UnloadScreen(ByVal name As String)
        For Each s In Screens.ToArray()
            If s.Name = name Then s.Unload()
        Next
    End Sub

    Private Shared Function All() As BaseScreen()
        Return Screens.Concat(Kept).ToArray()
    End Function

    Public Shared Function Find(ByVal name As String) As Boolean
        Return FindSc(name) IsNot Nothing
    End Function

    Public Shared Function FindSc(ByVal name As String) As BaseScreen
        For Each s In All()
            If s.Name = name AndAlso s.State <> ScreenState.ShutDown Then Return s
        Next
        Return Nothing
    End Function

    Public Shared Sub FreezeAll(ByVal except As String)
        For Each s In All()
            If s.Name <> except AndAlso s.State = ScreenState.Active Then s.State = ScreenState.Frozen
        Next
    End Sub

    Public Shared Sub PauseAll(ByVal except As String)
        For Each s In All()
            If s.Name <> except Then Sleep(s)
        Next
    End Sub

    ''' <summary>
    ''' Frozen and Hidden screens become Active; Special screens (the closed Quest Menu, Debug off)
    ''' keep their state.
    ''' </summary>
    Public Shared Sub ResumeAll()
        For Each s In All()
            Wake(s)
        Next
    End Sub

    Public Shared Sub PauseA(ByVal name As String)
        Dim s = FindSc(name)
        If s IsNot Nothing Then Sleep(s)
    End Sub

    Public Shared Sub ResumeA(ByVal name As String)
        Dim s = FindSc(name)
        If s IsNot Nothing Then Wake(s)
    End Sub

    Private Shared Sub Sleep(ByVal s As BaseScreen)
        If s.State = ScreenState.Active Or s.State = ScreenState.Frozen Then s.State = ScreenState.Hidden
    End Sub

    Private Shared Sub Wake(ByVal s As BaseScreen)
        If s.State = ScreenState.Frozen Or s.State = ScreenState.Hidden Then s.State = ScreenState.Active
    End Sub

    ''' <summary>
    ''' Ends the whole stack but the named screen. The kept screens stay, woken from any freeze or
    ''' pause the ended screens left on them.
    ''' </summary>
    Public Shared Sub KillAll(ByVal except As String)
        For Each s In Screens.ToArray()
            If s.Name <> except Then s.Unload()
        Next
        For Each s In Kept
            Wake(s)
        Next
    End Sub

    ''' <summary>
    ''' Nothing runs while the window is not focused (Game1 sets WindowFocused for this). A screen
    ''' runs only if it was Active or Special when the pass began and still is, so one added,
    ''' resumed or frozen by another screen's input starts on the next frame and the same key
    ''' press is not handled twice.
    ''' </summary>
    Public Sub Update()
        If Not Globals.WindowFocused Then Return
        Dim running = All()
        Dim was = running.Select(Function(s) s.State).ToArray()
        Dim top As BaseScreen = Nothing
        For Each s In Screens.ToArray()
            s.Focused = False
            If s.GrabFocus AndAlso (s.State = ScreenState.Active Or s.State = ScreenState.Special) Then top = s
        Next
        If top IsNot Nothing Then top.Focused = True
        For i = 0 To running.Length - 1
            Dim s = running(i)
            If (was(i) = ScreenState.Active Or was(i) = ScreenState.Special) And (s.State = ScreenState.Active Or s.State = ScreenState.Special) Then
                s.HandleInput()
                s.Update()
            End If
        Next
        Screens.RemoveAll(Function(s) s.State = ScreenState.ShutDown)
    End Sub

    Public Sub Draw()
        For Each s In All()
            If s.State = ScreenState.Active Or s.State = ScreenState.Frozen Then s.Draw()
        Next
    End Sub
End Class
End Namespace

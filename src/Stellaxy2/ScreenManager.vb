Namespace Stellaxy2
''' <summary>
''' The stack of screens. Active and Special screens take input and update (the top one that
''' grabs focus is Focused); Active and Frozen screens are drawn in the order they were added.
''' Screens may add and unload screens while the list is being run.
''' </summary>
Public Class ScreenManager
    Shared Screens As New List(Of BaseScreen)
    Public Shared ShowGUI As Boolean = False

    Public Shared Sub AddScreen(ByVal screen As BaseScreen)
        Screens.Add(screen)
    End Sub

    Public Shared Sub UnloadScreen(ByVal name As String)
        For Each s In Screens.ToArray()
            If s.Name = name Then s.Unload()
        Next
    End Sub

    Public Shared Function Find(ByVal name As String) As Boolean
        Return FindSc(name) IsNot Nothing
    End Function

    Public Shared Function FindSc(ByVal name As String) As BaseScreen
        For Each s In Screens.ToArray()
            If s.Name = name AndAlso s.State <> ScreenState.ShutDown Then Return s
        Next
        Return Nothing
    End Function

    Public Shared Sub FreezeAll(ByVal except As String)
        For Each s In Screens.ToArray()
            If s.Name <> except AndAlso s.State = ScreenState.Active Then s.State = ScreenState.Frozen
        Next
    End Sub

    Public Shared Sub PauseAll(ByVal except As String)
        For Each s In Screens.ToArray()
            If s.Name <> except AndAlso (s.State = ScreenState.Active Or s.State = ScreenState.Frozen) Then s.State = ScreenState.Hidden
        Next
    End Sub

    Public Shared Sub ResumeAll()
        For Each s In Screens.ToArray()
            If s.State = ScreenState.Frozen Or s.State = ScreenState.Hidden Then s.State = ScreenState.Active
        Next
    End Sub

    Public Shared Sub PauseA(ByVal name As String)
        Dim s = FindSc(name)
        If s IsNot Nothing Then s.State = ScreenState.Hidden
    End Sub

    Public Shared Sub ResumeA(ByVal name As String)
        Dim s = FindSc(name)
        If s IsNot Nothing Then s.State = ScreenState.Active
    End Sub

    Public Shared Sub KillAll(ByVal except As String)
        For Each s In Screens.ToArray()
            If s.Name <> except Then s.Unload()
        Next
    End Sub

    Public Sub Update()
        Dim running = Screens.ToArray()
        Dim top As BaseScreen = Nothing
        For Each s In running
            s.Focused = False
            If s.GrabFocus AndAlso (s.State = ScreenState.Active Or s.State = ScreenState.Special) Then top = s
        Next
        If top IsNot Nothing Then top.Focused = True
        For Each s In running
            If s.State = ScreenState.Active Or s.State = ScreenState.Special Then
                s.HandleInput()
                s.Update()
            End If
        Next
        Screens.RemoveAll(Function(s) s.State = ScreenState.ShutDown)
    End Sub

    Public Sub Draw()
        For Each s In Screens.ToArray()
            If s.State = ScreenState.Active Or s.State = ScreenState.Frozen Then s.Draw()
        Next
    End Sub
End Class
End Namespace

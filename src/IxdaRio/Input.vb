' Keeps the current and previous keyboard snapshots. Calling Update once per frame, before any
' queries, lets KeyPressed report a key only on the frame it goes from up to down.
Imports Microsoft.Xna.Framework.Input
Namespace IxdaRio
Public Class Input
    Private Shared CurrentKeyState As KeyboardState
    Private Shared LastKeyState As KeyboardState
    Public Shared Sub Update()
        LastKeyState = CurrentKeyState
        CurrentKeyState = Keyboard.GetState
    End Sub

    Public Shared Function KeyDown(ByVal key As Keys) As Boolean
        Return CurrentKeyState.IsKeyDown(key)
    End Function

    Public Shared Function KeyPressed(ByVal key As Keys) As Boolean
        If CurrentKeyState.IsKeyDown(key) And LastKeyState.IsKeyUp(key) Then Return True Else Return False
    End Function
End Class
End Namespace

' Keeps this tick's and last tick's keyboard state. Update, run once per frame, shifts them so
' that a new key press can be detected.
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Input
    Private Shared CurrentKeyState As KeyboardState
    Private Shared LastKeyState As KeyboardState

    Public Shared Sub Update()
        LastKeyState = CurrentKeyState
        CurrentKeyState = Keyboard.GetState()
    End Sub

    Public Shared Function KeyDown(key As Keys) As Boolean
        Return CurrentKeyState.IsKeyDown(key)
    End Function

    ''' <summary>
    ''' This is True on exactly one Update after the key goes down, whereas KeyDown stays True every
    ''' frame the key is held.
    ''' </summary>
    Public Shared Function KeyPressed(key As Keys) As Boolean
        If (CurrentKeyState.IsKeyDown(key) And LastKeyState.IsKeyUp(key)) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace

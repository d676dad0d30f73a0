Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for MsgBox, which needs Windows Forms (missing from .NET on Linux): the message is shown
''' in a plain message box by SDL, the library MonoGame already runs on.
''' </summary>
Friend Module MessageBoxStandIn
    <DllImport("libSDL2-2.0.so.0")>
    Private Function SDL_ShowSimpleMessageBox(flags As UInteger, title As String, message As String, window As IntPtr) As Integer
    End Function

    Friend Function MsgBox(prompt As Object) As MsgBoxResult
        SDL_ShowSimpleMessageBox(&H40UI, Stellaxy2.GameVersion.GameName, CStr(prompt), IntPtr.Zero)
        Return MsgBoxResult.Ok
    End Function
End Module

' Lets the player type a name with the letter keys and, on Enter, checks it against a fixed list
' of upper-case names. A match writes an empty marker file for that name under Content\Save and
' sets a confirmation line; anything else sets an error line. The constructor calls
' ScreenManager.FreezeAll with "Shop Menu", and F8 resumes all screens and unloads this one.
' Update does nothing, and Draw shows the typed text and the last message on a black panel.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace Stellaxy2
Public Class GameCode : Inherits BaseScreen

    Dim AniTime As Double = 0
    ''' <summary>
    ''' Only A to Z are appended, always in upper case, which is why every Enter case is upper case.
    ''' </summary>
    Dim streamname As String = ""
    ''' <summary>
    ''' Result of the last Enter, shown until the next Enter replaces it.
    ''' </summary>
    Dim messagea As String = ""

    Public Sub New()
        Name = "GameCode"
        State = ScreenState.Active
        ScreenManager.FreezeAll("Shop Menu")

        ' Each time the screen opens it first deletes all ten marker files, so afterwards a marker
        ' exists only for names entered since this screen was opened.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\Kurtjmac") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\Kurtjmac")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\ScottManley") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\ScottManley")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\Markiplier") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\Markiplier")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\GiantWaffle") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\GiantWaffle")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\Sevadus") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\Sevadus")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\Barnacules") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\Barnacules")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\MonotoneTim") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\MonotoneTim")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\NickPontmercy") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\NickPontmercy")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\Antvenom") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\Antvenom")
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Content\Save\GameDawg") Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Content\Save\GameDawg")
        End If
    End Sub
    Public Overrides Sub HandleInput()

        ' One key per call: the ElseIf chain takes the first match, so two letters pressed in the
        ' same frame add only the earlier one in A to Z order, e.g. B with A adds just A.
        If Input.KeyPressed(Keys.A) Then
            streamname += "A"
        ElseIf Input.KeyPressed(Keys.B) Then
            streamname += "B"
        ElseIf Input.KeyPressed(Keys.C) Then
            streamname += "C"
        ElseIf Input.KeyPressed(Keys.D) Then
            streamname += "D"
        ElseIf Input.KeyPressed(Keys.E) Then
            streamname += "E"
        ElseIf Input.KeyPressed(Keys.F) Then
            streamname += "F"
        ElseIf Input.KeyPressed(Keys.G) Then
            streamname += "G"
        ElseIf Input.KeyPressed(Keys.H) Then
            streamname += "H"
        ElseIf Input.KeyPressed(Keys.I) Then
            streamname += "I"
        ElseIf Input.KeyPressed(Keys.J) Then
            streamname += "J"
        ElseIf Input.KeyPressed(Keys.K) Then
            streamname += "K"
        ElseIf Input.KeyPressed(Keys.L) Then
            streamname += "L"
        ElseIf Input.KeyPressed(Keys.M) Then
            streamname += "M"
        ElseIf Input.KeyPressed(Keys.N) Then
            streamname += "N"
        ElseIf Input.KeyPressed(Keys.O) Then
            streamname += "O"
        ElseIf Input.KeyPressed(Keys.P) Then
            streamname += "P"
        ElseIf Input.KeyPressed(Keys.Q) Then
            streamname += "Q"
        ElseIf Input.KeyPressed(Keys.R) Then
            streamname += "R"
        ElseIf Input.KeyPressed(Keys.S) Then
            streamname += "S"
        ElseIf Input.KeyPressed(Keys.T) Then
            streamname += "T"
        ElseIf Input.KeyPressed(Keys.U) Then
            streamname += "U"
        ElseIf Input.KeyPressed(Keys.V) Then
            streamname += "V"
        ElseIf Input.KeyPressed(Keys.W) Then
            streamname += "W"
        ElseIf Input.KeyPressed(Keys.X) Then
            streamname += "X"
        ElseIf Input.KeyPressed(Keys.Y) Then
            streamname += "Y"
        ElseIf Input.KeyPressed(Keys.Z) Then
            streamname += "Z"
        ElseIf Input.KeyPressed(Keys.Back) Then
            ' Backspace drops the last character and does nothing on empty text.
            If streamname.Length > 0 Then
                streamname = streamname.Substring(0, streamname.Length - 1)
            End If
        ElseIf Input.KeyPressed(Keys.Delete) Then
            ' Delete clears the whole text in one press.
            streamname = ""
        ElseIf Input.KeyPressed(Keys.Enter) Then
            ' The whole text must match a name exactly, so one extra letter gives the error line.
            ' The text is kept after Enter, so further typing appends to it.
            Select Case streamname
                Case "KURTJMAC"
                    messagea = "Special character Kurtjmac unlocked! To The Farlands!"
                    ' File.Create returns an open stream, and Dispose closes it at once, leaving
                    ' an empty file. Entering the same name again recreates it, and Create throws
                    ' if the Save folder does not exist.
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\Kurtjmac").Dispose()
                Case "SCOTTMANLEY"
                    messagea = "Special character Scott Manley unlocked! Fly Safe!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\ScottManley").Dispose()
                Case "MARKIPLIER"
                    messagea = "Special character Markiplier unlocked! Hello Everybody!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\Markiplier").Dispose()
                Case "GIANTWAFFLE"
                    messagea = "Special character GiantWaffle unlocked! My Dudes!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\GiantWaffle").Dispose()
                Case "SEVADUS"
                    messagea = "Special character Sevadus unlocked! F*ck Glen!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\Sevadus").Dispose()
                Case "BARNACULES"
                    messagea = "Special character Barnacules unlocked! aka Jerry!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\Barnacules").Dispose()
                Case "MONOTONETIM"
                    messagea = "Special character MonotoneTim unlocked! | |l || |_ "
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\MonotoneTim").Dispose()
                Case "NICKPONTMERCY"
                    messagea = "Special character Nick Pontmercy unlocked! Leviosaaaa!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\NickPontmercy").Dispose()
                Case "ANTVENOM"
                    messagea = "Special character Antvenom unlocked! Welcome back to another game!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\Antvenom").Dispose()
                Case "GAMEDAWG"
                    messagea = "Special character GameDawg unlocked! Hello everyone, Gamedawg here and welcome back!"
                    System.IO.File.Create(My.Application.Info.DirectoryPath & "\Content\Save\GameDawg").Dispose()
                Case Else
                    ' The error line quotes the typed text as it stands, even when it is empty.
                    messagea = "Error, streamer name '" & streamname & "' is invalid"
            End Select
        ElseIf Input.KeyPressed(Keys.F8) Then
            ' Resumes the frozen screens before unloading this one; marker files written here stay
            ' on disk.
            ScreenManager.ResumeAll()
            ScreenManager.UnloadScreen("GameCode")
        End If
    End Sub
    ''' <summary>
    ''' Everything reacts to key presses in HandleInput, so there is no per-frame logic.
    ''' </summary>
    Public Overrides Sub Update()


    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' A black 680x320 panel at (300, 200) sits behind the prompt and the message, which are
        ' drawn 50 px apart.
        SpriteBatch.Draw(Textures.Null, New Rectangle(300, 200, 680, 320), Color.Black)
        SpriteBatch.DrawString(Fonts.Arial_14, "Enter your streamer name: " & streamname, New Vector2(300, 200), Color.Yellow)
        SpriteBatch.DrawString(Fonts.Arial_14, messagea, New Vector2(300, 250), Color.Yellow)

        SpriteBatch.End()
    End Sub

End Class
End Namespace

' Lets the player type a name on an overlay. On Enter, if the name matches one of ten fixed
' entries, it unlocks a special character by writing an empty marker file under Save.loc. Opening
' the screen first deletes all ten marker files, so earlier unlocks are cleared each time it is
' created. HandleInput builds the name from keystrokes and sets the feedback message that Draw
' shows; Update does nothing. F8 closes the overlay.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports System
Imports System.IO
Namespace IxdaRio
Public Class GameCode : Inherits BaseScreen
    Dim AniTime As Double = 0
    Dim streamname As String = ""
    Dim messagea As String = ""
    Public Sub New()
        Name = "GameCode"
        State = ScreenState.Active
        ' Passes "Shop Menu" to FreezeAll while the overlay is open. The ResumeAll call on F8 is
        ' its counterpart.
        ScreenManager.FreezeAll("Shop Menu")
        ' These file names must match the ones created in HandleInput case by case, or an unlock
        ' would survive reopening the screen.
        If File.Exists(Save.loc + "Kurtjmac") Then File.Delete(Save.loc + "Kurtjmac")
        If File.Exists(Save.loc + "ScottManley") Then File.Delete(Save.loc + "ScottManley")
        If File.Exists(Save.loc + "Markiplier") Then File.Delete(Save.loc + "Markiplier")
        If File.Exists(Save.loc + "GiantWaffle") Then File.Delete(Save.loc + "GiantWaffle")
        If File.Exists(Save.loc + "Sevadus") Then File.Delete(Save.loc + "Sevadus")
        If File.Exists(Save.loc + "Barnacules") Then File.Delete(Save.loc + "Barnacules")
        If File.Exists(Save.loc + "MonotoneTim") Then File.Delete(Save.loc + "MonotoneTim")
        If File.Exists(Save.loc + "NickPontmercy") Then File.Delete(Save.loc + "NickPontmercy")
        If File.Exists(Save.loc + "Antvenom") Then File.Delete(Save.loc + "Antvenom")
        If File.Exists(Save.loc + "GameDawg") Then File.Delete(Save.loc + "GameDawg")
    End Sub

    Public Overrides Sub HandleInput()
        ' The ElseIf chain accepts one key per call, checked in alphabetical order. Only uppercase
        ' letters can ever be added, which is why every Select Case label is uppercase.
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
            ' Backspace on an empty name is ignored; "ABC" becomes "AB".
            If streamname.Length > 0 Then streamname = streamname.Substring(0, streamname.Length - 1)
        ElseIf Input.KeyPressed(Keys.Delete) Then
            streamname = ""
        ElseIf Input.KeyPressed(Keys.Enter) Then
            Try
            ' The directory is created first so File.Create has a folder to write into. The name
            ' is kept after Enter, so pressing Enter again rewrites the same marker.
            Directory.CreateDirectory(Save.loc)
            ' Matching is exact, so a name such as "XYZ" only sets the invalid-name message and
            ' writes nothing.
            Select Case streamname
                Case "KURTJMAC"
                    messagea = "Special character Kurtjmac unlocked! To The Farlands!"
                    ' File.Create returns an open stream, and disposing it at once releases the
                    ' handle. That leaves an empty file whose existence alone records the unlock.
                    File.Create(Save.loc + "Kurtjmac").Dispose()
                Case "SCOTTMANLEY"
                    messagea = "Special character Scott Manley unlocked! Fly Safe!"
                    File.Create(Save.loc + "ScottManley").Dispose()
                Case "MARKIPLIER"
                    messagea = "Special character Markiplier unlocked! Hello Everybody!"
                    File.Create(Save.loc + "Markiplier").Dispose()
                Case "GIANTWAFFLE"
                    messagea = "Special character GiantWaffle unlocked! My Dudes!"
                    File.Create(Save.loc + "GiantWaffle").Dispose()
                Case "SEVADUS"
                    messagea = "Special character Sevadus unlocked! F*ck Glen!"
                    File.Create(Save.loc + "Sevadus").Dispose()
                Case "BARNACULES"
                    messagea = "Special character Barnacules unlocked! aka Jerry!"
                    File.Create(Save.loc + "Barnacules").Dispose()
                Case "MONOTONETIM"
                    messagea = "Special character MonotoneTim unlocked! | |l || |_ "
                    File.Create(Save.loc + "MonotoneTim").Dispose()
                Case "NICKPONTMERCY"
                    messagea = "Special character Nick Pontmercy unlocked! Leviosaaaa!"
                    File.Create(Save.loc + "NickPontmercy").Dispose()
                Case "ANTVENOM"
                    messagea = "Special character Antvenom unlocked! Welcome back to another game!"
                    File.Create(Save.loc + "Antvenom").Dispose()
                Case "GAMEDAWG"
                    messagea = "Special character GameDawg unlocked! Hello everyone, Gamedawg here and welcome back!"
                    File.Create(Save.loc + "GameDawg").Dispose()
                Case Else
                    messagea = "Error, streamer name '" + streamname + "' is invalid"
            End Select
            Catch ex As IOException
                ' Disk and permission failures become a message instead of ending the game; any
                ' other exception type still propagates.
                messagea = "Error, the unlock for '" + streamname + "' could not be saved"
            Catch ex As UnauthorizedAccessException
                messagea = "Error, the unlock for '" + streamname + "' could not be saved"
            End Try
        ElseIf Input.KeyPressed(Keys.F8) Then
            ' F8 is the only way out: it calls ResumeAll before removing this screen.
            ScreenManager.ResumeAll()
            ScreenManager.UnloadScreen("GameCode")
        End If
    End Sub

    ''' <summary>
    ''' Nothing time-based happens here; all state changes come from key presses.
    ''' </summary>
    Public Overrides Sub Update()

    End Sub

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' A black 680 by 320 panel at (300, 200) sits behind the prompt and the message, which are
        ' drawn 50 units apart.
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(300, 200, 680, 320), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Enter your streamer name: " + streamname, New Vector2(300, 200), Color.Yellow)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, messagea, New Vector2(300, 250), Color.Yellow)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

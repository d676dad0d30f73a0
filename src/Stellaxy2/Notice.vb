' Shows four lines of script text for five seconds, or until Enter or Space is pressed. It then
' adds TitleScreen and MainMenu and unloads itself. The text is rendered into textures once, in
' the constructor, and Draw only places them. Update and HandleInput share AniTime to decide
' whether the main menu music has already started.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Notice
    Inherits BaseScreen
    Public Sub New()
        Me.Name = ("Notice")
        Me.State = ScreenState.Active
        ' colors has five slots (indices 0 to 4). The first four are overwritten with fixed values
        ' right after, so only colors(4) keeps a random colour.
        For a as Integer = 0 To colors.Length-1
            colors(a) = New Color(RNG.Free(0,255), RNG.Free(0,255), RNG.Free(0,255))
        Next
        colors(0) = new Color(234, 206, 193)
        colors(1) = new Color(67, 58, 57)
        colors(2) = new Color(74, 76, 80)
        colors(3) = new Color(65, 75, 110)
        t1 = LanguageGen.DrawLang(ScriptGrabber.GrabText(0), Language.Script, Color.Red)
        t2 = LanguageGen.DrawLang(ScriptGrabber.GrabText(1), Language.Script, Color.Red)
        t3 = LanguageGen.DrawLang(ScriptGrabber.GrabText(2), Language.Script, Color.Red)
        t4 = LanguageGen.DrawLang(ScriptGrabber.GrabText(3), Language.Script, Color.Red)
    End Sub
    Dim AniTime As Double = 0
    Dim colors(4) As Color
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Enter) Or Input.KeyPressed(Microsoft.Xna.Framework.Input.Keys.Space) Then
            ' Update starts the music only after 4990 ms, so an earlier skip has to start it here.
            If AniTime < 4990 Then 
                MusicKeeper.Mainmenu.Play()
            End If
            ScreenManager.AddScreen(new TitleScreen)
            ScreenManager.AddScreen(new MainMenu)
            ScreenManager.UnloadScreen("Notice")
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' Play is called on every Update that lands between 4990 and 5000 ms.
        If AniTime > 4990 Then
            MusicKeeper.Mainmenu.Play()
        End If
        If AniTime > 5000 Then
            ' AniTime is reset so the switch is not repeated on later updates.
            AniTime = 0
            ScreenManager.AddScreen(new TitleScreen)
            ScreenManager.AddScreen(new MainMenu)
            ScreenManager.UnloadScreen("Notice")
        End If
    End Sub
    Dim t1 As Texture2D
    Dim t2 As Texture2D
    Dim t3 As Texture2D
    Dim t4 As Texture2D

    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Each line is centred by assuming about 10 px per character, and rows are 50 px apart
        ' starting at a quarter of the height. For example, a 20-character line on a 1280-wide
        ' screen starts at x 540.
        Globals.SpriteBatch.Draw(t1, New Rectangle(Globals.GameSize.X/2-(ScriptGrabber.GrabText(0).length*5), Globals.GameSize.Y/4, t1.Width, t1.Height), Color.Red)
        Globals.SpriteBatch.Draw(t2, New Rectangle(Globals.GameSize.X /2-(ScriptGrabber.GrabText(1).length*5), Globals.GameSize.Y/4 + 50, t2.Width, t2.Height), Color.Red)
        Globals.SpriteBatch.Draw(t3, New Rectangle(Globals.GameSize.X /2-(ScriptGrabber.GrabText(2).length*5), Globals.GameSize.Y/4 + 100, t3.Width, t3.Height), Color.Red)
        Globals.SpriteBatch.Draw(t4, New Rectangle(Globals.GameSize.X /2-(ScriptGrabber.GrabText(3).length*5), Globals.GameSize.Y/4 + 150, t4.Width, t4.Height), Color.Red)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

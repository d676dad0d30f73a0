' Hosts the game loop. The constructor creates the shared graphics manager, Initialize sets a
' 1280x720 back buffer with vsync on, and LoadContent loads fonts, textures, sounds, music and
' mods before the ScreenManager and its first screen exist. Each Update applies any pending vsync
' toggle, then runs screens before input and rebuilds the Precrash snapshot. Draw renders every
' screen into the fixed-size BackBuffer and then stretches it over the window, so layout stays at
' GameSize when the window is resized.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class Game1
    Inherits Game

    ''' <summary>
    ''' Setting this True from anywhere flips vsync on the next Update, which clears it again after
    ''' calling Synch.
    ''' </summary>
    Public Shared Change As Boolean = False

    Dim ScreenManager As ScreenManager
    Public Shared testin As Boolean
    Dim saving As Boolean = False

    Public Sub New()


        Globals.Graphics = New GraphicsDeviceManager(Me)
        Content.RootDirectory = "Content"


    End Sub


    ''' <summary>
    ''' Vsync and fixed time step always switch together: on/on becomes off/off, which uncaps the
    ''' frame rate, and the reverse. ApplyChanges makes the device pick up the new setting.
    ''' </summary>
    Public Sub Synch()

        If Globals.Graphics.SynchronizeWithVerticalRetrace = True Then

            Globals.Graphics.SynchronizeWithVerticalRetrace = False

            Me.IsFixedTimeStep = False

        Else

            Globals.Graphics.SynchronizeWithVerticalRetrace = True

            Me.IsFixedTimeStep = True

        End If

        Globals.Graphics.ApplyChanges()
    End Sub
    Protected Overrides Sub Initialize()
        Me.Window.Title = GameVersion.GameName
        IsMouseVisible = True
        Me.Window.AllowUserResizing = True

        ' GameSize is the logical resolution that BackBuffer is built from, so the window size
        ' never changes the scene's coordinates.
        Globals.GameSize = New Vector2(1280, 720)
        Globals.Graphics.PreferredBackBufferWidth = Globals.GameSize.X
        Globals.Graphics.PreferredBackBufferHeight = Globals.GameSize.Y

        Globals.Graphics.ApplyChanges()

        ' PreserveContents keeps what was drawn into the target when it is set again later,
        ' instead of discarding it.
        Globals.BackBuffer = New RenderTarget2D(Globals.Graphics.GraphicsDevice, Globals.GameSize.X,
                                                Globals.GameSize.Y, False, SurfaceFormat.Color,
                                                DepthFormat.None, 0,
                                                RenderTargetUsage.PreserveContents)

        MyBase.Initialize()

        ' Vsync and fixed step both start on, which is the state Synch first toggles away from.
        Globals.Graphics.SynchronizeWithVerticalRetrace = True

        Me.IsFixedTimeStep = True

        Globals.Graphics.ApplyChanges()

        Save.CreateFiles()
        ScriptGrabber.Init(0)




        ' A value above 2 is capped. For example, an 8-core machine records 2, and a single-core
        ' machine records 1.
        PCInfo.Cores = Environment.ProcessorCount

        If PCInfo.Cores > 2 Then
            PCInfo.Cores = 2
        End If

    End Sub


    Protected Overrides Sub LoadContent()

        ' Create a new SpriteBatch, which can be used to draw textures.
        Globals.SpriteBatch = New SpriteBatch(GraphicsDevice)
        Globals.Content = New ResourceContentManager(Services, My.Resources.ResourceManager)


        Fonts.Load()
        Textures.Load()
        Sounds.Load()
        Moosiki.Load()

        ModAPI.LoadMods()
        ScreenManager = New ScreenManager()

        ' This overwrites the value Main assigned, so Company_Splash is the screen that gets
        ' added.
        testin = False


        If testin = True Then
            ScreenManager.AddScreen(New Shite())
        Else
            ScreenManager.AddScreen(New Company_Splash())

        End If


    End Sub

    Protected Overrides Sub Update(ByVal gameTime As GameTime)

        If Change = True Then

            Synch()
            Change = False


        End If

        MyBase.Update(gameTime)

        ' handle here, to not let object update their logic when game is not focused
        Globals.WindowFocused = IsActive

        Globals.GameTime = gameTime


        ' Screens update before Input.Update, so during a screen's update the key states are the
        ' ones captured on the previous tick.
        ScreenManager.Update()
        Input.Update()


        ' The snapshot is rebuilt every frame, so a crash caught in Main reports the latest
        ' galaxy, body, seed, star, positions, engine type and story progress.
        Precrash = vbCrLf & "**Advanced Info**" & vbCrLf & PCInfo.Galaxy

        Precrash += vbCrLf & PCInfo.Body & vbCrLf & PCInfo.Seed & vbCrLf & PCInfo.StarNo & vbCrLf & PCInfo.POS_SS.ToString & vbCrLf & PCInfo.POS_GM.ToString
        Precrash += vbCrLf & PlayerSettings.EngineType & vbCrLf & PlayerSettings.StoryProg & vbCrLf & "**END**"

    End Sub


    Public Shared Precrash As String

    ''' <summary>
    ''' Builds the same Precrash text as Update, then writes Program's Debugtxt into
    ''' Save\PreCrash.txt. The Save folder must already exist for File.Create to succeed.
    ''' </summary>
    Public Shared Sub Precrashcheck()
        Console.WriteLine("CHECKING")
        Precrash = vbCrLf & "**Advanced Info**" & vbCrLf & PCInfo.Galaxy

        Precrash += vbCrLf & PCInfo.Body & vbCrLf & PCInfo.Seed & vbCrLf & PCInfo.StarNo & vbCrLf & PCInfo.POS_SS.ToString & vbCrLf & PCInfo.POS_GM.ToString
        Precrash += vbCrLf & PlayerSettings.EngineType & vbCrLf & PlayerSettings.StoryProg & vbCrLf & "**END**"

        IO.File.Create(My.Application.Info.DirectoryPath & "\Save\" & "PreCrash.txt").Dispose()
        IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\Save\" & "PreCrash.txt", Debugtxt.ToString)
        Console.WriteLine("SAVED")
    End Sub


    Protected Overrides Sub Draw(ByVal gameTime As GameTime)

        ' Everything the screens draw this frame lands in BackBuffer rather than on the window.
        Globals.Graphics.GraphicsDevice.SetRenderTarget(Globals.BackBuffer)
        GraphicsDevice.Clear(Color.Black)

        MyBase.Draw(gameTime)
        ScreenManager.Draw()


        ' Switching back to Nothing makes the window's own back buffer the draw target again.
        Globals.Graphics.GraphicsDevice.SetRenderTarget(Nothing)

        ' PointClamp keeps pixels hard-edged when the buffer is scaled up.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend,
                                  SamplerState.PointClamp, DepthStencilState.None, RasterizerState.CullNone)


        ' The buffer is scaled to the viewport without keeping its aspect ratio. A 1920x1080
        ' window scales by 1.5 on both axes, while a 1280x1024 window stretches only vertically.
        Globals.SpriteBatch.Draw(Globals.BackBuffer,
                                 New Rectangle(0, 0, Globals.Graphics.GraphicsDevice.Viewport.Width,
                                               Globals.Graphics.GraphicsDevice.Viewport.Height),
                                 Color.White)
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Runs the game loop: it sets up a fixed 1280x720 window and an off-screen render target, loads
' fonts, textures, sounds, music and mods into shared state, and then opens the splash screen.
' Each frame, Update first applies any pending vsync toggle, records window focus and game time in
' Globals, updates the screens, then updates input. Draw renders every active screen into the back
' buffer and then stretches that buffer over the whole viewport.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics


Namespace IxdaRio
Public Class Game1
    Inherits Microsoft.Xna.Framework.Game


    Private ScreenManager As ScreenManager
    ''' <summary>
    ''' Set from elsewhere to ask for a vsync toggle; Update reads it once per frame, runs Synch and
    ''' clears it, so a request made mid-frame takes effect on the next Update.
    ''' </summary>
    Public Shared Change As Boolean = False
    Public Sub New()

        Globals.Graphics = New GraphicsDeviceManager(Me)
        Content.RootDirectory = "Content"
    End Sub




    ''' <summary>
    ''' Vsync and fixed time step are flipped together, so the game either runs capped at a fixed
    ''' step or runs uncapped with a variable step, never a mix; ApplyChanges commits the new vsync
    ''' setting.
    ''' </summary>
    Public Sub Synch()
        If Globals.Graphics.SynchronizeWithVerticalRetrace = True Then
            Globals.Graphics.SynchronizeWithVerticalRetrace = False
            IsFixedTimeStep = False
        Else
            Globals.Graphics.SynchronizeWithVerticalRetrace = True
            IsFixedTimeStep = True
        End If
        Globals.Graphics.ApplyChanges()
    End Sub

    Protected Overrides Sub Initialize()
        Window.Title = GameVersion.GameName
        IsMouseVisible = True
        Window.AllowUserResizing = False

        Globals.GameSize = New Vector2(1280, 720)

        'resize window to gamesize
        Globals.Graphics.PreferredBackBufferWidth = CInt(Globals.GameSize.X)
        Globals.Graphics.PreferredBackBufferHeight = CInt(Globals.GameSize.Y)
        Globals.Graphics.ApplyChanges()


        ' Every screen draws into this fixed-size target, so drawing happens at GameSize whatever
        ' the viewport size is; Draw later scales it to the window.
        Globals.BackBuffer = New RenderTarget2D(Globals.Graphics.GraphicsDevice, CInt(Globals.GameSize.X), CInt(Globals.GameSize.Y), False, SurfaceFormat.Color, DepthFormat.None, 0, RenderTargetUsage.PreserveContents)

        MyBase.Initialize()
        ' Vsync and fixed step are turned on here, after base initialization, so Synch's first
        ' toggle switches them off.
        Globals.Graphics.SynchronizeWithVerticalRetrace = True
        IsFixedTimeStep = True
        Globals.Graphics.ApplyChanges()
    End Sub


    ''' <summary>
    ''' Initial content declaration for class
    ''' </summary>
    Protected Overrides Sub LoadContent()
        Globals.SpriteBatch = New SpriteBatch(GraphicsDevice)
        ' Globals.Content must be set before the loaders below, since they all load through it.
        Globals.Content = Content
        Fonts.Load()
        Textures.Load()
        Sounds.Load()
        ' Moosiki.Load also sets track volumes from PlayerSettings.Music, so those settings must
        ' already hold a value.
        Moosiki.Load()
        ModAPI.LoadMods()

        'add base screen (company splash screen)
        ScreenManager = New ScreenManager
        IxdaRio.ScreenManager.AddScreen(New Company_Splash)
    End Sub


    Protected Overrides Sub Update(ByVal gameTime As GameTime)

        If Change Then
            Synch()
            Change = False
        End If

        MyBase.Update(gameTime)

        Globals.WindowFocused = Me.IsActive
        Globals.GameTime = gameTime
        'update the screen manager focused screen
        ScreenManager.Update()

        'Update our input data
        Input.Update()
    End Sub


    Protected Overrides Sub Draw(ByVal gameTime As GameTime)

        'Clear background
        Globals.Graphics.GraphicsDevice.SetRenderTarget(Globals.BackBuffer)
        GraphicsDevice.Clear(Color.Black)
        MyBase.Draw(gameTime)

        'draw active screens
        ScreenManager.Draw()


        'render backbuffer to screen
        Globals.Graphics.GraphicsDevice.SetRenderTarget(Nothing)


        ' PointClamp keeps pixels hard-edged when the 1280x720 buffer is stretched to the
        ' viewport.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Globals.BackBuffer, New Rectangle(0, 0, Globals.Graphics.GraphicsDevice.Viewport.Width, Globals.Graphics.GraphicsDevice.Viewport.Height), Color.White)
        Globals.SpriteBatch.End()

    End Sub
End Class

Module Program
    ''' <summary>
    ''' Program entry point.
    ''' </summary>
    <STAThread>
    Sub Main(ByVal args() As String)
        Using game = New Game1

            ' Sound is initialized with the game instance before Run starts the loop.
            IxdaRio.Soundz.Sound.Initialize(game)

            game.Run()
        End Using
    End Sub

End Module
End Namespace

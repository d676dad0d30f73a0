' Shared, process-wide slots for XNA framework objects, frame timing, window focus and game size.
' Nothing here assigns them, so other code must set each one before anything reads it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Namespace IxdaRio
Public Class Globals
    Public Shared Content As Microsoft.Xna.Framework.Content.ContentManager
    Public Shared Graphics As GraphicsDeviceManager
    Public Shared SpriteBatch As SpriteBatch
    Public Shared GameTime As GameTime
    Public Shared WindowFocused As Boolean
    Public Shared GameSize As Vector2
    Public Shared BackBuffer As RenderTarget2D

End Class
End Namespace

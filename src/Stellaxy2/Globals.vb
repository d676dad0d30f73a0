' Shared game state set by Game1: graphics, sprite batch, content, frame time, window focus,
' logical size and back buffer.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Module Globals


    Public Content As ContentManager

    Public Graphics As GraphicsDeviceManager

    Public SpriteBatch As SpriteBatch

    Public GameTime As GameTime

    Public WindowFocused As Boolean

    Public GameSize As Vector2

    Public BackBuffer As RenderTarget2D
End Module
End Namespace

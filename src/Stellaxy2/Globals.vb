Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' Shared state filled in by Game1; each field stays Nothing until Game1 sets it.
''' </summary>
Public Class Globals


    Public Shared Content As ContentManager

    Public Shared Graphics As GraphicsDeviceManager

    Public Shared SpriteBatch As SpriteBatch

    Public Shared GameTime As GameTime

    Public Shared WindowFocused As Boolean

    Public Shared GameSize As Vector2

    Public Shared BackBuffer As RenderTarget2D
End Class
End Namespace

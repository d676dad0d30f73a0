Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' Builds textures at run time: Send starts a canvas the size of a texture, each Modify paints a
''' part of a texture scaled into it, and Retrieve hands the finished texture back.
''' </summary>
Public Class DrawLive
    ''' <summary>
    ''' Canvas, Batch and Previous belong to one build at a time, so a second Send before Retrieve
    ''' would replace the first build's canvas and saved targets.
    ''' </summary>
    Shared Canvas As RenderTarget2D
    Shared Batch As SpriteBatch
    Shared Previous() As RenderTargetBinding

    ''' <summary>
    ''' Starts a build and leaves the batch open for Modify. The canvas takes target's size and
    ''' begins with target drawn over transparent, so later Modify calls paint over its pixels.
    ''' </summary>
    Public Shared Sub Send(ByVal target As Texture2D)
        Dim device As GraphicsDevice = Globals.Graphics.GraphicsDevice
        If Batch Is Nothing Then Batch = New SpriteBatch(device)
        ' Saved so Retrieve can restore whatever the caller was rendering to.
        Previous = device.GetRenderTargets()
        Canvas = New RenderTarget2D(device, target.Width, target.Height, False, SurfaceFormat.Color, DepthFormat.None, 0, RenderTargetUsage.PreserveContents)
        device.SetRenderTarget(Canvas)
        device.Clear(Color.Transparent)
        Batch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp)
        Batch.Draw(target, New Rectangle(0, 0, target.Width, target.Height), Color.White)
    End Sub

    ''' <summary>
    ''' Valid only between Send and Retrieve. Immediate mode draws each call at once, in call order.
    ''' </summary>
    Public Shared Sub Modify(ByVal src As Texture2D, ByVal dest As Rectangle, ByVal srcRect As Rectangle, ByVal tint As Color)
        Batch.Draw(src, dest, srcRect, tint)
    End Sub

    Public Shared Function Retrieve() As Texture2D
        ' Ends the batch and restores the saved targets before reading the canvas, then copies its
        ' pixels into a plain texture so the canvas can be disposed.
        Batch.End()
        Dim device As GraphicsDevice = Globals.Graphics.GraphicsDevice
        device.SetRenderTargets(Previous)
        Dim data(Canvas.Width * Canvas.Height - 1) As Color
        Canvas.GetData(data)
        Dim result As New Texture2D(device, Canvas.Width, Canvas.Height)
        result.SetData(data)
        Canvas.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Only pixels exactly equal to key, alpha included, become transparent, and they go into a new
    ''' texture while tex keeps its own.
    ''' </summary>
    Public Shared Function Transparancy(ByVal tex As Texture2D, ByVal key As Color) As Texture2D
        Dim data(tex.Width * tex.Height - 1) As Color
        tex.GetData(data)
        For i As Integer = 0 To data.Length - 1
            If data(i) = key Then data(i) = Color.Transparent
        Next
        Dim result As New Texture2D(tex.GraphicsDevice, tex.Width, tex.Height)
        result.SetData(data)
        Return result
    End Function
End Class
End Namespace

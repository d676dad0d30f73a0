Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' The sprite fonts, loaded once by name from the resources. Must run after Globals.Content is set.
''' </summary>
Public Class Fonts
    ''' <summary>
    ''' Each font stays Nothing until Load runs.
    ''' </summary>
    Public Shared Arial_8 As SpriteFont
    Public Shared Arial_14 As SpriteFont
    Public Shared Arial_16 As SpriteFont
    Public Shared OCRAEXT As SpriteFont
    Public Shared OCRAEXT_B As SpriteFont
    Public Shared OCRAEXT8 As SpriteFont
    Public Shared Quartz As SpriteFont
    Public Shared TNR As SpriteFont

    ''' <summary>
    ''' ContentManager caches assets by name, so calling Load again returns the same font objects.
    ''' Two fields load assets with different names: OCRAEXT reads OCRAEXT16 and OCRAEXT_B reads
    ''' BOLD_OCRAEXT16.
    ''' </summary>
    Public Shared Sub Load()
        Arial_8 = Globals.Content.Load(Of SpriteFont)("Arial_8")
        Arial_14 = Globals.Content.Load(Of SpriteFont)("Arial_14")
        Arial_16 = Globals.Content.Load(Of SpriteFont)("Arial_16")
        OCRAEXT = Globals.Content.Load(Of SpriteFont)("OCRAEXT16")
        OCRAEXT_B = Globals.Content.Load(Of SpriteFont)("BOLD_OCRAEXT16")
        OCRAEXT8 = Globals.Content.Load(Of SpriteFont)("OCRAEXT8")
        Quartz = Globals.Content.Load(Of SpriteFont)("Quartz")
        TNR = Globals.Content.Load(Of SpriteFont)("TNR")
    End Sub
End Class
End Namespace

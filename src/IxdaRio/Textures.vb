Imports Microsoft.Xna.Framework.Graphics
Namespace IxdaRio
''' <summary>
''' Shared textures loaded once at startup from fixed content paths.
''' </summary>
Public Class Textures
    ''' <summary>
    ''' Every shared field stays Nothing until Load runs, so drawing code must only run after Load
    ''' has finished.
    ''' </summary>
    Public Shared Null, SS, RAIN, SNOW, LOGO, TRANSLATE, SN, SC As Texture2D
    Public Shared ModSS0, ModSS1, ModSS2 As Texture2D

    ''' <summary>
    ''' Each asset goes through Globals.Content's Load, which caches by path, so calling Load again
    ''' reassigns the same instances. A missing asset makes Load throw, leaving the fields after it
    ''' unassigned.
    ''' </summary>
    Public Shared Sub Load()
        Null = Globals.Content.Load(Of Texture2D)("GFX/menuscreen")
        SS = Globals.Content.Load(Of Texture2D)("GFX/planets_sprites")
        RAIN = Globals.Content.Load(Of Texture2D)("GFX/rain")
        SNOW = Globals.Content.Load(Of Texture2D)("GFX/snow")
        LOGO = Globals.Content.Load(Of Texture2D)("GFX/NewEGlogoEN_WHT")
        TRANSLATE = Globals.Content.Load(Of Texture2D)("GFX/fonts")
        SN = Globals.Content.Load(Of Texture2D)("GFX/supernova prototype")
        SC = Globals.Content.Load(Of Texture2D)("GFX/CustShips")
        'MODDING
        ModSS0 = Globals.Content.Load(Of Texture2D)("GFX/ModSheet0")
        ' The three ModSheet assets load like the others and must exist for startup to finish.
        ModSS1 = Globals.Content.Load(Of Texture2D)("GFX/ModSheet1")
        ModSS2 = Globals.Content.Load(Of Texture2D)("GFX/ModSheet2")

    End Sub
End Class
End Namespace

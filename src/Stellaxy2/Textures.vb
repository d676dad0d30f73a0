' Holds the game's shared Texture2D sheets as shared fields. Load fills each field from
' Globals.Content by asset name, and Game1.LoadContent calls it after creating that content
' manager. Every field is Nothing until Load has run, so drawing code that uses these textures
' must run after LoadContent.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Textures

    ''' <summary>
    ''' Null is an ordinary field that receives a real texture. It is unrelated to Nothing.
    ''' </summary>
    Public Shared Null As Texture2D
    Public Shared SS As Texture2D
    Public Shared RAIN As Texture2D
    Public Shared SNOW As Texture2D
    Public Shared LOGO As Texture2D

    Public Shared TRANSLATE As Texture2D

    Public Shared SN As Texture2D
    Public Shared SC As Texture2D
    Public Shared QU As Texture2D
    Public Shared GC As Texture2D

    Public Shared ModSS0 As Texture2D
    Public Shared ModSS1 As Texture2D
    Public Shared ModSS2 As Texture2D
    Public Shared TS As Texture2D

    Public Shared Bitwit As Texture2D


    ''' <summary>
    ''' Names are looked up through the ResourceContentManager backed by the project's resources. A
    ''' missing asset throws, which aborts LoadContent before the screens exist.
    ''' </summary>
    Public Shared Sub Load()
        Null = Globals.Content.Load(Of Texture2D) _
                ("menuscreen1")

        SS = Globals.Content.Load(Of Texture2D) _
            ("planets_sprites")

        RAIN = Globals.Content.Load(Of Texture2D) _
            ("rain2")

        SNOW = Globals.Content.Load(Of Texture2D) _
            ("snow2")

        LOGO = Globals.Content.Load(Of Texture2D) _
            ("NewEGlogoEN_WHT1")

        TRANSLATE = Globals.Content.Load(Of Texture2D) _
            ("fonts1")

        SN = Globals.Content.Load(Of Texture2D) _
                ("supernova_prototype1")

        QU = Globals.Content.Load(Of Texture2D) _
                ("Quasar1")

        SC = Globals.Content.Load(Of Texture2D) _
                ("CustShips1")


        ModSS0 = Globals.Content.Load(Of Texture2D) _
            ("ModSheet01")

        ModSS1 = Globals.Content.Load(Of Texture2D) _
            ("ModSheet11")

        ModSS2 = Globals.Content.Load(Of Texture2D) _
            ("ModSheet21")
        GC = Globals.Content.Load(Of Texture2D) _
            ("GasCloud1")
        TS = Globals.Content.Load(Of Texture2D) _
            ("Title_Screens1")
        Bitwit = Globals.Content.Load(Of Texture2D) _
            ("Bitwit")
    End Sub

End Class
End Namespace

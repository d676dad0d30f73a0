' Loads nine music tracks, gives MusicKeeper one looping instance of each, and sets all of them to
' the music volume. Load overwrites the Music and Sounds settings with 50 before applying the
' volume. It must run after Globals.Content exists, which Game1.LoadContent ensures. Volume can be
' called again later to apply a changed music setting to every track.
Imports Microsoft.Xna.Framework.Audio

Namespace Stellaxy2
Public Class Moosiki
#Region "Variables"


    Public Shared Abandoned As SoundEffect

    Public Shared Boss1 As SoundEffect

    Public Shared Credits As SoundEffect

    Public Shared Exploring As SoundEffect

    Public Shared Fight As SoundEffect

    Public Shared Mainmenu As SoundEffect

    Public Shared SS As SoundEffect

    Public Shared Trade As SoundEffect

    Public Shared SkiaKing As SoundEffect
#End Region


    ''' <summary>
    ''' The steps must stay in this order: load the effects, create the instances, set looping, then
    ''' set the volume. Volume dereferences the instances made here.
    ''' </summary>
    Public Shared Sub Load()

        Abandoned = Globals.Content.Load(Of SoundEffect)("AbandonedShip")
        Boss1 = Globals.Content.Load(Of SoundEffect)("BossFight")
        Credits = Globals.Content.Load(Of SoundEffect)("Credits")
        Exploring = Globals.Content.Load(Of SoundEffect)("Exploring")
        Fight = Globals.Content.Load(Of SoundEffect)("Fight")
        Mainmenu = Globals.Content.Load(Of SoundEffect)("MainMenu")
        SS = Globals.Content.Load(Of SoundEffect)("SSview")
        Trade = Globals.Content.Load(Of SoundEffect)("TradeCentre")
        SkiaKing = Globals.Content.Load(Of SoundEffect)("SkiaKingTheme")

        ' Each instance can be played, stopped and adjusted on its own, while the SoundEffect it
        ' came from stays loaded for reuse.
        MusicKeeper.Abandoned = Abandoned.CreateInstance()
        MusicKeeper.Boss1 = Boss1.CreateInstance()
        MusicKeeper.Credits = Credits.CreateInstance()
        MusicKeeper.Exploring = Exploring.CreateInstance()
        MusicKeeper.Fight = Fight.CreateInstance()
        MusicKeeper.Mainmenu = Mainmenu.CreateInstance()
        MusicKeeper.SS = SS.CreateInstance()
        MusicKeeper.Trade = Trade.CreateInstance()
        MusicKeeper.SkiaKing = SkiaKing.CreateInstance()

        MusicKeeper.Abandoned.IsLooped = True
        MusicKeeper.Boss1.IsLooped = True
        MusicKeeper.Credits.IsLooped = True
        MusicKeeper.Exploring.IsLooped = True
        MusicKeeper.Fight.IsLooped = True
        MusicKeeper.Mainmenu.IsLooped = True
        MusicKeeper.SS.IsLooped = True
        MusicKeeper.Trade.IsLooped = True
        MusicKeeper.SkiaKing.IsLooped = True

        ' These settings are forced to 50 on every Load, so music starts at a volume of 0.5
        ' whatever values were held before.
        PlayerSettings.Music = 50
        PlayerSettings.Sounds = 50
        Volume()
    End Sub

    ''' <summary>
    ''' Music/100 is floating-point division, so 75 gives 0.75. SoundEffectInstance.Volume accepts
    ''' only 0 to 1, so Music must stay within 0 to 100. Only Music is applied here; Sounds is not
    ''' used.
    ''' </summary>
    Public Shared Sub Volume()


        MusicKeeper.Abandoned.Volume = PlayerSettings.Music / 100
        MusicKeeper.Boss1.Volume = PlayerSettings.Music / 100
        MusicKeeper.Credits.Volume = PlayerSettings.Music / 100
        MusicKeeper.Exploring.Volume = PlayerSettings.Music / 100
        MusicKeeper.Fight.Volume = PlayerSettings.Music / 100
        MusicKeeper.Mainmenu.Volume = PlayerSettings.Music / 100
        MusicKeeper.SS.Volume = PlayerSettings.Music / 100
        MusicKeeper.Trade.Volume = PlayerSettings.Music / 100
        MusicKeeper.SkiaKing.Volume = PlayerSettings.Music / 100

    End Sub


End Class
End Namespace

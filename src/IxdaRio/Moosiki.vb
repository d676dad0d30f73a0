' Loads nine music tracks from content, makes one looping playback instance of each and stores it
' in MusicKeeper, then sets their volume. Volume reapplies PlayerSettings.Music to all nine
' instances. It can only run after Load, because the instances it touches are created there.
Imports Microsoft.Xna.Framework.Audio

Namespace IxdaRio
Public Class Moosiki
    ''' <summary>
    ''' Load/Update Music Player
    ''' </summary>
    Public Shared Sub Load()
        'load all moosiks
        Moosiki.Abandoned = Globals.Content.Load(Of SoundEffect)("Moosik/AbandonedShip")
        ' Assets are named relative to the content root; a missing one throws, and the tracks
        ' after it are not loaded.
        Boss1 = Globals.Content.Load(Of SoundEffect)("Moosik/BossFight")
        Moosiki.Credits = Globals.Content.Load(Of SoundEffect)("Moosik/Credits")
        Exploring = Globals.Content.Load(Of SoundEffect)("Moosik/Exploring")
        Fight = Globals.Content.Load(Of SoundEffect)("Moosik/Fight")
        Mainmenu = Globals.Content.Load(Of SoundEffect)("Moosik/MainMenu")
        SS = Globals.Content.Load(Of SoundEffect)("Moosik/SSview")
        Trade = Globals.Content.Load(Of SoundEffect)("Moosik/TradeCentre")
        SkiaKing = Globals.Content.Load(Of SoundEffect)("Moosik/SkiaKingTheme")


        ' Playback goes through these MusicKeeper instances; the SoundEffect fields here only
        ' supply them.
        MusicKeeper.Abandoned = Moosiki.Abandoned.CreateInstance
        MusicKeeper.Boss1 = Moosiki.Boss1.CreateInstance
        MusicKeeper.Credits = Moosiki.Credits.CreateInstance
        MusicKeeper.Exploring = Moosiki.Exploring.CreateInstance
        MusicKeeper.Fight = Moosiki.Fight.CreateInstance
        MusicKeeper.Mainmenu = Moosiki.Mainmenu.CreateInstance
        MusicKeeper.SS = Moosiki.SS.CreateInstance
        MusicKeeper.Trade = Moosiki.Trade.CreateInstance
        MusicKeeper.SkiaKing = Moosiki.SkiaKing.CreateInstance


        ' Looping is set once per instance here, so a track restarts by itself when it ends.
        MusicKeeper.Abandoned.IsLooped = True
        MusicKeeper.Boss1.IsLooped = True
        MusicKeeper.Credits.IsLooped = True
        MusicKeeper.Exploring.IsLooped = True
        MusicKeeper.Fight.IsLooped = True
        MusicKeeper.Mainmenu.IsLooped = True
        MusicKeeper.SS.IsLooped = True
        MusicKeeper.Trade.IsLooped = True
        MusicKeeper.SkiaKing.IsLooped = True


        ' Volume runs after the instances exist, so the starting level matches the player's
        ' setting.
        Volume()

    End Sub

    Public Shared Sub Volume()
        ' The 0 to 100 setting maps to an instance volume of 0 to 1; e.g. 75 gives 0.75. VB's / is
        ' floating-point division, so integer settings are not truncated to 0.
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
    ''' <summary>
    ''' Source effects that the MusicKeeper instances are created from.
    ''' </summary>
    Public Shared Abandoned As SoundEffect
    Public Shared Boss1 As SoundEffect
    Public Shared Credits As SoundEffect
    Public Shared Exploring As SoundEffect
    Public Shared Fight As SoundEffect
    Public Shared Mainmenu As SoundEffect
    Public Shared SS As SoundEffect
    Public Shared Trade As SoundEffect
    Public Shared SkiaKing As SoundEffect

End Class

End Namespace

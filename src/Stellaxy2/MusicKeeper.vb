' Shared music instances that any screen can start. They are Nothing until assigned, and Notice
' plays Mainmenu, so that one must be loaded before Notice runs.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Namespace Stellaxy2
Public Class MusicKeeper
    Public Shared Abandoned As SoundEffectInstance
    Public Shared Boss1 As SoundEffectInstance
    Public Shared Credits As SoundEffectInstance
    Public Shared Exploring As SoundEffectInstance
    Public Shared Fight As SoundEffectInstance
    Public Shared Mainmenu As SoundEffectInstance
    Public Shared SS As SoundEffectInstance
    Public Shared Trade As SoundEffectInstance
    Public Shared SkiaKing As SoundEffectInstance
End Class
End Namespace

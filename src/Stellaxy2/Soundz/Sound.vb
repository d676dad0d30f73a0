' Caches sound effects by name, loading each from the game's content under "Sounds/" the first
' time it is asked for. Initialize must run before LoadSound or UnloadSound. Later Initialize
' calls keep the first game.
Imports System.Collections.Generic
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio

Namespace Stellaxy2.Soundz
Public Class Sound
    Private Shared Sounds As Dictionary(Of String, SoundEffect)
    Private Shared game As Game

    Public Shared Sub Initialize(game As Game)
        If Sound.game Is Nothing Then
            Sound.game = game
        End If

        If ([Sounds] Is Nothing) Then
            [Sounds] = New Dictionary(Of String, SoundEffect)()
        End If
    End Sub

    Public Shared Function LoadSound(Name As String) As SoundEffect
        If (Not [Sounds].ContainsKey(Name)) Then
            ' The name "Laser" loads the asset "Sounds/Laser" and caches it under "Laser".
            [Sounds].Add(Name, game.Content.Load(Of SoundEffect)(String.Format("Sounds/{0}", Name)))
        End If

        Return [Sounds](Name)
    End Function

    Public Shared Sub UnloadSound(Name As String)
        If [Sounds].ContainsKey(Name) Then
            ' Only the cache entry is dropped, so the next LoadSound asks the content manager
            ' again.
            [Sounds].Remove(Name)
        End If
    End Sub
End Class
End Namespace

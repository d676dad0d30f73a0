' Loads 32 one-shot sound effects from the content folder into shared fields, for other code to
' play by name. Load must run after Globals.Content is set, and before any of these fields is
' used, since they are Nothing until then.
Imports Microsoft.Xna.Framework.Audio

Namespace IxdaRio
Public Class Sounds
    ''' <summary>
    ''' Each field is Nothing until Load runs; Load fills every one of the 32 fields declared here.
    ''' </summary>
    Public Shared ChargePew, Crash, CrashWarn, Door, DoorClose, Explode, FTL, GameOver, HoloClose, HoloOpen, Land, LowBatt, Mining, Paint _
        As SoundEffect
    Public Shared Pew, QuestDone, Rain, Repair, Rover, SellBuy, ShieldUp, SlopeWaterWarn, Snow, SolarPanel, Spark, SpeedWarn, Sploosh, Tablet, Thrust _
        As SoundEffect
    Public Shared Thunder, Warping, MenuBeep As SoundEffect

    ''' <summary>
    ''' Assets load in order; if one is missing, Load throws there and every field after it stays
    ''' Nothing.
    ''' </summary>
    Public Shared Sub Load()
        ChargePew = Globals.Content.Load(Of SoundEffect)("Sounds/ChargePew")
        Crash = Globals.Content.Load(Of SoundEffect)("Sounds/Crash")
        CrashWarn = Globals.Content.Load(Of SoundEffect)("Sounds/CrashWarning")
        Door = Globals.Content.Load(Of SoundEffect)("Sounds/Door")
        DoorClose = Globals.Content.Load(Of SoundEffect)("Sounds/DoorClose")
        ' The field name and the asset name need not match. Only the string here must match the
        ' content file's name, so renaming that file means changing the string.
        Explode = Globals.Content.Load(Of SoundEffect)("Sounds/Eplode")
        FTL = Globals.Content.Load(Of SoundEffect)("Sounds/FTL")
        GameOver = Globals.Content.Load(Of SoundEffect)("Sounds/GameOver")
        HoloClose = Globals.Content.Load(Of SoundEffect)("Sounds/HoloClose")
        HoloOpen = Globals.Content.Load(Of SoundEffect)("Sounds/HoloOpen")
        Land = Globals.Content.Load(Of SoundEffect)("Sounds/Land")
        ' Asset names may contain spaces; the string must match the content file's name exactly.
        LowBatt = Globals.Content.Load(Of SoundEffect)("Sounds/Low Battery")
        Mining = Globals.Content.Load(Of SoundEffect)("Sounds/Mining")
        Paint = Globals.Content.Load(Of SoundEffect)("Sounds/Paint")
        Pew = Globals.Content.Load(Of SoundEffect)("Sounds/Pew")
        QuestDone = Globals.Content.Load(Of SoundEffect)("Sounds/QuestDone")
        Rain = Globals.Content.Load(Of SoundEffect)("Sounds/Rain")
        Repair = Globals.Content.Load(Of SoundEffect)("Sounds/Repair")
        ' This asset name is lowercase unlike most others here, and it must still match the file's
        ' name.
        Rover = Globals.Content.Load(Of SoundEffect)("Sounds/rover")
        SellBuy = Globals.Content.Load(Of SoundEffect)("Sounds/SellBuy")
        ShieldUp = Globals.Content.Load(Of SoundEffect)("Sounds/Shieldup")
        SlopeWaterWarn = Globals.Content.Load(Of SoundEffect)("Sounds/SlopeWaterWarn")
        Snow = Globals.Content.Load(Of SoundEffect)("Sounds/Snow")
        SolarPanel = Globals.Content.Load(Of SoundEffect)("Sounds/SolarPanel")
        Spark = Globals.Content.Load(Of SoundEffect)("Sounds/Spark")
        SpeedWarn = Globals.Content.Load(Of SoundEffect)("Sounds/SpeedWarning")
        Sploosh = Globals.Content.Load(Of SoundEffect)("Sounds/Sploosh")
        Tablet = Globals.Content.Load(Of SoundEffect)("Sounds/Tablet")
        Thrust = Globals.Content.Load(Of SoundEffect)("Sounds/Thrust")
        Thunder = Globals.Content.Load(Of SoundEffect)("Sounds/Thunder")
        Warping = Globals.Content.Load(Of SoundEffect)("Sounds/Warping")
        ' The menu sound is loaded last, along with the gameplay sounds, so it too is Nothing
        ' until Load has run.
        MenuBeep = Globals.Content.Load(Of SoundEffect)("Sounds/MenuBeep")

    End Sub

End Class
End Namespace

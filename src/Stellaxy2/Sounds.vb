Imports Microsoft.Xna.Framework.Audio

Namespace Stellaxy2
''' <summary>
''' One-shot sound effects, loaded once and shared. Unlike music, no instances, looping or volume
''' are set up here; callers play these directly.
''' </summary>
Public Class Sounds
    ''' <summary>
    ''' Each field stays Nothing until Load assigns it, so code that plays one of these before Load
    ''' has run gets a NullReferenceException. Because the fields are Shared, one loaded effect
    ''' serves every caller.
    ''' </summary>
    Public Shared ChargePew As SoundEffect
    Public Shared Crash As SoundEffect
    Public Shared CrashWarn As SoundEffect
    Public Shared Door As SoundEffect
    Public Shared DoorClose As SoundEffect
    Public Shared Explode As SoundEffect
    Public Shared FTL As SoundEffect
    Public Shared GameOver As SoundEffect
    Public Shared HoloClose As SoundEffect
    Public Shared HoloOpen As SoundEffect
    Public Shared Land As SoundEffect
    Public Shared LowBatt As SoundEffect
    Public Shared Mining As SoundEffect
    Public Shared Paint As SoundEffect
    Public Shared Pew As SoundEffect
    Public Shared QuestDone As SoundEffect
    Public Shared Rain As SoundEffect
    Public Shared Repair As SoundEffect
    Public Shared Rover As SoundEffect
    Public Shared SellBuy As SoundEffect
    Public Shared ShieldUp As SoundEffect
    Public Shared SlopeWaterWarn As SoundEffect
    Public Shared Snow As SoundEffect
    Public Shared SolarPanel As SoundEffect
    Public Shared Spark As SoundEffect
    Public Shared SpeedWarn As SoundEffect
    Public Shared Sploosh As SoundEffect
    Public Shared Tablet As SoundEffect
    Public Shared Thrust As SoundEffect
    Public Shared Thunder As SoundEffect
    Public Shared Warping As SoundEffect
    ''' <summary>
    ''' MenuBeep is declared and loaded last, outside the alphabetical order of the other fields.
    ''' Adding a sound needs both a field here and a matching assignment in Load.
    ''' </summary>
    Public Shared MenuBeep As SoundEffect
    ''' <summary>
    ''' Loaded by embedded resource name, and several names differ from the fields (CrashWarning,
    ''' Low_Battery, Rain3, rover1, Thrust1). Renaming a resource means updating the string here. A
    ''' failing load propagates out of LoadContent and Run, so outside dev builds it ends in a crash
    ''' report.
    ''' </summary>
    Public Shared Sub Load()

        ' The loads run one after another in field order. If one throws, the fields assigned
        ' before it keep their new effects, and each later field stays Nothing or keeps its value
        ' from an earlier Load call.
        ChargePew = Globals.Content.Load(Of SoundEffect) _
                ("ChargePew")
        Crash = Globals.Content.Load(Of SoundEffect) _
                ("Crash")
        CrashWarn = Globals.Content.Load(Of SoundEffect) _
                ("CrashWarning")
        Door = Globals.Content.Load(Of SoundEffect) _
                 ("Door")
        DoorClose = Globals.Content.Load(Of SoundEffect) _
                 ("DoorClose")
        ' Like the names listed above, this key does not match its field: Explode loads the
        ' resource named Eplode.
        Explode = Globals.Content.Load(Of SoundEffect) _
                ("Eplode")
        FTL = Globals.Content.Load(Of SoundEffect) _
                ("FTL")
        GameOver = Globals.Content.Load(Of SoundEffect) _
                ("GameOver")
        HoloClose = Globals.Content.Load(Of SoundEffect) _
                ("HoloClose")
        HoloOpen = Globals.Content.Load(Of SoundEffect) _
                ("HoloOpen")
        Land = Globals.Content.Load(Of SoundEffect) _
                ("Land")
        LowBatt = Globals.Content.Load(Of SoundEffect) _
                ("Low_Battery")
        Mining = Globals.Content.Load(Of SoundEffect) _
                ("Mining")
        Paint = Globals.Content.Load(Of SoundEffect) _
                ("Paint")
        Pew = Globals.Content.Load(Of SoundEffect) _
                ("Pew")
        QuestDone = Globals.Content.Load(Of SoundEffect) _
                ("QuestDone")
        Rain = Globals.Content.Load(Of SoundEffect) _
                ("Rain3")
        Repair = Globals.Content.Load(Of SoundEffect) _
                ("Repair")
        Rover = Globals.Content.Load(Of SoundEffect) _
                ("rover1")
        SellBuy = Globals.Content.Load(Of SoundEffect) _
                ("SellBuy")
        ' ShieldUp and SpeedWarn also load under keys that differ from their fields. ShieldUp uses
        ' Shieldup, which differs only in casing, and SpeedWarn uses SpeedWarning.
        ShieldUp = Globals.Content.Load(Of SoundEffect) _
                ("Shieldup")
        SlopeWaterWarn = Globals.Content.Load(Of SoundEffect) _
                ("SlopeWaterWarn")
        ' Snow loads Snow3, which follows the same numbered naming as Rain3 above, so the field
        ' name alone does not show which resource is used.
        Snow = Globals.Content.Load(Of SoundEffect) _
                ("Snow3")
        SolarPanel = Globals.Content.Load(Of SoundEffect) _
                ("SolarPanel")
        Spark = Globals.Content.Load(Of SoundEffect) _
                ("Spark")
        SpeedWarn = Globals.Content.Load(Of SoundEffect) _
                ("SpeedWarning")
        Sploosh = Globals.Content.Load(Of SoundEffect) _
                ("Sploosh")
        Tablet = Globals.Content.Load(Of SoundEffect) _
                ("Tablet")
        Thrust = Globals.Content.Load(Of SoundEffect) _
                ("Thrust1")
        Thunder = Globals.Content.Load(Of SoundEffect) _
                ("Thunder")
        Warping = Globals.Content.Load(Of SoundEffect) _
                ("Warping")
        ' This is the last of the 32 assignments, one for each field. Once it returns without
        ' throwing, every field declared above has been assigned by this call.
        MenuBeep = Globals.Content.Load(Of SoundEffect) _
        ("MenuBeep")
    End Sub
End Class
End Namespace

' Holds the player's persistent state as shared fields: ship stats, resources, upgrades, skills,
' audio and display options, story progress and a fixed-size inventory. Every part of the game
' reads and writes these fields directly. Reset puts everything back to its starting value and is
' also where the inventory slots are created and given grid positions. AddToInv then fills those
' slots by name.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class PlayerSettings
    Public Shared fuel As Double = 100
    Public Shared fuelmax As Double = 100
    Public Shared fueltype As Integer = 0
    Public Shared consumption As Double = 0.05
    Public Shared HP As Single = 100
    Public Shared HPmax As Single = 100
    Public Shared probes As Integer = 6
    Public Shared maxsped As Single = 3
    Public Shared GalaxySped As Single = 1
    Public Shared Thrust As Single = 0.2
    Public Shared ShipFuel As Single = 10000
    Public Shared ShipFuelmax As Single = 10000
    Public Shared Missile As Integer = 5
    Public Shared Damage As Single = 1
    Public Shared Moneys As Double = 100
    Public Shared Upgrades(0 To 24) As Boolean
    Public Shared EngineType As Integer = 0
    Public Shared Weapon As Integer = 0
    Public Shared Skins As String = "11000000000000001100000000000000110000000000000011000000000000001100000000000000110000000000000000000000000000000"
    Public Shared ShipType As Integer = 0
    Public Shared SkinNum As Integer = 0
    Public Shared ShipCol As Color = Color.White
    Public Shared Parachutu As Double = 0.1
    Public Shared Ores(0 To 200) As Integer
    Public Shared energy As Double = (320)
    Public Shared emax As Integer = (300)
    Public Shared HasFloatie As Boolean = False
    Public Shared Chargerate As Single = 1
    Public Shared MiningMult As Single = 1
    Public Shared UsageRate As Single = 0.1
    Public Shared InvOpen As Boolean = False
    Public Shared ore As Double = 0
    Public Shared HALP As Boolean = False
    Public Shared Hints As Boolean = True
    Public Shared Achievements(0 To 100) As Integer
    Public Shared Fullscreen As Integer = 0
    Public Shared Difficulty As Integer = 0
    Public Shared Music As Integer = 55
    Public Shared Sounds As Integer = 65
    Public Shared VocalTracks As Integer = 100
    Public Shared Piloting As Integer = 1
    Public Shared Mining As Integer = 1
    Public Shared Weapons As Integer = 1
    Public Shared Charisma As Integer = 1
    Public Shared Bravery As Integer = 1
    Public Shared OurtiItems(0 To 9) As Boolean
    Public Shared StoryProg As Integer = -1
    Public Shared EEPlanets As String = "00000000"
    ''' <summary>
    ''' 301 slots, indices 0 to 300. Reset is where each slot gets a fresh InventoryItem with an
    ''' empty name, zero value and a grid location.
    ''' </summary>
    Public Shared Inventory(0 To 300) As InventoryItem
    Public Shared Streamer As String = "NYET"
    ''' <summary>
    ''' Scans the slots in order and stops at the first one that either already holds this name,
    ''' adding num to its value, or is empty, claiming it with num. A negative num lowers the stored
    ''' value. If every slot is full with other names, nothing is added.
    ''' </summary>
    Public Shared Sub AddToInv(ByVal name As String, ByVal num As Integer)
        For d = 0 To Inventory.Length - 1
            If Inventory(d).Name = name Then Inventory(d).value += num : Exit For
            If Inventory(d).Name = "" Then Inventory(d).Name = name : Inventory(d).value = num : Exit For
        Next
    End Sub
    Public Shared Sub RemovInv(name As String, num As Integer)
    End Sub
    ''' <summary>
    ''' Restores every field to its declared default, including the audio and display options. Hints
    ''' is the only field left untouched. The arrays are cleared in place, while the inventory is
    ''' rebuilt with new items.
    ''' </summary>
    Public Shared Sub Reset()
        fuel = 100
        fuelmax = 100
        fueltype = 0
        consumption = 0.05
        HP = 100
        HPmax = 100
        probes = 6
        maxsped = 3
        GalaxySped = 1
        Thrust = 0.2
        ShipFuel = 10000
        ShipFuelmax = 10000
        Missile = 5
        Damage = 1
        Moneys = 100
        For i = 0 To Upgrades.Length - 1
            Upgrades(i) = False
        Next
        EngineType = 0
        Weapon = 0
        Skins = "11000000000000001100000000000000110000000000000011000000000000001100000000000000110000000000000000000000000000000"
        ShipType = 0
        SkinNum = 0
        ShipCol = Color.White
        Parachutu = 0.1
        For i = 0 To Ores.Length - 1
            Ores(i) = 0
        Next
        energy = 320
        emax = 300
        HasFloatie = False
        Chargerate = 1
        MiningMult = 1
        UsageRate = 0.1
        InvOpen = False
        ore = 0
        HALP = False
        For i = 0 To Achievements.Length - 1
            Achievements(i) = 0
        Next
        Fullscreen = 0
        Difficulty = 0
        Piloting = 1
        Mining = 1
        Weapons = 1
        Charisma = 1
        Bravery = 1
        For i = 0 To OurtiItems.Length - 1
            OurtiItems(i) = False
        Next
        For d = 0 To Inventory.Length - 1
            Inventory(d) = New InventoryItem()
            Inventory(d).Name = ""
            Inventory(d).value = 0
            ' Lays the slots out on a grid 20 columns wide. For example, slot 45 gets (45 Mod 20,
            ' Floor(45 / 20)) = (5, 2). The last slot, 300, lands alone at (0, 15).
            Inventory(d).Loc = New Point(d Mod 20, Math.Floor(d / 20))
        Next
        Music = 55
        Sounds = 65
        VocalTracks = 100
        StoryProg = -1
        EEPlanets = "00000000"
        Streamer = "NYET"

    End Sub
End Class
End Namespace

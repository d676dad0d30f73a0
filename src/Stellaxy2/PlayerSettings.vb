' Keeps all player progress and options as shared fields. AddToInv sends known ore names to fixed
' slots in Ores and every other name to the Inventory array. RemovInv and InInv search only
' Inventory. Reset restores the defaults and creates a fresh item in every Inventory and Bases
' slot, so the name checks in the inventory methods depend on it having run first.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class PlayerSettings
    'INVENTORY
    Public Shared Inventory(300) As InventoryItem
    'FUEL
    Public Shared fuel As Double = 100
    Public Shared fuelmax As Double = 100
    Public Shared fueltype As Integer = 0
    Public Shared consumption As Double = 0.05
    'HEALTH
    Public Shared HP As Single = 100
    Public Shared HPmax As Single = 100
    'Probes
    Public Shared probes As Integer = 6
    'MOVEMENT
    Public Shared maxsped As Single = 3
    Public Shared GalaxySped As Single = 1
    Public Shared Thrust As Single = 0.2
    'LASER
    Public Shared ShipFuel As Single = 10000
    Public Shared ShipFuelmax As Single = 10000
    'MISSILES
    Public Shared Missile As Integer = 5
    'WEAPON DAMAGE
    Public Shared Damage As Single = 1
    'MONEY
    Public Shared Moneys As Double = 100
    'UPGRADES
    Public Shared Upgrades(26) As Boolean
    'ENGINES
    Public Shared EngineType As Integer = 0
    'WEAPONS
    Public Shared Weapon As Integer = 0
    'Skins
    Public Shared Skins As String = "11000000000000001100000000000000110000000000000011000000000000001100000000000000110000000000000000000000000000000"
    Public Shared ShipType As Integer = 0
    Public Shared SkinNum As Integer = 0
    Public Shared ShipCol As Color = Color.White
    'Parachute
    Public Shared Parachutu As Double = 0.1
    ''' <summary>
    ''' Slots 0 to 200; AddToInv uses only indexes 100 to 123.
    ''' </summary>
    Public Shared Ores(200) As Integer
    'Energy
    Public Shared energy As Double = 320
    Public Shared emax As Integer = 300
    Public Shared HasFloatie As Boolean = False
    Public Shared Chargerate As Single = 1
    Public Shared MiningMult As Single = 1
    Public Shared UsageRate As Single = 0.1
    Public Shared InvOpen As Boolean = False
    Public Shared ore As Double = 0
    'HALP
    Public Shared HALP As Boolean = False
    Public Shared Hints As Boolean = True
    Public Shared Achievements(100) As Integer
    'Settings
    Public Shared Fullscreen As Integer = 0
    Public Shared Difficulty As Integer = 0
    ''' <summary>
    ''' Reset sets Music to 55 and Sounds to 65, not these starting values.
    ''' </summary>
    Public Shared Music As Integer = 42
    Public Shared Sounds As Integer = 50
    Public Shared VocalTracks As Integer = 100
    'STATS
    Public Shared Piloting As Integer = 1
    Public Shared Mining As Integer = 1
    Public Shared Weapons As Integer = 1
    Public Shared Charisma As Integer = 1
    Public Shared Bravery As Integer = 1
    Public Shared OurtiItems(9) As Boolean
    Public Shared StoryProg As Integer = -1
    'Misc.
    Public Shared EEPlanets As String = "00000000"
    Public Shared Streamer As String = "NYET"
    Public Shared FactionCoords As New Vector2(0, 0)
    Public Shared MechLevel As Integer = 0
    Public Shared MechDamage As Integer = 1
    Public Shared DungeonLevel As Integer = 0
    Public Shared Bases(100) As PlanetBase
    ''' <summary>
    ''' Names are matched exactly. A negative num lowers the count. For example, ("Iron", 3) adds 3
    ''' to Ores(101).
    ''' </summary>
    Shared Sub AddToInv(ByVal name As String, ByVal num As Integer)
        Select Case name
            Case "Rock"
                Ores(100) += num
            Case "Iron"
                Ores(101) += num
            Case "Aluminium"
                Ores(102) += num

            Case "Tin"
                Ores(103) += num
            Case "Sulpher"
                Ores(104) += num
            Case "Potassium"
                Ores(105) += num


            Case "Copper"
                Ores(106) += num
            Case "Nickel"
                Ores(107) += num
            Case "Silver"
                Ores(108) += num

            Case "Phosphor"
                Ores(109) += num
            Case "Lithium"
                Ores(110) += num
            Case "Magnesium"
                Ores(111) += num

            Case "Chromite"
                Ores(112) += num
            Case "Lead"
                Ores(113) += num
            Case "Platinum"
                Ores(114) += num

            Case "Gold"
                Ores(115) += num
            Case "Cobalt"
                Ores(116) += num
            Case "Silicon"
                Ores(117) += num

            Case "Uranium"
                Ores(118) += num
            Case "Ouranosium"
                Ores(119) += num
            Case "Zinc"
                Ores(120) += num

            Case "Gallium"
                Ores(121) += num
            Case "Caesium"
                Ores(122) += num
            Case "Mercury"
                Ores(123) += num
            Case Else
                ' Scans from slot 0: a slot with the same name gets num added, otherwise the first
                ' empty slot takes the name. The scan stops at the first empty slot, so it depends
                ' on items being packed at the front. If all 301 slots hold other names, nothing
                ' is added.
                For i As Integer = 0 To Inventory.Length - 1
                    If Inventory(i).Name = name Then
                        Inventory(i).value += num
                        Exit For
                    End If
                    If Inventory(i).Name = "" Then
                        Inventory(i).Name = name
                        Inventory(i).value = num
                        Exit For
                    End If
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Only Inventory is searched, so ore names stored in Ores are not affected. A missing name
    ''' changes nothing. A count that ends above or below zero keeps the slot and stops the search.
    ''' When the count reaches exactly 0, the slot is cleared and the loop continues, so any later
    ''' slot with the same name is also reduced by num.
    ''' </summary>
    Shared Sub RemovInv(ByVal name As String, ByVal num As Integer)
        For i As Integer = 0 To Inventory.Length - 1
            If Inventory(i).Name = name Then
                Inventory(i).value -= num
                If Inventory(i).value = 0 Then
                    Inventory(i).Name = ""
                Else
                    Exit For
                End If

            End If
        Next
        ' One forward pass moves each item down into an empty slot just before it. For [A, "", B,
        ' C], i=1 moves B and then i=2 moves C, giving [A, B, C, ""].
        For i As Integer = 0 To Inventory.Length - 2
            If Inventory(i).Name = "" Then
                If Inventory(i + 1).Name <> "" Then
                    Inventory(i).Name = Inventory(i + 1).Name
                    Inventory(i).value = Inventory(i + 1).value
                    Inventory(i + 1).Name = ""
                    Inventory(i + 1).value = 0
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True as soon as any slot has the name, whatever its count; ores held in Ores are
    ''' never found here.
    ''' </summary>
    Public Shared Function InInv(ByVal name As String) As Boolean
        Dim v As Boolean = False
        For i As Integer = 0 To Inventory.Length - 1
            If Inventory(i).Name = name Then
                v = True
                Exit For
            End If
        Next
        Return v
    End Function
    'RESET
    Public Shared Sub Reset(Optional ByVal PlayerDetails As Boolean = True)
        'FUEL 
        fuel = 100
        fuelmax = 100
        fueltype = 0
        consumption = 0.05
        'HEALTH
        HP = 100
        HPmax = 100
        'Probes
        probes = 6
        'MOVEMENT
        maxsped = 3
        GalaxySped = 1
        Thrust = 0.2
        'LASER
        ShipFuel = 10000
        ShipFuelmax = 10000
        'MISSILES
        Missile = 5
        'WEAPON DAMAGE
        Damage = 1
        'MONEY
        Moneys = 100
        'UPGRADES
        For i As Integer = 0 To Upgrades.Length - 1
            Upgrades(i) = False
        Next
        'ENGINES
        EngineType = 0
        'WEAPONS
        Weapon = 0
        'SKINSSSSSSS
        Skins = "11000000000000001100000000000000110000000000000011000000000000001100000000000000110000000000000000000000000000000"
        ShipType = 0
        SkinNum = 0
        ShipCol = Color.White
        'Parachute
        Parachutu = 0.1
        'Ores
        For i As Integer = 0 To Ores.Length - 1
            Ores(i) = 0
        Next
        'Energy
        energy = 320
        emax = 300
        HasFloatie = False
        Chargerate = 1
        MiningMult = 1
        UsageRate = 0.1
        InvOpen = False
        ore = 0
        'HALP
        HALP = False
        For i As Integer = 0 To Achievements.Length - 1
            Achievements(i) = 0
        Next
        ' Display and difficulty settings are reset along with progress.
        Fullscreen = 0
        Difficulty = 0

        Piloting = 1
        Mining = 1
        Weapons = 1
        Charisma = 1
        Bravery = 1
        For i As Integer = 0 To OurtiItems.Length - 1
            ' Assigning the Integer 0 converts to False for this Boolean array.
            OurtiItems(i) = 0
        Next
        For i As Integer = 0 To Inventory.Length - 1
            Inventory(i) = New InventoryItem
            Inventory(i).Name = ""
            Inventory(i).value = 0
            ' Column is i Mod 20 and row is Floor(i / 20). For example, i=45 gives (5,2), and the
            ' last slot, 300, gives (0,15).
            Inventory(i).Loc = New Point(i Mod 20, Math.Floor(i / 20))
        Next
        'SETTINGS
        Music = 55
        Sounds = 65
        VocalTracks = 100

        StoryProg = -1
        EEPlanets = "00000000"
        Streamer = "NYET"
        ' The optional flag controls only whether the appearance values in IPlayerSettings go back
        ' to defaults; it is True unless the caller passes False.
        If PlayerDetails Then
            IPlayerSettings.EyeC = Color.Black
            IPlayerSettings.Hair = 1
            IPlayerSettings.HairC = New Microsoft.Xna.Framework.Color(76, 76, 76)
            IPlayerSettings.SkinC = New Microsoft.Xna.Framework.Color(223, 188, 167)
        End If
        Hints = True
        FactionCoords = New Vector2(0, 0)
        MechLevel = 0
        MechDamage = 1
        DungeonLevel = 0
        For i As Integer = 0 To Bases.Length - 1
            Bases(i) = New PlanetBase
            ' Each base slot starts at Location (-1,-1,-1,-1) with zero production, and its single
            ' Storage item has an empty name and a count of 0.
            Bases(i).Location = New Microsoft.Xna.Framework.Vector4(-1, -1, -1, -1)
            Bases(i).Production = 0
            Bases(i).Storage = New InventoryItem
            Bases(i).Storage.Name = ""
            Bases(i).Storage.value = 0
        Next
    End Sub
End Class
End Namespace

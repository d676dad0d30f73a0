' Drives one combatant in a faction battle: Init gives the ship a square hit size from its Species
' code, and each AI call runs one tick of poison damage, movement, aiming and firing for that
' species. Most timing uses integer countdown fields that AI lowers by one per call and refills
' with a random span once they reach zero or below. Ships put what they create into shared lists
' on Faction_Battle (Bullets, Ships, PowerUps) and read the player position from
' Faction_Battle.PLayerloc, so AI changes state outside this object. Species 1 fires bullets with
' IsAlly = False, while every other species that fires marks its bullets as allied. Init reads
' Species and IsBoss, so it must run after both are set.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
''' <summary>
''' One ship whose behaviour is chosen entirely by its Species number. Its fields are public and are
''' set directly by whoever creates the ship, as the boss spawn in AI does.
''' </summary>
Public Class FB_Ship
    ''' <summary>
    ''' Hit points. AI does nothing at all once this is zero or below, so a dead ship's cooldowns
    ''' stop counting too.
    ''' </summary>
    Public HP As Integer
    Public Loc As Vector2
    ''' <summary>
    ''' Facing in radians, with 0 pointing up the screen (negative Y) and positive angles turning
    ''' clockwise, matching the sin and -cos velocity formula used for bullets.
    ''' </summary>
    Public Rot As Single
    Public Species As Integer
    ''' <summary>
    ''' Ticks until the next shot. The starting value of 100 delays a new ship's first shot by about
    ''' 100 AI calls.
    ''' </summary>
    Public PewCD As Integer = 100
    ''' <summary>
    ''' Movement gate: while it is zero or below the ship moves every tick, and a positive value
    ''' makes it rest until it counts back down.
    ''' </summary>
    Public MoveCD As Integer
    ''' <summary>
    ''' Ticks until the next power-up drop for the species that drop them. Like PewCD it starts at
    ''' 100.
    ''' </summary>
    Public PowerupCD As Integer = 100
    ''' <summary>
    ''' Used only by the species 1 boss, which spawns escorts once this reaches zero, about 20 ticks
    ''' after creation.
    ''' </summary>
    Public SpawnCD As Integer = 20

    Public IsAlly As Boolean
    Public IsBoss As Boolean

    ''' <summary>
    ''' Wander target for the roaming species. As a Vector2 field it starts at (0,0), so a ship
    ''' whose goal is never set first drifts toward the origin.
    ''' </summary>
    Public LocGoal As Vector2

    ''' <summary>
    ''' Square footprint in pixels, set by Init. Species without a case in Init keep the default
    ''' (0,0).
    ''' </summary>
    Public Size As Point

    ''' <summary>
    ''' Remaining poison ticks. Positive values cause damage and the purple tint in AI, 0 restores
    ''' white, and negative values leave the colour as it was.
    ''' </summary>
    Public PoisonedCD As Integer = 0
    ''' <summary>
    ''' Tint used for drawing, changed only by the poison handling in AI.
    ''' </summary>
    Public drawcol As Color = Color.White

    ''' <summary>
    ''' Picks Size from Species, and also from IsBoss for species 1. Unlisted species such as 0, 6,
    ''' 11 or 18 leave Size untouched.
    ''' </summary>
    Public Sub Init()
        Select Case Species
            Case 1
                ' The species 1 boss is about four times the width of a normal species 1 ship, 95
                ' against 23 pixels.
                If IsBoss = True Then
                    Size = New Point(95, 95)
                Else
                    Size = New Point(23, 23)
                End If
            Case 2
                Size = New Point(19, 19)
            Case 3
                Size = New Point(25, 25)
            Case 4
                Size = New Point(15, 15)
            Case 5
                Size = New Point(18, 18)
            Case 7
                Size = New Point(15, 15)
            Case 8
                Size = New Point(19, 19)
            Case 9
                Size = New Point(19, 19)
            Case 10
                Size = New Point(25, 25)
            Case 12
                Size = New Point(15, 15)
            Case 13
                Size = New Point(14, 14)
            Case 14
                Size = New Point(15, 15)
            Case 15
                Size = New Point(16, 16)
            Case 16
                Size = New Point(17, 17)
            Case 17
                Size = New Point(13, 13)
            Case 19
                Size = New Point(13, 13)
            Case 22
                Size = New Point(22, 22)
            Case 24
                Size = New Point(18, 18)
        End Select
    End Sub

    ''' <summary>
    ''' Runs one tick of behaviour. Each species branch lowers the cooldowns it uses, moves the ship
    ''' and sets Rot. When a cooldown reaches zero or below, the branch creates a bullet, power-up
    ''' or escort and refills that cooldown from RNG.Free.
    ''' </summary>
    Public Sub AI()
        If HP > 0 Then
            ' Poison is handled before the species logic, so HP removed here this tick does not
            ' stop the rest of this call.
            If PoisonedCD > 0 Then 'Check poisoned status
                ' Damage lands only when the remaining count is a multiple of 10. PoisonedCD = 25
                ' hits at 20 and 10, costing 2 HP over 25 ticks, while 30 hits at 30, 20 and 10
                ' for 3 HP.
                If PoisonedCD Mod 10 = 0 Then
                    HP -= 1
                End If
                PoisonedCD -= 1
                drawcol = New Color(208, 109, 255)
            ElseIf PoisonedCD = 0 Then
                drawcol = Color.White
            End If

            ' Species 0, 6, 11, 18, 20, 21 and 23 have empty branches, so those ships only take
            ' poison damage and otherwise sit still.
            Select Case Species
                Case 0
                ' Both the bullets and the spawned escorts of this species have IsAlly = False.
                Case 1 'Gorsta Forbidden
                    MoveCD -= 1
                    PewCD -= 1

                    If IsBoss = True Then
                        SpawnCD -= 1
                        ' While MoveCD is zero or below, the boss spins 0.1 rad per tick. Each
                        ' such tick, RNG.Free(0, 100) below 5 sets MoveCD to 100, which freezes
                        ' the spin for 100 ticks. The boss never changes Loc.
                        If MoveCD <= 0 Then
                            Rot += 0.1
                            If RNG.Free(0, 100) < 5 Then
                                MoveCD = 100
                            End If
                        End If

                        ' Shots go out along the current spin angle, so the boss sprays in a
                        ' rotating pattern instead of aiming at the player.
                        If PewCD <= 0 Then
                            Dim tmp As New FB_Pew
                            tmp.Loc = Loc
                            tmp.rot = Rot
                            ' Speed 8 in the facing direction: Rot = 0 gives (0, -8), straight up,
                            ' and Rot = pi/2 gives (8, 0), to the right.
                            tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 8, -1 * Math.Cos(tmp.rot) * 8)
                            tmp.IsAlly = False
                            tmp.Type = 1
                            tmp.Init()
                            Faction_Battle.Bullets.Add(tmp)
                            ' Boss fire rate: the next shot comes after 100 to 150 ticks, faster
                            ' than the 200 to 250 of normal species 1 ships.
                            PewCD = RNG.Free(100, 150)
                        End If
                        ' Releases a wave of five escorts. SpawnCD = 10000 afterwards means any
                        ' next wave comes only after 10000 more ticks.
                        If SpawnCD <= 0 Then
                            For i = 0 To 4
                                Dim tmp As New FB_Ship
                                ' Escorts appear within 30 pixels of the boss on each axis. They
                                ' copy the boss species but are not bosses, so they take the
                                ' chasing branch below.
                                tmp.Loc = New Vector2(RNG.Free(Loc.X - 30, Loc.X + 30), RNG.Free(Loc.Y - 30, Loc.Y + 30))
                                tmp.IsAlly = False
                                tmp.Species = Species
                                tmp.IsBoss = False
                                tmp.HP = 10
                                ' Init runs after Species and IsBoss are set, giving escorts the
                                ' 23-pixel size.
                                tmp.Init()
                                Faction_Battle.Ships.Add(tmp)
                            Next
                            SpawnCD = 10000
                        End If
                    Else
                        ' Normal species 1 ships step 1 pixel on each axis toward the player every
                        ' 15 ticks, so they close in on a diagonal.
                        If MoveCD <= 0 Then
                            If Faction_Battle.PLayerloc.X > Loc.X Then
                                Loc.X += 1
                            End If
                            If Faction_Battle.PLayerloc.X < Loc.X Then
                                Loc.X -= 1
                            End If
                            If Faction_Battle.PLayerloc.Y > Loc.Y Then
                                Loc.Y += 1
                            End If
                            If Faction_Battle.PLayerloc.Y < Loc.Y Then
                                Loc.Y -= 1
                            End If
                            ' Setting 15 after each step caps chase speed at one pixel per axis
                            ' per 15 ticks.
                            MoveCD = 15
                        End If
                        ' Atan2(dx, -dy) follows the sin and -cos convention of Rot. A player 100
                        ' pixels to the right (dx = 100, dy = 0) gives pi/2, and one directly
                        ' above (dy = -100) gives 0.
                        Rot = Math.Atan2(Faction_Battle.PLayerloc.X - Loc.X, -1 * (Faction_Battle.PLayerloc.Y - Loc.Y))
                        ' Fires an aimed shot at speed 5 toward where the player was when the shot
                        ' left.
                        If PewCD <= 0 Then
                            Dim tmp As New FB_Pew
                            tmp.Loc = Loc
                            tmp.rot = Rot
                            tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                            tmp.IsAlly = False
                            tmp.Type = 0
                            tmp.Init()
                            Faction_Battle.Bullets.Add(tmp)
                            PewCD = RNG.Free(200, 250)
                        End If
                    End If
                ' Most roaming species share the pattern below. While MoveCD is zero or below, the
                ' ship steps one pixel per tick toward LocGoal, first on X and only on Y once X is
                ' within 1 pixel, so the path is L-shaped. Once inside that 1-pixel box it rests
                ' for 500 to 1000 ticks and picks a new goal inside 0..1280 by 0..720.
                Case 2 'Dropship
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        ' Without this 1-pixel tolerance, a coordinate that differs by less than
                        ' one step could be overshot back and forth.
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            ' During the rest MoveCD counts down to 0 and then goes negative while
                            ' travelling, so the ship moves every tick until it arrives.
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    ' Faces the fixed point (640, 360), the middle of the goal range, not the
                    ' player. Bullets fired below travel that way.
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        ' Shots from this species and from the other shooters below are allied.
                        tmp.IsAlly = True
                        tmp.Type = 0
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(200, 250)
                    End If
                ' Bomber never fires. Because MoveCD is reset to 0 after every step, it never
                ' rests between goals and keeps roaming.
                Case 3 'Bomber
                    MoveCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                        MoveCD = 0
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Roams like species 2 and drops a type 0 power-up at its own position every 1200
                ' to 2500 ticks. It never fires.
                Case 4 'Drone Maker
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        ' Type 0 drops come from species 4, 13, 14 and 16. Species 7 and 8 drop a
                        ' type drawn from RNG.Free(1, 3).
                        tmp.Type = 0
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Uses the same roaming as species 2, but fires type 1 bullets and reloads more
                ' slowly, every 400 to 500 ticks.
                Case 5 'Drone
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 1
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(400, 500)
                    End If
                Case 6 'Splash Maker
                ' Medic uses the shared roaming code and drops a power-up of random type.
                Case 7 'Medic
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        tmp.Type = RNG.Free(1, 3)
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Despite its label, this species drops random-type power-ups and never fires,
                ' exactly like species 7.
                Case 8 'Fighter
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        tmp.Type = RNG.Free(1, 3)
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Fires allied type 0 shots every 200 to 250 ticks, the same behaviour as species
                ' 2 and 10.
                Case 9 'Ranger Drone
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 0
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(200, 250)
                    End If
                ' Behaves the same as species 9. Only the Size set by Init differs, 25 against 19.
                Case 10 'Ranger
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 0
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(200, 250)
                    End If
                Case 11 'Support
                ' Same behaviour as species 5 and 24: type 1 shots every 400 to 500 ticks.
                Case 12 'Gunner
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 1
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(400, 500)
                    End If
                ' Roams and drops type 0 power-ups, matching species 4, 14 and 16.
                Case 13 'Protector
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        tmp.Type = 0
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                Case 14 'Healer
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        tmp.Type = 0
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Differs from the type 0 shooters only by firing bullet type 2.
                Case 15 'Front
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 2
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(200, 250)
                    End If
                ' Another type 0 power-up dropper. It does not fire.
                Case 16 'Guard
                    MoveCD -= 1
                    PowerupCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    If PowerupCD <= 0 Then
                        Dim tmp As New FB_PowerUp
                        tmp.Loc = Loc
                        tmp.Type = 0
                        Faction_Battle.PowerUps.Add(tmp)
                        PowerupCD = RNG.Free(1200, 2500)
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' Same behaviour as species 9 and 10, with a 13-pixel Size from Init.
                Case 17 'Scout
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 0
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(200, 250)
                    End If
                Case 18 'Commander
                ' Moves every tick like the bomber. The MoveCD = 0 after each step replaces the
                ' rest span set on arrival in the same tick.
                Case 19 'Chaser
                    MoveCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                        ' Resetting here on every moving tick keeps this ship from resting between
                        ' goals.
                        MoveCD = 0
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                ' For species 20, 21 and 23 both branches are empty, so these ships neither move
                ' nor fire, whether boss or not.
                Case 20 'Repeating Lazer
                    If IsBoss = True Then
                        'boss
                    Else
                        'shark
                    End If
                Case 21 'Arc Lazer
                    If IsBoss = True Then
                        'boss
                    Else
                        'squid
                    End If
                ' Moves every tick without resting and never fires, like species 3. Init gives it
                ' 22 pixels.
                Case 22 'Precise Lazer
                    MoveCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                        MoveCD = 0
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                Case 23 'Rapid Lazer
                    If IsBoss = True Then
                        'boss
                    Else
                        'bug
                    End If
                ' Same behaviour as species 5 and 12: type 1 shots every 400 to 500 ticks.
                Case 24 'Fighter
                    MoveCD -= 1
                    PewCD -= 1
                    If MoveCD <= 0 Then
                        If LocGoal.X > Loc.X + 1 Then
                            Loc.X += 1
                        ElseIf LocGoal.X < Loc.X - 1 Then
                            Loc.X -= 1
                        ElseIf LocGoal.Y > Loc.Y + 1 Then
                            Loc.Y += 1
                        ElseIf LocGoal.Y < Loc.Y - 1 Then
                            Loc.Y -= 1
                        Else
                            MoveCD = RNG.Free(500, 1000)
                            LocGoal = New Vector2(RNG.Free(0, 1280), RNG.Free(0, 720))
                        End If
                    End If
                    Rot = Math.Atan2(640 - Loc.X, -1 * (360 - Loc.Y))
                    If PewCD <= 0 Then
                        Dim tmp As New FB_Pew
                        tmp.Loc = Loc
                        tmp.rot = Rot
                        tmp.Vel = New Vector2(Math.Sin(tmp.rot) * 5, -1 * Math.Cos(tmp.rot) * 5)
                        tmp.IsAlly = True
                        tmp.Type = 1
                        tmp.Init()
                        Faction_Battle.Bullets.Add(tmp)
                        PewCD = RNG.Free(400, 500)
                    End If
            End Select
        End If
    End Sub
End Class
End Namespace

' Simulates one ambient creature, advanced by one call to AI per tick. While active it runs the
' behaviour chosen by Type, and once it crosses a screen edge it turns inactive with cdcount set
' to cd. Later calls count cdcount down, and the call that finds it at 1 respawns the creature: it
' rolls a new Type allowed for the current body, takes cd from the same database record, and
' places the creature just off a screen edge. Every edge check uses screen x, which is pos.X plus
' Rover.xhi / 2, and types 2 and 3 also follow terrain heights from MPS2.Chunks.
Imports Microsoft.Xna.Framework
Namespace Stellaxy2
Public Class Aminals
    ''' <summary>
    ''' Selects the behaviour branch in AI; respawn rolls it from 0 to 4 and keeps only a value
    ''' whose character in the body's Aminaltypes string is "1".
    ''' </summary>
    Public Type As Integer
    Public pos As Vector2
    Public colour As Color = Color.White
    Public AImod As Integer = 0 'Used to change types of AI in a type
    Public Inactive As Boolean = False
    Public vel As Vector2
    ''' <summary>
    ''' Length of the hidden period in AI calls, set at each respawn to 50 times the body's AminCD;
    ''' respawn happens only on the call that finds cdcount at 1, so cd needs to be at least 1 for a
    ''' hidden creature to come back.
    ''' </summary>
    Public cd As Integer
    ''' <summary>
    ''' Counts down once per call while the creature is hidden; an active creature rests at 0, and
    ''' the exit checks require exactly 0.
    ''' </summary>
    Public cdcount As Integer
    ''' <summary>
    ''' When True, types 2 to 4 step right (+X); when False they step left.
    ''' </summary>
    Public trnar As Boolean = False 'Turning Around
    ''' <summary>
    ''' Ticks left before trnar flips; it is re-rolled to 50 to 250 on each flip, and to 10 to 100
    ''' at respawn for types 2 and 3.
    ''' </summary>
    Public trncd As Integer = 50
    ''' <summary>
    ''' Pause flag for types 2 and 3: while it is True they do not walk, and dntmovcd counts the
    ''' pause down.
    ''' </summary>
    Public dntmov As Boolean = False
    Public dntmovcd As Integer = 0
    ''' <summary>
    ''' Step size per tick for type 4, rolled at respawn as RNG.Free(10, 40) / 20, so a roll of 10
    ''' gives 0.5 and a roll of 40 gives 2.
    ''' </summary>
    Public sped As Single = 0.5
    Public Sub AI()
        ' There are three states: an active creature with no cooldown left runs its behaviour, a
        ' cdcount of exactly 1 triggers respawn, and every other case, including an inactive
        ' creature, only decrements cdcount.
        If cdcount <= 0 And Inactive = False Then
            Select Case Type
                Case = 0 'Butterfly
                    ' Butterflies drift by a random step on each axis every tick with no steering,
                    ' so they leave only by wandering past an edge.
                    pos += New Vector2(RNG.Free(-1, 1), RNG.Free(-1, 1))
                    ' Leaving on the right first shifts pos.X back by about a screen width, e.g.
                    ' screen x 1321 minus 1310 gives 11; because that is below 640, respawn later
                    ' places the creature at 1290, on the side it left.
                    If pos.X + Rover.xhi / 2 > 1320 And cdcount = 0 Then
                        pos.X -= RNG.Free(1300, 1330)
                        cdcount = cd
                        Inactive = True
                    End If
                    If pos.X + Rover.xhi / 2 < -40 And cdcount = 0 Then
                        pos.X += RNG.Free(1300, 1330)
                        cdcount = cd
                        Inactive = True
                    End If
                Case = 1 'Space Ship
                    Select Case AImod
                        Case = 0
                            pos.X += vel.X

                            ' Mode 0 moves only along X and has no left or top exit, so it depends
                            ' on the positive vel.X that respawn gives it.
                            If pos.X + Rover.xhi / 2 > 1320 Then
                                pos.X -= RNG.Free(2000, 2500)
                                cdcount = cd
                                Inactive = True
                            End If
                        Case = 1
                            pos += vel
                            ' Any horizontal speed between -1 and 1 is replaced by 1, e.g. -0.4
                            ' becomes 1, so a mode-1 ship always moves sideways at least one pixel
                            ' per tick and reaches the left or right exit; speeds of -1 or below
                            ' are kept.
                            If vel.X < 1 And vel.X > -1 Then
                                vel.X = 1
                            End If
                            If pos.X + Rover.xhi / 2 > 1320 And cdcount = 0 Then
                                pos.X -= RNG.Free(1310, 1320)
                                cdcount = cd
                                Inactive = True
                            End If
                            If pos.X + Rover.xhi / 2 < -40 And cdcount = 0 Then
                                pos.X += RNG.Free(1290, 1310)
                                cdcount = cd
                                Inactive = True
                            End If
                            ' pos.Y is set to 800, and respawn leaves Y alone for type 1, so a
                            ' following mode-1 ship climbs back into view from below the screen.
                            If pos.Y + Landing.Height < 0 And cdcount = 0 Then
                                pos.Y = 800
                                cdcount = cd
                                Inactive = True
                            End If
                    End Select
                    'Small Flies
                Case = 2
                    ' Flies and fish exit at 1340 and -60 without moving pos.X, so the respawn
                    ' side follows from where they left: past 1340 gives a left entry at -10, and
                    ' past -60 gives a right entry at 1290.
                    If pos.X + Rover.xhi / 2 > 1340 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If
                    If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If

                    ' A rare roll that matches one value starts a pause of 30 to 100 ticks; the
                    ' roll is checked even during a pause, so a hit restarts it.
                    If RNG.Free(0, 1000) = 69 Then
                        dntmov = True
                        dntmovcd = RNG.Free(30, 100)
                    End If
                    ' Walking moves 0.25 per tick, and only while the fly is inside the -60 to
                    ' 1340 band and not paused.
                    If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X += 0.25
                    ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X -= 0.25
                    End If
                    ' This counter runs on every active tick, paused or not; at 0 or below it is
                    ' re-rolled and trnar is reversed.
                    trncd -= 1
                    If trncd <= 0 Then
                        trncd = RNG.Free(50, 250)

                        If trnar = True Then
                            trnar = False
                        Else
                            trnar = True
                        End If
                    End If
                    Dim i As Integer
                    ' Terrain snapping applies only while screen x is strictly between 0 and 1280;
                    ' just off screen the fly keeps its last pos.Y.
                    If pos.X + Rover.xhi / 2 > 0 And pos.X + Rover.xhi / 2 < 1280 Then
                        For i = 0 To MPS2.Chunks.Length - 1
                            ' A chunk matches when screen x lies in Pos.X to Pos.X + Img.Width
                            ' with both ends included, so at a shared border the chunk with the
                            ' lower index wins through Exit For.
                            If MPS2.Chunks(i).Pos.X <= pos.X + Rover.xhi / 2 And MPS2.Chunks(i).Pos.X + MPS2.Chunks(i).Img.Width >= pos.X + Rover.xhi / 2 Then
                                ' The target height is the chunk's Pos.Y + Offset + 21 plus Terr
                                ' at screen x minus the chunk's Pos.X, and either branch sets
                                ' pos.Y straight to it; e.g. Pos.Y 300, Offset 10 and a Terr value
                                ' of 5 give 336 from any starting Y.
                                If pos.Y < MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) Then
                                    pos.Y += MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) - pos.Y
                                ElseIf pos.Y > MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) Then
                                    pos.Y -= pos.Y - (MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)))
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    ' The flag clears on the call after the counter reaches 0, so a pause rolled
                    ' as n blocks movement for n + 1 ticks.
                    If dntmovcd > 0 Then
                        dntmovcd -= 1
                    ElseIf dntmovcd = 0 Then
                        dntmov = False
                    End If
                    'Big Flies
                Case = 3
                    If pos.X + Rover.xhi / 2 > 1340 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If
                    If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If
                    ' Unlike small flies, big flies roll a pause only when not already paused, and
                    ' they use a threshold roll instead of a single matching value.
                    If RNG.Free(0, 100) > 98 And dntmov = False Then
                        dntmov = True
                        dntmovcd = RNG.Free(30, 100)
                    End If
                    If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X += 0.25
                    ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X -= 0.25
                    End If
                    trncd -= 1
                    If trncd <= 0 Then
                        trncd = RNG.Free(50, 250)

                        If trnar = True Then
                            trnar = False
                        Else
                            trnar = True
                        End If
                    End If
                    Dim i As Integer
                    If pos.X + Rover.xhi / 2 > 0 And pos.X + Rover.xhi / 2 < 1280 Then
                        For i = 0 To MPS2.Chunks.Length - 1
                            If MPS2.Chunks(i).Pos.X <= pos.X + Rover.xhi / 2 And MPS2.Chunks(i).Pos.X + MPS2.Chunks(i).Img.Width >= pos.X + Rover.xhi / 2 Then
                                If pos.Y < MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) Then
                                    pos.Y += MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) - pos.Y
                                ElseIf pos.Y > MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)) Then
                                    pos.Y -= pos.Y - (MPS2.Chunks(i).Pos.Y + MPS2.Chunks(i).Offset + 21 + (MPS2.Chunks(i).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(i).Pos.X)))
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    If dntmovcd > 0 Then
                        dntmovcd -= 1
                    ElseIf dntmovcd = 0 Then
                        dntmov = False
                    End If
                    'Fishy Things
                Case = 4
                    If pos.X + Rover.xhi / 2 > 1340 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If
                    If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
                        cdcount = cd
                        Inactive = True
                    End If
                    ' Fish step by sped instead of 0.25, and nothing in this branch starts a pause
                    ' or snaps them to terrain.
                    If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X += sped
                    ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1340 And dntmov = False Then
                        pos.X -= sped
                    End If
                    ' Vertical drift keeps fish between Abs(oceanH) + 450 and Abs(oceanH) + 700,
                    ' e.g. 550 to 800 for an oceanH of -100; two separate rolls can each move Y by
                    ' one pixel, and the upward step is tried only when the downward one does not
                    ' apply.
                    If RNG.Free(0, 300) > 280 And pos.Y < System.Math.Abs(MPS2.oceanH) + 700 Then
                        pos.Y += 1
                    ElseIf RNG.Free(0, 300) > 280 And pos.Y > System.Math.Abs(MPS2.oceanH) + 450 Then
                        pos.Y -= 1
                    End If
                    trncd -= 1
                    If trncd <= 0 Then
                        trncd = RNG.Free(50, 250)

                        If trnar = True Then
                            trnar = False
                        Else
                            trnar = True
                        End If
                    End If
                Case = 5
                Case = 6
            End Select
        ElseIf cdcount = 1 Then
            If PCInfo.StarName = "Sun" Then
                ' The roll repeats until Aminaltypes has "1" at index Type, so the string needs a
                ' "1" at some index the roll can produce, or the loop does not end.
                Do
                    Type = RNG.Free(0, 4)
                Loop While DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Substring(Type, 1) <> "1"
                cd = 50 * DataBase.CB_SunSS(PCInfo.Body).AminCD
            Else
                Do
                    Type = RNG.Free(0, 4)
                Loop While DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Substring(Type, 1) <> "1"
                cd = 50 * DataBase.CB_StarModule(PCInfo.Body).AminCD
            End If

            Select Case Type
                Case = 0
                    ' The creature enters on the side opposite the half where it last was: screen
                    ' x 700 gives a left entry at -10, and screen x 100 gives a right entry at
                    ' 1290.
                    If pos.X + Rover.xhi / 2 >= 640 Then
                        pos.X = -10 - Rover.xhi / 2
                    Else
                        pos.X = 1290 - Rover.xhi / 2
                    End If
                    pos.Y = RNG.Free(0, 720)
                Case = 1
                    If pos.X + Rover.xhi / 2 >= 640 Then
                        pos.X = -10 - Rover.xhi / 2
                    Else
                        pos.X = 1290 - Rover.xhi / 2
                    End If
                    ' Mode 0 enters on the left and flies right at 0.1 to 5 px per tick, and mode 1
                    ' moves on both axes while rising.
                    ' VB's / is floating-point division, so tenths are kept.
                    AImod = RNG.Free(0, 1)
                    If AImod = 0 Then
                        pos.X = -10 - Rover.xhi / 2
                        vel.X = RNG.Free(1, 50) / 10
                    End If
                    If AImod = 1 Then
                        vel = New Vector2(RNG.Free(-50, 50) / 10, -RNG.Free(0, 50) / 10)
                    End If
                Case 2 To 3
                    If pos.X + Rover.xhi / 2 >= 640 Then
                        pos.X = -10 - Rover.xhi / 2
                    Else
                        pos.X = 1290 - Rover.xhi / 2
                    End If
                    ' Flies start in a random direction, and with trncd at most 100, a fly that
                    ' enters at -10 facing outward flips after at most 25 pixels, before it
                    ' reaches the -60 exit.
                    If RNG.Free(0, 1) = 0 Then
                        trnar = False
                    Else
                        trnar = True
                    End If
                    trncd = RNG.Free(10, 100)
                Case = 4
                    If pos.X + Rover.xhi / 2 >= 640 Then
                        pos.X = -10 - Rover.xhi / 2
                    Else
                        pos.X = 1290 - Rover.xhi / 2
                    End If
                    sped = RNG.Free(10, 40) / 20
                    AImod = RNG.Free(0, 2)
                    ' Fish re-enter at a random depth inside the same band their drift keeps to.
                    pos.Y = RNG.Free(System.Math.Abs(MPS2.oceanH) + 450, System.Math.Abs(MPS2.oceanH) + 700)
            End Select
            ' This brings cdcount from 1 to 0, the value that the active branch and the exit
            ' checks expect.
            cdcount -= 1
            Inactive = False
        Else
            cdcount -= 1
        End If
    End Sub
End Class
End Namespace

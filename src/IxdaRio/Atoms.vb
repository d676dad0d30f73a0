' Runs a screen of randomly placed, coloured particles, stepping each live one on a timer and
' drawing it as a square or a sprite chosen by its size. The constructor fills the shared Bodies
' array through Regen. After that, stepping comes from one of two sources: in Mode 2, six
' background threads step the bodies from a stopwatch; in every other mode, Update steps them from
' game time. HandleInput flips the flags and changes the interval that stepping and drawing read,
' and it can also step once by hand. Dead bodies are respawned only in Mode 0; otherwise they stay
' dead and Draw skips them.
Imports System.Diagnostics
Imports System.Threading
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Atoms
    Inherits BaseScreen
    ''' <summary>
    ''' Shared, so every instance and the worker threads use one array. Bound 500 gives 501 slots,
    ''' and the constructor's ReDim swaps in 100001 slots for Mode 2.
    ''' </summary>
    Public Shared Bodies(500) As Pluxars
    ''' <summary>
    ''' Milliseconds gathered toward the next step. Update adds frame time to it, while the threads
    ''' overwrite it with the stopwatch reading.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' A thread holds this lock for a whole check-and-step pass, so no two threads step the bodies
    ''' at the same time.
    ''' </summary>
    Dim stepLock As New Object
    Dim stepWatch As Stopwatch = Stopwatch.StartNew()
    Public Shared thread1, thread2, thread3, thread4, thread5, thread6 As Thread

    Dim literal As Boolean = False
    ''' <summary>
    ''' Update's step interval in milliseconds, kept between 45 and 1000 by the comma and period
    ''' keys; the threads use a fixed 60 instead.
    ''' </summary>
    Dim goat As Integer = 60
    ''' <summary>
    ''' Stops timed stepping in both Update and the threads, but not the single step on LeftControl.
    ''' </summary>
    Dim paused As Boolean = False
    Public Sub New()
        Name = "Atoms"
        State = ScreenState.Active
        If Info.Mode = 2 Then
            ReDim Bodies(100000)
        End If
        For i = 0 To Bodies.Length - 1
            Regen(i)
        Next

        If Info.Mode = 2 Then
            thread1 = New Thread(AddressOf ThrdTsk)
            thread1.IsBackground = True
            thread1.Start()
            thread2 = New Thread(AddressOf ThrdTsk)
            thread2.IsBackground = True
            thread2.Start()
            thread3 = New Thread(AddressOf ThrdTsk)
            thread3.IsBackground = True
            thread3.Start()
            thread4 = New Thread(AddressOf ThrdTsk)
            thread4.IsBackground = True
            thread4.Start()
            thread5 = New Thread(AddressOf ThrdTsk)
            thread5.IsBackground = True
            thread5.Start()
            thread6 = New Thread(AddressOf ThrdTsk)
            thread6.IsBackground = True
            thread6.Start()
        End If
    End Sub
    ''' <summary>
    ''' Loops forever. Each pass resets the watch and steps every body only once more than 60 ms
    ''' have passed. The stopwatch keeps running while paused, so the first pass after unpausing
    ''' usually steps at once.
    ''' </summary>
    Sub ThrdTsk(ByVal thrd As Integer)
        While 1 = 1
            SyncLock stepLock
            If paused = False Then
                AniTime = stepWatch.Elapsed.TotalMilliseconds
                If AniTime > 60 Then
                    AniTime = 0
                    stepWatch.Restart()
                    For i = 0 To Bodies.Length - 1
                        If Bodies(i).Dead = False Then
                            Bodies(i).Logik()
                        Else
                            If Info.Mode = 0 Then
                                Regen(i)
                            End If

                        End If
                    Next
                End If
            End If
            End SyncLock
        End While
    End Sub
    ''' <summary>
    ''' Replaces slot q with a fresh body, sized and placed by Randomz.GetRandom within a 1280 by
    ''' 700 area. LouX and Louy keep a copy of that starting point, and qq keeps the body's own
    ''' index.
    ''' </summary>
    Sub Regen(ByVal q As Integer)


        Bodies(q) = New Pluxars
        Bodies(q).qq = q
        Bodies(q).Size = Randomz.GetRandom(1, 10)
        Bodies(q).Location = New Point(Randomz.GetRandom(0, 1280), Randomz.GetRandom(0, 700))
        Bodies(q).LouX = Bodies(q).Location.X
        Bodies(q).Louy = Bodies(q).Location.Y
        Bodies(q).Colour = New Color(Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255))
    End Sub
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.LeftShift) = True Then
            If literal = True Then literal = False Else literal = True
        End If
        If Input.KeyPressed(Keys.Space) = True Then
            If paused = True Then paused = False Else paused = True
        End If
        ' One manual step with the same live/dead handling as Update, done without the lock and
        ' regardless of pause or Mode.
        If Input.KeyPressed(Keys.LeftControl) = True Then
            For i = 0 To Bodies.Length - 1
                If Bodies(i).Dead = False Then
                    Bodies(i).Logik()
                Else
                    If Info.Mode = 0 Then
                        Regen(i)
                    End If

                End If
            Next
        End If
        If Input.KeyPressed(Keys.Escape) = True Then
            ScreenManager.UnloadScreen("Atoms")
            ScreenManager.AddScreen(New Shite())
            ' In Mode 2 the program ends outright, which also stops the background threads.
            If Info.Mode = 2 Then End
        End If

        ' KeyDown stays true while the key is held, so goat changes by 1 on every HandleInput call
        ' rather than once per press.
        If Input.KeyDown(Keys.OemComma) = True Then
            goat += 1
            If goat > 1000 Then goat = 1000
        End If

        If Input.KeyDown(Keys.OemPeriod) = True Then
            If goat > 45 Then
                goat -= 1
            End If
        End If
        If Input.KeyPressed(Keys.T) = True Then
            Vsync.Switch()
        End If
    End Sub

    Public Overrides Sub Update()
        If paused = False And Info.Mode <> 2 Then
            ' Example: at 60 frames per second each frame adds about 16.7 ms, so with goat at 60
            ' the bodies step every fourth frame (66.7 > 60). Any remainder is dropped when
            ' AniTime resets to 0.
            AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
            If AniTime > goat Then
                AniTime = 0
                For i = 0 To Bodies.Length - 1
                    If Bodies(i).Dead = False Then
                        Bodies(i).Logik()
                    Else
                        If Info.Mode = 0 Then
                            Regen(i)
                        End If

                    End If
                Next
            End If
        End If

    End Sub
    Public Overrides Sub Draw()

        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, _
              SamplerState.PointClamp, DepthStencilState.Default, _
              RasterizerState.CullNone)
        For i = 0 To Bodies.Length - 1
            If Bodies(i).Dead = False Then
                If literal = True Then
                    ' Size / 2 is a floating division, so an odd size gives a half-pixel corner
                    ' that is rounded to even when stored as Integer. For example, Location.X 100
                    ' with Size 5 gives 97.5, which becomes 98.
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), Bodies(i).Colour)

                Else
                    ' The first matching Case wins, so shared bounds (20, 40, 60, 80, 195) fall to
                    ' the earlier range. Sizes above 500 match nothing and are not drawn.
                    Select Case Bodies(i).Size
                        Case 1 To 4
                            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), Bodies(i).Colour)
                        Case 5 To 20
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(95, 123, 31, 31), Color.White)
                        Case 20 To 40
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(95, 92, 31, 31), Color.White)
                        Case 40 To 60
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(1, 61, 31, 31), Color.White)
                        Case 60 To 80
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(64, 61, 31, 31), Color.White)
                        ' A fixed 50 by 50 square, 25 pixels each side of Location, that ignores
                        ' Size and is tinted dark grey.
                        Case 195 To 209
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - 100 \ 4, Bodies(i).Location.Y - 100 \ 4, 100 \ 2, 100 \ 2), New Rectangle(32, 30, 31, 31), New Color(20, 20, 20))
                        ' Picks a new random tint on every Draw call, so these bodies change
                        ' colour each frame.
                        Case 210 To 500
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(32, 30, 31, 31), New Color(Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255)))
                        ' Placed after the larger ranges, so it only gets sizes above 80 and below
                        ' 195. It uses the same sprite region as the two cases above, tinted with
                        ' the body's own colour.
                        Case 80 To 195
                            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(i).Location.X - Bodies(i).Size / 2, Bodies(i).Location.Y - Bodies(i).Size / 2, Bodies(i).Size, Bodies(i).Size), New Rectangle(32, 30, 31, 31), Bodies(i).Colour)

                    End Select
                End If


            End If
        Next
        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

' Runs the particle simulation screen. It fills the shared Bodies list with random bodies,
' advances them in timed steps that call Logik on each living body, and draws each body as a plain
' square or a sprite-sheet tile chosen by its Size. Info.Mode, read when the screen is built,
' decides who steps. In modes 0 and 1, Update steps once more than goat milliseconds of game time
' have passed. In mode 2, six background threads share a Stopwatch and step under a lock on Bodies
' every 60 ms. HandleInput toggles pausing and the drawing style, changes the step interval and
' can force a single step by hand.
Imports System.Threading
Imports System.Diagnostics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Atoms
    Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds counted since the last step. Update adds frame time to it, while the mode 2
    ''' threads overwrite it from stepWatch; Update skips mode 2, so the two uses never meet.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim stepWatch As Stopwatch = Stopwatch.StartNew()

    ''' <summary>
    ''' Shared so that Pluxars.Logik can reach every body. Each body's qq must equal its index here,
    ''' because Logik uses qq to skip itself.
    ''' </summary>
    Public Shared Bodies As List(Of Pluxars)
    Public Shared thread1 As Thread
    Public Shared thread2 As Thread
    Public Shared thread3 As Thread
    Public Shared thread4 As Thread
    Public Shared thread5 As Thread
    Public Shared thread6 As Thread

    Public Shared MaxObjs As Integer
    Public Sub New()
        Me.Name = "Atoms"
        Me.State = ScreenState.Active

        Bodies = New List(Of Pluxars)
        MaxObjs = 10000


        ' Runs MaxObjs + 1 times, so the screen starts with 10001 bodies, each given by Regen a qq
        ' equal to its index.
        For I = 0 To MaxObjs
            Regen()
        Next

        ' Only mode 2 steps on threads. All six run the same loop and are background threads, so
        ' they do not keep the process alive by themselves.
        If Info.Mode = 2 Then
            Dim Isbackground As Boolean = True
            thread1 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread1.IsBackground = Isbackground
            thread1.Start()

            thread2 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread2.IsBackground = Isbackground
            thread2.Start()

            thread3 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread3.IsBackground = Isbackground
            thread3.Start()

            thread4 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread4.IsBackground = Isbackground
            thread4.Start()

            thread5 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread5.IsBackground = Isbackground
            thread5.Start()

            thread6 = New Thread(New ParameterizedThreadStart(AddressOf ThrdTsk))
            thread6.IsBackground = Isbackground
            thread6.Start()

        End If
    End Sub
    ''' <summary>
    ''' Whichever thread holds the lock on Bodies checks the shared stopwatch. Once more than 60 ms
    ''' have passed, it restarts the watch and steps every body, so one step runs per interval
    ''' however many threads are spinning.
    ''' </summary>
    Public Sub ThrdTsk(thrd As Integer)
        Do
            If paused = False Then
                SyncLock Bodies
                AniTime = stepWatch.Elapsed.TotalMilliseconds
                If AniTime > 60 Then
                    AniTime = 0
                    stepWatch.Restart()
                    For I = 0 To Bodies.Count - 1
                        If Bodies(I).Dead = False Then
                            Bodies(I).Logik()
                        Else
                            ' Regen appends to Bodies. The For bound was fixed when the loop
                            ' began, so any body added here is not stepped until the next pass.
                            If Info.Mode = 0 Then Regen()
                        End If
                    Next

                End If
                End SyncLock
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Appends one random body: size from Randomz.GetRandom(1, 10), a position inside GameSize, and
    ''' each colour channel from 20 to 255. The double-precision LouX/Louy are copied from the
    ''' integer Location, and Logik later moves them.
    ''' </summary>
    Public Sub Regen()
        Dim NewPluxar As New Pluxars
        ' Setting qq to the count before Add makes it the index the body will occupy.
        NewPluxar.qq = Bodies.Count
        NewPluxar.Size = Randomz.GetRandom(1, 10)
        NewPluxar.Location = New Point(Randomz.GetRandom(0, GameSize.X), Randomz.GetRandom(0, GameSize.Y))
        NewPluxar.LouX = NewPluxar.Location.X
        NewPluxar.Louy = NewPluxar.Location.Y
        NewPluxar.Colour = New Color(Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255))
        Bodies.Add(NewPluxar)
    End Sub

    ''' <summary>
    ''' This bit handles the keystrokes
    ''' </summary>
    Dim literal As Boolean = False
    Dim clicktime As Integer = 0
    Public Overrides Sub HandleInput()
        ' LeftShift toggles literal mode, in which Draw shows every living body as a plain square
        ' of its Size.
        If Input.KeyPressed(Keys.LeftShift) Then If literal = True Then literal = False Else literal = True
        If Input.KeyPressed(Keys.Space) Then
            If paused = True Then paused = False Else paused = True
        End If
        ' LeftControl performs one step by hand, even while paused, using the same per-body loop
        ' as Update.
        If Input.KeyPressed(Keys.LeftControl) Then
            For I = 0 To Bodies.Count - 1
                If Bodies(I).Dead = False Then
                    Bodies(I).Logik()
                Else
                    If Info.Mode = 0 Then
                        Regen()
                        Bodies(I) = Bodies(Bodies.Count - 1)
                        Bodies(I).qq = I
                        Bodies.RemoveAt(Bodies.Count - 1)
                    End If
                End If
            Next
        End If
        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.UnloadScreen("Atoms")
            ScreenManager.AddScreen(New Shite)

            ' In mode 2 the whole program ends here, which also stops the stepping threads.
            If Info.Mode = 2 Then End
        End If
        ' goat is the interval Update waits for. Comma raises it to at most 1000 ms and period
        ' lowers it to no less than 45 ms, starting from 60.
        If Input.KeyDown(Keys.OemComma) Then
            goat += 1
            If goat > 1000 Then goat = 1000
        End If
        If Input.KeyDown(Keys.OemPeriod) Then
            If goat > 45 Then
                goat -= 1
            End If
        End If
        If Input.KeyPressed(Keys.T) Then Vsync.Switch()
        If Input.KeyPressed(Keys.LeftAlt) Then Regen()

        Dim MState As MouseState = Mouse.GetState
        If MState.LeftButton = ButtonState.Pressed Then

        Else
            MState = Mouse.GetState
            If MState.LeftButton = ButtonState.Released Then

            End If

        End If
    End Sub
    Dim goat As Integer = 60

    ''' <summary>
    ''' This where all the variables get updated for drawing next frame
    ''' </summary>
    Dim paused As Boolean = False
    Public Overrides Sub Update()

        ' A step runs once accumulated game time exceeds goat. For example, with 16 ms frames and
        ' goat at 60, the fourth frame (64 ms) triggers it.
        If paused = False And Not Info.Mode = 2 Then

            AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
            If AniTime > goat Then
                AniTime = 0
                For I = 0 To Bodies.Count - 1
                    If Bodies(I).Dead = False Then
                        Bodies(I).Logik()
                    Else
                        If Info.Mode = 0 Then

                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is where all the drawing happens
    ''' </summary>
    Public Overrides Sub Draw()
        ' drawing new particles
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        ' Select Case takes the first match, so 20, 40, 60 and 80 fall into the lower band and 195
        ' into the 195–209 case. Sizes above 500 match no case and are drawn only in literal mode.
        For I = 0 To Bodies.Count - 1
            ' Apart from the 195 to 209 band, each rectangle is Size wide and centred on Location
            ' by subtracting half the size.
            If Bodies(I).Dead = False Then
                If literal = True Then
                    SpriteBatch.Draw(Textures.Null, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), Bodies(I).Colour)
                Else
                    Select Case Bodies(I).Size
                        Case 1 To 4
                            ' The smallest sizes use the Null texture tinted with the body's
                            ' colour. The next bands take 31 by 31 tiles from the SS sheet drawn
                            ' in white, so the body's own colour is not shown.
                            SpriteBatch.Draw(Textures.Null, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), Bodies(I).Colour)
                        Case 5 To 20

                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(95, 123, 31, 31), Color.White)
                        Case 20 To 40
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(95, 92, 31, 31), Color.White)
                        Case 40 To 60
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(1, 61, 31, 31), Color.White)
                        Case 60 To 80
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(64, 61, 31, 31), Color.White)
                        Case 195 To 209
                            ' This band ignores Size and draws a fixed 50 by 50 dark tile centred
                            ' on Location.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - 25, Bodies(I).Location.Y - 25, 50, 50), New Rectangle(32, 30, 31, 31), New Color(20, 20, 20))
                        Case 210 To 500
                            ' These bodies get a new random tint every frame, so they flicker.
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(32, 30, 31, 31), New Color(Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255), Randomz.GetRandom(20, 255)))
                        Case 80 To 195
                            SpriteBatch.Draw(Textures.SS, New Rectangle(Bodies(I).Location.X - Bodies(I).Size / 2, Bodies(I).Location.Y - Bodies(I).Size / 2, Bodies(I).Size, Bodies(I).Size), New Rectangle(32, 30, 31, 31), Bodies(I).Colour)
                    End Select
                End If
            End If
        Next
        SpriteBatch.End()
    End Sub
End Class
End Namespace

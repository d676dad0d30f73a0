Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Stellaxy2
Imports Xunit

' One game for the whole run: tests take turns with it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the one real Game1 of the test run on its own thread (the GL context belongs to it). The
''' game waits at the start of each Update for work from the tests: code to run on its thread, or
''' a number of frames to play. Each frame is a normal Update and Draw with a game time step of
''' 1/60 s, whatever the real time, so timers in the screens count as in play at 60 fps.
''' Keys are injected into MonoGame's pressed-key list, which Keyboard.GetState reads.
''' </summary>
Public Class GameHost
    Private Class Job
        Public Work As Action
        Public Frames As Integer
        Public Err As Exception
        Public ReadOnly Done As New ManualResetEventSlim(False)
    End Class

    ''' <summary>
    ''' Game1 as Program.Main starts it, but its Update first takes work from the queue, and it
    ''' runs frames as fast as they come.
    ''' </summary>
    Private Class HostGame
        Inherits Game1

        Dim current As Job
        Dim left As Integer
        Dim clock As TimeSpan = TimeSpan.Zero
        ReadOnly frameStep As TimeSpan = TimeSpan.FromTicks(TimeSpan.TicksPerSecond \ 60)

        Protected Overrides Sub Initialize()
            MyBase.Initialize()
            Globals.Graphics.SynchronizeWithVerticalRetrace = False
            IsFixedTimeStep = False
            Globals.Graphics.ApplyChanges()
            Ready.Set()
        End Sub

        Protected Overrides Sub Update(gameTime As GameTime)
            If current IsNot Nothing AndAlso left <= 0 Then
                current.Done.Set()
                current = Nothing
            End If
            Do While current Is Nothing
                Dim j = Queue.Take()
                If j.Frames > 0 Then
                    current = j
                    left = j.Frames
                Else
                    Try
                        j.Work()
                    Catch ex As Exception
                        j.Err = ex
                    End Try
                    j.Done.Set()
                End If
            Loop
            ' Time spent waiting must not pile up into catch-up frames when a test turns vsync on.
            If IsFixedTimeStep Then ResetElapsedTime()
            left -= 1
            clock += frameStep
            Try
                MyBase.Update(New GameTime(clock, frameStep))
            Catch ex As Exception
                current.Err = ex
                left = 0
            End Try
        End Sub

        Protected Overrides Sub Draw(gameTime As GameTime)
            Try
                MyBase.Draw(gameTime)
            Catch ex As Exception
                If current IsNot Nothing AndAlso current.Err Is Nothing Then current.Err = ex
                left = 0
                ' Leave the batch and device usable for the next test.
                Try
                    Globals.SpriteBatch.End()
                Catch
                End Try
                GraphicsDevice.SetRenderTarget(Nothing)
            End Try
        End Sub
    End Class

    Private Shared ReadOnly Queue As New BlockingCollection(Of Job)
    Private Shared ReadOnly Ready As New ManualResetEventSlim(False)
    Private Shared ReadOnly Held As New List(Of Keys)
    Private Shared GameThread As Thread
    Private Shared BootError As Exception
    Private Shared ReadOnly Timeout As TimeSpan = TimeSpan.FromMinutes(3)

    Private Shared Sub Boot()
        SyncLock Queue
            If GameThread Is Nothing Then
                GameThread = New Thread(
                    Sub()
                        Try
                            Dim game As New HostGame()
                            Game1.testin = False
                            Soundz.Sound.Initialize(game)
                            game.Run()
                        Catch ex As Exception
                            BootError = ex
                            Ready.Set()
                        End Try
                    End Sub, 16 * 1024 * 1024)
                GameThread.IsBackground = True
                GameThread.Name = "Game1"
                GameThread.Start()
            End If
        End SyncLock
        If Not Ready.Wait(Timeout) Then Throw New TimeoutException("Game1 did not finish Initialize.")
        If BootError IsNot Nothing Then ExceptionDispatchInfo.Capture(BootError).Throw()
    End Sub

    Private Shared Sub Send(j As Job)
        Boot()
        If Thread.CurrentThread Is GameThread Then
            If j.Frames > 0 Then Throw New InvalidOperationException("Frames can't be run from inside Run.")
            j.Work()
            Return
        End If
        Queue.Add(j)
        If Not j.Done.Wait(Timeout) Then Throw New TimeoutException("The game thread did not answer.")
        If j.Err IsNot Nothing Then ExceptionDispatchInfo.Capture(j.Err).Throw()
    End Sub

    ''' <summary>Runs code on the game thread (boots the game on first use).</summary>
    Public Shared Sub Run(action As Action)
        Send(New Job With {.Work = action})
    End Sub

    ''' <summary>Runs code on the game thread and returns its result.</summary>
    Public Shared Function Run(Of T)(f As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = f())
        Return result
    End Function

    ''' <summary>Lets the game run n frames (Update and Draw through ScreenManager).</summary>
    Public Shared Sub Frames(n As Integer)
        If n > 0 Then Send(New Job With {.Frames = n})
    End Sub

    ''' <summary>
    ''' Holds a key down for that many frames as the screens see it. Game1 reads the keyboard
    ''' after the screens, so this runs frames + 1 frames: the key goes up before the last one.
    ''' </summary>
    Public Shared Sub Hold(key As Keys, frames As Integer)
        SetKey(key, True)
        Try
            GameHost.Frames(frames)
        Finally
            SetKey(key, False)
        End Try
        GameHost.Frames(1)
    End Sub

    ''' <summary>One key press: Input.KeyPressed fires once for it (two frames run).</summary>
    Public Shared Sub Press(key As Keys)
        Hold(key, 1)
    End Sub

    ''' <summary>Names of the screens now in ScreenManager (not ShutDown), in order.</summary>
    Public Shared Function Screens() As String()
        Return Run(Function() ScreenList().Where(Function(s) s.State <> ScreenState.ShutDown).Select(Function(s) s.Name).ToArray())
    End Function

    ''' <summary>Unloads every screen (ScreenManager.KillAll, as GameOver does) and adds these ones.</summary>
    Public Shared Sub Start(ParamArray screens As BaseScreen())
        Run(Sub()
                ReleaseKeys()
                ScreenManager.KillAll("")
                ' A quest log a test left open is closed (Special), as Q would close it.
                Dim log = ScreenManager.FindSc("Quest Menu")
                If log IsNot Nothing Then log.State = ScreenState.Special
                For Each s In screens
                    ScreenManager.AddScreen(s)
                Next
            End Sub)
    End Sub

    ''' <summary>As Start, building the screens on the game thread.</summary>
    Public Shared Sub Start(make As Func(Of BaseScreen()))
        Run(Sub() Start(make()))
    End Sub

    ''' <summary>
    ''' ScreenManager's own list: the Shared field named Screens, else the first one of its type, so
    ''' a renamed field still serves.
    ''' </summary>
    Private Shared Function ScreenList() As List(Of BaseScreen)
        Dim f = GetType(ScreenManager).GetFields(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).
            Where(Function(x) GetType(IEnumerable(Of BaseScreen)).IsAssignableFrom(x.FieldType)).
            OrderBy(Function(x) If(String.Equals(x.Name, "Screens", StringComparison.OrdinalIgnoreCase), 0, 1)).First()
        Return CType(f.GetValue(Nothing), IEnumerable(Of BaseScreen)).ToList()
    End Function

    ''' <summary>MonoGame's list of keys now down (Keyboard._keys, filled from SDL key events).</summary>
    Private Shared Function KeyList() As List(Of Keys)
        Return CType(GetType(Keyboard).GetField("_keys", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), List(Of Keys))
    End Function

    Private Shared Sub SetKey(key As Keys, down As Boolean)
        Run(Sub()
                Dim keys = KeyList()
                If down Then
                    If Not keys.Contains(key) Then keys.Add(key)
                    If Not Held.Contains(key) Then Held.Add(key)
                Else
                    keys.Remove(key)
                    Held.Remove(key)
                End If
            End Sub)
    End Sub

    Private Shared Sub ReleaseKeys()
        Dim keys = KeyList()
        For Each k In Held
            keys.Remove(k)
        Next
        Held.Clear()
    End Sub
End Class

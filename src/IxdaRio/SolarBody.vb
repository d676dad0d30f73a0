' Holds the data for one body in an orbital scene and turns its orbit angle into screen placement
' on each call. The four LOGIC methods run the same pipeline against the static scale and offset
' of a different scene class: SunSS, StarModule, Racing or Screensot. The steps are to stop if
' destroyed, advance the angle, and place the body on a circle of radius Dist around Parent. Then
' each method computes a minimap point with the Showing flag, a draw corner, size and rotation
' origin, and an off-screen cull in Drawable. Results go into public fields rather than being
' returned, and most other fields are data none of these methods read.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class SolarBody
    Public Name As String = ""
    ''' <summary>
    ''' Last computed centre: the scene offset plus Parent plus the orbit offset. LOGIC_SCRN reads
    ''' the old value before overwriting it.
    ''' </summary>
    Public StartPOS As New Point(0, 0)
    ''' <summary>
    ''' Added to orbit after dividing by the scene scale, so a larger scale gives a smaller angle
    ''' step per call.
    ''' </summary>
    Public Speed As Double = 0
    Public orbit As Double = 0 'orbit angle position, incr per frame regarding speed
    Public Parent As New Point(0, 0)
    Public Size As New Point(10, 10)
    Public Info As String = ""
    Public Colour As New Color(0, 0, 0)
    Public Rotation As Single = 0
    Public RotationSpeed As Single = 0.01
    Public Dist As Integer = 0
    ''' <summary>
    ''' When False, the orbit offsets are divided by veri.X and veri.Y, so unequal divisors stretch
    ''' the circle into an ellipse.
    ''' </summary>
    Public Fixed As Boolean = True
    Public veri As New Point(0, 0)
    ''' <summary>
    ''' Drawpt, DrawSz and RotDr are the top-left point, the scaled size and the rotation origin
    ''' that the LOGIC methods produce.
    ''' </summary>
    Public Drawpt As New Point(0, 0)
    Public DrawSz As New Point(0, 0)
    Public RotDr As New Vector2(0, 0)
    Public Drawable As Boolean = True
    ''' <summary>
    ''' Scaled-down point built from the scene offset and the orbit offset only, with Parent left
    ''' out; it sets Showing when it falls inside a ±100 by ±50 box.
    ''' </summary>
    Public MiniMap As New Point(0, 0)
    Private vari As Integer = 5
    Public Showing As Boolean = False
    Public Type As Integer = 0 '0= NOTHING, 1 = Atoms, 2= StarMod, 3= screenshot
    ''' <summary>
    ''' Bound 100 gives 101 slots; in this and the arrays below, the declared number is the last
    ''' index.
    ''' </summary>
    Public Sattelites(100) As SolarBody
    Public satts As Integer = 0
    Public hassatt As Boolean = False
    Public issatt As Boolean = False
    Public LandValue As Integer = 0
    Public Reward As Double = 3.5
    Public Gravity As Single = 9.8
    Public timescale As Single = 1
    Public atmosphere As Boolean = True
    Public AirFriction As Single = 0.1
    Public landable As Boolean = True
    Public hasocean As Boolean = False
    Public oceanH As Integer = 600
    Public Plants As String = "00000000"
    Public PlantData(8) As Integer
    Public plantcolor() As Color = {Color.Brown, Color.Green, Color.Red, Color.Orange}
    Public Colous(11) As Color
    Public destroyed As Boolean = False
    Public heit As Integer = 30000
    Public gastype As Integer = -1 '0 -3 3 Large gas
    Public parint As Integer = 0
    Public manual As Boolean = False
    Public showme As Boolean = False
    Public weather As Integer = 0 '1 hot day, 2 widewind, 3 ducing 4 siege 5 radiation
    Public Ores(25) As Single
    Public Life As Integer = 0 '0 none, 1 plant, 2 aminal
    Public Species As Integer = 0
    Public Aminaltypes As String = "0000000"
    Public Amincommon As Integer = 1
    Public AminCD As Integer = 0
    Public Qst As Boolean = False
    Public Citytexture As Rectangle
    Public Citalien As Integer
    ''' <summary>
    ''' Placement against SunSS. It is the only LOGIC method that shifts just asteroid-named bodies
    ''' and nudges the Sun's minimap point.
    ''' </summary>
    Sub LOGIC_SUN()
        If destroyed = True Then
            Drawable = False
            Exit Sub
        End If
        Rotation += RotationSpeed

        orbit += Speed / SunSS.scale
        Dim dt As Integer = Dist * SunSS.scale
        Dim PSped As Double = 2.4434609527920612E-05 * Speed

        ' Int floors before the Integer store, so negatives round down: dt 100 times a sine of
        ' -0.123 is -12.3, floored to -13.
        Dim breht As Integer = Int(dt * Math.Sin(orbit))
        Dim kopfhoch As Integer = Int(dt * Math.Cos(orbit))
        If Fixed = False Then
            ' CInt(...) / veri.X is a Double again and is rounded to even when stored: 13 / 2
            ' gives 6.5, stored as 6.
            breht = CInt(Int(dt * Math.Sin(orbit))) / veri.X
            kopfhoch = CInt(Int(dt * Math.Cos(orbit))) / veri.Y
        End If
        ' Example: offset.X -1200 with breht 300 gives -900 / 600 = -1.5, times vari 5 = -7.5,
        ' stored as -8.
        MiniMap = New Point(((SunSS.offset.X + breht) / 600) * vari, ((SunSS.offset.Y + kopfhoch) / 700) * vari)
        If Name = "Sun" Then
            MiniMap.X += 1
            MiniMap.Y += 1
        End If

        If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
            Showing = True
        Else
            Showing = False
        End If

        StartPOS = New Point(SunSS.offset.X + Parent.X + breht, SunSS.offset.Y + Parent.Y + kopfhoch)

        Drawpt = New Point(StartPOS.X - Size.X / 2 * SunSS.scale, StartPOS.Y - Size.Y / 2 * SunSS.scale)
        ' Only asteroid-named bodies are moved back by half their scaled size; for every other
        ' body the corner is the orbit point itself.
        If Name.Contains("Asteroid") = False Then
            Drawpt = StartPOS
        End If

        DrawSz = New Point(Size.X * SunSS.scale, Size.Y * SunSS.scale)
        ' 15.5 is the centre of a 31 by 31 source region, and the axis along the longer side is
        ' multiplied by the aspect ratio. So Size (20, 10) gives RotDr (31, 15.5), and Size (10,
        ' 20) gives (15.5, 31).
        RotDr = New Vector2(31 / 2, 31 / 2)
        Dim dangle As Single = Size.X / Size.Y

        If dangle < 1 Then
            Dim yangle As Single = Size.Y / Size.X
            RotDr.Y *= yangle
        Else
            RotDr.X *= dangle
        End If

        ' A body stays drawable while its box, widened by its size, reaches into a margin around
        ' 1280 by 700. The margin runs from -200 on the left and top to 1490 on the right and 930
        ' at the bottom.
        If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1280 + 210 Or Drawpt.Y - DrawSz.Y > 700 + 230 Then
            Drawable = False
            Exit Sub
        Else
            Drawable = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Same pipeline against StarModule, except that every body gets the corner shift and there is
    ''' no Sun nudge.
    ''' </summary>
    Sub LOGIC_StarModule()
        If destroyed = True Then
            Drawable = False
            Exit Sub
        End If
        Rotation += RotationSpeed

        orbit += Speed / StarModule.scale
        Dim dt As Integer = Dist * StarModule.scale
        Dim PSped As Double = 2.4434609527920612E-05 * Speed

        Dim breht As Integer = Int(dt * Math.Sin(orbit))
        Dim kopfhoch As Integer = Int(dt * Math.Cos(orbit))
        If Fixed = False Then
            breht = CInt(Int(dt * Math.Sin(orbit))) / veri.X
            kopfhoch = CInt(Int(dt * Math.Cos(orbit))) / veri.Y
        End If
        MiniMap = New Point(((StarModule.offset.X + breht) / 600) * vari, ((StarModule.offset.Y + kopfhoch) / 700) * vari)

        If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
            Showing = True
        Else
            Showing = False
        End If

        StartPOS = New Point(StarModule.offset.X + Parent.X + breht, StarModule.offset.Y + Parent.Y + kopfhoch)
        ' The operators run left to right, so the shift is a quarter of the scaled size: Size.X 40
        ' at scale 1 moves the corner back 10.
        Drawpt = New Point(StartPOS.X - Size.X / 2 * StarModule.scale / 2, StartPOS.Y - Size.Y / 2 * StarModule.scale / 2)
        DrawSz = New Point(Size.X * StarModule.scale, Size.Y * StarModule.scale)
        RotDr = New Vector2(31 / 2, 31 / 2)
        Dim dangle As Single = Size.X / Size.Y

        If dangle < 1 Then
            Dim yangle As Single = Size.Y / Size.X
            RotDr.Y *= yangle
        Else
            RotDr.X *= dangle
        End If

        If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1280 + 210 Or Drawpt.Y - DrawSz.Y > 700 + 230 Then
            Drawable = False
            Exit Sub
        Else
            Drawable = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Same pipeline as LOGIC_StarModule, driven by Racing's scale and offset.
    ''' </summary>
    Sub LOGIC_Racing()
        If destroyed = True Then
            Drawable = False
            Exit Sub
        End If
        Rotation += RotationSpeed

        orbit += Speed / Racing.scale
        Dim dt As Integer = Dist * Racing.scale
        Dim PSped As Double = 2.4434609527920612E-05 * Speed

        Dim breht As Integer = Int(dt * Math.Sin(orbit))
        Dim kopfhoch As Integer = Int(dt * Math.Cos(orbit))
        If Fixed = False Then
            breht = CInt(Int(dt * Math.Sin(orbit))) / veri.X
            kopfhoch = CInt(Int(dt * Math.Cos(orbit))) / veri.Y
        End If
        MiniMap = New Point(((Racing.offset.X + breht) / 600) * vari, ((Racing.offset.Y + kopfhoch) / 700) * vari)

        If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
            Showing = True
        Else
            Showing = False
        End If

        StartPOS = New Point(Racing.offset.X + Parent.X + breht, Racing.offset.Y + Parent.Y + kopfhoch)
        Drawpt = New Point(StartPOS.X - Size.X / 2 * Racing.scale / 2, StartPOS.Y - Size.Y / 2 * Racing.scale / 2)
        DrawSz = New Point(Size.X * Racing.scale, Size.Y * Racing.scale)
        RotDr = New Vector2(31 / 2, 31 / 2)
        Dim dangle As Single = Size.X / Size.Y

        If dangle < 1 Then
            Dim yangle As Single = Size.Y / Size.X
            RotDr.Y *= yangle
        Else
            RotDr.X *= dangle
        End If

        If Drawpt.X + DrawSz.X < -200 Or Drawpt.Y + DrawSz.Y < -200 Or Drawpt.X - DrawSz.X > 1280 + 210 Or Drawpt.Y - DrawSz.Y > 700 + 230 Then
            Drawable = False
            Exit Sub
        Else
            Drawable = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Against Screensot: Rotation is not advanced, and orbit moves only when Fixed is False.
    ''' Because it moves after this call's offsets are taken, the new angle shows on the next call.
    ''' </summary>
    Sub LOGIC_SCRN()
        If destroyed = True Then
            Drawable = False
            Exit Sub
        End If
        Dim dt As Integer = Dist * Screensot.scale
        Dim PSped As Double = 2.4434609527920612E-05 * Speed

        Dim breht As Integer = Int(dt * Math.Sin(orbit))
        Dim kopfhoch As Integer = Int(dt * Math.Cos(orbit))
        If Fixed = False Then
            breht = CInt(Int(dt * Math.Sin(orbit))) / veri.X
            kopfhoch = CInt(Int(dt * Math.Cos(orbit))) / veri.Y

            ' StartPOS still holds the last call's point here. While its X was below Parent.X, the
            ' angle advances four steps instead of one, so the body sweeps that side faster.
            If StartPOS.X < Parent.X Then
                orbit += Speed / Screensot.scale
                orbit += Speed / Screensot.scale
                orbit += Speed / Screensot.scale
                orbit += Speed / Screensot.scale
            Else
                orbit += Speed / Screensot.scale
            End If
        End If

        MiniMap = New Point(((Screensot.offset.X + breht) / 600) * vari, ((Screensot.offset.Y + kopfhoch) / 700) * vari)

        If Name = "Sun" Then
            MiniMap.X += 1
            MiniMap.Y += 1
        End If

        If MiniMap.X > -100 And MiniMap.X < 100 And MiniMap.Y > -50 And MiniMap.Y < 50 Then
            Showing = True
        Else
            Showing = False
        End If

        StartPOS = New Point(Screensot.offset.X + Parent.X + breht, Screensot.offset.Y + Parent.Y + kopfhoch)
        Drawpt = New Point(StartPOS.X - Size.X / 2 * Screensot.scale / 2, StartPOS.Y - Size.Y / 2 * Screensot.scale / 2)
        DrawSz = New Point(Size.X * Screensot.scale, Size.Y * Screensot.scale)
        RotDr = New Vector2(31 / 2, 31 / 2)
        Dim dangle As Single = Size.X / Size.Y

        If dangle < 1 Then
            Dim yangle As Single = Size.Y / Size.X
            RotDr.Y *= yangle
        Else
            RotDr.X *= dangle
        End If
        '10930 2058
        If Drawpt.X + DrawSz.X < -10000 Or Drawpt.Y + DrawSz.Y < -10 Or Drawpt.X - DrawSz.X > 10930 Or Drawpt.Y - DrawSz.Y > 2058 Then
            ' The box checked here is far wider than in the other three methods, reaching well
            ' past the right and bottom screen edges.
            Drawable = False
            Exit Sub
        Else
            Drawable = True
            Exit Sub
        End If

    End Sub
End Class
End Namespace

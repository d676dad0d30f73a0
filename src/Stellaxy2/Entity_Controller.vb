' Keeps one shared list of entities and, while the shared Updates flag is true, calls Update on
' each of them every frame, while Draw wraps one sprite batch around a pass over that list.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Entity_Controller
    Inherits BaseScreen
    Public Sub New()
        Name = "Entity_Controller"
        State = ScreenState.Active
    End Sub
    ''' <summary>
    ''' Shared, so all instances see one list; Update walks it with For Each, so changing the list
    ''' inside that loop throws.
    ''' </summary>
    Public Shared Entities As New List(Of Entity)
    Dim AniTime As Double = 0
    Public Overrides Sub Update()
        If Updates = True Then
            For Each e In Entities
                e.Update()
            Next
        End If
    End Sub
    Public Overrides Sub Draw()
        ' PointClamp keeps scaled pixel art sharp.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        For i = 0 To Entities.Count - 1 Step 1
            Dim Qwerty As Boolean = True

            Select Case Qwerty
                Case Entities(i).Name.Contains("SKIA_")
                Case Entities(i).Name.Contains("DJELV_")
                Case Entities(i).Name.Contains("HUMAN_")
                Case Entities(i).Name.Contains("SHIP_")
                Case Entities(i).Name.Contains("N/A")

            End Select
        Next

        Globals.SpriteBatch.End()
    End Sub
    ''' <summary>
    ''' Setting this False pauses entity updates but not Draw.
    ''' </summary>
    Public Shared Updates As Boolean = True
End Class
End Namespace

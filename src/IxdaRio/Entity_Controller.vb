' Holds one shared list of entities for the whole program. While the shared Updates flag is on,
' Update runs each entity's own Update. Draw opens a sprite batch, checks each entity's name for a
' set of prefixes, then closes the batch.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
Public Class Entity_Controller
    Inherits BaseScreen

    ''' <summary>
    ''' Shared, so every screen reads and changes the same list.
    ''' </summary>
    Public Shared Entities As New List(Of Entity)
    Public Shared Updates As Boolean = True

    Private AniTime As Double = 0

    Public Sub New()
        Name = "Entity_Controller"
        State = ScreenState.Active
    End Sub

    Public Overrides Sub Update()
        If Updates = True Then
            ' If an entity adds to or removes from Entities during this loop, For Each throws.
            For Each Ent As Entity In Entities
                Ent.Update()
            Next
        End If
    End Sub

    Public Overrides Sub Draw()
        ' PointClamp gives nearest-neighbour sampling with no texture wrap.
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)

        For ent As Integer = 0 To Entities.Count - 1
            Dim cont As Boolean = True

            ' Select Case cont with cont True runs the first case whose Contains test is True.
            Select Case cont
                Case Entities(ent).Name.Contains("SKIA_")
                    Continue For
                Case Entities(ent).Name.Contains("DJELV_")
                    Continue For
                Case Entities(ent).Name.Contains("HUMAN_")
                    Continue For
                Case Entities(ent).Name.Contains("SHIP_")
                    Continue For
                Case Entities(ent).Name.Contains("N/A")

            End Select
        Next

        Globals.SpriteBatch.End()
    End Sub

End Class
End Namespace

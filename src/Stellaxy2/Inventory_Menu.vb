' A small popup drawn beside a cell of an inventory grid, showing two option rows rendered as one
' language texture and highlighting the chosen row. The constructor counts the allowed options
' into opts through GrabInvData. W and S move the highlight between the two rows, and Escape
' reactivates the "Lore Book" screen before unloading this popup. Update only advances a
' millisecond timer.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Imports Stellaxy2.Input
Imports Stellaxy2.Inventory_Database
Imports Stellaxy2.LanguageGen
Imports Stellaxy2.ScreenManager
Namespace Stellaxy2
''' <summary>
''' Popup offering Use and Toss for the shared invitem, placed from the shared Pos grid cell.
''' invitem must be set before construction because the constructor reads its Name.
''' </summary>
Public Class Inventory_Menu
    Inherits BaseScreen

    Public Shared Pos As Vector2
    Dim AniTime As Double = 0
    Private Options As Texture2D
    Public Shared invitem As InventoryItem
    Private optsel As Integer = 0
    Private opts As Integer
    Sub New()
        Name = "InvMenu"
        State = ScreenState.Active
        Options = DrawLang("Use                                                                           Toss", 0, Color.White)
        ' opts becomes 10 when Use is allowed and 11 when Toss is allowed as well; Toss is only
        ' checked once Use passes, so an item allowing only Toss gives 0.
        If GrabInvData(invitem.Name, "Use") <> "NO" Then
            opts += 10
            If GrabInvData(invitem.Name, "Toss") <> "NO" Then
                opts += 1
            End If
        End If
    End Sub

    Public Overrides Sub HandleInput()
        If KeyPressed(Keys.Escape) Then
            ' The "Lore Book" screen is reactivated before this popup is removed, so control
            ' returns to it.
            FindSc("Lore Book").State = ScreenState.Active
            UnloadScreen("InvMenu")
        End If
        ' There are only two rows, so W and S set optsel to 0 or 1 without wrapping.
        If KeyPressed(Keys.W) Then
            If optsel = 1 Then optsel = 0
        End If
        If KeyPressed(Keys.S) Then
            If optsel = 0 Then optsel = 1
        End If
        If KeyPressed(Keys.Enter) Then
        End If
    End Sub
    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        ' The timer resets to zero once it passes 2 milliseconds.
        If AniTime > 2 Then AniTime = 0
    End Sub
    Public Overrides Sub Draw()
        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        ' Cells in columns 0 to 10 open the popup to the right of the cell. From column 11 on, it
        ' opens to the left, using negative widths that extend leftward from x = 285 + 33 times
        ' Pos.X. For example, Pos (2,1) puts the right-side box at (384,163).
        If Pos.X < 11 Then
            SpriteBatch.Draw(Textures.Null, New Rectangle(318 + Pos.X * 33, 130 + Pos.Y * 33, 50, 33), Color.Black * 0.6F)
            SpriteBatch.Draw(Options, New Rectangle(320 + Pos.X * 33, 132 + Pos.Y * 33, Options.Width, Options.Height), Color.White)
            If optsel = 0 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(318 + Pos.X * 33, 130 + Pos.Y * 33, 50, 16), Color.Yellow * 0.2F)
            Else
                ' The second row starts 16.5 pixels lower; the fractional sum is rounded when it
                ' is converted to the Integer that the Rectangle needs.
                SpriteBatch.Draw(Textures.Null, New Rectangle(318 + Pos.X * 33, 130 + 16.5 + Pos.Y * 33, 50, 16), Color.Yellow * 0.2F)
            End If
        Else
            SpriteBatch.Draw(Textures.Null, New Rectangle(285 + Pos.X * 33, 130 + Pos.Y * 33, -50, 33), Color.Black * 0.6F)
            SpriteBatch.Draw(Options, New Rectangle(285 - 50 + 2 + Pos.X * 33, 130 + 2 + Pos.Y * 33, Options.Width, Options.Height), Color.White)
            If optsel = 0 Then
                SpriteBatch.Draw(Textures.Null, New Rectangle(285 + Pos.X * 33, 130 + Pos.Y * 33, -50, 16), Color.Yellow * 0.2F)
            Else
                SpriteBatch.Draw(Textures.Null, New Rectangle(285 + Pos.X * 33, 130 + 16.5 + Pos.Y * 33, -50, 16), Color.Yellow * 0.2F)
            End If
        End If
        SpriteBatch.End()
    End Sub
End Class
End Namespace

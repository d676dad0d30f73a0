' Builds and holds one shared overlay texture for the heads-up display, and keeps a shared counter
' that other code can read for animation. The shared refresh paints panels and sprite-sheet pieces
' onto a screen-sized texture through DrawLive, then keys out the fill colour. The constructor
' names the screen, activates it and calls refresh, so the texture exists once any GUIX has been
' built. Each update advances the counter with elapsed time, and input toggles a local flag.
Imports System.Runtime
Imports Microsoft.Win32
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.GamerServices
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Storage
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework
Imports Stellaxy2.Globals




Namespace Stellaxy2
Partial Public Class GUIX
    Inherits BaseScreen
    ''' <summary>
    ''' Shared flag that other screens may read; the code here never changes it.
    ''' </summary>
    Public Shared USeME As Boolean = True
    Private AniTime As Double = 0
    Public Shared DrawScreen As Texture2D
    ''' <summary>
    ''' Shared animation step that Update cycles through 0 to 100.
    ''' </summary>
    Public Shared Aminate As Integer


    Private OreNames() As String = {"Ro", "Fe", "Al", "Sn", "S", "K", "Cu", "Ni", "Ag", "P", "Li", "Mg", "Cr", "Pb", "Pt", "Au", "Co", "Si", "U", "Ou", "Zn", "Ga", "Cs", "Hg"}

    Private showores As Boolean = True
    Private oresnew As Integer = 0

    Public Sub New()
        MyBase.New()

        Name = "GUIX"

        State = ScreenState.Active

        refresh()

    End Sub
    ''' <summary>
    ''' Copied from PlayerSettings once, when the instance is built, so later changes there are not
    ''' seen here.
    ''' </summary>
    Private e As Integer = PlayerSettings.energy
    Private em As Integer = PlayerSettings.emax
    ''' <summary>
    ''' Shared, so any call rebuilds the one DrawScreen that every instance uses. Call it again
    ''' after GameSize changes, because every rectangle is placed from the current size.
    ''' </summary>
    Public Shared Sub refresh()
        DrawScreen = New Texture2D(Graphics.GraphicsDevice, Math.Round(GameSize.X), Math.Round(GameSize.Y))

        ' Send must come before the Modify calls and Retrieve must come after them. Each Modify
        ' paints over the earlier ones, so their order decides what shows.
        DrawLive.Send(DrawScreen)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, Math.Round(GameSize.X), Math.Round(GameSize.Y)), New Rectangle(0, 0, 1, 1), New Color(0, 255, 255))

        'ore box
        DrawLive.Modify(Textures.Null, New Rectangle(1, GameSize.Y - 208, 99, 87), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        ' An inner fill drawn over the grey rectangle above leaves a 2-pixel border: it starts 2
        ' pixels further in on each axis, and its width 95 is 99 minus 4.
        DrawLive.Modify(Textures.Null, New Rectangle(3, GameSize.Y - 206, 95, 83), New Rectangle(0, 0, 1, 1), New Color(0, 0, 0))
        DrawLive.Modify(Textures.Null, New Rectangle(102, GameSize.Y - 208, 99, 87), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(104, GameSize.Y - 206, 95, 50), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))

        DrawLive.Modify(Textures.Null, New Rectangle(0, GameSize.Y - 120, 201, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(2, GameSize.Y - 118, 197, 14), New Rectangle(0, 0, 1, 1), New Color(255, 255, 255))
        DrawLive.Modify(Textures.Null, New Rectangle(2, GameSize.Y - 102, 197, 100), New Rectangle(0, 0, 1, 1), New Color(0, 0, 0))

        DrawLive.Modify(Textures.Null, New Rectangle(GameSize.X - 359, GameSize.Y - 120, 160, 120), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(GameSize.X - 357, GameSize.Y - 118, 158, 116), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))

        DrawLive.Modify(Textures.Null, New Rectangle(GameSize.X - 199, GameSize.Y - 168, 199, 168), New Rectangle(0, 0, 1, 1), New Color(128, 128, 128))
        DrawLive.Modify(Textures.Null, New Rectangle(GameSize.X - 197, GameSize.Y - 166, 195, 100), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))

        DrawLive.Modify(Textures.Null, New Rectangle(GameSize.X - 197, GameSize.Y - 64, 195, 62), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))

        DrawLive.Modify(Textures.SS, New Rectangle(1130, GameSize.Y - 258, 149, 89), New Rectangle(934, 333, 149, 89), Color.White)
        ' The bar is built in three parts: a left cap at x 0 to 86, a middle at 85 stretched from
        ' one source column to 107 wide, and a right cap at 192, because 85 + 107 = 192. The right
        ' cap's width of 9 ends it at 201, which matches the panel width below it.
        DrawLive.Modify(Textures.SS, New Rectangle(0, GameSize.Y - 275, 86, 10), New Rectangle(430, 943, 86, 10), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(192, GameSize.Y - 275, 9, 10), New Rectangle(493, 476, 9, 10), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(85, GameSize.Y - 275, 107, 10), New Rectangle(501, 451, 1, 10), Color.White)


        DrawLive.Modify(Textures.Null, New Rectangle(0, GameSize.Y - 265, 201, 56), New Rectangle(0, 0, 1, 1), New Color(139, 118, 10))
        DrawLive.Modify(Textures.Null, New Rectangle(1, GameSize.Y - 265, 199, 55), New Rectangle(0, 0, 1, 1), New Color(255, 255, 255))

        DrawLive.Modify(Textures.SS, New Rectangle(202, GameSize.Y - 30, 30, 30), New Rectangle(493, 424, 10, 10), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(102, GameSize.Y - 156, 99, 35), New Rectangle(580, 903, 99, 35), Color.White)


        DrawLive.Modify(Textures.SS, New Rectangle(GameSize.X - 355, GameSize.Y - 75, 13, 14), New Rectangle(221, 181, 13, 14), Color.White)

        ' These labels are drawn at twice their source size, for example a 24x6 source shown as
        ' 48x12.
        DrawLive.Modify(Textures.SS, New Rectangle(GameSize.X - 359, GameSize.Y - 120, 48, 12), New Rectangle(191, 175, 24, 6), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(GameSize.X - 199, GameSize.Y - 168, 56, 12), New Rectangle(191, 181, 28, 6), Color.White)
        DrawLive.Modify(Textures.SS, New Rectangle(GameSize.X - 199, GameSize.Y - 66, 60, 12), New Rectangle(191, 187, 30, 6), Color.White)


        DrawScreen = DrawLive.Retrieve()
        ' Passes the cyan fill colour to Transparancy as the key, so areas left uncovered by
        ' panels can differ from the panels themselves.
        DrawScreen = DrawLive.Transparancy(DrawScreen, New Color(0, 255, 255))
    End Sub

    Public Overrides Sub HandleInput()

        ' Each press of O flips showores.
        If Input.KeyPressed(Keys.O) Then
            If showores Then
                showores = False
            Else
                showores = True
            End If
        End If
    End Sub
    Public Overrides Sub Update()

        ' The leftover time is dropped rather than carried over. At about 16.7 ms per frame the
        ' total passes 2 on every frame, so Aminate goes up by one each frame and wraps from 101
        ' back to 0.
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 2 Then
            AniTime = 0
            Aminate += 1
            If Aminate > 100 Then Aminate = 0
        End If

    End Sub

End Class
End Namespace

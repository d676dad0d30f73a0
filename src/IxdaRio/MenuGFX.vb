' Draws a framed panel from one texture sheet: an optional tinted background inside the frame,
' then four corners and four edges, all cut from 16x16 tiles. Corners are drawn at tile size, and
' edges are stretched to fill the space between them.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics


Namespace IxdaRio
Public Class MenuGFX

    Public Shared Sub DrawMenuGFX(ByVal dest As Rectangle, ByVal clrColor As Color, ByVal bg As Boolean, ByVal sb As SpriteBatch, ByVal t2d As Texture2D, Optional ByVal bgAlpha As Double = 0.99)


        ' Tile size in the sheet: columns 64 (left), 80 (middle), 112 (right), and rows 0 (top),
        ' 16 (sides), 48 (bottom).
        Dim bgSize As Integer = 16
        Dim sourceRect, destRect As Rectangle
        Dim clr As Color = clrColor

        If bg = True Then
            'draw background
            sourceRect = New Rectangle(0, 0, 64, 32)
            ' The background is inset 3 pixels on each side so it sits under the frame; e.g. dest
            ' (10,10,100,50) gives (13,13,94,44). Its colour is scaled by bgAlpha, 0.99 by
            ' default.
            destRect = New Rectangle(dest.X + 3, dest.Y + 3, dest.Width - 6, dest.Height - 6)
            sb.Draw(t2d, destRect, sourceRect, clr * CSng(bgAlpha))
        End If


        'draw top left corner - (Y)
        sourceRect = New Rectangle(64, 0, bgSize, bgSize)
        destRect = New Rectangle(dest.X, dest.Y, bgSize, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)



        'draw top middle - (Y)
        sourceRect = New Rectangle(80, 0, bgSize, bgSize)
        ' An edge spans the width minus two corners; e.g. a width of 100 gives a 68-pixel strip
        ' starting at X+16.
        destRect = New Rectangle(dest.X + bgSize, dest.Y, dest.Width - bgSize * 2, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)


        'draw top right corner - (Y)
        sourceRect = New Rectangle(112, 0, bgSize, bgSize)
        destRect = New Rectangle(dest.X + dest.Width - bgSize, dest.Y, bgSize, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)


        'draw left middle - (Y)
        sourceRect = New Rectangle(64, 16, bgSize, bgSize)
        ' Side edges fill the height between the corners; a height of 50 gives a strip 18 pixels
        ' tall at Y+16.
        destRect = New Rectangle(dest.X, dest.Y + bgSize, bgSize, dest.Height - bgSize * 2)
        sb.Draw(t2d, destRect, sourceRect, clr)

        'draw right middle - (Y)
        sourceRect = New Rectangle(112, 16, bgSize, bgSize)
        destRect = New Rectangle(dest.X + dest.Width - bgSize, dest.Y + bgSize, bgSize, dest.Height - bgSize * 2)
        sb.Draw(t2d, destRect, sourceRect, clr)


        'draw bottom left
        sourceRect = New Rectangle(64, 48, bgSize, bgSize)
        destRect = New Rectangle(dest.X, dest.Y + dest.Height - bgSize, bgSize, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)


        'draw bottom mid
        sourceRect = New Rectangle(80, 48, bgSize, bgSize)
        destRect = New Rectangle(dest.X + bgSize, dest.Y + dest.Height - bgSize, dest.Width - bgSize * 2, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)

        'draw bottom Right
        sourceRect = New Rectangle(112, 48, bgSize, bgSize)
        ' The bottom-right corner is anchored at the far corner, X+Width-16 and Y+Height-16.
        destRect = New Rectangle(dest.X + dest.Width - bgSize, dest.Y + dest.Height - bgSize, bgSize, bgSize)
        sb.Draw(t2d, destRect, sourceRect, clr)
    End Sub

End Class
End Namespace

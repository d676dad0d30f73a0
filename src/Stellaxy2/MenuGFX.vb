' Draws a framed panel from one sprite sheet. An optional translucent fill is drawn inset by 3
' pixels, then four 16x16 corner tiles and four edge tiles are stretched to fill the gaps between
' them. Source tiles come from fixed offsets in the sheet, with corners at x 64 and 112 and at y 0
' and 48. The caller owns the SpriteBatch and must already have begun it.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics


Namespace Stellaxy2
Public Class MenuGFX
    Public Shared Sub DrawMenuGFX(dest As Rectangle, _
                                                clrColor As Color, bg As Boolean, sb As SpriteBatch, t2d As Texture2D, Optional bgAlpha As Double = 0.99)


        Dim tileWidth As Integer = 16
        Dim tileHeight As Integer = 16
        Dim src As Rectangle
        Dim clr As Color = clrColor

        ' The 64x32 fill region is stretched to dest minus 3 pixels per side. For example, dest
        ' 100,50 200x100 gives 103,53 194x94, drawn at the colour scaled by bgAlpha, default 0.99.
        If bg = True Then
            src = New Rectangle(0, 0, 64, 32)
            Dim bgDest As New Rectangle(dest.X + 3, dest.Y + 3, _
                                        dest.Width - 6, dest.Height - 6)
            sb.Draw(t2d, bgDest, src, clr * CSng(bgAlpha))
        End If


        'Top left
        src = New Rectangle(64, 0, tileWidth, tileHeight)
        Dim tgt As New Rectangle(dest.X, dest.Y, tileWidth, tileHeight)
        sb.Draw(t2d, tgt, src, clr)

        'Top
        src = New Rectangle(80, 0, tileWidth, tileHeight)
        ' Edges stretch one 16-pixel tile across the span between the corners. For example, a
        ' width of 200 gives a top edge 168 wide, and a dest smaller than 32 on a side makes these
        ' spans negative.
        tgt = New Rectangle(dest.X + tileWidth, dest.Y, dest.Width - tileWidth * 2, tileHeight)
        sb.Draw(t2d, tgt, src, clr)

        'Top right
        src = New Rectangle(112, 0, tileWidth, tileHeight)
        tgt = New Rectangle(dest.X + dest.Width - tileWidth, dest.Y, tileWidth, tileHeight)
        sb.Draw(t2d, tgt, src, clr)

        'Left
        src = New Rectangle(64, 16, tileWidth, tileHeight)
        ' The side edges take their tiles from row y 16 and stretch vertically over dest.Height
        ' minus 32.
        tgt = New Rectangle(dest.X, dest.Y + tileHeight, tileWidth, dest.Height - tileHeight * 2)
        sb.Draw(t2d, tgt, src, clr)

        'Right
        src = New Rectangle(112, 16, tileWidth, tileHeight)
        tgt = New Rectangle(dest.X + dest.Width - tileWidth, dest.Y + tileHeight, tileWidth, dest.Height - tileHeight * 2)
        sb.Draw(t2d, tgt, src, clr)

        'Bottom left
        src = New Rectangle(64, 48, tileWidth, tileHeight)
        tgt = New Rectangle(dest.X, dest.Y + dest.Height - tileHeight, tileWidth, tileHeight)
        sb.Draw(t2d, tgt, src, clr)

        'Bottom
        src = New Rectangle(80, 48, tileWidth, tileHeight)
        tgt = New Rectangle(dest.X + tileWidth, dest.Y + dest.Height - tileHeight, dest.Width - tileWidth * 2, tileHeight)
        sb.Draw(t2d, tgt, src, clr)

        'Bottom right
        src = New Rectangle(112, 48, tileWidth, tileHeight)
        tgt = New Rectangle(dest.X + dest.Width - tileWidth, dest.Y + dest.Height - tileHeight, tileWidth, tileHeight)
        sb.Draw(t2d, tgt, src, clr)


    End Sub

End Class
End Namespace

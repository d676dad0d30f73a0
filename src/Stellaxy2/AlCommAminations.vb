' Builds one 43x53 portrait frame for a species, a pose and a frame number, and returns it as a
' texture. DefaultAmn hands a new blank texture to DrawLive.Send, then makes a series of
' DrawLive.Modify calls chosen by three nested Select Case blocks. Each call names a texture, a
' destination rectangle inside the 43x53 frame, a source rectangle on Textures.SS and a tint. Most
' species branches start with a full-frame magenta call, then a full 43x53 base sprite, then small
' eye or tail patches picked by Frame. DrawLive.Retrieve and DrawLive.Transparancy with the same
' magenta then produce the returned texture.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
Public Class AlCommAminations
    ''' <summary>
    ''' Species picks a sprite column on Textures.SS, AmnType picks the pose and Frame picks which
    ''' patch, if any, goes on that frame. Species 1, 6, 8 to 13, 15 and any value outside 0 to 15
    ''' make no Modify call, so DrawLive.Send is followed straight by Retrieve. AmnType values
    ''' outside 0 to 5 behave the same way under the species that switch on it. A Frame value that
    ''' matches no Case adds no patch and leaves just the base sprite.
    ''' </summary>
    Shared Function DefaultAmn(Species As Integer, AmnType As Integer, Frame As Integer) As Texture2D
        ' A new texture is allocated on Globals.Graphics.GraphicsDevice on every call, so the
        ' graphics device must already exist. The 43x53 size matches every full-frame destination
        ' rectangle below. Product is reassigned at the end, so this texture matters only as the
        ' argument to Send.
        Dim Product As New Texture2D(Globals.Graphics.GraphicsDevice, 43, 53)
        ' Send must come before any Modify call, and Retrieve must come after the last one. Every
        ' branch below relies on that bracket.
        DrawLive.Send(Product)
        ' The base columns on Textures.SS are 1223 for species 0, 1401, 1445 and 1489 for species
        ' 2, 4 and 5, 1577 for 7, 1621 for 14 and 1885 for 3. Neighbouring columns from 1401
        ' onward sit 44 apart, which is a 43-pixel sprite plus a 1-pixel gap.
        Select Case Species
            Case 0 'Humans
                ' A 1x1 source on Textures.Null is spread over the whole frame with a magenta
                ' tint. Magenta is the same color later passed to Transparancy, so the area this
                ' call fills is the area that keyed color marks.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                Select Case AmnType
                    ' Every human pose uses the same base at (1223,279). Poses differ only in the
                    ' patches drawn after it.
                    Case 0 'Standing
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                    Case 1 'Standing Glancing
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                        ' On frames 2 and 3 a 9x2 strip from x 1345 is placed at (17,8). Any other
                        ' frame keeps the eyes from the base sprite.
                        Select Case Frame 'Eye Glancing
                            Case 2 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 8, 9, 2), New Rectangle(1345, 276, 9, 2), Color.White)
                        End Select
                    Case 2 'Standing Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                        ' Frames 1, 2, 7 and 8 get a 3x2 patch from (1358,276) at (20,15). This
                        ' gives two separate closed spells with open eyes on frames 3 to 6.
                        Select Case Frame 'Eye Blinking
                            Case 1 To 2
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 2), New Rectangle(1358, 276, 3, 2), Color.White)
                            Case 7 To 8
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 2), New Rectangle(1358, 276, 3, 2), Color.White)
                        End Select
                    ' Glancing and blinking are checked one after the other, so one frame can get
                    ' both patches. For example, frame 2 matches "2 To 3" and "1 To 2" and gets
                    ' both. The glance strip covers rows 8 to 9 and the blink patch covers rows 15
                    ' to 16, so they never overlap, and their order does not change the result.
                    Case 3 'Standing Glancing/Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                        Select Case Frame 'Eye Glancing
                            Case 2 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 8, 9, 2), New Rectangle(1345, 276, 9, 2), Color.White)
                        End Select
                        Select Case Frame 'Eye Blinking
                            Case 1 To 2
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 2), New Rectangle(1358, 276, 3, 2), Color.White)
                            Case 7 To 8
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 2), New Rectangle(1358, 276, 3, 2), Color.White)
                        End Select
                    Case 4 'Sitting
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                        ' Sitting draws a glance strip of the same size and position as the
                        ' standing glance, but from x 1335 instead of 1345. It holds for frames 2
                        ' to 5 instead of 2 to 3.
                        Select Case Frame 'Eye Glancing
                            Case 2 To 5
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 8, 9, 2), New Rectangle(1335, 276, 9, 2), Color.White)
                        End Select
                    ' Reading a Book for humans adds nothing to the base, so it looks the same as
                    ' Standing on every frame.
                    Case 5 'Reading a Book
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1223, 279, 43, 53), Color.White)
                    ' An unknown AmnType still leaves the magenta fill from above, but no base
                    ' sprite is drawn over it.
                    Case Else
                End Select
            ' None of the Grey Aliens branches, including Case Else, holds a statement. Every pose
            ' therefore returns the result of Send followed directly by Retrieve, with not even
            ' the magenta fill.
            Case 1 'Grey Aliens
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 2 'Yrotis
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                Select Case AmnType
                    Case 0 'Standing
                        ' The Yrotis base at (1401,279) is shared by all six poses, and each pose
                        ' adds its own patches on top.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                    Case 1 'Standing Glancing
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                        ' Each glance frame takes a 9x6 strip from column 1401 at rows 246, 253 or
                        ' 260. Those rows step by 7, which is the 6-pixel strip plus a 1-pixel
                        ' gap, and each lands at (17,4). Frames 2, 3 and 4 show the three strips
                        ' in turn, and frames 0, 1 and 5 and above show the plain base.
                        Select Case Frame 'Eye Glancing
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 246, 9, 6), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 253, 9, 6), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 260, 9, 6), Color.White)
                        End Select
                    Case 2 'Standing Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                        ' The five blink frames cycle through three shapes: 9x2 from (1411,276),
                        ' 3x4 from (1421,274) and 9x4 from (1401,274). All are placed at row 15.
                        ' Frame 1 and frame 4 use the same shape, as do frame 2 and frame 5, so
                        ' the cycle runs half, narrow, full, half, narrow.
                        Select Case Frame 'Eye Blinking
                            Case 1
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 2), New Rectangle(1411, 276, 9, 2), Color.White)
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 4), New Rectangle(1421, 274, 3, 4), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 4), New Rectangle(1401, 274, 9, 4), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 2), New Rectangle(1411, 276, 9, 2), Color.White)
                            Case 5
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 4), New Rectangle(1421, 274, 3, 4), Color.White)
                        End Select
                    ' The glance strips (rows 4 to 9) and the blink patches (rows 15 to 18) share
                    ' no rows. For example, frame 3 gets the 253-row glance and the full 9x4 blink
                    ' side by side, and frame 5 gets only the narrow blink.
                    Case 3 'Standing Glancing/Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                        Select Case Frame 'Eye Glancing
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 246, 9, 6), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 253, 9, 6), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 260, 9, 6), Color.White)
                        End Select
                        Select Case Frame 'Eye Blinking
                            Case 1
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 2), New Rectangle(1411, 276, 9, 2), Color.White)
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 4), New Rectangle(1421, 274, 3, 4), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 4), New Rectangle(1401, 274, 9, 4), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 15, 9, 2), New Rectangle(1411, 276, 9, 2), Color.White)
                            Case 5
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 15, 3, 4), New Rectangle(1421, 274, 3, 4), Color.White)
                        End Select
                    Case 4 'Sitting
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                        ' Sitting uses the next strip in the 7-row sequence, row 267, and holds it
                        ' for frames 2 to 5. No blink patch is applied in this pose.
                        Select Case Frame 'Eye Glancing
                            Case 2 To 5
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 4, 9, 6), New Rectangle(1401, 267, 9, 6), Color.White)
                        End Select
                    Case 5 'Reading a Book
                        ' As with humans, Reading a Book is just the base sprite for this species.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1401, 279, 43, 53), Color.White)
                    Case Else
                End Select
            Case 3 'Soque
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                Select Case AmnType
                    Case 0 'Standing
                        ' Soque alternates between two bases, row 279 for frames 0 to 4 and row
                        ' 333 for everything else. Row 333 is 279 plus 53 plus a 1-pixel gap, so
                        ' it is the next sprite down the column. Any Frame outside 0 to 4,
                        ' including negative values, falls to Case Else and picks row 333.
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 333, 43, 53), Color.White)
                        End Select
                    Case 1 'Standing Glancing
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                        ' Two 4x6 eye patches, from x 1905 and x 1910 at row 256, are placed at
                        ' (12,4) and (27,4) for frames 1 to 3. Only this Standing case varies the
                        ' base by Frame; the other Soque poses always use row 279.
                        Select Case Frame 'Eye Glancing
                            Case 1 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(12, 4, 4, 6), New Rectangle(1905, 256, 4, 6), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(27, 4, 4, 6), New Rectangle(1910, 256, 4, 6), Color.White)
                        End Select
                    Case 2 'Standing Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                        ' Each blink frame draws one 7- or 11-wide, 16-tall patch from row 262.
                        ' Frame 1 uses x 1888, then even frames use x 1896 and odd frames 3 to 7
                        ' use the wider 11x16 from x 1916 at (16,7). Frame 0 and frames 9 and
                        ' above show the plain base.
                        Select Case Frame 'Eye Blinking
                            Case 1
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1888, 262, 7, 16), Color.White)
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 5
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 6
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 7
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 8
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                        End Select
                    ' This pose runs the blink switch first and the glance switch second, the
                    ' reverse of the other species. The blink patches span x 16 to 26 and the
                    ' glance patches span x 12 to 15 and 27 to 30, so the regions do not touch and
                    ' the order does not change the frame.
                    Case 3 'Standing Glancing/Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                        Select Case Frame 'Eye Blinking
                            Case 1
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1888, 262, 7, 16), Color.White)
                            Case 2
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 3
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 4
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 5
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 6
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                            Case 7
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                            Case 8
                                DrawLive.Modify(Textures.SS, New Rectangle(18, 7, 7, 16), New Rectangle(1896, 262, 7, 16), Color.White)
                        End Select
                        ' On frames 1 to 3 both switches fire. For example, frame 2 gets the 1896
                        ' blink patch plus both 4x6 glance patches.
                        Select Case Frame 'Eye Glancing
                            Case 1 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(12, 4, 4, 6), New Rectangle(1905, 256, 4, 6), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(27, 4, 4, 6), New Rectangle(1910, 256, 4, 6), Color.White)
                        End Select
                    Case 4 'Sitting
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                        ' Sitting reuses the 11x16 patch from (1916,262) that odd blink frames
                        ' use, and holds it for frames 2 to 7 in a row.
                        Select Case Frame 'Eye Glancing
                            Case 2 To 7
                                DrawLive.Modify(Textures.SS, New Rectangle(16, 7, 11, 16), New Rectangle(1916, 262, 11, 16), Color.White)
                        End Select
                    Case 5 'Reading a Book
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1885, 279, 43, 53), Color.White)
                        ' Reading a Book puts a pair of 5-wide patches at x 11 and x 27. Frames 1
                        ' to 3 and 7 to 9 use 5x6 pieces from row 272 at y 4.
                        Select Case Frame 'Eye Glancing
                            Case 1 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(11, 4, 5, 6), New Rectangle(1904, 272, 5, 6), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(27, 4, 5, 6), New Rectangle(1910, 272, 5, 6), Color.White)
                            ' The middle frames use taller 5x8 pieces from row 263 that start two
                            ' rows higher, at y 2. Frame 0 and frames 10 and above draw no patch.
                            Case 4 To 6
                                DrawLive.Modify(Textures.SS, New Rectangle(11, 2, 5, 8), New Rectangle(1904, 263, 5, 8), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(27, 2, 5, 8), New Rectangle(1910, 263, 5, 8), Color.White)
                            Case 7 To 9
                                DrawLive.Modify(Textures.SS, New Rectangle(11, 4, 5, 6), New Rectangle(1904, 272, 5, 6), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(27, 4, 5, 6), New Rectangle(1910, 272, 5, 6), Color.White)
                        End Select
                    Case Else
                End Select
            Case 4 'Techea
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                Select Case AmnType
                    Case 0 'Standing
                        ' Like Soque, Techea switches base between row 279 for frames 0 to 4 and
                        ' row 333 otherwise. Each base gets two 7x7 patches copied from the same
                        ' (1444,271) source, and their destinations move by one pixel between the
                        ' two bases, from (9,12) and (23,16) to (10,12) and (23,17).
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(9, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 16, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 17, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                    Case 1 'Standing Glancing
                        ' The glancing pose differs from Standing only in the first-half patch
                        ' positions, (8,12) and (23,15). The second half uses the same (10,12) and
                        ' (23,17) positions as Standing.
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(8, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 15, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 17, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                    Case 2 'Standing Blinking
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(9, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 16, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 17, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                        ' A 35x9 strip is placed at (5,44) near the bottom of the frame, from rows
                        ' 249, 259 or 269 of column 1453. Those rows step by 10, which is the
                        ' 9-pixel strip plus a 1-pixel gap. Frames 1 to 3, 4 to 6 and 7 to 9 each
                        ' take one strip, and frame 0 and frames 10 and above get none.
                        Select Case Frame 'Eye Glancing
                            Case 1 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 249, 35, 9), Color.White)
                            Case 4 To 6
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 259, 35, 9), Color.White)
                            Case 7 To 9
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 269, 35, 9), Color.White)
                        End Select
                    ' This pose combines the glancing patch positions from AmnType 1 with the
                    ' bottom strip cycle from AmnType 2. The strip lies in rows 44 to 52 and the
                    ' 7x7 patches end by row 23, so the two switches do not overlap.
                    Case 3 'Standing Glancing/Blinking
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(8, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 15, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 17, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                        Select Case Frame 'Eye Glancing
                            Case 1 To 3
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 249, 35, 9), Color.White)
                            Case 4 To 6
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 259, 35, 9), Color.White)
                            Case 7 To 9
                                DrawLive.Modify(Textures.SS, New Rectangle(5, 44, 35, 9), New Rectangle(1453, 269, 35, 9), Color.White)
                        End Select
                    ' Every destination here is the Standing one moved down 20 rows. The base goes
                    ' to (0,20) instead of (0,0), and the patches go to (9,32) and (23,36) instead
                    ' of (9,12) and (23,16).
                    Case 4 'Sitting
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 20, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(9, 32, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 36, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 20, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 32, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 37, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                    Case 5 'Reading a Book
                        Select Case Frame 'Tail Wagging
                            Case 0 To 4
                                ' Reading a Book draws the same two 7x7 patches as Standing, then
                                ' four more from the same source. In the second half each of the
                                ' six positions moves by one pixel.
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 279, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(9, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 16, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(1, 25, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(31, 23, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(7, 34, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(21, 35, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                            Case Else
                                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1445, 333, 43, 53), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(10, 12, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(23, 17, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(2, 25, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(31, 24, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(7, 33, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                                DrawLive.Modify(Textures.SS, New Rectangle(20, 35, 7, 7), New Rectangle(1444, 271, 7, 7), Color.White)
                        End Select
                    ' An unknown pose for Techea keeps only the magenta fill.
                    Case Else
                End Select
            Case 5 'Honorans
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                Select Case AmnType
                    Case 0 'Standing
                        ' Honorans use two fixed bases in column 1489 that do not depend on Frame:
                        ' row 279 for poses 0, 2, 4 and 5 and row 333 for poses 1 and 3.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 279, 43, 53), Color.White)
                    Case 1 'Standing Glancing
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 333, 43, 53), Color.White)
                    Case 2 'Standing Blinking
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 279, 43, 53), Color.White)
                        ' A 9x2 patch at (17,19) comes from row 271 on frames 1 to 4 and from row
                        ' 274 on frames 6 to 9. Frame 5 has no Case, so it shows the plain base
                        ' between the two spells, and so do frame 0 and frames 10 and above.
                        Select Case Frame
                            Case 1 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 19, 9, 2), New Rectangle(1490, 271, 9, 2), Color.White)
                            Case 6 To 9
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 19, 9, 2), New Rectangle(1490, 274, 9, 2), Color.White)
                        End Select
                    Case 3 'Standing Glancing/Blinking
                        ' This pose uses the same patch schedule as Standing Blinking, but over
                        ' the row-333 base.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 333, 43, 53), Color.White)
                        Select Case Frame
                            Case 1 To 4
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 19, 9, 2), New Rectangle(1490, 271, 9, 2), Color.White)
                            Case 6 To 9
                                DrawLive.Modify(Textures.SS, New Rectangle(17, 19, 9, 2), New Rectangle(1490, 274, 9, 2), Color.White)
                        End Select
                    Case 4 'Sitting
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 279, 43, 53), Color.White)
                        ' Sitting always adds a single 9x1 row from (1490,277) at (17,19) on every
                        ' frame.
                        DrawLive.Modify(Textures.SS, New Rectangle(17, 19, 9, 1), New Rectangle(1490, 277, 9, 1), Color.White)
                    Case 5 'Reading a Book
                        ' Reading a Book for Honorans is the plain row-279 base.
                        DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1489, 279, 43, 53), Color.White)
                    Case Else
                End Select
            ' Every Anglish branch is empty, so every pose returns only the result of Send
            ' followed by Retrieve.
            Case 6 'Anglish
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 7 'Thousand
                ' The Thousand species has no pose or frame switch, so any AmnType and Frame give
                ' the same magenta fill and (1577,279) base.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1577, 279, 43, 53), Color.White)
            Case 8 'Adult Galak
                ' Adult Galak has no statements in any pose branch, so nothing is drawn between
                ' Send and Retrieve.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 9 'Young Galak
                ' Young Galak branches are all empty, with the same result as Adult Galak.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 10 'Belz'kov
                ' Every pose branch for this species is empty, so the frame gets no Modify call.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 11 'Shusyren
                ' The Shusyren pose branches hold no statements and draw nothing.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 12 'Panthro
                ' The Panthro pose branches are all empty, so every pose draws nothing.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 13 'Grimpoteuthis
                ' Every Grimpoteuthis pose branch is empty and draws nothing.
                Select Case AmnType
                    Case 0 'Standing
                    Case 1 'Standing Glancing
                    Case 2 'Standing Blinking
                    Case 3 'Standing Glancing/Blinking
                    Case 4 'Sitting
                    Case 5 'Reading a Book
                    Case Else
                End Select
            Case 14 'Norn Dialtonad
                ' Like species 7, this species ignores AmnType and Frame. Its base is the only one
                ' taken from row 387, at x 1621.
                DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 43, 53), New Rectangle(0, 0, 1, 1), Color.Magenta)
                DrawLive.Modify(Textures.SS, New Rectangle(0, 0, 43, 53), New Rectangle(1621, 387, 43, 53), Color.White)
            Case 15
                ' Species 15 lists the six pose numbers without names or statements, so it draws
                ' nothing, just like an out-of-range species.
                Select Case AmnType
                    Case 0
                    Case 1
                    Case 2
                    Case 3
                    Case 4
                    Case 5
                    Case Else
                End Select
        End Select
        ' Product now holds whatever Retrieve returns after all the Modify calls. The texture
        ' allocated at the top is only reached through this call.
        Product = DrawLive.Retrieve
        ' The color passed here matches the magenta full-frame fill at the start of most species
        ' branches. Changing one of the two without the other would break that match.
        Product = DrawLive.Transparancy(Product, Color.Magenta)
        ' The caller gets the texture after this keying step, and a new one is allocated on every
        ' call even when the Frame and pose are repeated.
        Return Product
    End Function
End Class
End Namespace

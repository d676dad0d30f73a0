' Maps an item's name to a fixed pixel rectangle, using XNA's Rectangle type for position and
' size. The one shared function holds no state, so calls can come in any order and the same name
' always yields the same rectangle. The name is checked against string literals in a single Select
' Case: the first exact match returns, and any name that matches nothing falls through to one
' default rectangle rather than failing. Most rectangles are 29 by 29 cells on a 30-pixel stride,
' while the pumpkin entries use smaller 19 by 20 cells.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
''' <summary>
''' Has no fields or instance members, so there is nothing to construct or initialise before calling
''' the lookup.
''' </summary>
Public Class ItemImages

    ''' <summary>
    ''' Returns a new Rectangle(x, y, width, height) on every call, so a caller may change the value
    ''' it gets without affecting later lookups. A new item needs its own Case here with an exact
    ''' name, or it will silently get the default rectangle.
    ''' </summary>
    Public Shared Function Inentory(Name As String) As Rectangle
        ' The labels are string literals matched whole, including punctuation and spacing, such as
        ' "Horns?" or "'Heart' Playing Card". Under Visual Basic's default binary comparison this
        ' is case-sensitive, so "comet ice" would hit Case Else. A Nothing name compares as an
        ' empty string and also ends in Case Else.
        Select Case Name
            ' Entries in this group share y 422 and step x by 30: 534, 564, 594, 624, 654. Each
            ' cell is 29 wide, so neighbouring cells leave a one-pixel gap.
            Case "Ourti Easter Egg Finder"
                Return New Rectangle(534, 422, 29, 29)

            Case "Rover Flotation Device"
                Return New Rectangle(504, 452, 29, 29)

            Case "Organic Material"
                Return New Rectangle(564, 422, 29, 29)

            Case "Defective Drone Core"
                Return New Rectangle(594, 422, 29, 29)

            Case "Advanced Diode"
                Return New Rectangle(624, 422, 29, 29)

            Case "Comet Ice"
                Return New Rectangle(654, 422, 29, 29)

            ' Much of the list sits in a block of columns 30 pixels apart (947, 977, 1007 … 1397)
            ' and rows at y 93, 123, 153, 183, 213. For example, "Blebvella" is at (947, 93), and
            ' "Subatomic Blob Theory" is one row down at (947, 123). The cases are not listed in
            ' grid order, so check for a free cell before adding one.
            Case "Blebvella"
                Return New Rectangle(947, 93, 29, 29)

            Case "Subatomic Blob Theory"
                Return New Rectangle(947, 123, 29, 29)

            Case "Blence"
                Return New Rectangle(947, 153, 29, 29)

            Case "Vladle"
                Return New Rectangle(1067, 93, 29, 29)

            Case "Staluble"
                Return New Rectangle(1067, 123, 29, 29)

            Case "Pay Band"
                Return New Rectangle(977, 93, 29, 29)

            Case "Aphone"
                Return New Rectangle(1007, 93, 29, 29)

            Case "Vilakian Neural Link"
                Return New Rectangle(1037, 93, 29, 29)

            Case "Photograph of Maeji Soldier"
                Return New Rectangle(1097, 93, 29, 29)

            Case "Daalvan Rug"
                Return New Rectangle(1127, 93, 29, 29)

            Case "Horns?"
                Return New Rectangle(1187, 93, 29, 29)

            Case "Holiday Dust - Yellow"
                Return New Rectangle(1217, 93, 29, 29)

            Case "Holiday Dust - Blue"
                Return New Rectangle(1217, 123, 29, 29)

            Case "Holiday Dust - Red"
                Return New Rectangle(1217, 153, 29, 29)

            Case "Holiday Dust - Magenta"
                Return New Rectangle(1217, 183, 29, 29)

            Case "Model II Enforcer"
                Return New Rectangle(1247, 93, 29, 29)

            Case "Engine Badge"
                Return New Rectangle(1157, 93, 29, 29)

            Case "Root of Purple"
                Return New Rectangle(1277, 93, 29, 29)

            Case "Djelv Ship Key"
                Return New Rectangle(1067, 153, 29, 29)

            Case "Blob Promise Cookie"
                Return New Rectangle(947, 183, 29, 29)

            Case "Slimy Shard"
                Return New Rectangle(1187, 123, 29, 29)

            Case "Fluid Food Pack"
                Return New Rectangle(1037, 123, 29, 29)

            Case "Ship Debugger"
                Return New Rectangle(1157, 123, 29, 29)

            Case "LiveTranslator Ultra mk.5"
                Return New Rectangle(977, 123, 29, 29)

            Case "Door Checker"
                Return New Rectangle(977, 153, 29, 29)

            Case "Intergalactic Tablet Holder"
                Return New Rectangle(977, 183, 29, 29)

            Case "OrderButton"
                Return New Rectangle(977, 213, 29, 29)

            Case "Bleblian Necklace"
                Return New Rectangle(947, 213, 29, 29)

            Case "A Pencil"
                Return New Rectangle(1007, 123, 29, 29)

            Case "A Gold Watch"
                Return New Rectangle(1007, 153, 29, 29)

            ' The four playing cards fill column x 887, one per row at y 578, 608, 638 and 668.
            ' The sticker block starts one column to the right at x 917.
            Case "'Heart' Playing Card"
                Return New Rectangle(887, 578, 29, 29)

            Case "'Diamond' Playing Card"
                Return New Rectangle(887, 608, 29, 29)

            Case "'Spade' Playing Card"
                Return New Rectangle(887, 638, 29, 29)

            Case "'Clover' Playing Card"
                Return New Rectangle(887, 668, 29, 29)

            Case "Multitool"
                Return New Rectangle(1007, 213, 29, 29)

            Case "Tracking Chip"
                Return New Rectangle(1037, 153, 29, 29)

            Case "Visual Implant"
                Return New Rectangle(1037, 183, 29, 29)

            Case "Vilak Blood"
                Return New Rectangle(1037, 213, 29, 29)

            Case "Food Note"
                Return New Rectangle(1067, 183, 29, 29)

            Case "Propaganda Poster"
                Return New Rectangle(1067, 213, 29, 29)

            Case "Advanced Circuit Board"
                Return New Rectangle(1097, 123, 29, 29)

            Case "Layir"
                Return New Rectangle(1127, 123, 29, 29)

            Case "Green Crystal"
                Return New Rectangle(1247, 123, 29, 29)

            Case "Crown"
                Return New Rectangle(1097, 153, 29, 29)

            Case "Memory Chip"
                Return New Rectangle(1097, 183, 29, 29)

            Case "Cyborg Mask"
                Return New Rectangle(1097, 213, 29, 29)

            Case "Eye Drops"
                Return New Rectangle(1127, 153, 29, 29)

            Case "Daalv Ship Key"
                Return New Rectangle(1127, 183, 29, 29)

            Case "Food Card"
                Return New Rectangle(1127, 213, 29, 29)

            Case "Design Sheet"
                Return New Rectangle(1157, 153, 29, 29)

            Case "Design Tool"
                Return New Rectangle(1157, 183, 29, 29)

            ' The sixteen stickers form a 4 by 4 block. x runs 917, 947, 977, 1007 across each
            ' row, and y runs 578, 608, 638, 668 down. For example, "'Kisshh' Sticker" is the
            ' first column of the second row, at (917, 608).
            Case "'Brruuh' Sticker"
                Return New Rectangle(917, 578, 29, 29)

            Case "'Eerrt' Sticker"
                Return New Rectangle(947, 578, 29, 29)

            Case "'Kkrrgh' Sticker"
                Return New Rectangle(977, 578, 29, 29)

            Case "'Kukuku' Sticker"
                Return New Rectangle(1007, 578, 29, 29)

            Case "'Kisshh' Sticker"
                Return New Rectangle(917, 608, 29, 29)

            Case "'Vvrrmm' Sticker"
                Return New Rectangle(947, 608, 29, 29)

            Case "'Chhnnk' Sticker"
                Return New Rectangle(977, 608, 29, 29)

            Case "'Bububm' Sticker"
                Return New Rectangle(1007, 608, 29, 29)

            Case "'Knnuhh' Sticker"
                Return New Rectangle(917, 638, 29, 29)

            Case "'Wooshh' Sticker"
                Return New Rectangle(947, 638, 29, 29)

            Case "'Mmeeep' Sticker"
                Return New Rectangle(977, 638, 29, 29)

            Case "'Boough' Sticker"
                Return New Rectangle(1007, 638, 29, 29)

            Case "'Shhuhh' Sticker"
                Return New Rectangle(917, 668, 29, 29)

            Case "'Eeerrr' Sticker"
                Return New Rectangle(947, 668, 29, 29)

            Case "'Ckicck' Sticker"
                Return New Rectangle(977, 668, 29, 29)

            Case "'Eeeeee' Sticker"
                Return New Rectangle(1007, 668, 29, 29)

            ' "Circle" through "Septagon" fill column x 1337 from top to bottom at y 93 to 213.
            ' "Tinimar", "Drink Mixer", "Roob", "Grape Juice" and "Mini-Drinks" fill column x 1307
            ' in the same way.
            Case "Tinimar"
                Return New Rectangle(1307, 93, 29, 29)

            Case "Circle"
                Return New Rectangle(1337, 93, 29, 29)

            Case "Triangle"
                Return New Rectangle(1337, 123, 29, 29)

            Case "Diamond"
                Return New Rectangle(1337, 153, 29, 29)

            Case "Octogon"
                Return New Rectangle(1337, 183, 29, 29)

            Case "Septagon"
                Return New Rectangle(1337, 213, 29, 29)

            Case "Roob"
                Return New Rectangle(1307, 153, 29, 29)

            Case "Drink Mixer"
                Return New Rectangle(1307, 123, 29, 29)

            Case "Grape Juice"
                Return New Rectangle(1307, 183, 29, 29)

            Case "Mini-Drinks"
                Return New Rectangle(1307, 213, 29, 29)

            Case "Bucket of Orange Water"
                Return New Rectangle(1187, 153, 29, 29)

            Case "Model III Enforcer"
                Return New Rectangle(1247, 153, 29, 29)

            Case "Tesseract"
                Return New Rectangle(1247, 183, 29, 29)

            Case "Species Detector"
                Return New Rectangle(1187, 183, 29, 29)

            Case "Photograph of Unknown planet"
                Return New Rectangle(1187, 213, 29, 29)

            Case "Helmet Piece"
                Return New Rectangle(1247, 213, 29, 29)

            Case "Quest Finder"
                Return New Rectangle(684, 422, 29, 29)

            Case "New Blebvella"
                Return New Rectangle(564, 452, 29, 29)

            Case "Rabbli"
                Return New Rectangle(1217, 213, 29, 29)

            Case "Mothership Core"
                Return New Rectangle(594, 452, 29, 29)

            ' The gravimeter and science items share columns x 1367 and 1397. Plain, measured,
            ' heavily measured and broken gravimeters step down x 1367 at y 93, 153, 183 and 213.
            ' Sheets and jars occupy the x 1397 column.
            Case "Gravimeter"
                Return New Rectangle(1367, 93, 29, 29)

            Case "Science Sheets"
                Return New Rectangle(1367, 123, 29, 29)

            Case "Matter Jar"
                Return New Rectangle(1397, 153, 29, 29)

            Case "Measured Gravimeter"
                Return New Rectangle(1367, 153, 29, 29)

            Case "Radiated Science Sheets"
                Return New Rectangle(1397, 93, 29, 29)

            Case "Dusty Radiated Science Sheets"
                Return New Rectangle(1397, 123, 29, 29)

            Case "Matter Jar of Radiated Dust"
                Return New Rectangle(1397, 183, 29, 29)

            Case "Matter Jar of Quark Matter"
                Return New Rectangle(1397, 213, 29, 29)

            Case "Heavily Measured Gravimeter"
                Return New Rectangle(1367, 183, 29, 29)

            Case "Broken Gravimeter"
                Return New Rectangle(1367, 213, 29, 29)

            ' These entries use row y 1065, with x stepping by 30 from 1148 to 1268. "Quick-Sell
            ' Card" sits one row lower, at (1148, 1095).
            Case "Colt"
                Return New Rectangle(1148, 1065, 29, 29)

            Case "Railgun"
                Return New Rectangle(1178, 1065, 29, 29)

            Case "Dual Railguns"
                Return New Rectangle(1208, 1065, 29, 29)

            Case "Plasma Gun"
                Return New Rectangle(1238, 1065, 29, 29)

            Case "Chance Cube"
                Return New Rectangle(1427, 123, 29, 29)

            Case "Hefty Rover Motor"
                Return New Rectangle(1268, 1065, 29, 29)

            Case "Value-o-metre"
                Return New Rectangle(624, 452, 29, 29)

            ' The pumpkin entries are 19 wide and 20 tall, unlike the 29 by 29 cells elsewhere.
            ' They sit on row y 810, with x stepping by 20 from 381 to 481, so horizontally they
            ' also leave one pixel between cells. Anything that assumes a 29 by 29 result will get
            ' a smaller size for these names.
            Case "Pumpkin"
                Return New Rectangle(381, 810, 19, 20)

            Case "Angry Pumpkin"
                Return New Rectangle(401, 810, 19, 20)

            Case "Happy Pumpkin"
                Return New Rectangle(421, 810, 19, 20)

            Case "Sad Pumpkin"
                Return New Rectangle(441, 810, 19, 20)

            Case "Space Pumpkin"
                Return New Rectangle(461, 810, 19, 20)

            Case "Evil Eye Pumpkin"
                Return New Rectangle(481, 810, 19, 20)

            Case "Quick-Sell Card"
                Return New Rectangle(1148, 1095, 29, 29)

            Case "Micro-Ore Collector"
                Return New Rectangle(654, 452, 29, 29)

            ' Any name without its own Case lands here, including empty and misspelled names. It
            ' gets a 29 by 29 cell at (1277, 213), and no name above returns that cell.
            Case Else
                Return New Rectangle(1277, 213, 29, 29)
        End Select
    End Function

End Class
End Namespace

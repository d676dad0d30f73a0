Namespace Stellaxy2
''' <summary>
''' What an inventory item is worth to a species when bartering: the price the shops list for it,
''' the same for every species. An upgrade is worth its DataBase.Upgrades Cost; any other item its
''' Shop_Menu listing, the buy price or, for a sell-only listing, the sell price. An empty slot or
''' an item no shop prices is worth 0. (Ores never enter the inventory, so they are not priced here.)
''' </summary>
Public Class Bartering
    Public Shared Function ExchangeRate(ByVal species As Integer, ByVal itemName As String) As Single
        If itemName = "" Then Return 0
        For i = 0 To DataBase.Upgrades.Length - 1
            If DataBase.Upgrades(i).Name = itemName Then Return DataBase.Upgrades(i).Cost
        Next
        Select Case itemName
            Case "Ourti Easter Egg Finder" : Return 2500
            Case "Rover Flotation Device" : Return 7500
            Case "Value-o-metre" : Return 11200
            Case "Quest Finder" : Return 18250
            Case "New Blebvella" : Return 400
            Case "'Brruuh' Sticker", "'Eerrt' Sticker", "'Kkrrgh' Sticker", "'Kukuku' Sticker", "'Kisshh' Sticker", "'Vvrrmm' Sticker", "'Chhnnk' Sticker", "'Bububm' Sticker",
                 "'Knnuhh' Sticker", "'Wooshh' Sticker", "'Mmeeep' Sticker", "'Boough' Sticker", "'Shhuhh' Sticker", "'Eeerrr' Sticker", "'Ckicck' Sticker", "'Eeeeee' Sticker" : Return 850
            Case "Blence" : Return 100
            Case "Food Note" : Return 20
            Case "Vladle" : Return 5
            Case "Staluble" : Return 500
            Case "Layir" : Return 1000
            Case "Rabbli" : Return 10000
            Case "Root of Purple" : Return 6800
            Case "'Diamond' Playing Card", "'Spade' Playing Card", "'Clover' Playing Card", "'Heart' Playing Card" : Return 100
            Case "A Pencil" : Return 5
            Case "Gravimeter" : Return 2500
            Case "Science Sheets" : Return 4500
            Case "Matter Jar" : Return 3500
            Case "Measured Gravimeter", "Radiated Science Sheets" : Return 5000
            Case "Heavily Measured Gravimeter", "Dusty Radiated Science Sheets", "Matter Jar of Radiated Dust" : Return 6000
            Case "Broken Gravimeter" : Return 7000
            Case "Matter Jar of Quark Matter" : Return 10000
            Case "Universal mRNA Vaccine" : Return 1
            Case "Colt" : Return 5500
            Case "Railgun" : Return 26000
            Case "Dual Railguns" : Return 78000
            Case "Plasma Gun" : Return 160000
            Case "Hefty Rover Motor" : Return 30000
        End Select
        Return 0
    End Function
End Class
End Namespace

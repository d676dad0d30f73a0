' Stores and restores the player's game state as plain text files in a folder under the user's
' application data directory. Save.i writes values from PlayerSettings, PCInfo, DataBase and
' Galaxies into one main file, where each value sits at a fixed line, plus several small side
' files. Load parses them back in the same layout, and Nuke deletes most of them. The shared
' Loading flag links the two: i writes nothing while it is True, and Load holds it True until
' reading has finished.
Imports Microsoft.Xna.Framework


Namespace IxdaRio
Public Class Save
    ''' <summary>
    ''' gam begins and ends with a backslash, so loc plus a file name gives a full path with no
    ''' extra separator.
    ''' </summary>
    Public Shared gam As String = "\EvraroGames\SpaceGame\"
    Public Shared loc As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + gam
    ''' <summary>
    ''' Starts True, so i cannot save before a Load has completed. Load sets it True on entry and
    ''' False only near its end.
    ''' </summary>
    Public Shared Loading As Boolean = True

    ''' <summary>
    ''' Removes the main save, the side files and the quest file. File.Delete does not fail on an
    ''' absent file, but it throws if the folder itself does not exist.
    ''' </summary>
    Public Shared Sub Nuke()
        Dim g() As String
        IO.File.Delete(loc + "Sav.evraro")
        IO.File.Delete(loc + "Sav920A.evraro")
        IO.File.Delete(loc + "Sav921A.evraro")
        IO.File.Delete(loc + "Sav922A.evraro")
        IO.File.Delete(loc + "Sav923A.evraro")
        IO.File.Delete(loc + "Sav924A.evraro")
        IO.File.Delete(loc + "Sav932A.evraro")
        IO.File.Delete(loc + "Sav935A.evraro")
        IO.File.Delete(loc + "Quests.evraro")
    End Sub

    Public Shared Sub i()
        If Loading = False Then
            Dim k As String
            Dim i As Int32
            Dim readstrdata() As String
            Dim j As Int32

            ' Rebuilt on every save. The folder and a Mods subfolder are created when absent, so
            ' the writes below have a target.
            loc = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + gam

            If System.IO.Directory.Exists(loc) = False Then
                System.IO.Directory.CreateDirectory(loc)
            End If

            If System.IO.Directory.Exists(loc + "\Mods") = False Then
                System.IO.Directory.CreateDirectory(loc + "\Mods")
            End If

            IO.File.Create(loc + "Sav.evraro").Dispose()

            k = ""

            ' The line order in Sav.evraro is the file format, because Load reads each value by
            ' fixed line index. Any line added, removed or moved here must be matched in Load.
            k = k + CStr(PlayerSettings.fuel) + vbNewLine
            k = k + CStr(PlayerSettings.fuelmax) + vbNewLine
            k = k + CStr(PlayerSettings.fueltype) + vbNewLine
            k = k + CStr(PlayerSettings.consumption) + vbNewLine
            k = k + CStr(PlayerSettings.HP) + vbNewLine
            k = k + CStr(PlayerSettings.HPmax) + vbNewLine
            k = k + CStr(PlayerSettings.probes) + vbNewLine
            k = k + CStr(PlayerSettings.maxsped) + vbNewLine
            k = k + CStr(PlayerSettings.GalaxySped) + vbNewLine
            k = k + CStr(PlayerSettings.Thrust) + vbNewLine
            k = k + CStr(PlayerSettings.ShipFuel) + vbNewLine
            k = k + CStr(PlayerSettings.ShipFuelmax) + vbNewLine
            k = k + CStr(PlayerSettings.Missile) + vbNewLine
            k = k + CStr(PlayerSettings.Damage) + vbNewLine
            k = k + CStr(PlayerSettings.Moneys) + vbNewLine

            For i = 0 To PlayerSettings.Upgrades.Length - 1
                If PlayerSettings.Upgrades(i) = True Then
                    k = k + "1"
                Else
                    k = k + "0"
                End If
            Next i

            k = k + vbNewLine
            k = k + CStr(PlayerSettings.EngineType) + vbNewLine
            k = k + CStr(PlayerSettings.Weapon) + vbNewLine
            k = k + CStr(PlayerSettings.Parachutu) + vbNewLine

            For i = 0 To 23
                k = k + PlayerSettings.Ores(i).ToString + vbNewLine
            Next i

            k = k + CStr(PlayerSettings.energy) + vbNewLine
            k = k + CStr(PlayerSettings.emax) + vbNewLine
            k = k + CStr(PlayerSettings.HasFloatie) + vbNewLine
            k = k + CStr(PlayerSettings.Chargerate) + vbNewLine
            k = k + CStr(PlayerSettings.MiningMult) + vbNewLine
            k = k + CStr(PlayerSettings.UsageRate) + vbNewLine
            k = k + CStr(PlayerSettings.Hints) + vbNewLine
            k = k + PCInfo.Seed.ToString + vbNewLine
            k = k + CStr(PCInfo.POS_GM.X) + vbNewLine
            k = k + CStr(PCInfo.POS_GM.Y) + vbNewLine
            k = k + CStr(PCInfo.POS_SS.X) + vbNewLine
            k = k + CStr(PCInfo.POS_SS.Y) + vbNewLine
            k = k + CStr(PCInfo.StarNoNe) + vbNewLine
            k = k + CStr(PCInfo.StarNo) + vbNewLine
            k = k + PCInfo.StarName + vbNewLine
            k = k + PCInfo.BodyName + vbNewLine

            For i = 0 To DataBase.Upgrades.Length - 1
                If i <> 19 Then
                    k = k + DataBase.Upgrades(i).Uses.ToString
                End If
            Next i
            k = k + "1" + vbNewLine


            For i = 0 To PlayerSettings.Achievements.Length - 1
                k = k + PlayerSettings.Achievements(i).ToString
            Next i

            k = k + vbNewLine + CStr(PlayerSettings.Fullscreen)
            k = k + vbNewLine + CStr(PlayerSettings.Difficulty)


            IO.File.WriteAllText(loc + "Sav.evraro", k)


            IO.File.Create(loc + "Sav920A.evraro").Dispose()


            ' The 920A, 921A and 922A side files each hold a single value as raw text.
            IO.File.WriteAllText(loc + "Sav920A.evraro", PlayerSettings.Skins)


            IO.File.Create(loc + "Sav921A.evraro").Dispose()


            IO.File.WriteAllText(loc + "Sav921A.evraro", PlayerSettings.ShipType)


            IO.File.Create(loc + "Sav922A.evraro").Dispose()


            IO.File.WriteAllText(loc + "Sav922A.evraro", PlayerSettings.SkinNum)


            IO.File.Create(loc + "Sav923A.evraro").Dispose()


            IO.File.WriteAllText(loc + "Sav923A.evraro", CStr(PlayerSettings.ShipCol.R) + vbNewLine + CStr(PlayerSettings.ShipCol.G) + vbNewLine + CStr(PlayerSettings.ShipCol.B))


            IO.File.Create(loc + "Sav924A.evraro").Dispose()
            Dim tmpI As Int32 = 0

            Dim tmpstr As String = ""

            For tmpI = 0 To PlayerSettings.OurtiItems.Length - 1
                If PlayerSettings.OurtiItems(tmpI) = True Then
                    tmpstr = tmpstr + "1"
                Else : tmpstr = tmpstr + "0"
                End If
                tmpstr = tmpstr + vbNewLine
            Next tmpI


            IO.File.WriteAllText(loc + "Sav924A.evraro", CStr(PlayerSettings.Piloting) + vbNewLine + CStr(PlayerSettings.Mining) + vbNewLine + CStr(PlayerSettings.Weapons) + vbNewLine + CStr(PlayerSettings.Charisma) + vbNewLine + CStr(PlayerSettings.Bravery) + vbNewLine + tmpstr)


            IO.File.Create(loc + "Sav932A.evraro").Dispose()
            tmpstr = ""
            For tmpI = 0 To PlayerSettings.Inventory.Length - 1
                ' Each item becomes one line of the form "~" + name + "`" + value. Load ends the
                ' name at the first backtick, so item names must not contain one.
                tmpstr = tmpstr + "~" + PlayerSettings.Inventory(tmpI).Name + "`" + CStr(PlayerSettings.Inventory(tmpI).value) + vbNewLine
            Next tmpI
            IO.File.WriteAllText(loc + "Sav932A.evraro", tmpstr)

            IO.File.Create(loc + "Sav935A.evraro").Dispose()
            tmpstr = ""
            ' 935A holds three volume settings, one line of per-alien Interacted flags, then
            ' StoryProg.
            tmpstr = tmpstr + PlayerSettings.Music.ToString + vbNewLine
            tmpstr = tmpstr + PlayerSettings.Sounds.ToString + vbNewLine
            tmpstr = tmpstr + PlayerSettings.VocalTracks.ToString + vbNewLine
            For tmpI = 0 To DataBase.Aliens.Length - 1
                If DataBase.Aliens(tmpI).Interacted = True Then
                    tmpstr = tmpstr + "1"
                Else
                    tmpstr = tmpstr + "0"
                End If
            Next tmpI
            tmpstr = tmpstr + vbNewLine
            tmpstr = tmpstr + CStr(PlayerSettings.StoryProg) + vbNewLine
            IO.File.WriteAllText(loc + "Sav935A.evraro", tmpstr)


            IO.File.Create(loc + "Sav999A.evraro").Dispose()
            tmpstr = ""
            ' 999A lists only the indexes of galaxies whose Defeated is 1, one index per line.
            For i = 0 To Galaxies.GA.Length - 1
                If Galaxies.GA(i).Defeated = 1 Then
                    tmpstr = tmpstr + CStr(i) + vbNewLine
                End If
            Next
            IO.File.WriteAllText(loc + "Sav999A.evraro", tmpstr)
            Quest_Menu.SaveQ()
        ElseIf Loading = True Then
        End If
    End Sub


    Public Shared Sub Load()
        Dim k As String
        Dim i As Int32
        Dim readstrdata() As String
        Dim p() As String
        Dim x() As String
        Dim c() As String
        Dim r() As String
        Dim j As Int32
        Dim tmpcol As Color
        Dim ch As Char

        Loading = True

        k = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + gam
        ' All reading sits in one Try. The first missing file, short line list or unparsable value
        ' throws and silently skips the rest, keeping any fields already assigned. Quest loading
        ' and everything after End Try still run.
        Try

            readstrdata = IO.File.ReadAllLines(k + "Sav.evraro")

            PlayerSettings.fuel = CDbl(readstrdata(0))
            PlayerSettings.fuelmax = CDbl(readstrdata(1))
            PlayerSettings.fueltype = CInt(readstrdata(2))
            PlayerSettings.consumption = CDbl(readstrdata(3))
            PlayerSettings.HP = CSng(readstrdata(4))
            PlayerSettings.HPmax = CSng(readstrdata(5))
            PlayerSettings.probes = CInt(readstrdata(6))
            PlayerSettings.maxsped = CSng(readstrdata(7))
            PlayerSettings.GalaxySped = CSng(readstrdata(8))
            PlayerSettings.Thrust = CSng(readstrdata(9))
            PlayerSettings.ShipFuel = CSng(readstrdata(10))
            PlayerSettings.ShipFuelmax = CSng(readstrdata(11))
            PlayerSettings.Missile = CInt(readstrdata(12))
            PlayerSettings.Damage = CSng(readstrdata(13))
            PlayerSettings.Moneys = CDbl(readstrdata(14))

            ' The loop follows the saved string's length, not the array's. For example, "1010"
            ' sets entries 0 to 3 to True, False, True and False.
            For i = 0 To (readstrdata(15).Length - 1)
                PlayerSettings.Upgrades(i) = CBool(readstrdata(15).Substring(i, 1))
            Next i

            PlayerSettings.EngineType = CInt(readstrdata(16))
            PlayerSettings.Weapon = CInt(readstrdata(17))
            PlayerSettings.Parachutu = CDbl(readstrdata(18))

            For i = 0 To 23
                PlayerSettings.Ores(i) = CInt(readstrdata(i + 19))
            Next i
            PlayerSettings.energy = CDbl(readstrdata(43))
            PlayerSettings.emax = CInt(readstrdata(44))
            PlayerSettings.HasFloatie = CBool(readstrdata(45))
            PlayerSettings.Chargerate = CSng(readstrdata(46))
            PlayerSettings.MiningMult = CSng(readstrdata(47))
            PlayerSettings.UsageRate = CSng(readstrdata(48))
            PlayerSettings.Hints = CBool(readstrdata(49))
            PCInfo.Seed = CInt(readstrdata(50))
            PCInfo.POS_GM.X = CInt(readstrdata(51))
            PCInfo.POS_GM.Y = CInt(readstrdata(52))
            PCInfo.POS_SS.X = CInt(readstrdata(53))
            PCInfo.POS_SS.Y = CInt(readstrdata(54))
            PCInfo.StarNoNe = CInt(readstrdata(55))
            PCInfo.StarNo = CInt(readstrdata(56))
            PCInfo.StarName = readstrdata(57)
            PCInfo.BodyName = readstrdata(58)
            For i = 0 To DataBase.Upgrades.Length - 1
                If i <> 19 Then
                    DataBase.Upgrades(i).Uses = CInt(readstrdata(59).Substring(i, 1))
                End If
            Next i

            For i = 0 To PlayerSettings.Achievements.Length - 1
                PlayerSettings.Achievements(i) = CInt(readstrdata(60).Substring(i, 1))
            Next i
            ' Val turns text with no leading number into 0, so these values, and those from 921A
            ' and 922A, fall back to 0 instead of throwing.
            PlayerSettings.Fullscreen = CInt(Val(readstrdata(61)))
            PlayerSettings.Difficulty = CInt(Val(readstrdata(62)))


            PlayerSettings.Skins = IO.File.ReadAllText(k + "Sav920A.evraro")
            PlayerSettings.ShipType = CInt(Val(IO.File.ReadAllText(k + "Sav921A.evraro")))
            PlayerSettings.SkinNum = CInt(Val(IO.File.ReadAllText(k + "Sav922A.evraro")))


            p = IO.File.ReadAllLines(k + "Sav923A.evraro")

            PlayerSettings.ShipCol = New Color(CInt(p(0)), CInt(p(1)), CInt(p(2)))

            c = IO.File.ReadAllLines(k + "Sav924A.evraro")
            PlayerSettings.Piloting = CInt(c(0))
            PlayerSettings.Mining = CInt(c(1))
            PlayerSettings.Weapons = CInt(c(2))
            PlayerSettings.Charisma = CInt(c(3))
            PlayerSettings.Bravery = CInt(c(4))
            For i = 5 To c.Length - 1
                PlayerSettings.OurtiItems(i - 5) = CBool(c(i))
            Next

            r = IO.File.ReadAllLines(k + "Sav932A.evraro")
            For i = 0 To r.Length - 1
                ' The name is the text between "~" and the first backtick, and the value is Val of
                ' the rest. For example, ~Iron`12 adds Iron with 12.
                PlayerSettings.AddToInv(r(i).Substring(r(i).IndexOf("~") + 1, r(i).IndexOf("`") - r(i).IndexOf("~") - 1), CInt(Val(r(i).Substring(r(i).IndexOf("`") + 1))))
            Next

            r = IO.File.ReadAllLines(k + "Sav935A.evraro")
            PlayerSettings.Music = Int(r(0))
            PlayerSettings.Sounds = Int(r(1))
            PlayerSettings.VocalTracks = Int(r(2))
            For i = 0 To r(3).Length - 1
                If r(3).Substring(i, 1) = "1" Then
                    DataBase.Aliens(i).Interacted = True
                Else : DataBase.Aliens(i).Interacted = False
                End If
            Next
            PlayerSettings.StoryProg = Int(r(4))

            r = IO.File.ReadAllLines(k + "Sav999A.evraro")
            For i = 0 To r.Length - 1
                ' Only the listed galaxies are set to Defeated = 1. The others keep their current
                ' value.
                Galaxies.GA(CType(r(i), Integer)).Defeated = 1
            Next
        Catch ex As Exception

        End Try
        Quest_Menu.LoadQ()
        ' Each marker file found in the save folder sets Streamer to a fixed string. The checks
        ' run in order, so if several files exist, the last match wins.
        If IO.File.Exists(k + "Kurtjmac") = True Then PlayerSettings.Streamer = "Kurtjmac"
        If IO.File.Exists(k + "ScottManley") = True Then PlayerSettings.Streamer = "ScottManley"
        If IO.File.Exists(k + "Markiplier") = True Then PlayerSettings.Streamer = "Markiplier"
        If IO.File.Exists(k + "GiantWaffle") = True Then PlayerSettings.Streamer = "GiantWaffle"
        If IO.File.Exists(k + "Sevadus") = True Then PlayerSettings.Streamer = "Sevadus"
        If IO.File.Exists(k + "Barnacules") = True Then PlayerSettings.Streamer = "Barnacules"
        If IO.File.Exists(k + "MonotoneTim") = True Then PlayerSettings.Streamer = "MonotoneTim"
        If IO.File.Exists(k + "NickPontmercy") = True Then PlayerSettings.Streamer = "NickPontmercy"
        If IO.File.Exists(k + "Antvenom") = True Then PlayerSettings.Streamer = "Antvenom"
        If IO.File.Exists(k + "GameDawg") = True Then PlayerSettings.Streamer = "Gamedawg"
        If IO.File.Exists(k + "TheCutieClub") = True Then PlayerSettings.Streamer = "TheCutieClub"

        ' Saving is allowed again from here: after quests are loaded and before mods are applied.
        Loading = False
        Call ModAPI.ApplyMods(2)
    End Sub
    Public Shared Sub LoadMods()

    End Sub

End Class
End Namespace

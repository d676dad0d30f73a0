' Writes the player's game state into a set of line-based text files in a Save folder beside the
' executable and reads it back. n does the writing, but only while Loading is False. Load sets
' Loading to True, reads every file, then clears it and applies mods, so nothing is written while
' loading is under way. Because Loading starts True, n writes nothing until Load has run once.
' Load reads Sav.evraro by fixed line index, so each write in n must stay in the same order as its
' read in Load.
Namespace Stellaxy2
Public Class Save
    Public Shared gam As String = "\EvraroGames\SpaceGame\"
    ''' <summary>
    ''' Shared folder path that Nuke, CreateFiles and n use; CreateFiles and n reset it before use,
    ''' while Load builds its own local copy of the same value.
    ''' </summary>
    Public Shared loc As String = My.Application.Info.DirectoryPath + "\Save"
    ''' <summary>
    ''' Starts True so that n stays silent until Load has finished restoring state.
    ''' </summary>
    Public Shared Loading As Boolean = True
    Public Shared Sub Nuke()
        ' Deletes the whole save folder recursively, including Mods. It throws if the folder does
        ' not exist. Where "\" is no separator (Linux), the save files and Mods are named
        ' "...\Save\..." beside that folder, so those go too.
        IO.Directory.Delete(loc, True)
        ' On Windows the first Delete already removed everything under the folder, so this filter
        ' matches nothing there; GetDirectoryName(loc) is the executable's folder.
        For Each f In IO.Directory.GetFileSystemEntries(IO.Path.GetDirectoryName(loc)).Where(Function(e) e.StartsWith(loc & "\"))
            If IO.Directory.Exists(f) Then IO.Directory.Delete(f, True) Else IO.File.Delete(f)
        Next
    End Sub
    ''' <summary>
    ''' Only ensures the Save folder exists; the Mods subfolder is made by n.
    ''' </summary>
    Public Shared Sub CreateFiles()
        loc = My.Application.Info.DirectoryPath + "\Save"
        If Not IO.Directory.Exists(loc) Then 'CreateFolder 
            IO.Directory.CreateDirectory(loc)
        End If
    End Sub
    ''' <summary>
    ''' Saves by rebuilding each file from scratch. There is no Try here, so an exception stops the
    ''' method and leaves the files already written beside older versions of the rest.
    ''' </summary>
    Public Shared Sub n()
        If Loading = False Then

            loc = My.Application.Info.DirectoryPath + "\Save"

            If Not IO.Directory.Exists(loc) Then 'CreateFolder 
                IO.Directory.CreateDirectory(loc)
            End If
            If Not IO.Directory.Exists(loc + "\Mods") Then 'CreateFolder 
                IO.Directory.CreateDirectory(loc + "\Mods")
            End If
            ' Dispose releases the handle from Create so that WriteAllText can open the same file
            ' straight after.
            IO.File.Create(loc + "\Sav.evraro").Dispose()
            Dim str As String = ""


            str += PlayerSettings.fuel & vbCrLf 'Write Text To File
            str += PlayerSettings.fuelmax & vbCrLf 'Write Text To File
            str += PlayerSettings.fueltype & vbCrLf 'Write Text To File
            str += PlayerSettings.consumption & vbCrLf 'Write Text To File
            str += PlayerSettings.HP & vbCrLf 'Write Text To File
            str += PlayerSettings.HPmax & vbCrLf 'Write Text To File
            str += PlayerSettings.probes & vbCrLf 'Write Text To File
            str += PlayerSettings.maxsped & vbCrLf 'Write Text To File
            str += PlayerSettings.GalaxySped & vbCrLf 'Write Text To File
            str += PlayerSettings.Thrust & vbCrLf 'Write Text To File
            str += PlayerSettings.ShipFuel & vbCrLf 'Write Text To File
            str += PlayerSettings.ShipFuelmax & vbCrLf 'Write Text To File
            str += PlayerSettings.Missile & vbCrLf 'Write Text To File
            str += PlayerSettings.Damage & vbCrLf 'Write Text To File
            str += PlayerSettings.Moneys & vbCrLf 'Write Text To File
            For a = 0 To PlayerSettings.Upgrades.Length - 1
                If PlayerSettings.Upgrades(a) = True Then
                    str += "1" 'Write Text To File
                Else
                    str += "0" 'Write Text To File
                End If
            Next
            str += vbCrLf 'Write Text To File
            str += PlayerSettings.EngineType & vbCrLf 'Write Text To File
            str += PlayerSettings.Weapon & vbCrLf 'Write Text To File
            str += PlayerSettings.Parachutu & vbCrLf 'Write Text To File
            ' Always writes exactly 24 ore lines, indexes 19 to 42, which Load reads as ugh(a +
            ' 19).
            For a = 0 To 23
                str += PlayerSettings.Ores(a).ToString() & vbCrLf 'Write Text To File
            Next

            str += PlayerSettings.energy & vbCrLf 'Write Text To File
            str += PlayerSettings.emax & vbCrLf 'Write Text To File
            str += PlayerSettings.HasFloatie & vbCrLf 'Write Text To File
            str += PlayerSettings.Chargerate & vbCrLf 'Write Text To File
            str += PlayerSettings.MiningMult & vbCrLf 'Write Text To File
            str += PlayerSettings.UsageRate & vbCrLf 'Write Text To File
            str += PlayerSettings.Hints & vbCrLf 'Write Text To File
            str += PCInfo.Seed.ToString() & vbCrLf 'Write Text To File
            str += PCInfo.POS_GM.X & vbCrLf 'Write Text To File
            str += PCInfo.POS_GM.Y & vbCrLf 'Write Text To File
            str += PCInfo.POS_SS.X & vbCrLf 'Write Text To File
            str += PCInfo.POS_SS.Y & vbCrLf 'Write Text To File
            str += PCInfo.StarNoNe & vbCrLf 'Write Text To File
            str += PCInfo.StarNo & vbCrLf 'Write Text To File
            str += PCInfo.StarName & vbCrLf 'Write Text To File
            str += PCInfo.BodyName & vbCrLf 'Write Text To File

            For a = 0 To DataBase.Upgrades.Length - 1
                If a <> 19 Then
                    str += DataBase.Upgrades(a).Uses.ToString() 'Write Text To File
                End If
            Next
            str += "1" & vbCrLf 'Write Text To File'Last
            For a = 0 To PlayerSettings.Achievements.Length - 1
                str += PlayerSettings.Achievements(a).ToString() 'Write Text To File
            Next
            str += vbCrLf & PlayerSettings.Fullscreen 'Write Text To File
            str += vbCrLf & PlayerSettings.Difficulty 'Write Text To File
            IO.File.WriteAllText(loc + "\Sav.evraro", str) 'Write To Text File
            'Save Skins
            IO.File.Create(loc + "\Sav920A.evraro").Dispose()
            ' Skins, ship type and skin number each get a file of their own that Load reads whole.
            IO.File.WriteAllText(loc + "\Sav920A.evraro", PlayerSettings.Skins) 'Write To Text File
            'Save Ship
            IO.File.Create(loc + "\Sav921A.evraro").Dispose()
            IO.File.WriteAllText(loc + "\Sav921A.evraro", PlayerSettings.ShipType) 'Write To Text File

            'Save Character
            IO.File.Create(loc + "\Sav922A.evraro").Dispose()
            IO.File.WriteAllText(loc + "\Sav922A.evraro", PlayerSettings.SkinNum) 'Write To Text File

            IO.File.Create(loc + "\Sav923A.evraro").Dispose()
            ' Holds the ship colour as three lines, R, G and B, which Load passes to a new Color
            ' through CInt.
            IO.File.WriteAllText(loc + "\Sav923A.evraro", PlayerSettings.ShipCol.R & vbCrLf & PlayerSettings.ShipCol.G & vbCrLf & PlayerSettings.ShipCol.B) 'Write To Text File


            IO.File.Create(loc + "\Sav924A.evraro").Dispose()
            Dim STR4 As String = ""
            For a = 0 To PlayerSettings.OurtiItems.Length - 1
                If PlayerSettings.OurtiItems(a) = True Then
                    STR4 += "1" 'Write Text To File
                Else
                    STR4 += "0" 'Write Text To File
                End If
                STR4 += vbCrLf
            Next
            ' Five stat lines come first, then one "1" or "0" line per OurtiItems entry. Load maps
            ' file line a to OurtiItems(a - 5).
            IO.File.WriteAllText(loc + "\Sav924A.evraro", PlayerSettings.Piloting & vbCrLf & PlayerSettings.Mining & vbCrLf & PlayerSettings.Weapons & vbCrLf & PlayerSettings.Charisma & vbCrLf & PlayerSettings.Bravery & vbCrLf & STR4) 'Write To Text File


            IO.File.Create(loc + "\Sav932A.evraro").Dispose()
            Dim STR2 As String = ""
            For a = 0 To PlayerSettings.Inventory.Length - 1
                ' Each inventory line looks like "~Name`value". Load takes the text between the
                ' first "~" and the first "`" as the name, so a name that contains "`" would be
                ' cut short.
                STR2 += "~" & PlayerSettings.Inventory(a).Name & "`" & PlayerSettings.Inventory(a).value & vbCrLf
            Next
            IO.File.WriteAllText(loc + "\Sav932A.evraro", STR2) 'Write To Text File


            IO.File.Create(loc + "\Sav935A.evraro").Dispose()
            Dim STR3 As String = ""
            STR3 += PlayerSettings.Music.ToString & vbCrLf
            STR3 += PlayerSettings.Sounds.ToString & vbCrLf
            STR3 += PlayerSettings.VocalTracks.ToString & vbCrLf
            For a = 0 To DataBase.Aliens.Length - 1
                If DataBase.Aliens(a).Interacted = True Then
                    STR3 += "1"
                Else
                    STR3 += "0"
                End If
            Next
            STR3 += vbCrLf
            STR3 += PlayerSettings.StoryProg & vbCrLf
            IO.File.WriteAllText(loc + "\Sav935A.evraro", STR3) 'Write To Text File


            IO.File.Create(loc + "\Sav999A.evraro").Dispose()
            Dim STR5 As String = ""
            ' Lists only the indexes of galaxies whose Defeated is 1, one per line, so the file is
            ' empty when none are defeated. Load sets these back to 1 and leaves the other
            ' galaxies unchanged.
            For a = 0 To Galaxies.GA.Length - 1
                If Galaxies.GA(a).Defeated = 1 Then
                    STR5 += a & vbCrLf
                End If
            Next
            IO.File.WriteAllText(loc + "\Sav999A.evraro", STR5) 'Write To Text File


            IO.File.Create(loc + "\Sav1014A.evraro").Dispose()
            Dim STR6 As String = ""
            ' Ten lines in all: eye RGB (0 to 2), hair (3), hair RGB (4 to 6) and skin RGB (7 to
            ' 9), matching Load's charLines indexes.
            STR6 += IplayerSettings.EyeC.R & vbCrLf & IplayerSettings.EyeC.G & vbCrLf & IplayerSettings.EyeC.B & vbCrLf
            STR6 += IplayerSettings.Hair & vbCrLf
            STR6 += IplayerSettings.HairC.R & vbCrLf & IplayerSettings.HairC.G & vbCrLf & IplayerSettings.HairC.B & vbCrLf
            STR6 += IplayerSettings.SkinC.R & vbCrLf & IplayerSettings.SkinC.G & vbCrLf & IplayerSettings.SkinC.B & vbCrLf
            IO.File.WriteAllText(loc + "\Sav1014A.evraro", STR6) 'Write To Text File


            IO.File.Create(loc + "\Sav1015A.evraro").Dispose()
            Dim STR7 As String = ""
            ' The upper bound is inclusive, so ALingame + 1 story values are written. Load
            ' restores as many aliens as there are lines.
            For a = 0 To DataBase.ALingame
                STR7 += DataBase.Aliens(a).StoryProg & vbCrLf
            Next
            IO.File.WriteAllText(loc + "\Sav1015A.evraro", STR7) 'Write To Text File
            IO.File.Create(loc + "\Sav1029O.evraro").Dispose()
            Dim STR8 As String = ""

            ' Faction X and Y go on two lines, read back with CInt.
            STR8 += PlayerSettings.FactionCoords.X & vbCrLf
            STR8 += PlayerSettings.FactionCoords.Y & vbCrLf

            IO.File.WriteAllText(loc + "\Sav1029O.evraro", STR8) 'Write To Text File
            IO.File.Create(loc + "\Sav1030O.evraro").Dispose()
            Dim STR9 As String = ""

            ' A single line, read back as mechLines(0).
            STR9 += PlayerSettings.MechLevel & vbCrLf

            IO.File.WriteAllText(loc + "\Sav1030O.evraro", STR9) 'Write To Text File
            IO.File.Create(loc + "\Sav1031O.evraro").Dispose()
            Dim STRG As String = ""

            STRG += PlayerSettings.MechDamage & vbCrLf
            STRG += PlayerSettings.DungeonLevel & vbCrLf

            IO.File.WriteAllText(loc + "\Sav1031O.evraro", STRG) 'Write To Text File

            IO.File.Create(loc + "\Sav1032O.evraro").Dispose()
            Dim STRH As String = ""
            ' Slots whose Location.X is -1 are treated as empty and skipped. For example, X=3,
            ' Y=4, Z=0, W=2 and Production=5 give "3!4@0#2$5".
            For a = 0 To PlayerSettings.Bases.Length - 1
                If Not PlayerSettings.Bases(a).Location.X = -1 Then
                    STRH += PlayerSettings.Bases(a).Location.X & "!" & PlayerSettings.Bases(a).Location.Y & "@" & PlayerSettings.Bases(a).Location.Z & "#" & PlayerSettings.Bases(a).Location.W & "$" & PlayerSettings.Bases(a).Production & vbCrLf
                End If
            Next

            IO.File.WriteAllText(loc + "\Sav1032O.evraro", STRH) 'Write To Text File

            'Save Quests
            Quest_Menu.SaveQ()
        ElseIf Loading = True Then
        End If
    End Sub
    ''' <summary>
    ''' Restores state in the same order that n saves it. All file reads share one Try, so the first
    ''' missing file or bad value skips every read after it. Even then, quests are still loaded,
    ''' Loading is cleared and mods are applied.
    ''' </summary>
    Public Shared Sub Load()
        Loading = True
        Dim loc As String = My.Application.Info.DirectoryPath + "\Save"

        ' Ensures the quest file exists before the quest load at the end of this method.
        If Not IO.File.Exists(loc + "\Quests2.ecroso") Then
            IO.File.Create(loc + "\Quests2.ecroso").Dispose()
        End If

        Try
            ' ugh is indexed by the fixed line layout that n writes, so its positions 0 to 62 must
            ' match the write order.
            Dim ugh() As String = IO.File.ReadAllLines(loc + "\Sav.evraro")
            PlayerSettings.fuel = ugh(0)
            PlayerSettings.fuelmax = ugh(1)
            PlayerSettings.fueltype = ugh(2)
            PlayerSettings.consumption = ugh(3)
            PlayerSettings.HP = ugh(4)
            PlayerSettings.HPmax = ugh(5)
            PlayerSettings.probes = ugh(6)
            PlayerSettings.maxsped = ugh(7)
            PlayerSettings.GalaxySped = ugh(8)
            PlayerSettings.Thrust = ugh(9)
            PlayerSettings.ShipFuel = ugh(10)
            PlayerSettings.ShipFuelmax = ugh(11)
            PlayerSettings.Missile = ugh(12)
            PlayerSettings.Damage = ugh(13)
            PlayerSettings.Moneys = ugh(14)
            ' Iterates over the stored string instead of the array, so a string longer than
            ' Upgrades throws and ends the Try.
            For b = 0 To ugh(15).Length - 1
                PlayerSettings.Upgrades(b) = ugh(15).Substring(b, 1)
            Next
            PlayerSettings.EngineType = ugh(16)
            PlayerSettings.Weapon = ugh(17)
            PlayerSettings.Parachutu = ugh(18)
            For a = 0 To 23
                PlayerSettings.Ores(a) = ugh(a + 19)
            Next

            PlayerSettings.energy = ugh(43)
            PlayerSettings.emax = ugh(44)
            PlayerSettings.HasFloatie = ugh(45)
            PlayerSettings.Chargerate = ugh(46)
            PlayerSettings.MiningMult = ugh(47)
            PlayerSettings.UsageRate = ugh(48)
            PlayerSettings.Hints = ugh(49)
            PCInfo.Seed = ugh(50)
            PCInfo.POS_GM.X = ugh(51)
            PCInfo.POS_GM.Y = ugh(52)
            PCInfo.POS_SS.X = ugh(53)
            PCInfo.POS_SS.Y = ugh(54)
            PCInfo.StarNoNe = ugh(55)
            PCInfo.StarNo = ugh(56)
            PCInfo.StarName = ugh(57)
            PCInfo.BodyName = ugh(58)
            ' n leaves Upgrades(19) out, so Upgrades(b) after it is at position b - 1; the
            ' closing "1" is not read.
            For b = 0 To ugh(59).Length - 1
                If Not b = 19 Then
                    DataBase.Upgrades(b).Uses = ugh(59).Substring(If(b > 19, b - 1, b), 1)
                End If
            Next
            ' Driven by the array length, so an achievement line shorter than the array throws
            ' inside the Try.
            For b = 0 To PlayerSettings.Achievements.Length - 1
                PlayerSettings.Achievements(b) = ugh(60).Substring(b, 1)
            Next
            ' Val yields 0 for text that doesn't start with a number, so a damaged line resets
            ' these values instead of throwing.
            PlayerSettings.Fullscreen = Val(ugh(61))
            PlayerSettings.Difficulty = Val(ugh(62))
            'Skins
            PlayerSettings.Skins = IO.File.ReadAllText(loc + "\Sav920A.evraro")
            'Ship
            PlayerSettings.ShipType = Val(IO.File.ReadAllText(loc + "\Sav921A.evraro"))
            PlayerSettings.SkinNum = Val(IO.File.ReadAllText(loc + "\Sav922A.evraro"))
            Dim colLines() As String = IO.File.ReadAllLines(loc + "\Sav923A.evraro")
            ' CInt, unlike Val, throws on non-numeric text.
            PlayerSettings.ShipCol = New Microsoft.Xna.Framework.Color(CInt(colLines(0)), CInt(colLines(1)), CInt(colLines(2)))
            Dim statLines() As String = IO.File.ReadAllLines(loc + "\Sav924A.evraro")
            PlayerSettings.Piloting = statLines(0)
            PlayerSettings.Mining = statLines(1)
            PlayerSettings.Weapons = statLines(2)
            PlayerSettings.Charisma = statLines(3)
            PlayerSettings.Bravery = statLines(4)
            ' The number of OurtiItems restored follows the number of lines in the file, beginning
            ' after the five stats.
            For a = 5 To statLines.Length - 1
                PlayerSettings.OurtiItems(a - 5) = statLines(a)
            Next
            Dim invLines() As String = IO.File.ReadAllLines(loc + "\Sav932A.evraro")
            For a = 0 To invLines.Length - 1
                ' Passes the name between "~" and "`" and the Val of the text after "`" to
                ' AddToInv, once per line.
                PlayerSettings.AddToInv(invLines(a).Substring(invLines(a).IndexOf("~") + 1, invLines(a).IndexOf("`") - invLines(a).IndexOf("~") - 1), Val(invLines(a).Substring(invLines(a).IndexOf("`") + 1)))
            Next
            Dim settingLines() As String = IO.File.ReadAllLines(loc + "\Sav935A.evraro")
            PlayerSettings.Music = Int(settingLines(0))
            PlayerSettings.Sounds = Int(settingLines(1))
            PlayerSettings.VocalTracks = Int(settingLines(2))
            ' A "1" sets Interacted and any other character clears it. Aliens beyond the string's
            ' length keep their current flag.
            For a = 0 To settingLines(3).Length - 1
                If settingLines(3).Substring(a, 1) = "1" Then
                    DataBase.Aliens(a).Interacted = True
                Else
                    DataBase.Aliens(a).Interacted = False
                End If
            Next
            PlayerSettings.StoryProg = Int(settingLines(4))
            Dim galaxyLines() As String = IO.File.ReadAllLines(loc + "\Sav999A.evraro")
            ' Each line is a galaxy index written by n, used directly as the GA index.
            If galaxyLines.Length > 0 Then
                For a = 0 To galaxyLines.Length - 1
                    Galaxies.GA(galaxyLines(a)).Defeated = 1
                Next
            End If
            'character
            Dim charLines() As String = IO.File.ReadAllLines(loc + "\Sav1014A.evraro")
            IplayerSettings.EyeC = New Microsoft.Xna.Framework.Color(CInt(charLines(0)), CInt(charLines(1)), CInt(charLines(2)))
            IplayerSettings.Hair = Int(charLines(3))
            IplayerSettings.HairC = New Microsoft.Xna.Framework.Color(CInt(charLines(4).ToString()), CInt(charLines(5)), CInt(charLines(6)))
            IplayerSettings.SkinC = New Microsoft.Xna.Framework.Color(CInt(charLines(7)), CInt(charLines(8)), CInt(charLines(9)))
            'aliens
            Dim alienLines() As String = IO.File.ReadAllLines(loc + "\Sav1015A.evraro")
            ' Assigns lines in order from alien 0, so an alien with no matching line keeps its
            ' value.
            For a = 0 To alienLines.Length - 1
                DataBase.Aliens(a).StoryProg = alienLines(a)
            Next
            Dim factionLines() As String = IO.File.ReadAllLines(loc + "\Sav1029O.evraro")
            PlayerSettings.FactionCoords.X = CInt(factionLines(0))
            PlayerSettings.FactionCoords.Y = CInt(factionLines(1))
            Dim mechLines() As String = IO.File.ReadAllLines(loc + "\Sav1030O.evraro")
            PlayerSettings.MechLevel = mechLines(0)
            Dim dungeonLines() As String = IO.File.ReadAllLines(loc + "\Sav1031O.evraro")
            PlayerSettings.MechDamage = dungeonLines(0)
            PlayerSettings.DungeonLevel = dungeonLines(1)
            Dim baseLines() As String = IO.File.ReadAllLines(loc + "\Sav1032O.evraro")
            ' Splits each line at "!", "@", "#" and "$". X is the text before "!", and Production
            ' is everything after "$".
            For a = 0 To baseLines.Length - 1
                Dim PB As New PlanetBase
                PB.Location.X = baseLines(a).Substring(0, baseLines(a).IndexOf("!"))
                PB.Location.Y = baseLines(a).Substring(baseLines(a).IndexOf("!") + 1, baseLines(a).IndexOf("@") - baseLines(a).IndexOf("!") - 1)
                PB.Location.Z = baseLines(a).Substring(baseLines(a).IndexOf("@") + 1, baseLines(a).IndexOf("#") - baseLines(a).IndexOf("@") - 1)
                PB.Location.W = baseLines(a).Substring(baseLines(a).IndexOf("#") + 1, baseLines(a).IndexOf("$") - baseLines(a).IndexOf("#") - 1)
                PB.Production = baseLines(a).Substring(baseLines(a).IndexOf("$") + 1)
                ' Puts the base into the first slot whose X is -1. If no slot is free, this base
                ' is not restored.
                For BB = 0 To PlayerSettings.Bases.Length - 1
                    If PlayerSettings.Bases(BB).Location.X = -1 Then
                        PlayerSettings.Bases(BB).Location = PB.Location
                        PlayerSettings.Bases(BB).Production = PB.Production
                        Exit For
                    End If
                Next


            Next
        Catch ex As Exception
            ' Logs the exception and shows a message box, and execution then carries on with the
            ' quest load below.
            Console.WriteLine(ex)
            MsgBox("Game is Failing to save!")
        End Try
        'Load Quests
        Quest_Menu.LoadQ()
        'Done
        Loading = False
        ' Runs after Loading is cleared, so any call to n from this point on writes files again.
        ModAPI.ApplyMods(2)
    End Sub
    Public Shared Sub LoadMods()

    End Sub
End Class
End Namespace
